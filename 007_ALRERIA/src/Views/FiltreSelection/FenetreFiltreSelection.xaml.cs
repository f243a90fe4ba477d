/*
 * Dialog for checking and unchecking a two-level list of family types and their types held by
 * FenetreFiltreSelectionViewModel. A toggle button sets every item at both levels, and validation
 * closes the dialog with a true result.
 */
using ALRERIA.Interfaces.FiltreSelection;
using ALRERIA.ViewModels.FiltreSelection;
using System.Windows;

namespace ALRERIA.Views.FiltreSelection
{
    /// <summary>
    /// Logique d'interaction pour FenetreFiltreSelection.xaml
    /// </summary>
    public partial class FenetreFiltreSelection : Window
    {
        /// <summary>
        /// The value the next toggle applies; starting at true means the first click checks
        /// everything.
        /// </summary>
        bool _areAllSelected = true;
        public FenetreFiltreSelection(FenetreFiltreSelectionViewModel vuemodel)
        {
            InitializeComponent();
            DataContext = vuemodel;
        }

        /// <summary>
        /// Setting DialogResult is valid only when the window was opened with ShowDialog, whose
        /// caller then receives true.
        /// </summary>
        private void OnValidateClick(object sender, RoutedEventArgs e)
        {
            // Logique de validation
            this.DialogResult = true;
            this.Close();
        }

        private void OnToggleAllClick(object sender, RoutedEventArgs e)
        {
            if (this.DataContext is FenetreFiltreSelectionViewModel viewModel)
            {
                foreach (var familyType in viewModel.FamilyTypeList)
                {
                    // The family and each of its types get the same value, so both levels end
                    // uniform whatever their previous state.
                    familyType.IsChecked = _areAllSelected;
                    foreach (var type in familyType.Types)
                    { 
                        type.IsChecked= _areAllSelected;
                    }
                }

                // Alternates the next action: click one checks all, click two unchecks all, click
                // three checks all again.
                _areAllSelected = !_areAllSelected;
            }
            else
            {
                MessageBox.Show("Le DataContext n'est pas du type attendu.", "Erreur", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }
    }
}
