using System.Windows;
using System.Windows.Controls;

namespace Noemi.Views.Alsazo.Style
{
    /// <summary>
    /// Logique d'interaction pour RessourceStyle.xaml
    /// </summary>
    public partial class RessourceStyle : ResourceDictionary
    {
    }
}
