using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using Noemi.Controleur;

namespace Noemi.Views.Alsazo.Pages_Outils
{
    /// <summary>
    /// Shown in place of PageDescenteDeCharges when the structure holds options the load
    /// calculation does not handle: lists them (AlsazoControleur.checkDescenteDeChargesException).
    /// </summary>
    public class PageDescenteDeChargesException : Page, InterfaceFenetre
    {
        public AlsazoControleur controleur;
        private StackPanel panelErreurs;

        public PageDescenteDeChargesException(AlsazoControleur controleur, List<string> erreurs)
        {
            this.controleur = controleur;

            panelErreurs = new StackPanel { Margin = new Thickness(10) };
            panelErreurs.Children.Add(new TextBlock
            {
                Text = "Descente de charges",
                FontWeight = FontWeights.Bold,
                Margin = new Thickness(0, 0, 0, 10)
            });
            foreach (string erreur in erreurs)
            {
                panelErreurs.Children.Add(new TextBlock
                {
                    Text = "- " + erreur,
                    Foreground = Brushes.DarkRed,
                    TextWrapping = TextWrapping.Wrap,
                    Margin = new Thickness(0, 0, 0, 4)
                });
            }
            Content = new ScrollViewer { Content = panelErreurs };
        }

        /// <summary>
        /// The list was made when the page opened; Alsazo opens the page again after a change.
        /// </summary>
        public void refreshFenetre()
        {
        }
    }
}
