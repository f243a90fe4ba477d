/*
 * Results page bound to the shared ICEP. Selecting a grid row sends its Id to
 * SelectionnerDansRevit and then to AffichageResultat, and the note button calls NoteDeCalcul.
 */
using System.Windows;
using System.Windows.Controls;


namespace ALRERIA.Verification
{
    /// <summary>
    /// Logique d'interaction pour PageVerifResultat.xaml
    /// </summary>
    public partial class PageVerifResultat : Page
    {
        ICEP cep;
        public PageVerifResultat(ICEP cep)
        {
            InitializeComponent();
            this.cep = cep;

            this.DataContext = cep;
        }

        private void DataGridNonVerif_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // e.Source identifies the grid that raised the change. A cleared selection leaves
            // SelectedItem null and is ignored, while a row that is not an INonVerif makes the
            // cast throw.
            if (e.Source is DataGrid)
            {
                DataGrid dg = (DataGrid)e.Source;
                if (dg.SelectedItem != null)
                {
                    INonVerif nonVerif = (INonVerif)dg.SelectedItem;
                    cep.SelectionnerDansRevit(nonVerif.Id);
                    cep.AffichageResultat(nonVerif.Id);
                }
            }
        }

        private void Bt_NoteDeCalcul_Click(object sender, RoutedEventArgs e)
        {
            cep.NoteDeCalcul();
        }
    }
}
