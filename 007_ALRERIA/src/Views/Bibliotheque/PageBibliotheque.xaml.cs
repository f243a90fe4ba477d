/*
 * Code-behind for the library page that binds the view model and handles keyboard shortcuts from
 * the search box. Up and Down are forwarded to the piece tree while focus returns to the search
 * box, so the user can browse results while typing. Two other keys toggle checkboxes.
 */
using ALRERIA.ViewModels.Bibliotheque;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace ALRERIA.Views.Bibliotheque {
    public partial class PageBibliotheque : Page {
        public PageBibliotheque(PageBibliothequeViewModel viewModel) {
            DataContext = viewModel;
            InitializeComponent();
        }

        /// <summary>
        /// Blocks any typed text containing a non-digit: "7" passes, while "a" or "-" matches and
        /// is marked handled.
        /// </summary>
        private void NumberValidationTextBox(object sender, TextCompositionEventArgs e) {
            Regex regex = new Regex("[^0-9]+");
            e.Handled = regex.IsMatch(e.Text);
        }

        private void OnTextBoxKeyDown(object sender, KeyEventArgs e) {
            if (e.Key == Key.Up || e.Key == Key.Down) {
                TreePieces.Focus();
                // A new KeyDown event sourced from the tree is pushed through the input manager so
                // the tree moves its selection as if the key were pressed there.
                KeyEventArgs keyEventArgs = new KeyEventArgs(Keyboard.PrimaryDevice, PresentationSource.FromVisual(TreePieces), 0, e.Key) {
                    RoutedEvent = Keyboard.KeyDownEvent
                };
                InputManager.Current.ProcessInput(keyEventArgs);
                recherchePiece.Focus();
                e.Handled = true;
                return;
            }
            if (e.Key == Key.Oem5) {
                // IsChecked is bool?, so negating null leaves it null.
                isInsertionMultiple.IsChecked = !isInsertionMultiple.IsChecked;
                e.Handled = true;
                return;
            }
            if (e.Key == Key.Oem1) {
                isAccrocheNOEMI.IsChecked = !isAccrocheNOEMI.IsChecked;
                e.Handled = true;
            }
        }
    }
}
