/*
 * Selection page whose filter buttons each call AppliquerFiltre on the shared ICEP, which is also
 * the page's DataContext.
 */
using System.Windows;
using System.Windows.Controls;
using Lang = ALRERIA.Resources.Langs.Lang;

namespace ALRERIA.Verification
{
    /// <summary>
    /// Logique d'interaction pour PageVerifSelection.xaml
    /// </summary>
    public partial class PageVerifSelection : Page
    {
        ICEP cep;
        public PageVerifSelection(ICEP cep)
        {
            InitializeComponent();
            this.cep = cep;

            this.DataContext = cep;
        }

        private void Bt_Filtre_PS_Click(object sender, RoutedEventArgs e)
        {
            // The three fixed filters pass values taken from the Lang resources, not values read
            // from the page.
            cep.AppliquerFiltre(Lang.Filtre_PS);
        }

        private void Bt_Filtre_PP_Click(object sender, RoutedEventArgs e)
        {
            cep.AppliquerFiltre(Lang.Filtre_PP);
        }

        private void Bt_Filtre_PSF_Click(object sender, RoutedEventArgs e)
        {
            cep.AppliquerFiltre(Lang.Filtre_PSF);
        }

        private void Bt_Filtre_Etaiment_Click(object sender, RoutedEventArgs e)
        {
            // Unlike the other filters, this one uses the Id of cep.SelectedTypeTour, so the
            // current selection drives the filter. A null SelectedTypeTour would throw here.
            cep.AppliquerFiltre(cep.SelectedTypeTour.Id);
        }
    }
}
