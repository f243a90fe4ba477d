// Stand-in for Revit's AdWindows assembly: only ComponentManager.Ribbon, the WPF ribbon control
// that the add-in's options bar walks up from to find the window's grid. WPF does not run under
// Mono, so this is compiled and followed through the code only.
using System.Windows.Controls;

namespace Autodesk.Windows
{
    public class RibbonControl : ContentControl { }

    public static class ComponentManager
    {
        /// <summary>The ribbon, set by the host when it builds its window.</summary>
        public static RibbonControl Ribbon { get; set; }
    }
}
