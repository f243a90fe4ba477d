/*
 * A WPF page for configuring a structure's base. It lets the user pick the interior and exterior
 * uprights (start and finish pieces), the socle, the start type and the shim, and checks whether
 * the floor height can be reached. The controller constructor fills each combo box from
 * controleur.structureMulti.configurationPoteau and shows the current values. Each selection
 * handler writes its choice back into that configuration and redraws the canvas.
 * majChampsHauterMinMax compares HauteurPlancher with the height window reported by the controller
 * and shows a valid or invalid status. When the height is invalid, the min/max buttons become
 * clickable and set the structure height to the value they display.
 */
using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using Noemi.Controleur;
using Label = System.Windows.Controls.Label;

namespace Noemi.Views.Alsazo.Pages_Outils
{
    /// <summary>
    /// Logique d'interaction pour PageDepart.xaml
    /// </summary>
    public partial class PageDepart : Page, InterfaceFenetre
    {
        /// <summary>
        /// Stays null when the parameterless constructor is used, in which case remplirValeur fills
        /// nothing.
        /// </summary>
        public AlsazoControleur controleur;
        /// <summary>
        /// Set by visibilityGridsSocle from the selected socle. When false, the 0.038 offset is not
        /// added to the height window, and only the exact endpoints count as valid.
        /// </summary>
        public bool isEcrou = true;
        public PageDepart()
        {
            // No controller is attached here, so remplirValeur returns without filling any combo
            // box.
            InitializeComponent();
            remplirValeur();
        }
        public PageDepart(AlsazoControleur controleur)
        {
            InitializeComponent();
            this.controleur = controleur;
            // remplirValeur must run before majChampsHauterMinMax, because visibilityGridsSocle
            // reads cb_socle.SelectedItem, which remplirValeur selects.
            remplirValeur();
            majChampsHauterMinMax();
            // Opening this page clears any active drawing tool, then refreshes how the option
            // clicks are displayed.
            this.controleur.activeTool = AlsazoControleur.Tools.None;
            this.controleur.majAffichageClicOption();
        }

        private void Cb_modeAvance_Checked(object sender, RoutedEventArgs e)
        {
            // The checkbox means advanced mode, so the stored simplified flag is its inverse. The
            // height window is recomputed afterwards.
            controleur.structureMulti.isSImplifie = !cb_modeAvance.IsChecked.Value;
            visibilityGrid();
            majChampsHauterMinMax();
        }
        private void remplirValeur()
        {
            if (controleur != null)
            {
                tb_hauteur.Text = controleur.structureMulti.HauteurPlancher.ToString();
                cb_modeAvance.IsChecked = !controleur.structureMulti.isSImplifie;
                visibilityGrid();

                //MONTANT INT
                cb_intDepart.ItemsSource = controleur.structureMulti.configurationPoteau.listeMontantDepartInt;
                cb_intDepart.DisplayMemberPath = "nomMontant";
                cb_intDepart.SelectedValuePath = "hauteurMontant";
                // The handler is detached while the current value is selected so that filling the
                // list does not write back into the configuration and redraw. Using -= before +=
                // also keeps repeated calls from refreshFenetre from subscribing the handler
                // twice.
                cb_intDepart.SelectionChanged -= cb_intDepart_SelectionChanged;
                // Items are matched by hauteurMontant, not by reference, so the combo box shows
                // the item whose height equals the configured one.
                cb_intDepart.SelectedValue = controleur.structureMulti.configurationPoteau.departMontantInt.hauteurMontant;
                cb_intDepart.SelectionChanged += cb_intDepart_SelectionChanged;

                cb_intFinition.ItemsSource = controleur.structureMulti.configurationPoteau.listeMontantFinitionInt;
                cb_intFinition.DisplayMemberPath = "nomMontant";
                cb_intFinition.SelectedValuePath = "idMontant";
                cb_intFinition.SelectionChanged -= cb_intFinition_SelectionChanged;
                // Finish pieces are matched by idMontant rather than by height.
                cb_intFinition.SelectedValue = controleur.structureMulti.configurationPoteau.finitionMontantInt.idMontant;
                cb_intFinition.SelectionChanged += cb_intFinition_SelectionChanged;
                //MONTANT EXT

                cb_extDepart.ItemsSource = controleur.structureMulti.configurationPoteau.listeMontantDepartExt;
                cb_extDepart.DisplayMemberPath = "nomMontant";
                cb_extDepart.SelectedValuePath = "hauteurMontant";
                cb_extDepart.SelectionChanged -= cb_extDepart_SelectionChanged;
                cb_extDepart.SelectedValue = controleur.structureMulti.configurationPoteau.departMontantExt.hauteurMontant;
                cb_extDepart.SelectionChanged += cb_extDepart_SelectionChanged;

                cb_extFinition.ItemsSource = controleur.structureMulti.configurationPoteau.listeMontantFinitionExt;
                cb_extFinition.DisplayMemberPath = "nomMontant";
                cb_extFinition.SelectedValuePath = "idMontant";
                cb_extFinition.SelectionChanged -= cb_extFinition_SelectionChanged;
                cb_extFinition.SelectedValue = controleur.structureMulti.configurationPoteau.finitionMontantExt.idMontant;
                cb_extFinition.SelectionChanged += cb_extFinition_SelectionChanged;

                //SOCLE
                cb_socle.ItemsSource = controleur.structureMulti.configurationPoteau.listeSocle;
                cb_socle.DisplayMemberPath = "nom_code";
                cb_socle.SelectedValuePath = "nomp";
                cb_socle.SelectionChanged -= cb_socle_SelectionChanged;
                // The socle list is displayed by nom_code and matched on nomp against the current
                // Verin.
                cb_socle.SelectedValue = controleur.structureMulti.configurationPoteau.Verin.nomp;
                cb_socle.SelectionChanged += cb_socle_SelectionChanged;

                //TypeDepart
                cb_typeDepart.ItemsSource = controleur.structureMulti.configurationPoteau.listeTypeDepart;
                // Each entry exposes Key as the visible text and Value as the stored value;
                // cb_typeDepart_SelectionChanged casts that value to string.
                cb_typeDepart.DisplayMemberPath = "Key";
                cb_typeDepart.SelectedValuePath = "Value";
                cb_typeDepart.SelectionChanged -= cb_typeDepart_SelectionChanged;
                cb_typeDepart.SelectedValue = controleur.structureMulti.configurationPoteau.typeDepart;
                cb_typeDepart.SelectionChanged += cb_typeDepart_SelectionChanged;

                //CALE
                cbb_Cale.ItemsSource = controleur.structureMulti.configurationPoteau.listeCale;
                cbb_Cale.DisplayMemberPath = "nom_code";
                cbb_Cale.SelectedValuePath = "nomp";
                cbb_Cale.SelectionChanged -= cbb_Cale_SelectionChanged;
                cbb_Cale.SelectedValue = controleur.structureMulti.configurationPoteau.Cale.nomp;
                cbb_Cale.SelectionChanged += cbb_Cale_SelectionChanged;
            }

            
        }
        private void visibilityGrid()
        {
            if (cb_modeAvance.IsChecked.Value)
            {
                gridOptionAvance.Visibility = Visibility.Visible;
            }
            else
            {
                gridOptionAvance.Visibility = Visibility.Collapsed;
            }
        }

        private void cb_socle_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // The chosen socle also determines idTypeBase through the controller, and it changes
            // whether the shim can be chosen.
            controleur.structureMulti.configurationPoteau.Verin = (Metier.PieceDepartOption)cb_socle.SelectedItem;
            controleur.structureMulti.idTypeBase = controleur.getTypeBaseID(((Metier.PieceDepartOption)cb_socle.SelectedItem));
            visibilityGridsSocle();
            controleur.refreshCanva();
        }
        private void visibilityGridsSocle()
        {
            Metier.PieceDepartOption selectedItem = (Metier.PieceDepartOption)cb_socle.SelectedItem;
            // With these two socles the shim list is hidden and forced to the "aucun" entry. If
            // the cale handler is attached, that selection flows into the configuration through
            // cbb_Cale_SelectionChanged.
            if(selectedItem.idp == "roue700k" || selectedItem.idp == "r2t")
            {
                cbb_Cale.Visibility = Visibility.Collapsed;
                isEcrou = false;
                cbb_Cale.SelectedItem = controleur.structureMulti.configurationPoteau.listeCale.FirstOrDefault(cale => cale.idp == "aucun");
            }
            else if(selectedItem.idp == "semelle4049")
            {
                // This socle keeps the shim list visible but still drops the 0.038 offset.
                cbb_Cale.Visibility = Visibility.Visible;
                isEcrou = false;
            }
            else
            {
                // Any other socle shows the shim list and adds the offset.
                cbb_Cale.Visibility = Visibility.Visible;
                isEcrou = true;
            }
        }

        private void cbb_Cale_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            controleur.structureMulti.configurationPoteau.Cale = (Metier.PieceDepartOption)cbb_Cale.SelectedItem;
            // The shim choice also sets typeCalage through the controller.
            controleur.structureMulti.typeCalage = controleur.getTypeCaleID(((Metier.PieceDepartOption)cbb_Cale.SelectedItem));
            controleur.refreshCanva();
        }
        private void majChampsHauterMinMax()
        {
            // isEcrou must be refreshed first, because it decides both the offset and which
            // validity rule applies.
            visibilityGridsSocle();
            float add = 0.038f;
            if(!isEcrou)
            {
                add = 0;
            }
            // For example, with a controller window of 1.2 to 1.5 and isEcrou true, the shown
            // window is 1.238 to 1.538.
            float hauteurMin = controleur.getHauteurStructureMin() + add;
            float hauteurMax = controleur.getHauteurStructureMax() + add;

            // The configuration is first assumed correct; each branch below marks it incorrect
            // when the floor height is out of place. Heights are compared at two decimals.
            configTextBlockSocle(true);
            // A fixed height is valid only if the floor matches it. Otherwise the buttons offer
            // that height and 0.5 above it: for example, min = max = 2.0 with a floor of 2.3 gives
            // 2.0 and 2.5.
            if (hauteurMax == hauteurMin)
            {
                if (Math.Round(controleur.structureMulti.HauteurPlancher, 2) != Math.Round(hauteurMax, 2))
                {
                    hauteurMax += 0.5f;
                    configTextBlockSocle(false);
                }
                
            }
            else if (!isEcrou)
            {
                // Without the offset, only the two endpoints are accepted, and the buttons keep
                // the plain min and max.
                if (Math.Round(controleur.structureMulti.HauteurPlancher, 2) != Math.Round(hauteurMax, 2) &&
                    Math.Round(controleur.structureMulti.HauteurPlancher, 2) != Math.Round(hauteurMin, 2))
                {
                    configTextBlockSocle(false);
                }
            }
            else if (Math.Round(controleur.structureMulti.HauteurPlancher, 2) > Math.Round(hauteurMax, 2))
            {
                // When the floor is above the window, the lower button offers the old max and the
                // upper one the old min plus 0.5. For example, a window of 1.238 to 1.538 with a
                // floor of 1.7 gives Inf 1.538 and Sup 1.738.
                float temp = hauteurMin;
                hauteurMin = hauteurMax;
                hauteurMax = (temp + 0.5f);
                configTextBlockSocle(false);
            }
            else if (Math.Round(controleur.structureMulti.HauteurPlancher,2) < Math.Round(hauteurMin,2))
            {
                // When the floor is below the window, the upper button offers the old min and the
                // lower one the old min minus 0.5. With the same window and a floor of 1.0, this
                // gives 0.738 and 1.238.
                hauteurMax = hauteurMin;
                hauteurMin = hauteurMin - 0.5f;
                configTextBlockSocle(false);
            }
            // The click handlers parse this rounded text back, so the height applied is the
            // three-decimal value shown.
            button_maxVerin.Content = Math.Round(hauteurMax, 3).ToString();
            button_minVerin.Content = Math.Round(hauteurMin, 3).ToString();
        }
        /// <summary>
        /// Also records the outcome in isConfigCorrecte. Click handlers are attached only in the
        /// incorrect state, so in the correct state the buttons merely display the limits.
        /// </summary>
        public void configTextBlockSocle(bool isConfigCorrect)
        {
            if (isConfigCorrect)
            {
                tb_validationSocle.Text = "Configuration correct";
                tb_validationSocle.Background = Brushes.LightGreen;
                tb_min.Text = "Min :";
                tb_max.Text = "Max :";
                button_minVerin.Click -= button_minVerin_Click;
                button_maxVerin.Click -= button_maxVerin_Click;
                controleur.structureMulti.isConfigCorrecte = true;
            }
            else
            {
                tb_validationSocle.Text = "Configuration incorrecte,\nmerci de selectionner une valeur";
                tb_validationSocle.Background = Brushes.Red;
                tb_min.Text = "Inf :";
                tb_max.Text = "Sup :";
                button_minVerin.Click += button_minVerin_Click;
                button_maxVerin.Click += button_maxVerin_Click;
                controleur.structureMulti.isConfigCorrecte = false;
            }
        }

        private void button_maxVerin_Click(object sender, RoutedEventArgs e)
        {
            // The text comes from ToString under the current culture, so float.Parse with that
            // same culture reads it back. The structure height is then set and the canvas redrawn.
            controleur.reglerHauteurStructure(float.Parse(button_maxVerin.Content.ToString()));
            controleur.refreshCanva();
        }

        private void button_minVerin_Click(object sender, RoutedEventArgs e)
        {
            controleur.reglerHauteurStructure(float.Parse(button_minVerin.Content.ToString()));
            controleur.refreshCanva();
        }

        public void refreshFenetre()
        {
            // The configuration is recomputed for the current floor height before the combo boxes
            // are refilled, so they show the recomputed values and the height window is evaluated
            // again.
            controleur.structureMulti.configurationPoteau.calculSR_Apres_select(controleur.structureMulti.HauteurPlancher);
            remplirValeur();
            majChampsHauterMinMax();
        }

        private void cb_typeDepart_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // The stored start type is the Value part of the selected entry.
            controleur.structureMulti.configurationPoteau.typeDepart = (string)cb_typeDepart.SelectedValue;
            controleur.refreshCanva();
        }

        private void cb_extFinition_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // Each upright handler stores the selected object itself into the configuration, then
            // redraws the canvas.
            controleur.structureMulti.configurationPoteau.finitionMontantExt =(Metier.MontantFinition) cb_extFinition.SelectedItem;
            controleur.refreshCanva();
        }

        private void cb_extDepart_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            controleur.structureMulti.configurationPoteau.departMontantExt = (Metier.MontantDepart)cb_extDepart.SelectedItem;
            controleur.refreshCanva();
        }

        private void cb_intFinition_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            controleur.structureMulti.configurationPoteau.finitionMontantInt = (Metier.MontantFinition)cb_intFinition.SelectedItem;
            controleur.refreshCanva();
        }

        private void cb_intDepart_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            controleur.structureMulti.configurationPoteau.departMontantInt = (Metier.MontantDepart)cb_intDepart.SelectedItem;
            controleur.refreshCanva();
        }
    }
}
