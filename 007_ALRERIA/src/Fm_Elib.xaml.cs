/*
 * Dialog whose controls bind to the IElib object it receives as DataContext. Valider and Annuler
 * set DialogResult to true or false, which closes a window opened with ShowDialog, and the info
 * control opens a fixed web address.
 */
using System.Windows;
using System.Windows.Controls;

using System.Diagnostics;

namespace ALRERIA
{
    /// <summary>
    /// Logique d'interaction pour FM_Elib.xaml
    /// </summary>
    public partial class FM_Elib : Window
    {
        public FM_Elib(IElib elib)
        {
            InitializeComponent();

            DataContext = elib;
        }

        private void BtValider_Click(object sender, RoutedEventArgs e)
        {
            DialogResult = true;
        }

        private void BtAnnuler_Click(object sender, RoutedEventArgs e)
        {
            DialogResult = false;
        }

        private void ImgInfo_Click(object sender, RoutedEventArgs e)
        {
            Process.Start("https://www.supplier.example/flipbook/catalogue/10/");
        }
    }
}
