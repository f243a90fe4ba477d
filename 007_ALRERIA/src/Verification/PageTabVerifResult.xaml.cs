/*
 * Tab container for the result pages: a PageVerifResultat and a PageVerifDetail share one ICEP
 * instance and sit in two frames, and the button handlers keep only one of them visible. The
 * active tab's button turns gray and the other turns white.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;


namespace ALRERIA.Verification
{
    /// <summary>
    /// Logique d'interaction pour pagetabverifresult.xaml
    /// </summary>
    public partial class PageTabVerifResult : Page
    {
        private ICEP cep;
        
        public PageTabVerifResult(ICEP cep) 
        {
            InitializeComponent();
            this.cep = cep;
            
            this.pageOutilResultat.Content = new PageVerifResultat(cep);
            this.pageOutilDetail.Content = new PageVerifDetail(cep);
            // Called directly so that the result page is the one shown when the page opens.
            boutonResultat_Click(null, new RoutedEventArgs());
        }


        private void boutonResultat_Click(object sender, RoutedEventArgs e)
        {
            this.pageOutilResultat.Visibility = Visibility.Visible;
            // Hidden rather than Collapsed keeps the frame's layout space, so switching tabs does
            // not resize the page.
            this.pageOutilDetail.Visibility = Visibility.Hidden;

            this.boutonResultat.Background = Brushes.Gray;
            this.boutonDetail.Background = Brushes.White;
        }

        private void boutonDetail_Click(object sender, RoutedEventArgs e)
        {
            this.pageOutilResultat.Visibility = Visibility.Hidden;
            this.pageOutilDetail.Visibility = Visibility.Visible;

            this.boutonResultat.Background = Brushes.White;
            this.boutonDetail.Background = Brushes.Gray;
        }
    }
}
