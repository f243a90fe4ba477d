/*
 * Code-behind for the general insertion page that binds the view model and keeps the rotation box
 * from staying empty, writing "0" back whenever it is blank.
 */
using ALRERIA.ViewModels.Bibliotheque;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace ALRERIA.Views.Bibliotheque {
    public partial class PageInsertionGeneral : Page {
        public PageInsertionGeneral(PageInsertionGeneralViewModel viewModel) {
            DataContext = viewModel;
            InitializeComponent();
        }

        private void rotationValue_LostFocus(object sender, RoutedEventArgs e) {
            if (string.IsNullOrWhiteSpace(rotationValue.Text)) {
                rotationValue.Text = "0";
            }
        }

        /// <summary>
        /// Runs on each key release as well as on focus loss, so clearing the box with Backspace
        /// immediately shows "0".
        /// </summary>
        private void rotationValue_KeyUp(object sender, KeyEventArgs e) {
            if (string.IsNullOrWhiteSpace(rotationValue.Text)) {
                rotationValue.Text = "0";
            }
        }
    }
}
