/*
 * Window whose MainFrame displays a PageDescenteDeCharges; the constructor builds that page from
 * the given view model and navigates the frame to it.
 */
using ALRERIA.ViewModels.DescenteDeCharges;
using System.Windows;

namespace ALRERIA.Views.DescenteDeCharges
{
    /// <summary>
    /// Logique d'interaction pour FenetreDescenteDeChanges.xaml
    /// </summary>
    public partial class FenetreDescenteDeChanges : Window
    {
        public FenetreDescenteDeChanges(PageDescenteDeChargesVueModel vueModel)
        {
            InitializeComponent();
            MainFrame.Navigate(new PageDescenteDeCharges(vueModel));
        }
    }
}
