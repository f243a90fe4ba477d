/*
 * Access-tool page. Building it with a controller makes Acces the active tool, copies the
 * controller's all-levels floor flag into the checkbox and refreshes the option display. Clicking
 * the checkbox writes the flag back, redefines the floor and redraws the canvas.
 */
using Noemi.Bibliotheque.Outils;
using Noemi.Controleur;
using System.Windows;
using System.Windows.Controls;

namespace Noemi.Views.Alsazo.Pages_Outils
{
    /// <summary>
    /// Logique d'interaction pour PageAcces.xaml
    /// </summary>
    public partial class PageAcces : Page, InterfaceFenetre
    {


        public AlsazoControleur controleur;





        /// <summary>
        /// Leaves controleur unset, so only the other constructor connects the page to a
        /// controller.
        /// </summary>
        public PageAcces()
        {
            InitializeComponent();
        }

        public PageAcces(AlsazoControleur controleur)
        {
            InitializeComponent();
            this.controleur = controleur;
            this.controleur.activeTool = AlsazoControleur.Tools.Acces;
            this.cb_plancherToutNiv.IsChecked = this.controleur.structureMulti.isPlancherTousNiv;
            controleur.majAffichageClicOption();
        }

        private void cb_plancherToutNiv_Click(object sender, RoutedEventArgs e)
        {
            controleur.structureMulti.isPlancherTousNiv = (bool)cb_plancherToutNiv.IsChecked;
            if (controleur.structureMulti.isPlancherTousNiv == false)
            {
                // The console is removed only when the flag is switched off, and this happens
                // before the floor is redefined.
                controleur.retraitConsole();
            }
            controleur.redefinePlancher((bool)cb_plancherToutNiv.IsChecked);
            controleur.refreshCanva();
        }

        public void refreshFenetre()
        {

        }
    }
}
