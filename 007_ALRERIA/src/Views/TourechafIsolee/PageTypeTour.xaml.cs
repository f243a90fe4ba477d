/*
 * Page that binds to PageTypeTourViewModel through DataContext and keeps a public reference to it.
 * Pressing Enter in a text box hooked to validerTextBox commits the entry as if focus had left.
 */
using ALRERIA.ViewModels.TourechafIsolee;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace ALRERIA.Views.TourechafIsolee
{
    /// <summary>
    /// Logique d'interaction pour PageTypeTour.xaml
    /// </summary>
    public partial class PageTypeTour : Page
    {

        public PageTypeTourViewModel vueModele;
        public PageTypeTour(PageTypeTourViewModel viewModel)
        {
            InitializeComponent();
            DataContext = viewModel;
            vueModele = viewModel;
          
        }

        private void pieds4_Click(object sender, RoutedEventArgs e)
        {
        }

        private void pieds6_Click(object sender, RoutedEventArgs e)
        {
        }

        private void pieds9_Click(object sender, RoutedEventArgs e)
        {
        }


        private void buttonInfo_Click(object sender, RoutedEventArgs e)
        {
        }

        /// <summary>
        /// On Return, raises LostFocus on the text box so handlers listening for that event run as
        /// if the user had left the box. It then clears keyboard focus and marks the key handled so
        /// no other handler processes it.
        /// </summary>
        private void validerTextBox(object sender, KeyEventArgs e)
        {

            if (e.Key == Key.Return)
            {
                TextBox textBox = sender as TextBox;
                RoutedEventArgs newEventArgs = new RoutedEventArgs(TextBox.LostFocusEvent);
                textBox.RaiseEvent(newEventArgs);
                Keyboard.ClearFocus();
                e.Handled = true;
            }
        }
    }

}
