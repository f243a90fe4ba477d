using System;
using System.Diagnostics;
using Autodesk.Revit.UI;

namespace VALRATIA
{
    /// <summary>Keys sent to Revit's window.</summary>
    internal static class KeyboardHelper
    {
        private const uint WM_KEYDOWN = 0x0100;
        private const uint WM_KEYUP = 0x0101;
        private static readonly IntPtr VK_ESCAPE = (IntPtr)0x1B;

        /// <summary>Presses Esc in Revit's main window, which cancels the pick under way.</summary>
        public static void SendEscapeKey(UIApplication application)
        {
            IntPtr window = Process.GetCurrentProcess().MainWindowHandle;
            NativeMethods.PostMessage(window, WM_KEYDOWN, VK_ESCAPE, IntPtr.Zero);
            NativeMethods.PostMessage(window, WM_KEYUP, VK_ESCAPE, IntPtr.Zero);
        }
    }
}
