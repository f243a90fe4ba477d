/*
 * Calculation page bound to the shared ICEP. Its buttons forward to Selectionner and Calculer, and
 * choosing a row in a grid passes that row's Id to SelectionnerDansRevit and then to
 * AffichageResultat.
 */
using ALRERIA.Resources.Langs;
using System.Windows;
using System.Windows.Controls;


namespace ALRERIA.Verification
{
    /// <summary>
    /// Logique d'interaction pour PageVerifCalcul.xaml
    /// </summary>
    public partial class PageVerifCalcul : Page
    {
        private ICEP cep;
        private DataGrid lastSelection;
        public PageVerifCalcul(ICEP cep)
        {
            InitializeComponent();
            this.cep = cep;
            this.DataContext = cep;
        }

        private void Bt_Selectionner_Click(object sender, RoutedEventArgs e)
        {
            cep.Selectionner();
        }

        private void Bt_Calculer_Click(object sender, RoutedEventArgs e)
        {
            cep.Calculer();
        }

        private void DataGridNonVerif_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // e.Source is tested rather than sender, so the grid that raised the change is the one
            // read. Each selected row must implement INonVerif, or the cast throws.
            if (e.Source is DataGrid)
            {
                DataGrid dg = (DataGrid)e.Source;
                lastSelection = dg;
                // SelectedItem is null when the selection is cleared, and then nothing is sent to
                // cep.
                if (dg.SelectedItem != null)
                {
                    INonVerif nonVerif = (INonVerif)dg.SelectedItem;
                    cep.SelectionnerDansRevit(nonVerif.Id);
                    cep.AffichageResultat(nonVerif.Id);
                }
            }
        }
    }
}
