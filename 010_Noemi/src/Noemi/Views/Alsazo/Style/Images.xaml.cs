using System.Windows;

namespace Noemi.Views.Alsazo.Style
{
    /// <summary>
    /// Logique d'interaction pour Images.xaml
    /// </summary>

    public partial class Images : ResourceDictionary
    {
    }
}
