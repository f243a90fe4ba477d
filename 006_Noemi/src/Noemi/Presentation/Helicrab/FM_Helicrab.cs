/*
 * Lets the user edit the om_Helicrab passed to the constructor: floor height, Verin and Cale,
 * floor type, amarrage, jonction montant and grutage options. The constructor binds each combo box
 * to a list held by the structure, with its handler detached. Chargement_Structure then selects
 * the structure's current values, also with handlers off, and turns them back on. From then on
 * each handler writes its control straight into omHelicrabe, so closing with Annule leaves those
 * edits in the object. setAffichageAvertissement recomputes the Verin setting on every height,
 * Verin, Cale or facade change, and bt_Ok_Click repeats its checks plus the HMIN..HMAX range
 * before returning OK.
 */
using System;
using System.Resources;
using System.Windows.Forms;
using Noemi.Metier;
using System.CodeDom.Compiler;
using System.Globalization;
using Noemi.Metier.Helicrab;
using Noemi.Utilitaires;

namespace Noemi.Presentation.Helicrab
{
    public partial class FM_Helicrab : Form
    {
        /// <summary>
        /// Supplies every label, combo entry and message text shown by this form.
        /// </summary>
        ResourceManager maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());

        private om_Helicrab omHelicrabe;

        /// <summary>
        /// Read once, when the form is built. Both '.' and ',' typed by the user are replaced by
        /// this separator before parsing, so "2.5" and "2,5" give the same number under any
        /// culture.
        /// </summary>
        private string Separateur = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;

        /// <summary>
        /// Inclusive bounds on the floor height, checked only in bt_Ok_Click. Live edits in
        /// setAffichageAvertissement write any parsable value to the model.
        /// </summary>
        private const float HMAX = 24;
        private const float HMIN = 3;
        /// <summary>
        /// Holds isPlancherClassique as it was before cbbTypePlancher is bound. Binding can select
        /// the first entry and fire cbbTypePlancher_SelectedIndexChanged, which would store true in
        /// the model.
        /// </summary>
        private bool oldCheckedValuePlancher;

        public FM_Helicrab(om_Helicrab MaStructure)
        {
            omHelicrabe = MaStructure;

            InitializeComponent();

            ToolBox.initSocieteForm(this);

            oldCheckedValuePlancher = omHelicrabe.isPlancherClassique;

            cbbTypePlancher.DataSource = new string[] { maRM.GetString("PlancherClassique"), maRM.GetString("PlancherRenforce") };
            // Index 1 is the reinforced entry. Selecting it fires the handler, which writes false
            // back into the model.
            if (!oldCheckedValuePlancher)
                cbbTypePlancher.SelectedIndex = 1;

            checkBoxMDS.Checked = omHelicrabe.isMDS;

            // Each list is bound with its handler detached, so the first entry picked while
            // binding is not written over the model's current choice. Chargement_Structure sets
            // the real selection afterwards.
            cbbVerin.SelectedIndexChanged -= onCbbVerinCaleChanged;
            cbbVerin.DataSource = omHelicrabe.depart.listeVerin;
            cbbVerin.DisplayMember = "nom_code";
            cbbVerin.ValueMember = "idp";
            cbbVerin.SelectedIndexChanged += onCbbVerinCaleChanged;

            lb_Responsabilite.Text = maRM.GetString("InfoResponsabilite");

            cbbCale.SelectedIndexChanged -= onCbbVerinCaleChanged;
            cbbCale.DataSource = omHelicrabe.depart.listeCale;
            cbbCale.DisplayMember = "nom_code";
            cbbCale.ValueMember = "idp";
            cbbCale.SelectedIndexChanged += onCbbVerinCaleChanged;

            cbb_AmarrageBache.SelectedIndexChanged -= cbb_AmarrageBache_SelectedIndexChanged;
            cbb_AmarrageBache.DataSource = omHelicrabe.amarrage.listeTypeBache;
            cbb_AmarrageBache.DisplayMember = "nomp";
            cbb_AmarrageBache.ValueMember = "idp";
            cbb_AmarrageBache.SelectedIndexChanged += cbb_AmarrageBache_SelectedIndexChanged;

            cbb_AmarrageRaccord.SelectedIndexChanged -= cbb_AmarrageRaccord_SelectedIndexChanged;
            cbb_AmarrageRaccord.DataSource = omHelicrabe.amarrage.listeTypeRaccord;
            cbb_AmarrageRaccord.DisplayMember = "nomp";
            cbb_AmarrageRaccord.ValueMember = "idp";
            cbb_AmarrageRaccord.SelectedIndexChanged += cbb_AmarrageRaccord_SelectedIndexChanged;

            cbb_Goupilles.SelectedIndexChanged -= cbb_Goupilles_SelectedIndexChanged;
            cbb_Goupilles.DataSource = omHelicrabe.jonctionMontant.listeTypeJonctionMontant;
            cbb_Goupilles.DisplayMember = "nomp";
            cbb_Goupilles.ValueMember = "idp";
            cbb_Goupilles.SelectedIndexChanged += cbb_Goupilles_SelectedIndexChanged;

            cbb_Amarage_Type.SelectedIndexChanged -= cbb_Amarage_Type_SelectedIndexChanged;
            cbb_Amarage_Type.DataSource = omHelicrabe.amarrage.listeTypeAmarrage;
            cbb_Amarage_Type.DisplayMember = "nomp";
            cbb_Amarage_Type.ValueMember = "idp";
            cbb_Amarage_Type.SelectedIndexChanged += cbb_Amarage_Type_SelectedIndexChanged;

            // Its CheckedChanged handler is already attached. When isGrutage is true, this
            // replaces typeJonctionMontant with the "boulons" entry and disables cbb_Goupilles
            // before Chargement_Structure selects it.
            cbbGrutage.Checked = omHelicrabe.isGrutage;

            cbb_Amarage_Type.Enabled = false;

            // num_NbTour accepts only -1000..1000, and assigning an out-of-range Value to a
            // NumericUpDown throws. A stored 5000, for example, is therefore reset to 1 before
            // Chargement_Structure copies it.
            if (omHelicrabe.NbStructures > 1000 || omHelicrabe.NbStructures < -1000)
                omHelicrabe.NbStructures = 1;

            Chargement_Structure();

            // A locked structure can still be viewed and closed with Annule, but never confirmed.
            bt_Ok.Enabled = !MaStructure.isLock;
        }

        private void bt_Ok_Click(object sender, EventArgs e)
        {
            // Empty or unreadable text becomes "0", which parses and falls below HMIN, so the user
            // gets the range message instead of a parse exception.
            if (!decimal.TryParse(textBoxHauteur.Text.Replace(".", Separateur).Replace(",", Separateur), out _))
                textBoxHauteur.Text = "0";

            float plancher = (float)Convert.ToDecimal(textBoxHauteur.Text.Replace(".", Separateur).Replace(",", Separateur));

            // Example: "2,5" gives 2.5, which is below HMIN = 3, so the range message is shown
            // with 3 and 24 and the form stays open.
            if (plancher >= HMIN && plancher <= HMAX)
            {
                omHelicrabe.HauteurPlancher = (float)Convert.ToDecimal(plancher);
                omHelicrabe.NbStructures = num_NbTour.Value;
                // Fills depart.hauteurPlancherBas, which the two checks below read. Keep these
                // tests identical to those in setAffichageAvertissement, or the live status and
                // the OK result will disagree.
                omHelicrabe.depart.calculHauteurReglageVerin(omHelicrabe.HauteurPlancher);

                omHelicrabe.amarrage.numAmarrageChoix = (int)num_amarrage.Value;

                float hauteurMinCale;

                // Minimum Cale allowance: 0.085 for a facade start, 0.25 otherwise.
                if (checkBoxDepartFacade.Checked)
                    hauteurMinCale = 0.085f;
                else
                    hauteurMinCale = 0.25f;

                omHelicrabe.reinitPointRotation();

                // Only Verin "srv" (limit 0.27) and "srfv" (limit 0.356) get this test. Example:
                // plancherBas 1.0, Cale 0.2, srv Verin 0.3, no facade: 1.0-0.2-0.3-0.25 = 0.25,
                // not above 0.27, so the height test comes next.
                if ((omHelicrabe.depart.Verin.idp == "srv" &&
                    (omHelicrabe.depart.hauteurPlancherBas - omHelicrabe.depart.Cale.hauteur - omHelicrabe.depart.Verin.hauteur - hauteurMinCale > 0.27f))
                    || (omHelicrabe.depart.Verin.idp == "srfv" &&
                    (omHelicrabe.depart.hauteurPlancherBas - omHelicrabe.depart.Cale.hauteur - omHelicrabe.depart.Verin.hauteur - hauteurMinCale > 0.356f)))
                    System.Windows.Forms.MessageBox.Show(maRM.GetString("InfoCaleIncorrecte"), maRM.GetString("HauteurIncorrecte"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                else if(omHelicrabe.depart.hauteurPlancherBas < 0.190f)
                    System.Windows.Forms.MessageBox.Show(maRM.GetString("infoPlancherIncorrect"), maRM.GetString("HauteurIncorrecte")
                        , MessageBoxButtons.OK, MessageBoxIcon.Warning);
                else
                    DialogResult = DialogResult.OK;
            }

            else
                System.Windows.Forms.MessageBox.Show(string.Format(maRM.GetString("SF_hauteur_incorrect"), HMIN,HMAX), maRM.GetString("HauteurIncorrecte"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }        

        /// <summary>
        /// Pushes the model into the controls. Handlers are detached first, so setting
        /// SelectedValue or Text neither writes back into omHelicrabe nor runs
        /// setAffichageAvertissement halfway through loading.
        /// </summary>
        private void Chargement_Structure()
        {
            cbbVerin.SelectedIndexChanged -= onCbbVerinCaleChanged;
            cbbCale.SelectedIndexChanged -= onCbbVerinCaleChanged;
            checkBoxDepartFacade.CheckedChanged -= checkBoxDepartFacade_CheckedChanged;
            textBoxHauteur.TextChanged -= textBoxHauteur_TextChanged;
            cbb_AmarrageRaccord.SelectedIndexChanged -= cbb_AmarrageRaccord_SelectedIndexChanged;
            cbb_AmarrageBache.SelectedIndexChanged -= cbb_AmarrageBache_SelectedIndexChanged;
            cbb_Goupilles.SelectedIndexChanged -= cbb_Goupilles_SelectedIndexChanged;
            cbb_Amarage_Type.SelectedIndexChanged -= cbb_Amarage_Type_SelectedIndexChanged;

            cbbVerin.SelectedValue = omHelicrabe.depart.Verin.idp;
            cbbCale.SelectedValue = omHelicrabe.depart.Cale.idp;
            cbb_Goupilles.SelectedValue = omHelicrabe.jonctionMontant.typeJonctionMontant.idp;
            cbb_AmarrageRaccord.SelectedValue = omHelicrabe.amarrage.typeRaccord.idp;
            cbb_AmarrageBache.SelectedValue = omHelicrabe.amarrage.typeBache.idp;
            // Written with the current culture, so the text uses Separateur and parses back in
            // setAffichageAvertissement.
            textBoxHauteur.Text = omHelicrabe.HauteurPlancher.ToString();
            checkBoxDepartFacade.Checked = omHelicrabe.depart.isDepartFacade;
            cbb_Amarage_Type.SelectedValue = omHelicrabe.amarrage.typeAmarrage.idp;

            cbbVerin.SelectedIndexChanged += onCbbVerinCaleChanged;
            cbbCale.SelectedIndexChanged += onCbbVerinCaleChanged;
            checkBoxDepartFacade.CheckedChanged += checkBoxDepartFacade_CheckedChanged;
            textBoxHauteur.TextChanged += textBoxHauteur_TextChanged;
            cbb_AmarrageRaccord.SelectedIndexChanged += cbb_AmarrageRaccord_SelectedIndexChanged;
            cbb_AmarrageBache.SelectedIndexChanged += cbb_AmarrageBache_SelectedIndexChanged;
            cbb_Goupilles.SelectedIndexChanged += cbb_Goupilles_SelectedIndexChanged;
            cbb_Amarage_Type.SelectedIndexChanged += cbb_Amarage_Type_SelectedIndexChanged;

            num_NbTour.Value = omHelicrabe.NbStructures;
            num_amarrage.Value = omHelicrabe.amarrage.numAmarrageChoix;

            // Both are called explicitly because the events that normally drive them were off
            // while the values were set.
            majEnabledAmarrage();

            setAffichageAvertissement();
        }

        private void bt_Annule_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Shared by cbbVerin and cbbCale. It reads both selections every time, so the model always
        /// holds the pair shown, whichever box changed.
        /// </summary>
        private void onCbbVerinCaleChanged(object sender, EventArgs e)
        {
            omHelicrabe.depart.Verin = (PieceDepart)cbbVerin.SelectedItem;
            omHelicrabe.depart.Cale = (PieceDepart)cbbCale.SelectedItem;
            setAffichageAvertissement();
        }

        private void checkBoxMDS_CheckedChanged(object sender, EventArgs e)
        {
            omHelicrabe.isMDS = checkBoxMDS.Checked;
        }

        private void cbb_AmarrageRaccord_SelectedIndexChanged(object sender, EventArgs e)
        {
            omHelicrabe.amarrage.typeRaccord = (TypeRaccord)cbb_AmarrageRaccord.SelectedItem;
        }

        private void cbb_AmarrageBache_SelectedIndexChanged(object sender, EventArgs e)
        {
            omHelicrabe.amarrage.typeBache = (TypeBache)cbb_AmarrageBache.SelectedItem;

            // "aucun" and "aDeterminer" only raise a warning. The choice is kept.
            if (omHelicrabe.amarrage.typeBache.idp == "aucun" || omHelicrabe.amarrage.typeBache.idp == "aDeterminer")
                MessageBox.Show(maRM.GetString("InfoAmarrage"), maRM.GetString("InfoAmarrageHeader"), MessageBoxButtons.OK, MessageBoxIcon.Warning);

            majEnabledAmarrage();
        }

        /// <summary>
        /// Derives enabled states from the stored bache type, not from the combo box: Raccord is
        /// disabled only for "aucun", and the count num_amarrage is editable only for
        /// "aDeterminer".
        /// </summary>
        private void majEnabledAmarrage()
        {
            if (omHelicrabe.amarrage.typeBache.idp == "aucun")
                cbb_AmarrageRaccord.Enabled = false;
            else
                cbb_AmarrageRaccord.Enabled = true;

            if (omHelicrabe.amarrage.typeBache.idp == "aDeterminer")
                num_amarrage.Enabled = true;
            else
                num_amarrage.Enabled = false;
        }

        /// <summary>
        /// Attached to num_amarrage. Delete on a one-character value such as 7 sets 0 instead of
        /// leaving an empty box. A value such as 25 gets the normal Delete behaviour.
        /// </summary>
        private void num_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyData == Keys.Delete)
            {
                if (((NumericUpDown)sender).Value.ToString().Length == 1)
                {
                    e.SuppressKeyPress = true;
                    ((NumericUpDown)sender).Value = 0;
                }
            }
        }

        private void cbb_Amarage_Type_SelectedIndexChanged(object sender, EventArgs e)
        {
            omHelicrabe.amarrage.typeAmarrage = (TypeAmarrage)cbb_Amarage_Type.SelectedItem;
        }

        private void cbb_Goupilles_SelectedIndexChanged(object sender, EventArgs e)
        {
            omHelicrabe.jonctionMontant.typeJonctionMontant = (TypeJonctionMontant)cbb_Goupilles.SelectedItem;
        }

        private void cbbTypePlancher_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Index 0 is classic, index 1 reinforced, in the order the constructor builds the
            // list.
            omHelicrabe.isPlancherClassique = cbbTypePlancher.SelectedIndex == 0;
        }

        private void checkBoxDepartFacade_CheckedChanged(object sender, EventArgs e)
        {
            omHelicrabe.depart.isDepartFacade = checkBoxDepartFacade.Checked;
            setAffichageAvertissement();
        }

        /// <summary>
        /// Filters typing: while the box is empty only digits and control keys pass, so a separator
        /// cannot come first. After that, one '.' or ',' is allowed: "12" accepts ',', but "12,5"
        /// rejects '.'.
        /// </summary>
        private void textBoxHauteur_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (string.IsNullOrEmpty(textBoxHauteur.Text) && !char.IsControl(e.KeyChar)
                                                               && !char.IsDigit(e.KeyChar))
                e.Handled = true;
            else
            {
                if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar)
                                                && e.KeyChar != '.' && e.KeyChar != ',')
                    e.Handled = true;

                if (e.KeyChar == '.' || e.KeyChar == ',')
                {
                    string textesaisie = textBoxHauteur.Text;
                    foreach (char charactere in textesaisie)
                    {
                        if (charactere == '.' || charactere == ',')
                            e.Handled = true;
                    }
                }
            }
        }

        /// <summary>
        /// Grutage forces the "boulons" jonction and locks cbb_Goupilles. Its handler is detached
        /// because the model is already set. Unchecking only re-enables the box and keeps the bolt
        /// choice.
        /// </summary>
        private void cbbGrutage_CheckedChanged(object sender, EventArgs e)
        {
            omHelicrabe.isGrutage = cbbGrutage.Checked;
            if (cbbGrutage.Checked == true)
            {
                cbb_Goupilles.SelectedIndexChanged -= cbb_Goupilles_SelectedIndexChanged;
                omHelicrabe.jonctionMontant.typeJonctionMontant = omHelicrabe.jonctionMontant.listeTypeJonctionMontant.Find(x => x.idp.Contains("boulons"));
                cbb_Goupilles.SelectedValue = omHelicrabe.jonctionMontant.typeJonctionMontant.idp;
                cbb_Goupilles.SelectedIndexChanged += cbb_Goupilles_SelectedIndexChanged;
                cbb_Goupilles.Enabled = false;
            }
            else
                cbb_Goupilles.Enabled = true;
        }

        /// <summary>
        /// Recomputes the Verin setting from the typed height and shows red config_incorrect, red
        /// infoPlancherIncorrect or green config_correct, using the same tests as bt_Ok_Click.
        /// </summary>
        private void setAffichageAvertissement()
        {
            float hauteurMinCale;

            if (checkBoxDepartFacade.Checked)
                hauteurMinCale = 0.085f;
            else
                hauteurMinCale = 0.25f;

            decimal valeurSaisie;
            // Text that does not parse leaves the label, icon and model height as they were.
            if (!decimal.TryParse(textBoxHauteur.Text.Replace(".", Separateur).Replace(",", Separateur), out valeurSaisie))
            {
                return;
            }
            float plancher = (float)valeurSaisie;
            // Stores the height on every valid edit, even outside HMIN..HMAX, so the model follows
            // the text box before OK is pressed.
            omHelicrabe.HauteurPlancher = (float)Convert.ToDecimal(plancher);

            omHelicrabe.depart.calculHauteurReglageVerin(omHelicrabe.HauteurPlancher);

            if ((omHelicrabe.depart.Verin.idp == "srv" && (omHelicrabe.depart.hauteurPlancherBas - omHelicrabe.depart.Cale.hauteur - omHelicrabe.depart.Verin.hauteur - hauteurMinCale > 0.27f))
                    || (omHelicrabe.depart.Verin.idp == "srfv" && (omHelicrabe.depart.hauteurPlancherBas - omHelicrabe.depart.Cale.hauteur - omHelicrabe.depart.Verin.hauteur - hauteurMinCale > 0.356)))
            {
                labelAvertissement.Text = maRM.GetString("config_incorrect");
                labelAvertissement.ForeColor = System.Drawing.Color.Red;
                pb_Exclamation.Visible = true;
            }
            else if (omHelicrabe.depart.hauteurPlancherBas < 0.19f)
            {
                labelAvertissement.Text = maRM.GetString("infoPlancherIncorrect");
                labelAvertissement.ForeColor = System.Drawing.Color.Red;
                pb_Exclamation.Visible = true;
            }
            else
            {
                labelAvertissement.Text = maRM.GetString("config_correct");
                labelAvertissement.ForeColor = System.Drawing.Color.Green;
                pb_Exclamation.Visible = false;
            }
        }
        private void textBoxHauteur_TextChanged(object sender, EventArgs e)
        {
            // setAffichageAvertissement skips text that does not parse, such as empty text or a
            // lone separator.
            setAffichageAvertissement();
        }
    }
}
