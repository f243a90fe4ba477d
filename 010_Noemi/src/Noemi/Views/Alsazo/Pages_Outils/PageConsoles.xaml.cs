/*
 * Drives the console tool page: opening it makes Console the controller's active tool. Its buttons
 * store the console size, side and add or remove mode in the controller's console settings, and
 * each click triggers a canvas redraw. colorierButton shows the current settings by painting every
 * button white and then the matching button in each group pink. It runs only through
 * refreshFenetre, and the click handlers do not call it, so the highlight reflects the settings
 * from the last refresh.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace Noemi.Views.Alsazo.Pages_Outils
{
    /// <summary>
    /// Logique d'interaction pour PageConsoles.xaml
    /// </summary>
    public partial class PageConsoles : Page,InterfaceFenetre
    {
        public Controleur.AlsazoControleur controleur;
        public PageConsoles()
        {
            InitializeComponent();
        }
        public PageConsoles(Controleur.AlsazoControleur controleur)
        {
          
            InitializeComponent();
            this.controleur = controleur;
            // Selecting the console tool here changes how canvas clicks behave while this page is
            // open; the click-option display is then updated to match.
            this.controleur.activeTool = Controleur.AlsazoControleur.Tools.Console;
            this.controleur.majAffichageClicOption();
            refreshFenetre();


        }

        public void refreshFenetre()
        {
            colorierButton();
        }
        private void button_taille_Click(object sender, RoutedEventArgs e)
        {
            // One handler serves all four size buttons and tells them apart by comparing the
            // sender with each named button; a sender matching none leaves the size unchanged but
            // still redraws.
            if (sender.Equals(this.button_30))
            {
                // button_30 stores 35, and colorierButton highlights button_30 when the size is
                // 35, so those two values must be kept in step.
                controleur.paramConsole.taille = 35;
            }
            else if (sender.Equals(this.button_50))
            {
                controleur.paramConsole.taille = 50;
            }
            else if (sender.Equals(this.button_70))
            {
                controleur.paramConsole.taille = 70;
            }
            else if (sender.Equals(this.button_100))
            {
                controleur.paramConsole.taille = 100;
            }

            controleur.refreshCanva();
        }

        private void button_position_Click(object sender, RoutedEventArgs e)
        {
            // Shared handler for the three side buttons, matched by sender in the same way as the
            // size buttons.
            if (sender.Equals(this.button_droite))
            {
                controleur.paramConsole.activePosition = Controleur.ParamConsole.Position.Droite;
            }
            else if (sender.Equals(this.button_gauche))
            {
                controleur.paramConsole.activePosition = Controleur.ParamConsole.Position.Gauche;

            }
            else if (sender.Equals(this.button_touteDirection))
            {
                controleur.paramConsole.activePosition = Controleur.ParamConsole.Position.Toutes;

            }

            controleur.refreshCanva();
        }

        private void cb_touteHauteur_Click(object sender, RoutedEventArgs e)
        {

        }

        private void cbb_typeConsole_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {

        }

        public void colorierButton()
        {
            // Every button is reset to white first so that at most one button per group stays
            // pink.
            this.button_touteDirection.Background = Brushes.White;
            this.button_droite.Background = Brushes.White;
            this.button_gauche.Background = Brushes.White;
            this.button_30.Background = Brushes.White;
            this.button_50.Background = Brushes.White;
            this.button_70.Background = Brushes.White;
            this.button_100.Background = Brushes.White;
            this.button_ajouter.Background = Brushes.White;
            this.button_supprimer.Background = Brushes.White;


            // A size other than 35, 50, 70 or 100 leaves no size button highlighted.
            if (controleur.paramConsole.taille == 35)
            {
                this.button_30.Background = Brushes.Pink;
            }
            else if (controleur.paramConsole.taille == 50)
            {
                this.button_50.Background = Brushes.Pink;
            }
            else if (controleur.paramConsole.taille == 70)
            {
                this.button_70.Background = Brushes.Pink;
            }
            else if (controleur.paramConsole.taille == 100)
            {
                this.button_100.Background = Brushes.Pink;
            }

            // This test uses the enum's underlying value 0 rather than a named member, while the
            // other two branches compare named members.
            if ((int)controleur.paramConsole.activePosition == 0)
            {
                this.button_droite.Background = Brushes.Pink;
            }
            else if (controleur.paramConsole.activePosition == Controleur.ParamConsole.Position.Gauche)
            {
                this.button_gauche.Background = Brushes.Pink;
            }
            else if (controleur.paramConsole.activePosition == Controleur.ParamConsole.Position.Toutes)
            {
                this.button_touteDirection.Background = Brushes.Pink;
            }

            // The strings "add" and "suppr" must match exactly what the add and remove handlers
            // store; any other mode highlights neither button.
            if (controleur.paramConsole.mode == "add")
            {
                this.button_ajouter.Background = Brushes.Pink;

            }
            else if (controleur.paramConsole.mode == "suppr")
            {
                this.button_supprimer.Background = Brushes.Pink;
            }
        }

        private void button_ajouter_Click(object sender, RoutedEventArgs e)
        {
            // Stores the mode as the text "add", which colorierButton compares against, then
            // redraws.
            controleur.paramConsole.mode = "add";
            controleur.refreshCanva();

        }

        private void button_supprimer_Click(object sender, RoutedEventArgs e)
        {
            // Stores "suppr" as the mode for removal, the value colorierButton checks, then
            // redraws.
            controleur.paramConsole.mode = "suppr";
            controleur.refreshCanva();

        }
    }
}
