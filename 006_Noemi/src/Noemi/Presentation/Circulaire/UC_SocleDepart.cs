/*
 * Lets the user choose the support pieces of a start (jack, wedge, start type) and the start and
 * finish uprights, all bound to the pole configuration of an IConfigurationPoteauCrabe.
 * initUC_SocleDepart must run first, because it sets the structure and the resource manager that
 * the handlers use. Each jack, wedge or start-type change writes back into that configuration and
 * calls setAffichageCalage. setAffichageCalage recomputes the SR output for all eight
 * start-type/wedge combinations, highlights the selected one and derives the min and max available
 * heights. setLabelDepartOption reads the highlighted label's text, so it depends on
 * setAffichageCalage having filled that label.
 */
using Noemi.Metier;
using Noemi.Utilitaires;
using System;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Resources;
using System.Reflection;
using System.Windows.Forms;

namespace Noemi.Presentation.Circulaire
{
    public partial class UC_SocleDepart : UserControl
    {
        /// <summary>
        /// Created in initUC_SocleDepart and used in the catch blocks, so an error raised before
        /// initialisation cannot fetch its message.
        /// </summary>
        private ResourceManager maRM;
        // La structure
        private IConfigurationPoteauCrabe structure;
        /// <summary>
        /// Written by every Maj_labelsSortieSR call, so after setAffichageCalage it reflects the
        /// last label processed (code 13), not the selected one.
        /// </summary>
        private bool isConfigCorrect;

        // Les constantes
        private const float ht_maneton = 0.03f;
        /// <summary>
        /// Base heights passed to the composition form, indexed by start type: 0 gives val_DP, 1
        /// gives val_base and 2 gives -val_base.
        /// </summary>
        private const float val_DP = 0.085f;
        private const float val_base = 0.25f;
        /// <summary>
        /// Min and max available floor heights kept from the last update of the highlighted label.
        /// </summary>
        decimal hauteurInf;
        decimal hauteurSup;


        /// <summary>
        /// Constructeur du UC_SocleDepart
        /// </summary>
        public UC_SocleDepart()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Cette methode initialise le UC_SocleDepart
        /// </summary>
        public void initUC_SocleDepart(IConfigurationPoteauCrabe maStructure)
        {
            // Serves the translated error messages shown when a calculation fails.
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            this.structure = maStructure;

            //je rentre mes réglettes dans les comboBoxs correspondantes.

            #region initialisation des comboBoxs Montants départ et finition

            // Montant de départ

            this.cbb_FinitionInt.DataSource = this.structure.configPoteau.listeMontantFinitionInt;
            this.cbb_FinitionInt.DisplayMember = "nomMontant";
            this.cbb_FinitionInt.ValueMember = "idMontant";

            this.cbb_FinitionExt.DataSource = this.structure.configPoteau.listeMontantFinitionExt;
            this.cbb_FinitionExt.DisplayMember = "nomMontant";
            this.cbb_FinitionExt.ValueMember = "idMontant";

            this.cbb_DepartExt.DataSource = this.structure.configPoteau.listeMontantDepartExt;
            this.cbb_DepartExt.DisplayMember = "nomMontant";
            // These two combos use hauteurMontant as their value, which is what Maj_departMontant
            // selects by.
            this.cbb_DepartExt.ValueMember = "hauteurMontant";

            this.cbb_DepartInt.DataSource = this.structure.configPoteau.listeMontantDepartInt;
            this.cbb_DepartInt.DisplayMember = "nomMontant";
            this.cbb_DepartInt.ValueMember = "hauteurMontant";

            // The handler is detached while the list is bound, so binding does not run a
            // calculation with partial data. It is reattached before the selections below are
            // restored.
            this.cbbVerin.SelectedIndexChanged -= new System.EventHandler(onCbbVerinCaleChanged);
            this.cbbVerin.DataSource = this.structure.configPoteau.listeVerin;
            this.cbbVerin.DisplayMember = "nom_code";
            this.cbbVerin.ValueMember = "idp";
            this.cbbVerin.SelectedIndexChanged += new System.EventHandler(onCbbVerinCaleChanged);

            this.cbbCale.SelectedIndexChanged -= new System.EventHandler(onCbbVerinCaleChanged);
            this.cbbCale.DataSource = this.structure.configPoteau.listeCale;
            this.cbbCale.DisplayMember = "nom_code";
            this.cbbCale.ValueMember = "idp";
            this.cbbCale.SelectedIndexChanged += new System.EventHandler(onCbbVerinCaleChanged);

            this.cbb_ChoixDepFacade.SelectedIndexChanged -= new System.EventHandler(onCbbTypeDepartChanged);
            this.cbb_ChoixDepFacade.DataSource = this.structure.configPoteau.listeTypeDepart;
            this.cbb_ChoixDepFacade.DisplayMember = "Key";
            this.cbb_ChoixDepFacade.ValueMember = "Value";
            this.cbb_ChoixDepFacade.SelectedIndexChanged += new System.EventHandler(onCbbTypeDepartChanged);

            #endregion

            #region Maj des valeurs depuis la config car liées aux calculs

            // The jack id is read before the wedge is selected, because selecting the wedge fires
            // onCbbVerinCaleChanged. That handler overwrites configPoteau.Verin with whatever jack
            // the combo currently shows.
            var verinIdp = structure.configPoteau.Verin.idp;
            // The wedge is restored first and the jack second. Each assignment fires the handler,
            // which writes both combo items back into the config and recomputes the display.
            cbbCale.SelectedValue = structure.configPoteau.Cale.idp;
            cbbVerin.SelectedValue = verinIdp;
            cbb_DepartExt.SelectedItem = structure.configPoteau.departMontantExt;
            cbb_DepartInt.SelectedItem = structure.configPoteau.departMontantInt;
            cbb_FinitionExt.SelectedItem = structure.configPoteau.finitionMontantExt;
            cbb_FinitionInt.SelectedItem = structure.configPoteau.finitionMontantInt;

            // Restoring the start type last triggers onCbbTypeDepartChanged, so the display ends
            // up computed with every saved value in place.
            cbb_ChoixDepFacade.SelectedValue = structure.configPoteau.typeDepart;
            #endregion
        }

        #region event comboboxs
        /// <summary>
        /// Copies both combo items into the config along with the start type value as sortieSR,
        /// then refreshes the outputs for the current floor height.
        /// </summary>
        private void onCbbVerinCaleChanged(object sender, EventArgs e)
        {

            this.structure.configPoteau.Verin = (PieceDepartOption)cbbVerin.SelectedItem;
            this.structure.configPoteau.Cale = (PieceDepartOption)cbbCale.SelectedItem;

            this.structure.configPoteau.sortieSR = (String)cbb_ChoixDepFacade.SelectedValue;

            this.setAffichageCalage(structure.getHauteurPlancher);
        }

        private void onCbbTypeDepartChanged(object sender, EventArgs e)
        {
            // Stores the start type before recomputing, because calcul_SortieSR and the label
            // update read the config.
            structure.configPoteau.typeDepart = (String)cbb_ChoixDepFacade.SelectedValue;
            this.setAffichageCalage(structure.getHauteurPlancher);
        }

        #endregion

        #region Evenement sur clic de labels avec tag

        /// <summary>
        /// Tags 0 to 3 on the facade labels equal the wedge combo index. Clicking one selects that
        /// wedge and switches the start type to index 0. Both assignments fire the change handlers.
        /// </summary>
        private void lb_DepFac_Click(object sender, EventArgs e)
        {
            cbbCale.SelectedIndex = Convert.ToInt32(((Label)sender).Tag);
            cbb_ChoixDepFacade.SelectedIndex = 0;
        }

        /// <summary>
        /// A base label selects its wedge by Tag. It moves the start type to 1 only when it was 0,
        /// so index 2 is kept if already chosen.
        /// </summary>
        private void lb_Base_Click(object sender, EventArgs e)
        {
            cbbCale.SelectedIndex = Convert.ToInt32(((Label)sender).Tag);
            if (cbb_ChoixDepFacade.SelectedIndex == 0)
            {
                cbb_ChoixDepFacade.SelectedIndex = 1;
            }
        }

        #endregion

        public void Maj_departMontant()
        {
            // Selection is by hauteurMontant, so the first item with a matching height is chosen.
            this.cbb_DepartExt.SelectedValue = structure.configPoteau.departMontantExt.hauteurMontant;
            this.cbb_DepartInt.SelectedValue = structure.configPoteau.departMontantInt.hauteurMontant;
        }


        /// <summary>
        /// Méthode qui met à jour les info sur les sorties de SR, en se référant sur l'autre instance de présentation sélectionnée par l'utilisateur
        /// </summary>
        public void setAffichageCalage(float hauteurStructure)
        {
            try
            {
                // Lets the configuration recompute before the per-option jack openings are read
                // below.
                this.structure.configPoteau.calcul_SortieSR(hauteurStructure);

                #region Maj labels

                // Codes 0 to 3 are the facade options and 10 to 13 the base options.
                // Maj_labelsSortieSR compares them with the start type and wedge selection to find
                // the label to enlarge.
                this.Maj_labelsSortieSR(0, this.lb_DepFacAucun, this.structure.configPoteau.depFacAucun.calculOuvertureVerin(hauteurStructure));
                this.Maj_labelsSortieSR(1, this.lb_DepFacCP, this.structure.configPoteau.depFacCP.calculOuvertureVerin(hauteurStructure));
                this.Maj_labelsSortieSR(2, this.lb_DepFacMadrier, this.structure.configPoteau.depFacMadrier.calculOuvertureVerin(hauteurStructure));
                this.Maj_labelsSortieSR(3, this.lb_DepFacCamar, this.structure.configPoteau.depFacCamar.calculOuvertureVerin(hauteurStructure));
                this.Maj_labelsSortieSR(10, this.lb_BaseAucun, this.structure.configPoteau.baseAucun.calculOuvertureVerin(hauteurStructure));
                this.Maj_labelsSortieSR(11, this.lb_BaseCP, this.structure.configPoteau.baseCP.calculOuvertureVerin(hauteurStructure));
                this.Maj_labelsSortieSR(12, this.lb_BaseMadrier, this.structure.configPoteau.baseMadrier.calculOuvertureVerin(hauteurStructure));
                this.Maj_labelsSortieSR(13, this.lb_BaseCamar, this.structure.configPoteau.baseCamar.calculOuvertureVerin(hauteurStructure));

                // This relies on lb_AffichSortieSR having just been coloured by one of the calls
                // above. The dark red (160, 0, 0) marks an output over the jack's limit, and it
                // counts only for jacks below index 5.
                if (lb_AffichSortieSR.ForeColor == Color.FromArgb(160, 0, 0) && cbbVerin.SelectedIndex <5)
                {
                    pb_Exclamation.Visible = true;
                }
                else
                {
                    pb_Exclamation.Visible = false;
                    grpb_DepFacade.ForeColor = SystemColors.ControlText;
                }
                #endregion
            }
            catch (Exception e)
            {
                var error = new NoemiError(maRM.GetString("ErreurCalcul"), "\nNoemi_Teltarix.Ent_Automatique.Calcul_SortieSR()", e.Message);
                error.ShowError();
                error.PushError();
            }
        }

        /// <summary>
        /// Méthode qui met à jour l'affichage des sorties de SR
        /// </summary>
        /// <param name="unTest">Tag donné aux labels, ce tag correspond au même index de SR</param>
        /// <param name="unLabel">Label qui contient la sortie de SR du type donné</param>
        /// <param name="myHauteur">Hauteur du plancher en mètres</param>
        private void Maj_labelsSortieSR(int unTest, Label unLabel, float myHauteur)
        {
            // Maximum SR output in cm that the selected jack allows. Indices 5 and above, and no
            // selection, give 0, so any positive output counts as over the limit.
            float hSR;
            float hauteur = myHauteur;
            try
            {
                #region sélectionne la hauteur du SR selon le support
                // Selection de la hauteur du SR en fonction du support utilisé
                switch (cbbVerin.SelectedIndex)
                {
                    case 0: // Double verin
                        hSR = 26;
                        break;
                    case 1: // Lapeyre 128*64
                        hSR = 20;
                        break;
                    case 2: // Lapeyre 160*80
                        hSR = 34.8f;
                        break;
                    case 3: // Lapeyre 200*160
                        hSR = 31.6f;
                        break;
                    case 4: //Maneton
                        hSR = 10;
                        break;
                    case 5:
                        hSR = 0;
                        break;
                    case 6:
                        hSR = 0;
                        break;
                    case 7:
                        hSR = 0;
                        break;
                    default:
                        hSR = 0;
                        break;
                }
                #endregion
                // Rounding to 5 decimals removes float noise before the fractional part is taken.
                hauteur = (float)Math.Round((double)hauteur, 5);
                // The fractional metre is reduced below 0.5 by the empty loop. For example, 2.83
                // gives 0.83, then 0.33, which becomes 33 cm. A negative height keeps a negative
                // remainder, because the loop only subtracts.
                float hauteurSR = hauteur % 1;

                for (; hauteurSR >= 0.5; hauteurSR -= 0.5f) { }

                hauteurSR *= 100;
                decimal valTotalSR = Decimal.Round(Convert.ToDecimal(hauteurSR), 2);

                #region Maj le label
                unLabel.Text = valTotalSR + " cm";

                // Green means within the jack limit, red means over it; the selected label is
                // recoloured below.
                if (hauteurSR > hSR)
                {
                    unLabel.ForeColor = Color.Red;
                    this.isConfigCorrect = false;
                }
                else
                {
                    unLabel.ForeColor = Color.FromArgb(30, 130, 30);
                    this.isConfigCorrect = true;
                }
                #endregion


                #region label en grand
                int ind;
                // Start type 0 maps to the facade codes 0 to 3 and any other type to the base
                // codes 10 to 13. For example, type 1 with wedge 2 gives 12, which is
                // lb_BaseMadrier.
                if (cbb_ChoixDepFacade.SelectedIndex == 0) ind = 0;
                else ind = 10;
                if (unTest == ind + cbbCale.SelectedIndex)
                {
                    lb_AffichSortieSR.Text = unLabel.Text;

                    if (hauteurSR > hSR)
                    {
                        unLabel.ForeColor = Color.FromArgb(160, 0, 0);
                        lb_AffichSortieSR.ForeColor = Color.FromArgb(160, 0, 0);
                    }
                    else
                    {
                        unLabel.ForeColor = Color.Black;
                        lb_AffichSortieSR.ForeColor = Color.Black;
                    }
                    bool btn_Enabled;
                    decimal hauteurBase = Convert.ToDecimal(myHauteur);
                    // The floor height from the structure replaces the value converted from
                    // myHauteur, so the limits always use the structure's own height.
                    hauteurBase = Convert.ToDecimal(this.structure.getHauteurPlancher);
                    if (cbbVerin.SelectedIndex < 5) //Selon la taille du niveau de la sortieSR, les hauteurs disponibles ne sont pas les mêmes.
                    {
                        // Above 25 cm the range uses the jack limit. For example, with base 3.33,
                        // hSR 26 and output 33: the min is 3.33 + (26 - 33)/100 = 3.26 and the max
                        // is 3.33 - 0.26 + 0.5 = 3.57. At or below 25 cm, with base 3.10, hSR 20
                        // and output 10: the min is 3.00 and the max is 3.20.
                        if (valTotalSR > 25)
                        {
                            hauteurInf = Decimal.Round(hauteurBase + Convert.ToDecimal(hSR - hauteurSR) / 100, 3);
                            hauteurSup = Decimal.Round(hauteurBase - Convert.ToDecimal(hSR / 100) + Convert.ToDecimal(0.50), 3);
                        }
                        else
                        {
                            hauteurInf = Decimal.Round(hauteurBase - valTotalSR / 100, 3);
                            hauteurSup = Decimal.Round(hauteurBase + Convert.ToDecimal(hSR - hauteurSR) / 100, 3);
                        }
                        btn_Enabled = true;
                    }
                    else
                    {
                        // For jacks at index 5 and above, the range is a fixed 0.5 m window
                        // starting at the base minus the output. The simulation group is disabled
                        // for them.
                        hauteurInf = Decimal.Round(hauteurBase - Convert.ToDecimal(hauteurSR / 100), 4);
                        hauteurSup = Decimal.Round(hauteurBase - valTotalSR / 100 + Convert.ToDecimal(.5), 4);
                        btn_Enabled = false;
                    }

                    // The values are shown to two decimals, although the fields keep three or
                    // four.
                    lb_AffichHauteurMin.Text = hauteurInf.ToString("0.00") + " m";
                    lb_AffichHauteurMax.Text = hauteurSup.ToString("0.00") + " m";

                    lb_SortiActSR.Enabled = btn_Enabled;
                    lb_AffichSortieSR.Enabled = btn_Enabled;
                    grpb_SimulatSR.Enabled = btn_Enabled;
                }


                #endregion
            }
            catch (Exception e)
            {
                var error = new NoemiError(maRM.GetString("ErreurCalcul"), "\nNoemi.Ent_Automatique.Maj_labelsSortieSR()", e.Message);
                error.ShowError();
                error.PushError();
            }
        }


        /// <summary>
        /// Méthode qui met à jour le calage du départ des montants en fonction de la hauteur
        /// </summary>
        /// <param name="myHauteur"></param>
        public void setLabelDepartOption(float myHauteur)
        {
            // Takes the number before " cm" in the highlighted label. It parses with the current
            // culture, which matches how that decimal was formatted.
            string[] sortieSR = lb_AffichSortieSR.Text.Split(' ');
            float result = float.Parse(sortieSR.First(), CultureInfo.CurrentCulture);

            // Removes the SR output from the height. Start type 2 adds 0.5, then the value is
            // reduced modulo 2 through truncation. For example, height 3.33 with output 33 gives
            // 3.00, reduced to 1.00, which falls in the middle band: exterior index 2, interior
            // index 1.
            float test = (float)Math.Round((myHauteur - (result / 100)), 2);
            // Le départ doit se jouer à un quart près (0.25)
            if (cbb_ChoixDepFacade.SelectedIndex == 2)
            { // Dans le cas du type de départ "Plot béton lourd", on prend en compte la demi hauteur du béton
                test += ((float)0.5);
            }
            test -= 2 * Convert.ToSingle(Decimal.Truncate(Convert.ToDecimal(test / 2)));

            // S'il ne doit pas y avoir de départ (hauteur < 2.59)
            if (myHauteur < 2.59)
            { // On applique aucun montant en départ
                this.cbb_DepartExt.SelectedIndex = 0;
                this.cbb_DepartInt.SelectedIndex = 0;
            }
            // Sinon s'il doit se jouer au quart (entre 0.25 et 1.75)
            else if (test >= 0.26 && test <= 1.75)
            {
                // Si inf ou égale a 0.5
                if (test <= 0.75)
                {
                    // On applique les montants correspondant
                    this.cbb_DepartExt.SelectedIndex = 2;
                    this.cbb_DepartInt.SelectedIndex = 0;
                }
                // Sinon si inf ou égale a 1
                else if (test <= 1.25)
                {
                    // On applique les montants correspondant
                    this.cbb_DepartExt.SelectedIndex = 2;
                    this.cbb_DepartInt.SelectedIndex = 1;
                }
                // Sinon
                else
                {
                    // On applique les montants correspondant
                    this.cbb_DepartExt.SelectedIndex = 0;
                    this.cbb_DepartInt.SelectedIndex = 2;
                }
            }
            // Sinon
            else
            { // On applique les montants correspondant
                // Remainders under 0.26 or over 1.75, including negative ones left by truncation,
                // select exterior 3 and interior 2.
                this.cbb_DepartExt.SelectedIndex = 3;
                this.cbb_DepartInt.SelectedIndex = 2;
            }
        }

        /// <summary>
        /// Affiche le detail des montants de départ et de fin
        /// </summary>
        private void bt_AffichCompoMont_Click(object sender, EventArgs e)
        {
            // The form receives the floor height. The arrays below turn each combo index into a
            // height, so every combo must have a selection within its array length, or the
            // indexing throws.
            ENT_CompoMontant myForm = new ENT_CompoMontant(Convert.ToSingle(structure.getHauteurPlancher));

            myForm.hautBase = new float[] { val_DP, val_base, -val_base }[this.cbb_ChoixDepFacade.SelectedIndex];
            myForm.hautDepExt = new float[] { 0.5f, 1f, 2f, 3f }[this.cbb_DepartExt.SelectedIndex];
            myForm.hautDepInt = new float[] { 0.5f, 1f, 2f, 3f }[this.cbb_DepartInt.SelectedIndex];
            // Finish index 0 maps to -1 and index 1 to -0.5. Index 1 also marks an end cap on the
            // matching side.
            myForm.hautFinExt = new float[] { -1f, -0.5f }[this.cbb_FinitionExt.SelectedIndex];
            myForm.hautFinInt = new float[] { -1f, -0.5f }[this.cbb_FinitionInt.SelectedIndex];
            myForm.isEmboutExt = this.cbb_FinitionExt.SelectedIndex == 1;
            myForm.isEmboutInt = this.cbb_FinitionInt.SelectedIndex == 1;
            myForm.isGardeCorpsInt = false;

            myForm.ShowDialog();
        }
    }
}
