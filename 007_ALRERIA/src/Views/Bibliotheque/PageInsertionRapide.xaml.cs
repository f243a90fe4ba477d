/*
 * Code-behind for the quick-insertion page that sets the view model after building the controls
 * and filters typed text to digits.
 */
using ALRERIA.ViewModels.Bibliotheque;
using System.Text.RegularExpressions;
using System.Windows.Controls;
using System.Windows.Input;

namespace ALRERIA.Views.Bibliotheque {
    public partial class PageInsertionRapide : Page {
        public PageInsertionRapide(PageInsertionRapideViewModel viewModel) {
            InitializeComponent();
            DataContext = viewModel;
        }

        /// <summary>
        /// Marks as handled any input chunk containing a character outside 0-9.
        /// </summary>
        private void NumberValidationTextBox(object sender, TextCompositionEventArgs e) {
            Regex regex = new Regex("[^0-9]+");
            e.Handled = regex.IsMatch(e.Text);
        }
    }
}
