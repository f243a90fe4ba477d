/*
 * Shows and edits the base and starting-post settings held in an IConfigurationPoteauCrabe.
 * initUC_SocleDepart binds the combo boxes to the configuration's lists and restores its saved
 * choices. Changing the jack, shim or start type writes the choice back to the configuration and
 * calls setAffichageCalage. That method asks the configuration for an extension for each of the
 * eight shim and start-type pairs, colours each label against the selected jack's limit, and shows
 * the floor-height range for the active pair. setLabelDepartOption then reads that displayed
 * extension back to choose the exterior and interior start posts.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Resources;
using System.Windows.Forms;
using Noemi.Metier;

namespace Noemi.Presentation.Circulaire
{
    public class UC_SocleDepart : UserControl
    {
        /// <summary>
        /// Set only by initUC_SocleDepart, so the selection handlers and setAffichageCalage need
        /// that call to run first.
        /// </summary>
        private IConfigurationPoteauCrabe structure;

        private ResourceManager maRM;

        private bool isConfigCorrect;

        private const float ht_maneton = 0.03f;

        private const float val_DP = 0.085f;

        private const float val_base = 0.25f;

        /// <summary>
        /// Written only while Maj_labelsSortieSR handles the active shim and start-type pair, then
        /// shown in metres with two decimals.
        /// </summary>
        private decimal hauteurInf;

        private decimal hauteurSup;

        private System.ComponentModel.IContainer components;

        private GroupBox grpb_SimulatSR;

        private GroupBox grpb_DepFacade;

        private TableLayoutPanel tableLayoutPanelSortieSR;

        private Label lb_BaseCamar;

        private Label lb_DepFacCamar;

        private Label lb_BaseMadrier;

        private Label lb_BaseCP;

        private Label lb_DepFacMadrier;

        private Label lb_BaseAucun;

        private Label lb_DepFacCP;

        private Label lb_DepFacAucun;

        private PictureBox pb_Exclamation;

        private Label lb_Camarteau;

        private Label lb_Madrier;

        private Label lb_ContrePlaqué;

        private Label lb_Aucun;

        private GroupBox grpb_InfosSR;

        private Label lb_AffichHauteurMax;

        private Label lb_AffichHauteurMin;

        private Label lb_AffichSortieSR;

        private Label lb_HautSupDispo;

        private Label lb_SortiActSR;

        private Label lb_HautInfDispo;

        protected GroupBox grpb_MontDepFinit;

        private Label lb_Finition;

        public ComboBox cbb_FinitionExt;

        public ComboBox cbb_FinitionInt;

        private Label lb_Calage;

        private ComboBox cbbCale;

        private ComboBox cbbVerin;

        private ComboBox cbb_ChoixDepFacade;

        private Button bt_AffichCompoMont;

        private Label lb_Départ;

        private Label lb_Exterieur;

        private Label lb_Interieur;

        public ComboBox cbb_DepartExt;

        public ComboBox cbb_DepartInt;

        public UC_SocleDepart()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Data sources are bound before any selection is restored, because restoring a selection
        /// fires the handlers that read the bound items.
        /// </summary>
        public void initUC_SocleDepart(IConfigurationPoteauCrabe maStructure)
        {
            maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            structure = maStructure;
            cbb_FinitionInt.DataSource = structure.configPoteau.listeMontantFinitionInt;
            cbb_FinitionInt.DisplayMember = "nomMontant";
            cbb_FinitionInt.ValueMember = "idMontant";
            cbb_FinitionExt.DataSource = structure.configPoteau.listeMontantFinitionExt;
            cbb_FinitionExt.DisplayMember = "nomMontant";
            cbb_FinitionExt.ValueMember = "idMontant";
            cbb_DepartExt.DataSource = structure.configPoteau.listeMontantDepartExt;
            cbb_DepartExt.DisplayMember = "nomMontant";
            cbb_DepartExt.ValueMember = "hauteurMontant";
            cbb_DepartInt.DataSource = structure.configPoteau.listeMontantDepartInt;
            cbb_DepartInt.DisplayMember = "nomMontant";
            cbb_DepartInt.ValueMember = "hauteurMontant";
            // Setting DataSource changes SelectedIndex and would fire the handler mid-binding. The
            // -= and += pairs also keep exactly one subscription alongside the one added in
            // InitializeComponent.
            cbbVerin.SelectedIndexChanged -= onCbbVerinCaleChanged;
            cbbVerin.DataSource = structure.configPoteau.listeVerin;
            cbbVerin.DisplayMember = "nom_code";
            cbbVerin.ValueMember = "idp";
            cbbVerin.SelectedIndexChanged += onCbbVerinCaleChanged;
            cbbCale.SelectedIndexChanged -= onCbbVerinCaleChanged;
            cbbCale.DataSource = structure.configPoteau.listeCale;
            cbbCale.DisplayMember = "nom_code";
            cbbCale.ValueMember = "idp";
            cbbCale.SelectedIndexChanged += onCbbVerinCaleChanged;
            cbb_ChoixDepFacade.SelectedIndexChanged -= onCbbTypeDepartChanged;
            cbb_ChoixDepFacade.DataSource = structure.configPoteau.listeTypeDepart;
            cbb_ChoixDepFacade.DisplayMember = "Key";
            cbb_ChoixDepFacade.ValueMember = "Value";
            cbb_ChoixDepFacade.SelectedIndexChanged += onCbbTypeDepartChanged;
            // The jack id is read first because setting cbbCale.SelectedValue fires
            // onCbbVerinCaleChanged. That handler overwrites configPoteau.Verin with whatever
            // cbbVerin shows, which is still its first bound item.
            var verinIdp = structure.configPoteau.Verin.idp;
            cbbCale.SelectedValue = structure.configPoteau.Cale.idp;
            cbbVerin.SelectedValue = verinIdp;
            cbb_DepartExt.SelectedItem = structure.configPoteau.departMontantExt;
            cbb_DepartInt.SelectedItem = structure.configPoteau.departMontantInt;
            cbb_FinitionExt.SelectedItem = structure.configPoteau.finitionMontantExt;
            cbb_FinitionInt.SelectedItem = structure.configPoteau.finitionMontantInt;
            cbb_ChoixDepFacade.SelectedValue = structure.configPoteau.typeDepart;
        }

        /// <summary>
        /// Copies the jack, shim and start-type combo selections into the configuration, then
        /// recomputes every extension at the structure's floor height.
        /// </summary>
        private void onCbbVerinCaleChanged(object sender, EventArgs e)
        {
            structure.configPoteau.Verin = (PieceDepartOption)cbbVerin.SelectedItem;
            structure.configPoteau.Cale = (PieceDepartOption)cbbCale.SelectedItem;
            structure.configPoteau.sortieSR = (string)cbb_ChoixDepFacade.SelectedValue;
            setAffichageCalage(structure.getHauteurPlancher);
        }

        private void onCbbTypeDepartChanged(object sender, EventArgs e)
        {
            structure.configPoteau.typeDepart = (string)cbb_ChoixDepFacade.SelectedValue;
            setAffichageCalage(structure.getHauteurPlancher);
        }

        /// <summary>
        /// Each label's Tag holds a shim index from 0 to 3. A facade label selects that shim and
        /// forces start type 0, which Maj_labelsSortieSR treats as the row with offset 0.
        /// </summary>
        private void lb_DepFac_Click(object sender, EventArgs e)
        {
            cbbCale.SelectedIndex = Convert.ToInt32(((Label)sender).Tag);
            cbb_ChoixDepFacade.SelectedIndex = 0;
        }

        /// <summary>
        /// A base label selects the shim from its Tag and moves start type 0 to 1. Types 1 and 2
        /// are left alone because both use the base row with offset 10.
        /// </summary>
        private void lb_Base_Click(object sender, EventArgs e)
        {
            cbbCale.SelectedIndex = Convert.ToInt32(((Label)sender).Tag);
            if (cbb_ChoixDepFacade.SelectedIndex == 0)
            {
                cbb_ChoixDepFacade.SelectedIndex = 1;
            }
        }

        /// <summary>
        /// Reselects the start posts by their height value, which is the ValueMember bound in
        /// initUC_SocleDepart.
        /// </summary>
        public void Maj_departMontant()
        {
            cbb_DepartExt.SelectedValue = structure.configPoteau.departMontantExt.hauteurMontant;
            cbb_DepartInt.SelectedValue = structure.configPoteau.departMontantInt.hauteurMontant;
        }

        public void setAffichageCalage(float hauteurStructure)
        {
            try
            {
                // The facade row uses codes 0 to 3 and the base row uses 10 to 13.
                // Maj_labelsSortieSR adds the start-type offset to the shim index and compares the
                // result with these codes to find the active label.
                structure.configPoteau.calcul_SortieSR(hauteurStructure);
                Maj_labelsSortieSR(0, lb_DepFacAucun, structure.configPoteau.depFacAucun.calculOuvertureVerin(hauteurStructure));
                Maj_labelsSortieSR(1, lb_DepFacCP, structure.configPoteau.depFacCP.calculOuvertureVerin(hauteurStructure));
                Maj_labelsSortieSR(2, lb_DepFacMadrier, structure.configPoteau.depFacMadrier.calculOuvertureVerin(hauteurStructure));
                Maj_labelsSortieSR(3, lb_DepFacCamar, structure.configPoteau.depFacCamar.calculOuvertureVerin(hauteurStructure));
                Maj_labelsSortieSR(10, lb_BaseAucun, structure.configPoteau.baseAucun.calculOuvertureVerin(hauteurStructure));
                Maj_labelsSortieSR(11, lb_BaseCP, structure.configPoteau.baseCP.calculOuvertureVerin(hauteurStructure));
                Maj_labelsSortieSR(12, lb_BaseMadrier, structure.configPoteau.baseMadrier.calculOuvertureVerin(hauteurStructure));
                Maj_labelsSortieSR(13, lb_BaseCamar, structure.configPoteau.baseCamar.calculOuvertureVerin(hauteurStructure));
                // Maj_labelsSortieSR has just coloured lb_AffichSortieSR dark red if the active
                // extension exceeds the limit. In that case, with an adjustable jack (index below
                // 5), the warning shows and the method returns before grpb_DepFacade's colour is
                // reset.
                if (lb_AffichSortieSR.ForeColor == Color.FromArgb(160, 0, 0) && cbbVerin.SelectedIndex < 5)
                {
                    pb_Exclamation.Visible = true;
                    return;
                }
                pb_Exclamation.Visible = false;
                grpb_DepFacade.ForeColor = SystemColors.ControlText;
            }
            catch (Exception e)
            {
                // Any failure in the eight calculations stops the remaining label updates and is
                // reported through NoemiError, with the message text taken from the resource
                // manager.
                Noemi.Utilitaires.NoemiError noemiError = new Noemi.Utilitaires.NoemiError(maRM.GetString("ErreurCalcul"), "\nNoemi_Teltarix.Ent_Automatique.Calcul_SortieSR()", e.Message);
                noemiError.ShowError();
                noemiError.PushError();
            }
        }

        /// <summary>
        /// unTest is the label's row code, unLabel is the label to update, and myHauteur is the
        /// value returned by the configuration's calculOuvertureVerin.
        /// </summary>
        private void Maj_labelsSortieSR(int unTest, Label unLabel, float myHauteur)
        {
            float ouvertureMax;
            float hauteur = myHauteur;
            try
            {
                // The maximum extension depends on the selected jack's index, in the same unit as
                // the label text. Index 5 or higher, or no selection, gives 0, so any positive
                // extension turns red.
                switch (cbbVerin.SelectedIndex)
                {
                    case 0:
                        ouvertureMax = 26f;
                        break;
                    case 1:
                        ouvertureMax = 20f;
                        break;
                    case 2:
                        ouvertureMax = 34.8f;
                        break;
                    case 3:
                        ouvertureMax = 31.6f;
                        break;
                    case 4:
                        ouvertureMax = 10f;
                        break;
                    default:
                        ouvertureMax = 0f;
                        break;
                }
                hauteur = (float)Math.Round(hauteur, 5);
                float sortie;
                // This reduces the value to its remainder modulo 0.5, and the multiplication then
                // turns it into the displayed figure. Example: 2.87 gives 0.87, then 0.37, then
                // "37 cm". A negative input skips the loop and stays negative.
                for (sortie = hauteur % 1f; sortie >= 0.5f; sortie -= 0.5f) { }
                sortie *= 100f;
                decimal sortieArrondie = decimal.Round(Convert.ToDecimal(sortie), 2);
                unLabel.Text = sortieArrondie + " cm";
                if (sortie > ouvertureMax)
                {
                    unLabel.ForeColor = Color.Red;
                    isConfigCorrect = false;
                }
                else
                {
                    unLabel.ForeColor = Color.FromArgb(30, 130, 30);
                    isConfigCorrect = true;
                }
                int decalage;
                if (cbb_ChoixDepFacade.SelectedIndex == 0) { decalage = 0; }
                else { decalage = 10; }
                // Example: start type 1 gives an offset of 10, and shim 2 then matches only code
                // 12, lb_BaseMadrier. The active label is recoloured dark red or black, and its
                // text is copied to the summary label.
                if (unTest == decalage + cbbCale.SelectedIndex)
                {
                    lb_AffichSortieSR.Text = unLabel.Text;
                    if (sortie > ouvertureMax)
                    {
                        unLabel.ForeColor = Color.FromArgb(160, 0, 0);
                        lb_AffichSortieSR.ForeColor = Color.FromArgb(160, 0, 0);
                    }
                    else
                    {
                        unLabel.ForeColor = Color.Black;
                        lb_AffichSortieSR.ForeColor = Color.Black;
                    }
                    bool isVerinReglable = false;
                    decimal hauteurPlancher = (decimal)myHauteur;
                    // The range is computed from the structure's floor height, not from the
                    // extension value passed in.
                    hauteurPlancher = (decimal)structure.getHauteurPlancher;
                    if (cbbVerin.SelectedIndex < 5)
                    {
                        // Example with an adjustable jack at limit 26: floor 2.87 and extension 37
                        // give min 2.87 + (26 − 37)/100 = 2.76 and max 2.87 − 0.26 + 0.5 = 3.11.
                        // Floor 2.60 and extension 10 give min 2.50 and max 2.60 + 0.16 = 2.76.
                        if (sortieArrondie > 25)
                        {
                            hauteurInf = decimal.Round(hauteurPlancher + Convert.ToDecimal(ouvertureMax - sortie) / 100, 3);
                            hauteurSup = decimal.Round(hauteurPlancher - Convert.ToDecimal(ouvertureMax / 100f) + Convert.ToDecimal(0.5), 3);
                        }
                        else
                        {
                            hauteurInf = decimal.Round(hauteurPlancher - sortieArrondie / 100, 3);
                            hauteurSup = decimal.Round(hauteurPlancher + Convert.ToDecimal(ouvertureMax - sortie) / 100, 3);
                        }
                        isVerinReglable = true;
                    }
                    else
                    {
                        // For jack index 5 or higher, the range runs from the floor less the
                        // extension up to 0.5 above that. The simulation group is then disabled.
                        hauteurInf = decimal.Round(hauteurPlancher - Convert.ToDecimal(sortie / 100f), 4);
                        hauteurSup = decimal.Round(hauteurPlancher - sortieArrondie / 100 + new decimal(5, 0, 0, isNegative: false, 1), 4);
                    }
                    lb_AffichHauteurMin.Text = hauteurInf.ToString("0.00") + " m";
                    lb_AffichHauteurMax.Text = hauteurSup.ToString("0.00") + " m";
                    lb_SortiActSR.Enabled = isVerinReglable;
                    lb_AffichSortieSR.Enabled = isVerinReglable;
                    grpb_SimulatSR.Enabled = isVerinReglable;
                }
            }
            catch (Exception e)
            {
                Noemi.Utilitaires.NoemiError noemiError = new Noemi.Utilitaires.NoemiError(maRM.GetString("ErreurCalcul"), "\nNoemi.Ent_Automatique.Maj_labelsSortieSR()", e.Message);
                noemiError.ShowError();
                noemiError.PushError();
            }
        }

        /// <summary>
        /// myHauteur is compared directly with 2.59 and combined with the extension divided by 100,
        /// so it is expected in metres.
        /// </summary>
        public void setLabelDepartOption(float myHauteur)
        {
            string text = lb_AffichSortieSR.Text;
            char separator = ' ';
            // Reads back the extension text written as "<number> cm", so this depends on that
            // format and on Maj_labelsSortieSR having run first. The text is written in the current
            // culture, so it is read back in it.
            float sortieActuelle = float.Parse(text.Split(separator).First(), CultureInfo.CurrentCulture);
            // Example: a height of 2.87 with "37 cm" displayed gives a remainder of 2.50. Start
            // type 0 leaves it unchanged, and the next step reduces it modulo 2 to 0.50.
            float reste = (float)Math.Round(myHauteur - sortieActuelle / 100f, 2);
            if (cbb_ChoixDepFacade.SelectedIndex == 2)
            {
                reste += 0.5f;
            }
            // Truncation goes toward zero, so a positive remainder ends up between 0 and 2. The
            // index-2 start type first shifts it by 0.5.
            reste -= 2f * Convert.ToSingle(decimal.Truncate(Convert.ToDecimal(reste / 2f)));
            // Below 2.59 both posts take index 0, whatever the remainder.
            if (myHauteur < 2.59)
            {
                cbb_DepartExt.SelectedIndex = 0;
                cbb_DepartInt.SelectedIndex = 0;
                return;
            }
            // The bands are 0.26 to 0.75 giving (2, 0), up to 1.25 giving (2, 1), and up to 1.75
            // giving (0, 2). Anything below 0.26 or above 1.75 falls to (3, 2). The combos must
            // hold at least four and three items.
            if (reste >= 0.26 && reste <= 1.75)
            {
                if (reste <= 0.75)
                {
                    cbb_DepartExt.SelectedIndex = 2;
                    cbb_DepartInt.SelectedIndex = 0;
                }
                else if (reste <= 1.25)
                {
                    cbb_DepartExt.SelectedIndex = 2;
                    cbb_DepartInt.SelectedIndex = 1;
                }
                else
                {
                    cbb_DepartExt.SelectedIndex = 0;
                    cbb_DepartInt.SelectedIndex = 2;
                }
            }
            else
            {
                cbb_DepartExt.SelectedIndex = 3;
                cbb_DepartInt.SelectedIndex = 2;
            }
        }

        /// <summary>
        /// Each selected index looks up a fixed table, so an index of −1 or past a table's end
        /// throws IndexOutOfRangeException. Nothing in this handler catches it.
        /// </summary>
        private void bt_AffichCompoMont_Click(object sender, EventArgs e)
        {
            ENT_CompoMontant compoMontant = new ENT_CompoMontant(Convert.ToSingle(structure.getHauteurPlancher));
            // Start type 0 uses val_DP, type 1 uses val_base, and type 2 uses −0.25.
            compoMontant.hautBase = (new float[3] { val_DP, val_base, -0.25f })[cbb_ChoixDepFacade.SelectedIndex];
            compoMontant.hautDepExt = (new float[4] { 0.5f, 1f, 2f, 3f })[cbb_DepartExt.SelectedIndex];
            compoMontant.hautDepInt = (new float[4] { 0.5f, 1f, 2f, 3f })[cbb_DepartInt.SelectedIndex];
            // Finish index 1 selects −0.5 and also marks that side as having an end cap.
            compoMontant.hautFinExt = (new float[2] { -1f, -0.5f })[cbb_FinitionExt.SelectedIndex];
            compoMontant.hautFinInt = (new float[2] { -1f, -0.5f })[cbb_FinitionInt.SelectedIndex];
            compoMontant.isEmboutExt = cbb_FinitionExt.SelectedIndex == 1;
            compoMontant.isEmboutInt = cbb_FinitionInt.SelectedIndex == 1;
            compoMontant.isGardeCorpsInt = false;
            compoMontant.ShowDialog();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Each result label's Tag carries the shim index that the click handlers parse. The
        /// selection-changed subscriptions added here are the ones that initUC_SocleDepart detaches
        /// and reattaches.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UC_SocleDepart));
            grpb_SimulatSR = new System.Windows.Forms.GroupBox();
            grpb_DepFacade = new System.Windows.Forms.GroupBox();
            tableLayoutPanelSortieSR = new System.Windows.Forms.TableLayoutPanel();
            lb_BaseCamar = new System.Windows.Forms.Label();
            lb_DepFacCamar = new System.Windows.Forms.Label();
            lb_BaseMadrier = new System.Windows.Forms.Label();
            lb_BaseCP = new System.Windows.Forms.Label();
            lb_DepFacMadrier = new System.Windows.Forms.Label();
            lb_BaseAucun = new System.Windows.Forms.Label();
            lb_DepFacCP = new System.Windows.Forms.Label();
            lb_DepFacAucun = new System.Windows.Forms.Label();
            pb_Exclamation = new System.Windows.Forms.PictureBox();
            lb_Camarteau = new System.Windows.Forms.Label();
            lb_Madrier = new System.Windows.Forms.Label();
            lb_ContrePlaqué = new System.Windows.Forms.Label();
            lb_Aucun = new System.Windows.Forms.Label();
            grpb_InfosSR = new System.Windows.Forms.GroupBox();
            lb_AffichHauteurMax = new System.Windows.Forms.Label();
            lb_AffichHauteurMin = new System.Windows.Forms.Label();
            lb_AffichSortieSR = new System.Windows.Forms.Label();
            lb_HautSupDispo = new System.Windows.Forms.Label();
            lb_SortiActSR = new System.Windows.Forms.Label();
            lb_HautInfDispo = new System.Windows.Forms.Label();
            grpb_MontDepFinit = new System.Windows.Forms.GroupBox();
            lb_Finition = new System.Windows.Forms.Label();
            cbb_FinitionExt = new System.Windows.Forms.ComboBox();
            cbb_FinitionInt = new System.Windows.Forms.ComboBox();
            lb_Calage = new System.Windows.Forms.Label();
            cbbCale = new System.Windows.Forms.ComboBox();
            cbbVerin = new System.Windows.Forms.ComboBox();
            cbb_ChoixDepFacade = new System.Windows.Forms.ComboBox();
            bt_AffichCompoMont = new System.Windows.Forms.Button();
            lb_Départ = new System.Windows.Forms.Label();
            cbb_DepartExt = new System.Windows.Forms.ComboBox();
            cbb_DepartInt = new System.Windows.Forms.ComboBox();
            lb_Exterieur = new System.Windows.Forms.Label();
            lb_Interieur = new System.Windows.Forms.Label();
            grpb_SimulatSR.SuspendLayout();
            grpb_DepFacade.SuspendLayout();
            tableLayoutPanelSortieSR.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)pb_Exclamation).BeginInit();
            grpb_InfosSR.SuspendLayout();
            grpb_MontDepFinit.SuspendLayout();
            SuspendLayout();
            resources.ApplyResources(grpb_SimulatSR, "grpb_SimulatSR");
            grpb_SimulatSR.BackColor = System.Drawing.Color.Transparent;
            grpb_SimulatSR.Controls.Add(grpb_DepFacade);
            grpb_SimulatSR.Controls.Add(pb_Exclamation);
            grpb_SimulatSR.Controls.Add(lb_Camarteau);
            grpb_SimulatSR.Controls.Add(lb_Madrier);
            grpb_SimulatSR.Controls.Add(lb_ContrePlaqué);
            grpb_SimulatSR.Controls.Add(lb_Aucun);
            grpb_SimulatSR.Name = "grpb_SimulatSR";
            grpb_SimulatSR.TabStop = false;
            resources.ApplyResources(grpb_DepFacade, "grpb_DepFacade");
            grpb_DepFacade.Controls.Add(tableLayoutPanelSortieSR);
            grpb_DepFacade.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            grpb_DepFacade.Name = "grpb_DepFacade";
            grpb_DepFacade.TabStop = false;
            resources.ApplyResources(tableLayoutPanelSortieSR, "tableLayoutPanelSortieSR");
            tableLayoutPanelSortieSR.Controls.Add(lb_BaseCamar, 1, 3);
            tableLayoutPanelSortieSR.Controls.Add(lb_DepFacCamar, 0, 3);
            tableLayoutPanelSortieSR.Controls.Add(lb_BaseMadrier, 1, 2);
            tableLayoutPanelSortieSR.Controls.Add(lb_BaseCP, 1, 1);
            tableLayoutPanelSortieSR.Controls.Add(lb_DepFacMadrier, 0, 2);
            tableLayoutPanelSortieSR.Controls.Add(lb_BaseAucun, 1, 0);
            tableLayoutPanelSortieSR.Controls.Add(lb_DepFacCP, 0, 1);
            tableLayoutPanelSortieSR.Controls.Add(lb_DepFacAucun, 0, 0);
            tableLayoutPanelSortieSR.Name = "tableLayoutPanelSortieSR";
            resources.ApplyResources(lb_BaseCamar, "lb_BaseCamar");
            lb_BaseCamar.Cursor = System.Windows.Forms.Cursors.Hand;
            lb_BaseCamar.Name = "lb_BaseCamar";
            lb_BaseCamar.Tag = "3";
            lb_BaseCamar.Click += new System.EventHandler(lb_Base_Click);
            resources.ApplyResources(lb_DepFacCamar, "lb_DepFacCamar");
            lb_DepFacCamar.Cursor = System.Windows.Forms.Cursors.Hand;
            lb_DepFacCamar.Name = "lb_DepFacCamar";
            lb_DepFacCamar.Tag = "3";
            lb_DepFacCamar.Click += new System.EventHandler(lb_DepFac_Click);
            resources.ApplyResources(lb_BaseMadrier, "lb_BaseMadrier");
            lb_BaseMadrier.Cursor = System.Windows.Forms.Cursors.Hand;
            lb_BaseMadrier.Name = "lb_BaseMadrier";
            lb_BaseMadrier.Tag = "2";
            lb_BaseMadrier.Click += new System.EventHandler(lb_Base_Click);
            resources.ApplyResources(lb_BaseCP, "lb_BaseCP");
            lb_BaseCP.Cursor = System.Windows.Forms.Cursors.Hand;
            lb_BaseCP.Name = "lb_BaseCP";
            lb_BaseCP.Tag = "1";
            lb_BaseCP.Click += new System.EventHandler(lb_Base_Click);
            resources.ApplyResources(lb_DepFacMadrier, "lb_DepFacMadrier");
            lb_DepFacMadrier.Cursor = System.Windows.Forms.Cursors.Hand;
            lb_DepFacMadrier.Name = "lb_DepFacMadrier";
            lb_DepFacMadrier.Tag = "2";
            lb_DepFacMadrier.Click += new System.EventHandler(lb_DepFac_Click);
            resources.ApplyResources(lb_BaseAucun, "lb_BaseAucun");
            lb_BaseAucun.Cursor = System.Windows.Forms.Cursors.Hand;
            lb_BaseAucun.Name = "lb_BaseAucun";
            lb_BaseAucun.Tag = "0";
            lb_BaseAucun.Click += new System.EventHandler(lb_Base_Click);
            resources.ApplyResources(lb_DepFacCP, "lb_DepFacCP");
            lb_DepFacCP.Cursor = System.Windows.Forms.Cursors.Hand;
            lb_DepFacCP.Name = "lb_DepFacCP";
            lb_DepFacCP.Tag = "1";
            lb_DepFacCP.Click += new System.EventHandler(lb_DepFac_Click);
            resources.ApplyResources(lb_DepFacAucun, "lb_DepFacAucun");
            lb_DepFacAucun.Cursor = System.Windows.Forms.Cursors.Hand;
            lb_DepFacAucun.Name = "lb_DepFacAucun";
            lb_DepFacAucun.Tag = "0";
            lb_DepFacAucun.Click += new System.EventHandler(lb_DepFac_Click);
            resources.ApplyResources(pb_Exclamation, "pb_Exclamation");
            pb_Exclamation.Image = Noemi.Properties.Resources.warning;
            pb_Exclamation.Name = "pb_Exclamation";
            pb_Exclamation.TabStop = false;
            resources.ApplyResources(lb_Camarteau, "lb_Camarteau");
            lb_Camarteau.Name = "lb_Camarteau";
            resources.ApplyResources(lb_Madrier, "lb_Madrier");
            lb_Madrier.Name = "lb_Madrier";
            resources.ApplyResources(lb_ContrePlaqué, "lb_ContrePlaqué");
            lb_ContrePlaqué.Name = "lb_ContrePlaqué";
            resources.ApplyResources(lb_Aucun, "lb_Aucun");
            lb_Aucun.Name = "lb_Aucun";
            resources.ApplyResources(grpb_InfosSR, "grpb_InfosSR");
            grpb_InfosSR.BackColor = System.Drawing.Color.Transparent;
            grpb_InfosSR.Controls.Add(lb_AffichHauteurMax);
            grpb_InfosSR.Controls.Add(lb_AffichHauteurMin);
            grpb_InfosSR.Controls.Add(lb_AffichSortieSR);
            grpb_InfosSR.Controls.Add(lb_HautSupDispo);
            grpb_InfosSR.Controls.Add(lb_SortiActSR);
            grpb_InfosSR.Controls.Add(lb_HautInfDispo);
            grpb_InfosSR.Name = "grpb_InfosSR";
            grpb_InfosSR.TabStop = false;
            resources.ApplyResources(lb_AffichHauteurMax, "lb_AffichHauteurMax");
            lb_AffichHauteurMax.Cursor = System.Windows.Forms.Cursors.Default;
            lb_AffichHauteurMax.Name = "lb_AffichHauteurMax";
            resources.ApplyResources(lb_AffichHauteurMin, "lb_AffichHauteurMin");
            lb_AffichHauteurMin.Cursor = System.Windows.Forms.Cursors.Default;
            lb_AffichHauteurMin.Name = "lb_AffichHauteurMin";
            resources.ApplyResources(lb_AffichSortieSR, "lb_AffichSortieSR");
            lb_AffichSortieSR.Name = "lb_AffichSortieSR";
            resources.ApplyResources(lb_HautSupDispo, "lb_HautSupDispo");
            lb_HautSupDispo.Name = "lb_HautSupDispo";
            resources.ApplyResources(lb_SortiActSR, "lb_SortiActSR");
            lb_SortiActSR.Name = "lb_SortiActSR";
            resources.ApplyResources(lb_HautInfDispo, "lb_HautInfDispo");
            lb_HautInfDispo.Name = "lb_HautInfDispo";
            resources.ApplyResources(grpb_MontDepFinit, "grpb_MontDepFinit");
            grpb_MontDepFinit.BackColor = System.Drawing.Color.Transparent;
            grpb_MontDepFinit.Controls.Add(lb_Finition);
            grpb_MontDepFinit.Controls.Add(cbb_FinitionExt);
            grpb_MontDepFinit.Controls.Add(cbb_FinitionInt);
            grpb_MontDepFinit.Controls.Add(lb_Calage);
            grpb_MontDepFinit.Controls.Add(cbbCale);
            grpb_MontDepFinit.Controls.Add(cbbVerin);
            grpb_MontDepFinit.Controls.Add(cbb_ChoixDepFacade);
            grpb_MontDepFinit.Controls.Add(bt_AffichCompoMont);
            grpb_MontDepFinit.Controls.Add(lb_Départ);
            grpb_MontDepFinit.Controls.Add(cbb_DepartExt);
            grpb_MontDepFinit.Controls.Add(cbb_DepartInt);
            grpb_MontDepFinit.Controls.Add(lb_Exterieur);
            grpb_MontDepFinit.Controls.Add(lb_Interieur);
            grpb_MontDepFinit.Name = "grpb_MontDepFinit";
            grpb_MontDepFinit.TabStop = false;
            resources.ApplyResources(lb_Finition, "lb_Finition");
            lb_Finition.Name = "lb_Finition";
            resources.ApplyResources(cbb_FinitionExt, "cbb_FinitionExt");
            cbb_FinitionExt.BackColor = System.Drawing.Color.White;
            cbb_FinitionExt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            cbb_FinitionExt.DropDownWidth = 125;
            cbb_FinitionExt.FormattingEnabled = true;
            cbb_FinitionExt.Items.AddRange(new object[2]
            {
                resources.GetString("cbb_FinitionExt.Items"),
                resources.GetString("cbb_FinitionExt.Items1")
            });
            cbb_FinitionExt.Name = "cbb_FinitionExt";
            resources.ApplyResources(cbb_FinitionInt, "cbb_FinitionInt");
            cbb_FinitionInt.BackColor = System.Drawing.Color.White;
            cbb_FinitionInt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            cbb_FinitionInt.DropDownWidth = 125;
            cbb_FinitionInt.FormattingEnabled = true;
            cbb_FinitionInt.Items.AddRange(new object[2]
            {
                resources.GetString("cbb_FinitionInt.Items"),
                resources.GetString("cbb_FinitionInt.Items1")
            });
            cbb_FinitionInt.Name = "cbb_FinitionInt";
            resources.ApplyResources(lb_Calage, "lb_Calage");
            lb_Calage.Name = "lb_Calage";
            resources.ApplyResources(cbbCale, "cbbCale");
            cbbCale.BackColor = System.Drawing.Color.White;
            cbbCale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            cbbCale.FormattingEnabled = true;
            cbbCale.Name = "cbbCale";
            cbbCale.SelectedIndexChanged += new System.EventHandler(onCbbVerinCaleChanged);
            resources.ApplyResources(cbbVerin, "cbbVerin");
            cbbVerin.BackColor = System.Drawing.Color.White;
            cbbVerin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            cbbVerin.FormattingEnabled = true;
            cbbVerin.Name = "cbbVerin";
            cbbVerin.SelectedIndexChanged += new System.EventHandler(onCbbVerinCaleChanged);
            resources.ApplyResources(cbb_ChoixDepFacade, "cbb_ChoixDepFacade");
            cbb_ChoixDepFacade.BackColor = System.Drawing.Color.White;
            cbb_ChoixDepFacade.DisplayMember = "0.085";
            cbb_ChoixDepFacade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            cbb_ChoixDepFacade.FormattingEnabled = true;
            cbb_ChoixDepFacade.Name = "cbb_ChoixDepFacade";
            cbb_ChoixDepFacade.SelectedIndexChanged += new System.EventHandler(onCbbTypeDepartChanged);
            resources.ApplyResources(bt_AffichCompoMont, "bt_AffichCompoMont");
            bt_AffichCompoMont.BackColor = System.Drawing.Color.White;
            bt_AffichCompoMont.Name = "bt_AffichCompoMont";
            bt_AffichCompoMont.UseVisualStyleBackColor = false;
            bt_AffichCompoMont.Click += new System.EventHandler(bt_AffichCompoMont_Click);
            resources.ApplyResources(lb_Départ, "lb_Départ");
            lb_Départ.Name = "lb_Départ";
            resources.ApplyResources(cbb_DepartExt, "cbb_DepartExt");
            cbb_DepartExt.BackColor = System.Drawing.Color.White;
            cbb_DepartExt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            cbb_DepartExt.DropDownWidth = 200;
            cbb_DepartExt.FormattingEnabled = true;
            cbb_DepartExt.Name = "cbb_DepartExt";
            resources.ApplyResources(cbb_DepartInt, "cbb_DepartInt");
            cbb_DepartInt.BackColor = System.Drawing.Color.White;
            cbb_DepartInt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            cbb_DepartInt.DropDownWidth = 200;
            cbb_DepartInt.FormattingEnabled = true;
            cbb_DepartInt.Name = "cbb_DepartInt";
            resources.ApplyResources(lb_Exterieur, "lb_Exterieur");
            lb_Exterieur.Name = "lb_Exterieur";
            resources.ApplyResources(lb_Interieur, "lb_Interieur");
            lb_Interieur.Name = "lb_Interieur";
            resources.ApplyResources(this, "$this");
            base.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            base.Controls.Add(grpb_MontDepFinit);
            base.Controls.Add(grpb_InfosSR);
            base.Controls.Add(grpb_SimulatSR);
            base.Name = "UC_SocleDepart";
            grpb_SimulatSR.ResumeLayout(false);
            grpb_SimulatSR.PerformLayout();
            grpb_DepFacade.ResumeLayout(false);
            tableLayoutPanelSortieSR.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)pb_Exclamation).EndInit();
            grpb_InfosSR.ResumeLayout(false);
            grpb_InfosSR.PerformLayout();
            grpb_MontDepFinit.ResumeLayout(false);
            grpb_MontDepFinit.PerformLayout();
            ResumeLayout(false);
        }
    }
}
