using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using Noemi.Controleur;
using Noemi.Metier;

namespace Noemi.Views.Alsazo.Pages_Outils
{
    /// <summary>
    /// Logique d'interaction pour PageDepart.xaml
    /// </summary>
    public partial class PageDepart : Page, InterfaceFenetre
    {
        public AlsazoControleur controleur;
        public bool isEcrou = true;
        public PageDepart()
        {
            InitializeComponent();
            remplirValeur();
        }

        public PageDepart(AlsazoControleur controleur)
        {
            InitializeComponent();
            this.controleur = controleur;
            remplirValeur();
            majChampsHauterMinMax();
            // Opening the page cancels any active canvas tool, so canvas clicks do not act while
            // the base is being configured.
            controleur.activeTool = AlsazoControleur.Tools.None;
            controleur.majAffichageClicOption();

        }

        private void Cb_modeAvance_Checked(object sender, RoutedEventArgs e)
        {
            // The structure stores the inverse of the checkbox: checked means advanced mode, so
            // isSImplifie is false.
            controleur.structureMulti.isSImplifie = !(bool)cb_modeAvance.IsChecked;
            visibilityGrid();
            // Switching modes can change the structure height bounds, so the min and max buttons
            // are recomputed.
            majChampsHauterMinMax();
        }

        /// <summary>
        /// Permet d'affiche les définitions des composants
        /// Permet de remplir les combobox avec les bonnes valurs
        /// </summary>
        private void remplirValeur()
        {
            // The parameterless constructor leaves controleur null, so the page keeps its empty
            // controls.
            if (controleur == null)
            {
                return;
            }

            // The floor height is shown as-is, while the bounds below are rounded.
            tb_hauteur.Text = controleur.structureMulti.HauteurPlancher.ToString();
            // The checkbox is set before visibilityGrid, which reads it.
            cb_modeAvance.IsChecked = !controleur.structureMulti.isSImplifie;
            visibilityGrid();

            if (controleur != null)
            {
                cb_intDepart.ItemsSource = controleur.structureMulti.configurationPoteau.listeMontantDepartInt;
                cb_intDepart.DisplayMemberPath = "nomMontant";
                // Start uprights are matched by height. If two items share a height, the first one
                // with that value is selected.
                cb_intDepart.SelectedValuePath = "hauteurMontant";
                // The handler is detached while the initial selection is set. Otherwise filling
                // the page would write back to the structure and redraw the canvas.
                cb_intDepart.SelectionChanged -= cb_intDepart_SelectionChanged;
                cb_intDepart.SelectedValue = controleur.structureMulti.configurationPoteau.departMontantInt.hauteurMontant;
                cb_intDepart.SelectionChanged += cb_intDepart_SelectionChanged;

                cb_intFinition.ItemsSource = controleur.structureMulti.configurationPoteau.listeMontantFinitionInt;
                cb_intFinition.DisplayMemberPath = "nomMontant";
                // Finish uprights are matched by id, unlike start uprights.
                cb_intFinition.SelectedValuePath = "idMontant";
                cb_intFinition.SelectionChanged -= cb_intFinition_SelectionChanged;
                cb_intFinition.SelectedValue = controleur.structureMulti.configurationPoteau.finitionMontantInt.idMontant;
                cb_intFinition.SelectionChanged += cb_intFinition_SelectionChanged;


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


                cb_socle.ItemsSource = controleur.structureMulti.configurationPoteau.listeSocle;
                cb_socle.DisplayMemberPath = "nom_code";
                cb_socle.SelectedValuePath = "nomp";
                cb_socle.SelectionChanged -= cb_socle_SelectionChanged;
                // The base is matched on nomp, so the selected item must share its nomp with the
                // current Verin.
                cb_socle.SelectedValue = controleur.structureMulti.configurationPoteau.Verin.nomp;
                cb_socle.SelectionChanged += cb_socle_SelectionChanged;

                cb_typeDepart.ItemsSource = controleur.structureMulti.configurationPoteau.listeTypeDepart;
                cb_typeDepart.DisplayMemberPath = "Key";
                cb_typeDepart.SelectedValuePath = "Value";
                cb_typeDepart.SelectionChanged -= cb_typeDepart_SelectionChanged;
                cb_typeDepart.SelectedValue = controleur.structureMulti.configurationPoteau.typeDepart;
                cb_typeDepart.SelectionChanged += cb_typeDepart_SelectionChanged;

                cbb_Cale.ItemsSource = controleur.structureMulti.configurationPoteau.listeCale;
                cbb_Cale.DisplayMemberPath = "nom_code";
                cbb_Cale.SelectedValuePath = "nomp";
                cbb_Cale.SelectionChanged -= cbb_Cale_SelectionChanged;
                // The shim is matched on nomp in the same way as the base.
                cbb_Cale.SelectedValue = controleur.structureMulti.configurationPoteau.Cale.nomp;
                cbb_Cale.SelectionChanged += cbb_Cale_SelectionChanged;
            }

        }

        /// <summary>
        /// Gère le fait d'afficher ou de masqué le grid avec les options avancées
        /// </summary>
        private void visibilityGrid()
        {
            // afficher les grilles des definitions des composants
            if ((bool)cb_modeAvance.IsChecked)
            {
                this.gridOptionAvance.Visibility = System.Windows.Visibility.Visible;
            } else
            {
                this.gridOptionAvance.Visibility = System.Windows.Visibility.Collapsed;
            }
            
        }

        // Gestion de la séléction dans les combobox
        // asocie la nouvelle sélection à l'attribut de la structure 
        /// <summary>
        /// Change le montant du départ du montant interieur
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cb_intDepart_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // The selected item is stored as-is. A cleared selection stores null.
            controleur.structureMulti.configurationPoteau.departMontantInt = (MontantDepart)cb_intDepart.SelectedItem;
            controleur.refreshCanva();
        }

        /// <summary>
        /// Change la finition du montant interieur
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cb_intFinition_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            controleur.structureMulti.configurationPoteau.finitionMontantInt = (MontantFinition)cb_intFinition.SelectedItem;
            controleur.refreshCanva();
        }

        /// <summary>
        /// Change le montant du départ du montant exterieur
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cb_extDepart_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            controleur.structureMulti.configurationPoteau.departMontantExt = (MontantDepart)cb_extDepart.SelectedItem;
            controleur.refreshCanva();
        }

        /// <summary>
        /// Change la finition du montant exterieur
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cb_extFinition_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            controleur.structureMulti.configurationPoteau.finitionMontantExt = (MontantFinition)cb_extFinition.SelectedItem;
            controleur.refreshCanva();
        }


       

        /// <summary>
        /// Change le socle
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cb_socle_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            controleur.structureMulti.configurationPoteau.Verin =
                (PieceDepartOption)cb_socle.SelectedItem;

            // The base type id is derived from the same item that is stored in Verin, so the two
            // stay in step.
            controleur.structureMulti.idTypeBase = controleur.getTypeBaseID(
                (PieceDepartOption)cb_socle.SelectedItem);

            // Shim visibility and isEcrou follow the base. They are updated before the redraw.
            visibilityGridsSocle();

            // Rafraichir le canva
            controleur.refreshCanva();
        }
        /// <summary>
        /// Gère la visibilité des composnants du socle
        /// </summary>
        private void visibilityGridsSocle()
        {

            PieceDepartOption selectedVerin = (PieceDepartOption)cb_socle.SelectedItem;
            // gestion des deux cas incompatibles avec une cale
            if (selectedVerin.idp == "roue700k" || selectedVerin.idp == "r2t") {
                //disparition de la cale
                cbb_Cale.Visibility = System.Windows.Visibility.Collapsed;
                isEcrou = false;
                //mise à "aucun" de la cale sélectionnée
                cbb_Cale.SelectedItem = controleur.structureMulti.configurationPoteau.listeCale.FirstOrDefault(cale => cale.idp == "aucun");
            }
            else if(selectedVerin.idp == "semelle4049") { 

                // This plate takes a shim but has no nut, so the roller supplement is not applied.
                cbb_Cale.Visibility = System.Windows.Visibility.Visible;
                isEcrou = false;
            }
            else
            {
                //affiche la cale
                cbb_Cale.Visibility = System.Windows.Visibility.Visible;
                // Every other base is treated as a nut base and gets the 0.038 supplement.
                isEcrou = true;
            }

        }
        /// <summary>
        /// Change la cale
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cbb_Cale_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            controleur.structureMulti.configurationPoteau.Cale = 
                (PieceDepartOption)cbb_Cale.SelectedItem; 
            // typeCalage is derived from the chosen shim. It is kept in step with Cale.
            controleur.structureMulti.typeCalage = controleur.getTypeCaleID(
                (PieceDepartOption)cbb_Cale.SelectedItem);

            controleur.refreshCanva();
        }

   

        /// <summary>
        /// Change la hauteur min et max des champs des verins
        /// </summary>
        private void majChampsHauterMinMax()
        {
            visibilityGridsSocle();

            // The 0.038 supplement is added to both bounds only when isEcrou is true, so
            // visibilityGridsSocle must run first to set isEcrou from the base selected now. If
            // the order is swapped, the bounds use the flag from the previous base.
            float supplementRouleau = 0.038f;

            if (!isEcrou)
            {
                supplementRouleau = 0;
            }

            float min = controleur.getHauteurStructureMin() + supplementRouleau;
            float max = controleur.getHauteurStructureMax() + supplementRouleau;

            // The config is marked correct first. Each branch below switches it to incorrect only
            // when the floor does not fit.
            configTextBlockSocle(true);

            // A fixed-height base has min equal to max. If the floor does not match, the page
            // offers the only valid height and that height plus 0.5. Example: min = max = 1.2 and
            // floor 1.5 give the buttons 1.2 and 1.7.
            if (max == min) 
            {
                // Heights are compared after rounding to two decimals, so float noise from the
                // controller sums does not flag a matching floor as wrong.
                if(Math.Round(controleur.structureMulti.HauteurPlancher,2) != Math.Round(max, 2))
                {
                    // The extra 0.5 gives a second choice above the single valid height.
                    max += 0.5f;
                    configTextBlockSocle(false);
                }
            }
            else if (!isEcrou)
            {
                // Without a nut the base cannot be set between its bounds, so only the two end
                // heights are valid. Any floor between or outside them is marked incorrect and
                // both ends are offered.
                if (Math.Round(controleur.structureMulti.HauteurPlancher, 2) != Math.Round(max, 2) 
                    && Math.Round(controleur.structureMulti.HauteurPlancher, 2) != Math.Round(min, 2) )
                {
                    configTextBlockSocle(false);
                }
            }
            else
            {
                // For a floor above the range, the interval is moved up: Inf becomes the old max
                // and Sup becomes the old min plus 0.5. Example: min 1.0, max 1.3 and floor 1.4
                // give Inf 1.3 and Sup 1.5.
                if (Math.Round(controleur.structureMulti.HauteurPlancher, 2) > Math.Round(max, 2))
                {
                    // monter l'intervalle pour faire apparaitre le découpage
                    float tmp = min;
                    // tmp keeps the old min, because min is overwritten before max is computed.
                    min = max;
                    max = tmp + 0.5f;

                    configTextBlockSocle(false);
                }
                else if (Math.Round(controleur.structureMulti.HauteurPlancher, 2) < Math.Round(min, 2))
                {
                    // descendre l'intervalle pour faire apparaitre le découpage
                    max = min;
                    // For a floor below the range, Sup becomes the old min and Inf is half a unit
                    // lower. Example: min 1.0 gives Inf 0.5 and Sup 1.0.
                    min = min - 0.5f;
                    configTextBlockSocle(false);
                }
            }
            
            // The button text is parsed back with float.Parse in the click handlers. Any change to
            // this format must stay parseable in the current culture.
            button_maxVerin.Content = Math.Round(max, 3).ToString();
            button_minVerin.Content = Math.Round(min, 3).ToString();

        }

        /// <summary>
        /// Change le texte de contraine socle et les couleur du cadre
        /// </summary>
        /// <param name="isConfigCorrect"></param>
        public void configTextBlockSocle(bool isConfigCorrect)
        {
            // si la configuration est correcte
            if (isConfigCorrect)
            {
                tb_validationSocle.Text = "Configuration correct";
                tb_validationSocle.Background = Brushes.LightGreen;
                tb_min.Text = "Min :";
                tb_max.Text = "Max :";

                // enlever les clicks
                button_minVerin.Click -= button_minVerin_Click;
                button_maxVerin.Click -= button_maxVerin_Click;

                // mettre le bool à true
                controleur.structureMulti.isConfigCorrecte = true;

            }
            else
            {
                // The button labels change to Inf and Sup to show that they now propose heights
                // rather than state the limits.
                tb_validationSocle.Text = "Configuration incorrecte,\nmerci de selectionner une valeur";
                tb_validationSocle.Background = Brushes.Red;
                tb_min.Text = "Inf :";
                tb_max.Text = "Sup :";

                // activer les clicks
                button_minVerin.Click += button_minVerin_Click;
                button_maxVerin.Click += button_maxVerin_Click;

                // mettre le bool à false
                controleur.structureMulti.isConfigCorrecte = false;
            }


        }


        /// <summary>
        /// Permet de monter la hauteur des composants
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void button_maxVerin_Click(object sender, RoutedEventArgs e)
        {
            // demande au controleur de définir la hauteur max de la structure
            // enregistre la valeur 
            controleur.reglerHauteurStructure(float.Parse(button_maxVerin.Content.ToString()));
            // refresh le canva pour afficher les résultat
            controleur.refreshCanva();
        }

        /// <summary>
        /// Permet de baisser la hauteur des composants
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void button_minVerin_Click(object sender, RoutedEventArgs e)
        {
            // demande au controleur de définir la hauteur min de la structure
            // enregistre la valeur 
            controleur.reglerHauteurStructure(float.Parse(button_minVerin.Content.ToString()));
            // refresh le canva pour afficher les résultat
            controleur.refreshCanva();
        }

        /// <summary>
        /// Permet de rafraichir la fenetre de paramétrage
        /// </summary>
        public void refreshFenetre()
        {
            // calcul des valeurs de bases des champs apres la sélection des composants
            controleur.structureMulti.configurationPoteau.calculSR_Apres_select(controleur.structureMulti.HauteurPlancher);
            // remplir les valeurs
            remplirValeur();
            // remplir les champs de découpe
            majChampsHauterMinMax();
        }

        /// <summary>
        /// Change le type de départ selon la selection
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void cb_typeDepart_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // The stored type is the Value of the selected key/value pair, while its Key is shown.
            controleur.structureMulti.configurationPoteau.typeDepart = (string)cb_typeDepart.SelectedValue;
            controleur.refreshCanva();
        }
    }
}
