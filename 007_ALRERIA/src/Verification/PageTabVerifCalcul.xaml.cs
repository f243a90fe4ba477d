/*
 * Hosts two sub-pages, a PageVerifCalcul and a PageVerifSelection, both built on the same ICEP
 * instance, and switches between them like tabs. Each button handler shows one frame, hides the
 * other, greys the active button and whitens the other, so only one sub-page is visible at a time.
 */
using ALRERIA.Resources.Langs;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;


namespace ALRERIA.Verification
{
    /// <summary>
    /// Logique d'interaction pour pagetabverifcalcul.xaml
    /// </summary>
    public partial class PageTabVerifCalcul : Page
    {
        private ICEP cep;
        
        public PageTabVerifCalcul(ICEP cep) 
        {
            InitializeComponent();
            this.cep = cep;
            
            this.pageOutilCalcul.Content = new PageVerifCalcul(cep);
            this.pageOutilSelection.Content = new PageVerifSelection(cep);
            // The handler is called directly so that the calculation page starts as the visible
            // tab; the null sender is never read.
            boutonCalcul_Click(null, new RoutedEventArgs());
        }

        private void boutonCalcul_Click(object sender, RoutedEventArgs e)
        {
            this.pageOutilCalcul.Visibility = Visibility.Visible;
            this.pageOutilSelection.Visibility = Visibility.Hidden;

            this.boutonCalcul.Background = Brushes.Gray;
            this.boutonSelection.Background = Brushes.White;
        }

        private void boutonSelection_Click(object sender, RoutedEventArgs e)
        {
            this.pageOutilCalcul.Visibility = Visibility.Hidden;
            this.pageOutilSelection.Visibility = Visibility.Visible;

            this.boutonCalcul.Background = Brushes.White;
            this.boutonSelection.Background = Brushes.Gray;
        }
    }
}
