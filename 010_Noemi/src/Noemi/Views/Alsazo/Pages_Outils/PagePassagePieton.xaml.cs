/*
 * Tool page for the pedestrian crossing of the Alsazo structure. It shows a tick box and two
 * drop-downs bound to fields of controleur.structureMulti.structure, writes user changes back to
 * those fields, and then asks the controller to redraw. The constructor that takes a controller
 * stores it, loads the translation resources, fills the controls, and then sets PassagePieton as
 * the active tool before calling majAffichageClicOption. Each control is filled while its handler
 * is detached, so loading the saved values does not run the write-back code. Ticking the box is
 * refused, with an offer to open another tool page, when the structure fails any of three checks.
 */
using System.Collections.Generic;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Media;
using Noemi.Controleur;
using System.Resources;
using System.Reflection;
using MigraDocCore.DocumentObjectModel;

namespace Noemi.Views.Alsazo.Pages_Outils
{
    public partial class PagePassagePieton : Page, InterfaceFenetre
    {
        /// <summary>
        /// Loaded with the executing assembly's "Noemi.MesTraductions" resources;
        /// remplirComponent reads its labels through this, so it must be set before
        /// remplirComponent runs.
        /// </summary>
        protected System.Resources.ResourceManager maRM;
        #region Variable
            /// <summary>
            /// Shared controller that every handler reads and writes the structure through. It must
            /// be assigned before remplirComponent or any handler runs.
            /// </summary>
            public AlsazoControleur controleur;
        #endregion

		#region constructeur	
            public PagePassagePieton()
            {
                InitializeComponent();
                this.controleur.activeTool = AlsazoControleur.Tools.PassagePieton;
                this.remplirComponent();
                maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
                this.controleur.majAffichageClicOption();
            }

			public PagePassagePieton(AlsazoControleur controleur)
			{
				InitializeComponent();
				this.controleur = controleur;
                maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
                // Runs after both the controller and maRM are set, because it reads the structure
                // through the first and its labels through the second.
                this.remplirComponent();
				// The active tool is set only after the controls hold their values, and then
				// majAffichageClicOption is called for that tool.
				this.controleur.activeTool = AlsazoControleur.Tools.PassagePieton;
				this.controleur.majAffichageClicOption();
			}
        #endregion

        #region remplirComponent
            /// <summary>
            /// Copies the saved structure values into the three controls. Each assignment is
            /// wrapped in detaching and reattaching its handler, so that setting a value from the
            /// model does not write it back, rebuild a level or redraw.
            /// </summary>
            private void remplirComponent()
            {
                //Case a coché
                this.cb_passagePieton.IsChecked = this.controleur.structureMulti.containDegagementPieton();
                this.cb_passagePieton.Click -= this.cb_passagePieton_Click;
                // This assignment replaces the one made just above, so the box ends up showing the
                // stored isPassagePieton flag.
                this.cb_passagePieton.IsChecked = this.controleur.structureMulti.structure.isPassagePieton;
                this.cb_passagePieton.Click += this.cb_passagePieton_Click;
                //Combobox position passage piéton
                var dataListPos = new System.Collections.Generic.List<KeyValuePair<string, string>>();
                // Each item pairs a translated label, which is shown as Key, with a fixed code,
                // which is kept as Value and stored in emplacementPassagePieton.
                dataListPos.Add(new KeyValuePair<string, string>(maRM.GetString("Ext"), "Ext"));
                dataListPos.Add(new KeyValuePair<string, string>(maRM.GetString("Int"), "Int"));
                cbb_positionPassage.ItemsSource = dataListPos;
                cbb_positionPassage.DisplayMemberPath = "Key";
                cbb_positionPassage.SelectedValuePath = "Value";
                cbb_positionPassage.SelectionChanged -= this.cbb_positionPassage_SelectionChanged;
                // Selection is made by value, so a stored string other than "Ext" or "Int" leaves
                // no item selected.
                cbb_positionPassage.SelectedValue = this.controleur.structureMulti.structure.emplacementPassagePieton;
                cbb_positionPassage.SelectionChanged += this.cbb_positionPassage_SelectionChanged;
                //Combobox position diagonnale
                var dataListDiag = new System.Collections.Generic.List<KeyValuePair<string, string>>();
                dataListDiag.Add(new KeyValuePair<string, string>(maRM.GetString("Toutes"), "Toutes"));
                // The code "1/2" is both the resource key for its label and the value stored in
                // emplacementDiagPP.
                dataListDiag.Add(new KeyValuePair<string, string>(maRM.GetString("1/2"), "1/2"));
                cbb_positionDiago.ItemsSource = dataListDiag;
                cbb_positionDiago.DisplayMemberPath = "Key";
                cbb_positionDiago.SelectedValuePath = "Value";
                cbb_positionDiago.SelectionChanged -= this.cbb_positionDiago_SelectionChanged;
                cbb_positionDiago.SelectedValue = this.controleur.structureMulti.structure.emplacementDiagPP;
                cbb_positionDiago.SelectionChanged += this.cbb_positionDiago_SelectionChanged;
            }
        #endregion

        #region refreshFenetre
            public void refreshFenetre()
            {
            }
        #endregion

        #region cbb_positionDiago_SelectionChanged
            /// <summary>
            /// Stores the chosen diagonal code and redraws. Unlike the position handler, it does
            /// not rebuild any level.
            /// </summary>
            private void cbb_positionDiago_SelectionChanged(object sender, SelectionChangedEventArgs e)
            {
                // Value holds the fixed code, not the translated label, so the structure never
                // stores display text.
                var item = (KeyValuePair<string, string>)cbb_positionDiago.SelectedItem;
                this.controleur.structureMulti.structure.emplacementDiagPP = item.Value;
                this.controleur.refreshCanva();
            }
        #endregion
        
        #region cbb_positionPassage_SelectionChanged
            /// <summary>
            /// Stores the position code before calling createNiveauPassagePieton, so the rebuilt
            /// level sees the new value. The canvas is redrawn last.
            /// </summary>
            private void cbb_positionPassage_SelectionChanged(object sender, SelectionChangedEventArgs e)
            {
                var item = (KeyValuePair<string, string>)cbb_positionPassage.SelectedItem;
                this.controleur.structureMulti.structure.emplacementPassagePieton = item.Value;
                this.controleur.structureMulti.createNiveauPassagePieton();
                this.controleur.refreshCanva();
            }
        #endregion

        #region cb_passagePieton
            /// <summary>
            /// WPF has already toggled IsChecked when Click fires. The checks below run only on
            /// ticking: each refusal sets it back to false and returns before the structure is
            /// changed. They run in a fixed order, and only the first one that fails shows its
            /// message.
            /// </summary>
            private void cb_passagePieton_Click(object sender, RoutedEventArgs e)
            {
            // First check, which applies only on ticking: the first mesh of row 1 must have a
            // level-0 width of exactly 70 or 100. A width of 70 or 100 passes, while a width of 50
            // is refused with an offer to open the mesh page. The index rows[1] requires the
            // structure to have at least two rows.
            if (this.cb_passagePieton.IsChecked == true && this.controleur.structureMulti.structure.rows[1].mailles[0].niveaux[0].largeurNiv != 70 && this.controleur.structureMulti.structure.rows[1].mailles[0].niveaux[0].largeurNiv != 100)
            {
                this.cb_passagePieton.IsChecked = false;
                // The Yes/No answer decides only whether to navigate; the box stays unticked
                // either way.
                MessageBoxResult resultat = System.Windows.MessageBox.Show(maRM.GetString("ErreurPassagePietonAlsazo"), "", System.Windows.MessageBoxButton.YesNo);

                if (resultat == MessageBoxResult.Yes)
                {
                    // The tool area switches to the mesh page, colorierButton is called on the
                    // window, and then the mesh button is highlighted, in that order.
                    this.controleur.fenetre.pageOutil.Content = new PageMaille(this.controleur);
                    this.controleur.fenetre.colorierButton();
                    this.controleur.fenetre.maillePage.Background = Brushes.LightSteelBlue;
                }
                return;
            }

            // Second check, reached only when the width check passes: ticking is refused if the
            // structure contains a franchissement, and Yes opens that page.
            if (this.cb_passagePieton.IsChecked == true && this.controleur.structureMulti.containFranchissement())
            {
                this.cb_passagePieton.IsChecked = false;
                MessageBoxResult resultat = System.Windows.MessageBox.Show(maRM.GetString("AjoutPassagePietonImpossibleFranchissement"), "", System.Windows.MessageBoxButton.YesNo);

                if (resultat == MessageBoxResult.Yes)
                {
                    this.controleur.fenetre.pageOutil.Content = new PageFranchissement(this.controleur);
                    this.controleur.fenetre.colorierButton();
                    this.controleur.fenetre.franchissementPage.Background = Brushes.LightSteelBlue;
                }
                return;
            }

            // Third check, reached only when the width and franchissement checks both pass:
            // ticking is refused if a stabilisateur is present, and Yes opens the stabilisateur
            // page.
            if (this.cb_passagePieton.IsChecked == true && this.controleur.structureMulti.containStab())
            {
                this.cb_passagePieton.IsChecked = false;
                MessageBoxResult resultat = System.Windows.MessageBox.Show(maRM.GetString("AjoutPassagePietonImpossibleStab"), "", System.Windows.MessageBoxButton.YesNo);

                if (resultat == MessageBoxResult.Yes)
                {
                    // The same three-step switch as in the other refusals, but the stabilisateur
                    // button is the one highlighted.
                    this.controleur.fenetre.pageOutil.Content = new PageStabilisateur(this.controleur);
                    this.controleur.fenetre.colorierButton();
                    this.controleur.fenetre.stabilisateurPage.Background = Brushes.LightSteelBlue;
                }
                return;
            }

            // Reached on unticking, or on ticking when every check passes. Both are stored, and
            // then the controller updates the passage and redraws.
            this.controleur.structureMulti.structure.isPassagePieton = cb_passagePieton.IsChecked.Value;
            // majPassagePieton runs after the flag is stored, so it works from the new value, and
            // the redraw follows it.
            this.controleur.majPassagePieton();
            this.controleur.refreshCanva();

        }
        #endregion
    }
}
