/*
 * Handles the console tool. Opening the page activates the Console tool on the controller, and the
 * buttons then edit the controller's shared paramConsole: size, side (right, left or all) and add
 * or remove mode. Each click writes one setting and redraws the canvas. colorierButton shows the
 * current settings by painting every button white, then painting pink the buttons that match
 * paramConsole. Because the settings live on the controller, a newly opened page highlights
 * whatever values the controller already holds.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using Noemi.Metier;
using Noemi.Controleur;

namespace Noemi.Views.Alsazo.Pages_Outils
{
    /// <summary>
    /// Logique d'interaction pour PageConsoles.xaml
    /// </summary>
    public partial class PageConsoles : Page, InterfaceFenetre
    {

        public AlsazoControleur controleur;

        public PageConsoles()
        {
            InitializeComponent();
        }

        public PageConsoles(AlsazoControleur controleur)
        {
            InitializeComponent();
            this.controleur = controleur;
            // Console is set as the active tool before majAffichageClicOption is called.
            this.controleur.activeTool = AlsazoControleur.Tools.Console;

            this.controleur.majAffichageClicOption();
            // The buttons are coloured from the controller's current paramConsole as soon as the
            // page opens.
            refreshFenetre();
        }


        public void refreshFenetre()
        {
            colorierButton();
        }


        private void button_taille_Click(object sender, RoutedEventArgs e)
        {
            // The clicked button is identified by reference. A sender that matches none of the
            // four buttons leaves the size unchanged but still redraws.
            if (sender.Equals(button_30))
            {
                // button_30 stores 35, and colorierButton maps 35 back to button_30, so these two
                // places must change together.
                controleur.paramConsole.taille = 35;
            }
            else if (sender.Equals(button_50))
            {
                controleur.paramConsole.taille = 50;
            }
            else if (sender.Equals(button_70))
            {
                controleur.paramConsole.taille = 70;
            }
            else if (sender.Equals(button_100))
            {
                controleur.paramConsole.taille = 100;
            }
            controleur.refreshCanva();
        }



        private void button_position_Click(object sender, RoutedEventArgs e)
        {
            // A sender other than the three position buttons leaves activePosition unchanged, and
            // the canvas is still redrawn.
            if (sender.Equals(button_droite))
            {
                controleur.paramConsole.activePosition = ParamConsole.Position.Droite;
            }
            else if (sender.Equals(button_gauche))
            {
                controleur.paramConsole.activePosition = ParamConsole.Position.Gauche;
            }
            else if (sender.Equals(button_touteDirection))
            {
                controleur.paramConsole.activePosition = ParamConsole.Position.Toutes;
            }

            controleur.refreshCanva();
        }

        private void cb_touteHauteur_Click(object sender, RoutedEventArgs e)
        {

        }

        private void cbb_typeConsole_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {

        }

        /// <summary>
        /// All nine buttons are reset to white first, so only the current choices stay pink. A size
        /// outside 35, 50, 70 and 100, or a mode other than add or suppr, leaves that group with no
        /// button highlighted.
        /// </summary>
        public void colorierButton()
        {
            // vide 
            button_touteDirection.Background = System.Windows.Media.Brushes.White;
            button_droite.Background = System.Windows.Media.Brushes.White;
            button_gauche.Background = System.Windows.Media.Brushes.White;
            button_30.Background = System.Windows.Media.Brushes.White;
            button_50.Background = System.Windows.Media.Brushes.White;
            button_70.Background = System.Windows.Media.Brushes.White;
            button_100.Background = System.Windows.Media.Brushes.White;
            button_ajouter.Background = System.Windows.Media.Brushes.White;
            button_supprimer.Background = System.Windows.Media.Brushes.White;

            // selection 

            //taille 
            if (controleur.paramConsole.taille == 35)
            {
                // The size is matched against the exact values the size buttons store.
                button_30.Background = System.Windows.Media.Brushes.Pink;
            }
            else if (controleur.paramConsole.taille == 50)
            {
                button_50.Background = System.Windows.Media.Brushes.Pink;
            }
            else if (controleur.paramConsole.taille == 70)
            {
                button_70.Background = System.Windows.Media.Brushes.Pink;
            }
            else if (controleur.paramConsole.taille == 100)
            {
                button_100.Background = System.Windows.Media.Brushes.Pink;
            }

            // position 
            if (controleur.paramConsole.activePosition == ParamConsole.Position.Droite)
            {
                button_droite.Background = System.Windows.Media.Brushes.Pink;
            }
            else if (controleur.paramConsole.activePosition == ParamConsole.Position.Gauche)
            {
                button_gauche.Background = System.Windows.Media.Brushes.Pink;
            }
            else if (controleur.paramConsole.activePosition == ParamConsole.Position.Toutes)
            {
                button_touteDirection.Background = System.Windows.Media.Brushes.Pink;
            }

            // mode ajout ou suppression
            if (controleur.paramConsole.mode == "add")
            {
                // The mode is compared as a plain string, so it must match the text the add and
                // remove handlers store.
                button_ajouter.Background = System.Windows.Media.Brushes.Pink;
            }
            else if (controleur.paramConsole.mode == "suppr")
            {
                button_supprimer.Background = System.Windows.Media.Brushes.Pink;
            }

        }

        private void button_ajouter_Click(object sender, RoutedEventArgs e)
        {
            // Add mode is stored as the string add, which colorierButton checks for.
            controleur.paramConsole.mode = "add";
            controleur.refreshCanva();
        }

        private void button_supprimer_Click(object sender, RoutedEventArgs e)
        {
            // Remove mode is stored as suppr, and the canvas is redrawn right after.
            controleur.paramConsole.mode = "suppr";
            controleur.refreshCanva();
        }
    }
}
