/*
 * A tool page for diagonals that makes the controller's Diagonale tool active and edits diagonal
 * settings held on controleur.structureMulti. Two combo boxes choose positioning, which maps to
 * structure.isDiagInt, and placement, which maps to isPalee. Step buttons change three spacing
 * counters. The refreshFenetre method switches which controls are visible from the placement
 * selection, copies the counters into text blocks, highlights the current drawing option and calls
 * majDiag in auto mode. Each handler writes to the shared model and then asks the controller to
 * redraw. The constructor fills the combos before calling refreshFenetre, because refreshFenetre
 * reads the placement selection.
 */
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using Noemi.Controleur;

namespace Noemi.Views.Alsazo.Pages_Outils
{
    public partial class PageDiagonales : Page, InterfaceFenetre
    {

        /// <summary>
        /// This is the shared controller through which every handler reads and writes the model. It
        /// stays null when the parameterless constructor is used.
        /// </summary>
        public AlsazoControleur controleur;

        public PageDiagonales()
        {
            this.InitializeComponent();
        }

        public PageDiagonales(AlsazoControleur controleur)
        {
            this.InitializeComponent();
            this.controleur = controleur;

            // This must run before refreshFenetre, which unboxes cb_emplacement.SelectedItem, and
            // only remplirValeur gives that combo its items and selection.
            this.remplirValeur();

            this.controleur.activeTool = AlsazoControleur.Tools.Diagonale;
            this.controleur.majAffichageClicOption();
            this.refreshFenetre();
        }

        /// <summary>
        /// Each combo shows a localized label from maRM as Key and selects by an internal code as
        /// Value. The initial selection comes from mapping the model's current bool to a code
        /// through getPositionDiag or getEmplacementDiag.
        /// </summary>
        public void remplirValeur()
        {
            List<KeyValuePair<string, string>> source1 = new List<KeyValuePair<string, string>>();
            source1.Add(new KeyValuePair<string, string>(this.controleur.maRM.GetString("Ext"), "ext"));
            source1.Add(new KeyValuePair<string, string>(this.controleur.maRM.GetString("int_ext"), "int_ext"));
            this.cb_positionnement.ItemsSource = source1;
            this.cb_positionnement.DisplayMemberPath = "Key";
            this.cb_positionnement.SelectedValuePath = "Value";
            // The handler is detached while the model's value is loaded into the combo, so this
            // programmatic selection does not write back to the model or redraw the canvas.
            this.cb_positionnement.SelectionChanged -= new SelectionChangedEventHandler(this.cb_positionnement_SelectionChanged);
            this.cb_positionnement.SelectedValue = this.controleur.getPositionDiag(controleur.structureMulti.structure.isDiagInt);
            this.cb_positionnement.SelectionChanged += new SelectionChangedEventHandler(this.cb_positionnement_SelectionChanged);

            List<KeyValuePair<string, string>> source2 = new List<KeyValuePair<string, string>>();
            source2.Add(new KeyValuePair<string, string>(this.controleur.maRM.GetString("palee"), "palee"));
            source2.Add(new KeyValuePair<string, string>(this.controleur.maRM.GetString("contreventement"), "contreventement"));
            this.cb_emplacement.ItemsSource = source2;
            this.cb_emplacement.DisplayMemberPath = "Key";
            this.cb_emplacement.SelectedValuePath = "Value";
            this.cb_emplacement.SelectionChanged -= new SelectionChangedEventHandler(this.cb_emplacement_SelectionChanged);
            this.cb_emplacement.SelectedValue = this.controleur.getEmplacementDiag(this.controleur.structureMulti.isPalee);
            this.cb_emplacement.SelectionChanged += new SelectionChangedEventHandler(this.cb_emplacement_SelectionChanged);
        }
        /// <summary>
        /// For example, if "contreventement" is selected, Palee becomes Collapsed and Cont becomes
        /// Visible, so only the bracing height and width labels, values and buttons show.
        /// </summary>
        public void refreshFenetre()
        {
            KeyValuePair<string, string> keyValuePair =
                (KeyValuePair<string, string>)this.cb_emplacement.SelectedItem;
            Visibility Palee = Visibility.Visible;
            Visibility Cont = Visibility.Collapsed;

            
            // Any code other than "palee" is treated as bracing.
            if (keyValuePair.Value != "palee")
            {
                Palee = Visibility.Collapsed;
                Cont = Visibility.Visible;
            }

            this.text_EcartPalee.Visibility = Palee;
            this.text_HauteurContreventement.Visibility = Cont;
            this.text_LargeurContreventement.Visibility = Cont;


            this.text_valueHauteurContreventement.Visibility = Cont;
            this.text_valueLargeurContreventement.Visibility = Cont;
            this.text_valueEcartPalee.Visibility = Palee;
            this.tb_mailleEcartPalee_add.Visibility = Palee;
            this.tb_mailleEcartPalee_less.Visibility = Palee;


            this.tb_HauteurContreventement_add.Visibility = Cont;
            this.tb_HauteurContreventement_less.Visibility = Cont;
            this.tb_LargeurCOntreventement_add.Visibility = Cont;
            this.tb_LargeurCOntreventement_less.Visibility = Cont;
            
            
            // IsChecked is a nullable bool, so the model's plain bool is wrapped.
            this.cb_diagAuto.IsChecked = new bool?(this.controleur.structureMulti.isDiagoAuto);
            
            this.text_valueEcartPalee.Text = this.controleur.structureMulti.paleEcartMaille.ToString();
            this.text_valueHauteurContreventement.Text = this.controleur.structureMulti.ecartHauteurContreventement.ToString();
            this.text_valueLargeurContreventement.Text = this.controleur.structureMulti.demiLongueurMailleContreventement.ToString();

            this.colorierButton();

            // The display is always updated first. Diagonals are recomputed only when automatic
            // mode is on.
            if (!this.controleur.structureMulti.isDiagoAuto)
                return;
            this.controleur.structureMulti.majDiag();
        }

        private void cb_emplacement_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            KeyValuePair<string, string> keyValuePair =
                (KeyValuePair<string, string>)this.cb_emplacement.SelectedItem;
            // Selecting "contreventement" stores false and selecting "palee" stores true.
            this.controleur.structureMulti.isPalee = keyValuePair.Value == "palee";
            controleur.refreshCanva();
        }

        private void cb_positionnement_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            KeyValuePair<string, string> keyValuePair = (KeyValuePair<string, string>)this.cb_positionnement.SelectedItem;
            // Selecting "int_ext" stores true and selecting "ext" stores false.
            controleur.structureMulti.structure.isDiagInt = keyValuePair.Value == "int_ext";
            controleur.refreshCanva();
        }

        private void cb_diagAuto_Click(object sender, RoutedEventArgs e)
        {
            // The checkbox is read as two-state, so IsChecked.Value is taken directly.
            controleur.structureMulti.isDiagoAuto = cb_diagAuto.IsChecked.Value;
            controleur.refreshCanva();
        }

        private void tb_HauteurContreventement_add_Click(object sender, RoutedEventArgs e)
        {
            // This caps the counter at 3. From 3, the test 3+1<4 fails, so nothing changes and no
            // redraw happens.
            if (controleur.structureMulti.ecartHauteurContreventement + 1 < 4)
            {
                controleur.structureMulti.ecartHauteurContreventement++;
                controleur.refreshCanva();
            }
        }

        private void tb_HauteurContreventement_less_Click(object sender, RoutedEventArgs e)
        {
            // The floor is 1. The canvas is redrawn even when the counter was already 1 and did
            // not change.
            if (controleur.structureMulti.ecartHauteurContreventement > 1)
                controleur.structureMulti.ecartHauteurContreventement--;
            controleur.refreshCanva();
        }

        private void tb_LargeurCOntreventement_add_Click(object sender, RoutedEventArgs e)
        {            
            // Only the decrement applies a bound to this counter, a minimum of 1. Increments are
            // not capped here.
            controleur.structureMulti.demiLongueurMailleContreventement++;
            controleur.refreshCanva();
        }

        private void tb_LargeurCOntreventement_less_Click(object sender, RoutedEventArgs e)
        {
            if (controleur.structureMulti.demiLongueurMailleContreventement > 1)
                controleur.structureMulti.demiLongueurMailleContreventement--;
            controleur.refreshCanva();
        }

        private void tb_mailleEcartPalee_add_Click(object sender, RoutedEventArgs e)
        {
           
            // This caps the gap at 4. From 4, the test 4+1<5 fails, so the value and canvas stay
            // as they are.
            if (controleur.structureMulti.paleEcartMaille+1 < 5)
            {
                controleur.structureMulti.paleEcartMaille++;
                controleur.refreshCanva();
            }
        }

        private void tb_mailleEcartPalee_less_Click(object sender, RoutedEventArgs e)
        {
            // The floor is 1. As with the other decrements, the canvas is redrawn whether or not
            // the value changed.
            if (controleur.structureMulti.paleEcartMaille > 1)
                controleur.structureMulti.paleEcartMaille--;
            controleur.refreshCanva();
        }

        /// <summary>
        /// Both buttons are reset to white, then the one matching optionDessinDiag turns pink. Any
        /// value other than "classique" or "inverse" leaves both white.
        /// </summary>
        public void colorierButton()
        {
            this.button_diagClassique.Background = Brushes.White;
            this.button_diagInverse.Background = Brushes.White;
            if (this.controleur.optionDessinDiag == "classique")
            {
                this.button_diagClassique.Background = Brushes.Pink;
            }
            else
            {
                if (!(this.controleur.optionDessinDiag == "inverse"))
                    return;
                this.button_diagInverse.Background = Brushes.Pink;
            }
        }

        private void button_diagInverse_Click(object sender, RoutedEventArgs e)
        {
            // This only stores the drawing option and recolors the buttons. The canvas is not
            // refreshed here.
            this.controleur.optionDessinDiag = "inverse";
            this.colorierButton();
        }

        private void button_diagClassique_Click(object sender, RoutedEventArgs e)
        {
            this.controleur.optionDessinDiag = "classique";
            this.colorierButton();

        }
    }
}
