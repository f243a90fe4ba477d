/*
 * Tool page for stabilisateurs. Buttons choose a size and an add or delete mode, which are stored
 * in controleur.paramStab, and each choice triggers a canvas redraw. The constructor that takes a
 * controller makes Stabilisateur the active tool, calls majAffichageClicOption, and then colours
 * the buttons from paramStab through refreshFenetre. The click handlers change paramStab but do
 * not recolour the buttons; the colours change only when refreshFenetre or colorierButton is
 * called.
 */
using Noemi.Controleur;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace Noemi.Views.Alsazo.Pages_Outils
{
    /// <summary>
    /// Logique d'interaction pour PageStabilisateur.xaml
    /// </summary>
    public partial class PageStabilisateur : Page, InterfaceFenetre
    {
        #region Variable
        /// <summary>
        /// Holds paramStab, which the click handlers write and colorierButton reads.
        /// </summary>
        public AlsazoControleur controleur;
        #endregion
        #region constructeur	
        public PageStabilisateur()
        {
            InitializeComponent();
        }
        public PageStabilisateur(AlsazoControleur controleur)
        {
            InitializeComponent();
            this.controleur = controleur;
            this.controleur.activeTool = AlsazoControleur.Tools.Stabilisateur;
            this.controleur.majAffichageClicOption();
            this.refreshFenetre();
        }
        #endregion
        /// <summary>
        /// Required by InterfaceFenetre; on this page it only recolours the buttons from the
        /// current paramStab.
        /// </summary>
        public void refreshFenetre()
        {
            this.colorierButton();
        }

        /// <summary>
        /// One handler shared by the eight size buttons, where the sender decides the size:
        /// button_150, for example, sets taille to 150. Any other sender leaves taille unchanged
        /// but still triggers a redraw.
        /// </summary>
        private void button_taille_Click(object sender, RoutedEventArgs e)
        {
            if (sender.Equals(this.button_35))
            {
                this.controleur.paramStab.taille = 35;
            }
            else if (sender.Equals(this.button_50))
            {
                this.controleur.paramStab.taille = 50;
            }
            else if (sender.Equals(this.button_70))
            {
                this.controleur.paramStab.taille = 70;
            }
            else if (sender.Equals(this.button_100))
            {
                this.controleur.paramStab.taille = 100;
            }
            else if (sender.Equals(this.button_150))
            {
                this.controleur.paramStab.taille = 150;
            }
            else if (sender.Equals(this.button_200))
            {
                this.controleur.paramStab.taille = 200;
            }
            else if (sender.Equals(this.button_250))
            {
                this.controleur.paramStab.taille = 250;
            }
            else if (sender.Equals(this.button_300))
            {
                this.controleur.paramStab.taille = 300;
            }
            this.controleur.refreshCanva();
        }
        private void button_ajouter_Click(object sender, RoutedEventArgs e)
        {
            // The mode is a plain string, and colorierButton compares it against the same literals
            // "add" and "suppr".
            this.controleur.paramStab.mode = "add";
            this.controleur.refreshCanva();
        }
        private void button_supprimer_Click(object sender, RoutedEventArgs e)
        {
            this.controleur.paramStab.mode = "suppr";
            this.controleur.refreshCanva();
        }

        /// <summary>
        /// Sets all ten buttons to white first, so only the buttons that match paramStab end up
        /// pink. A taille outside the eight sizes, or a mode other than "add" or "suppr", leaves
        /// that whole group white.
        /// </summary>
        public void colorierButton()
        {
            this.button_35.Background = Brushes.White;
            this.button_50.Background = Brushes.White;
            this.button_70.Background = Brushes.White;
            this.button_100.Background = Brushes.White;
            this.button_150.Background = Brushes.White;
            this.button_200.Background = Brushes.White;
            this.button_250.Background = Brushes.White;
            this.button_300.Background = Brushes.White;

            this.button_ajouter.Background =Brushes.White;
            this.button_supprimer.Background = Brushes.White;

            // The size chain picks at most one button, so a taille of 70, for example, turns only
            // button_70 pink.
            if (this.controleur.paramStab.taille == 35)
            {
                this.button_35.Background = Brushes.Pink;
            }
            else if (this.controleur.paramStab.taille == 50)
            {
                this.button_50.Background = Brushes.Pink;
            }
            else if (this.controleur.paramStab.taille == 70)
            {
                this.button_70.Background = Brushes.Pink;
            }
            else if (this.controleur.paramStab.taille == 100)
            {
                this.button_100.Background = Brushes.Pink;
            }
            else if (this.controleur.paramStab.taille == 150)
            {
                this.button_150.Background = Brushes.Pink;
            }
            else if (this.controleur.paramStab.taille == 200)
            {
                this.button_200.Background = Brushes.Pink;
            }
            else if (this.controleur.paramStab.taille == 250)
            {
                this.button_250.Background = Brushes.Pink;
            }
            else if (this.controleur.paramStab.taille == 300)
            {
                this.button_300.Background = Brushes.Pink;
            }

            // The mode is checked on its own, after the size, so one size button and one mode
            // button can both be pink.
            if (this.controleur.paramStab.mode == "add")
            {
                this.button_ajouter.Background = Brushes.Pink;
            }
            else if (this.controleur.paramStab.mode == "suppr")
            {
                this.button_supprimer.Background = Brushes.Pink;
            }
        }
    }
}
