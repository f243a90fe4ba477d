/*
 * A WPF tool page that makes the controller's Acces tool active and binds one checkbox to the
 * shared structure's all-levels floor flag. Its click handler writes the flag, calls
 * retraitConsole when the flag is cleared, then has the controller redefine floors and redraw the
 * canvas.
 */
using System.Windows;
using System.Windows.Controls;
using Noemi.Controleur;

namespace Noemi.Views.Alsazo.Pages_Outils
{
    public partial class PageAcces : Page, InterfaceFenetre
    {

        public AlsazoControleur controleur;

        public PageAcces()
        {
            this.InitializeComponent();
        }

        public PageAcces(AlsazoControleur controleur)
        {
            this.InitializeComponent();
            this.controleur = controleur;

            this.controleur.activeTool = AlsazoControleur.Tools.Acces;

            this.cb_plancherToutNiv.IsChecked = controleur.structureMulti.isPlancherTousNiv;
            this.controleur.majAffichageClicOption();
        }

        private void cb_plancherToutNiv_Click(object sender, RoutedEventArgs e)
        {
            controleur.structureMulti.isPlancherTousNiv = cb_plancherToutNiv.IsChecked.Value;
            if (!controleur.structureMulti.isPlancherTousNiv)
            {
                // This runs only when the box has just been unchecked, and it runs before the
                // floors are redefined.
                controleur.retraitConsole();
            }
            this.controleur.redefinePlancher(cb_plancherToutNiv.IsChecked.Value);
            controleur.refreshCanva();
        }

        public void refreshFenetre()
        {
        }
    }
}
