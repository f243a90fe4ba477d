/*
 * Tool page that chooses which action the controller's degagement tool applies. The constructor
 * makes Franchissement the active tool, updates the click-option display and colours the buttons.
 * Each button click stores its ParamDegagement.Action in controleur.paramDegagement and asks for a
 * canvas redraw.
 */
using Noemi.Controleur;
using Noemi.Metier.Volume;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Resources; 

namespace Noemi.Views.Alsazo.Pages_Outils
{
    /// <summary>
    /// Logique d'interaction pour PageFranchissement.xaml
    /// </summary>
    public partial class PageFranchissement : Page, InterfaceFenetre
    {
        public AlsazoControleur controleur;
        public Degagement degagement;
        public PageFranchissement()
        {
            InitializeComponent();
        }

        public PageFranchissement(AlsazoControleur controleur)
        {
            InitializeComponent();
            this.controleur = controleur;
            // Franchissement is set as the active tool before majAffichageClicOption is called.
            this.controleur.activeTool = AlsazoControleur.Tools.Franchissement;

            this.controleur.majAffichageClicOption();
            // colorierButton reads controleur.paramDegagement, so it can run only after controleur
            // is assigned above.
            refreshFenetre(); 
        }

        public void refreshFenetre()
        {
            colorierButton(); 
        }

        public void colorierButton()
        {
            // All four buttons go back to white first, so only the current action stays pink; an
            // action that matches none of the four leaves all of them white.
            button_moiseDiag.Background = System.Windows.Media.Brushes.White;
            button_poutre.Background = System.Windows.Media.Brushes.White;
            button_suppr.Background = System.Windows.Media.Brushes.White;
            button_unique.Background = System.Windows.Media.Brushes.White;

            if (controleur.paramDegagement.action == ParamDegagement.Action.Unique)
                button_unique.Background = System.Windows.Media.Brushes.Pink;
            else if (controleur.paramDegagement.action == ParamDegagement.Action.Poutre)
                button_poutre.Background = System.Windows.Media.Brushes.Pink;
            else if (controleur.paramDegagement.action == ParamDegagement.Action.Suppr)
                button_suppr.Background = System.Windows.Media.Brushes.Pink;
            else if (controleur.paramDegagement.action == ParamDegagement.Action.MoiseDiag)
                button_moiseDiag.Background = System.Windows.Media.Brushes.Pink;
        }

        private void button_unique_Click(object sender, RoutedEventArgs e)
        {
            // The click handlers do not recolour the buttons; the pink highlight is set by
            // colorierButton, which this page calls through refreshFenetre.
            controleur.paramDegagement.action = ParamDegagement.Action.Unique; 
            controleur.refreshCanva(); 
        }

        private void button_poutre_Click(object sender, RoutedEventArgs e)
        {
            controleur.paramDegagement.action = ParamDegagement.Action.Poutre;
            controleur.refreshCanva();
        }

        private void button_moiseDiag_Click(object sender, RoutedEventArgs e)
        {
            controleur.paramDegagement.action = ParamDegagement.Action.MoiseDiag;
            controleur.refreshCanva();
        }

        private void button_suppr_Click(object sender, RoutedEventArgs e)
        {
            controleur.paramDegagement.action = ParamDegagement.Action.Suppr;
            controleur.refreshCanva();
        }

        
    }
}
