/*
 * Edits an om_Helicrab model in place through a dialog. The constructor binds each combo box to a
 * list held by the model, then Chargement_Structure copies the model's current choices into the
 * controls with their handlers detached. After that, most change handlers write their value
 * straight back into the model, and changes to Verin, Cale, facade start or height rerun
 * setAffichageAvertissement, which recomputes the depart heights and shows a red or green status
 * line. The two counters are copied only by bt_Ok_Click, which repeats the range and clearance
 * checks and sets DialogResult.OK only when all pass. Cancel just closes, so edits already written
 * by handlers stay in the model.
 */
using System;
using System.Data;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Text;
using System.Resources;
using System.Globalization;
using Noemi.Metier;
using Noemi.Metier.Helicrab;
using Noemi.Properties;
using Noemi.Utilitaires;

namespace Noemi.Presentation.Helicrab
{
    public class FM_Helicrab : Form
    {
        // Ma collection de traduction.
        private ResourceManager maRM;
        /// <summary>
        /// Model edited in place; its depart, amarrage and jonctionMontant members supply both the
        /// combo lists and the current selections.
        /// </summary>
        private om_Helicrab omHelicrabe;
        public FM_Helicrab(om_Helicrab MaStructure)
        {
            // GetString calls below look up keys in this resource table using the current UI
            // culture.
            maRM = new ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            omHelicrabe = MaStructure;

            InitializeComponent();

            ToolBox.initSocieteForm(this);

            // Read before the combo gets its DataSource: binding the list can select index 0 and
            // fire cbbTypePlancher_SelectedIndexChanged, which would set isPlancherClassique to
            // true. The saved value decides whether to select index 1 and so put false back.
            oldCheckedValuePlancher = omHelicrabe.isPlancherClassique;

            // Construction de la combobox.

            cbbTypePlancher.DataSource = new string[] { maRM.GetString("PlancherClassique"), maRM.GetString("PlancherRenforce") };
            if (!oldCheckedValuePlancher)
            {
                cbbTypePlancher.SelectedIndex = 1;
            }

            checkBoxMDS.Checked = omHelicrabe.isMDS;

            // Construction de la combobox pour les verins.
            cbbVerin.SelectedIndexChanged -= onCbbVerinCaleChanged;
            // Each handler is detached around its binding so the item the binding first selects is
            // not written into the model before Chargement_Structure selects the model's own item;
            // for the bache combo this also avoids the warning box when the first item is "aucun"
            // or "aDeterminer".
            cbbVerin.DataSource = omHelicrabe.depart.listeVerin;
            // Chargement_Structure selects items by SelectedValue against idp, so ValueMember must
            // stay idp for the model's choice to be found.
            cbbVerin.DisplayMember = "nom_code";
            cbbVerin.ValueMember = "idp";
            cbbVerin.SelectedIndexChanged += onCbbVerinCaleChanged;

            //info pour pop en message box
            lb_Responsabilite.Text = maRM.GetString("InfoResponsabilite");

            // Construction de la combobox pour les cales.
            cbbCale.SelectedIndexChanged -= onCbbVerinCaleChanged;
            cbbCale.DataSource = omHelicrabe.depart.listeCale;
            cbbCale.DisplayMember = "nom_code";
            cbbCale.ValueMember = "idp";
            cbbCale.SelectedIndexChanged += onCbbVerinCaleChanged;

            // Construction de la combobox pour la bache.
            cbb_AmarrageBache.SelectedIndexChanged -= cbb_AmarrageBache_SelectedIndexChanged;
            cbb_AmarrageBache.DataSource = omHelicrabe.amarrage.listeTypeBache;
            cbb_AmarrageBache.DisplayMember = "nomp";
            cbb_AmarrageBache.ValueMember = "idp";
            cbb_AmarrageBache.SelectedIndexChanged += cbb_AmarrageBache_SelectedIndexChanged;

            // Construction de la combobox pour le Raccord.
            cbb_AmarrageRaccord.SelectedIndexChanged -= cbb_AmarrageRaccord_SelectedIndexChanged;
            cbb_AmarrageRaccord.DataSource = omHelicrabe.amarrage.listeTypeRaccord;
            cbb_AmarrageRaccord.DisplayMember = "nomp";
            cbb_AmarrageRaccord.ValueMember = "idp";
            cbb_AmarrageRaccord.SelectedIndexChanged += cbb_AmarrageRaccord_SelectedIndexChanged;

            // Construction de la combobox pour les goupilles.
            cbb_Goupilles.SelectedIndexChanged -= cbb_Goupilles_SelectedIndexChanged;
            cbb_Goupilles.DataSource = omHelicrabe.jonctionMontant.listeTypeJonctionMontant;
            cbb_Goupilles.DisplayMember = "nomp";
            cbb_Goupilles.ValueMember = "idp";
            cbb_Goupilles.SelectedIndexChanged += cbb_Goupilles_SelectedIndexChanged;

            // Construction de la combobox pour les Amarage.
            cbb_Amarage_Type.SelectedIndexChanged -= cbb_Amarage_Type_SelectedIndexChanged;
            cbb_Amarage_Type.DataSource = omHelicrabe.amarrage.listeTypeAmarrage;
            cbb_Amarage_Type.DisplayMember = "nomp";
            cbb_Amarage_Type.ValueMember = "idp";
            cbb_Amarage_Type.SelectedIndexChanged += cbb_Amarage_Type_SelectedIndexChanged;

            // The grutage handler is attached here, so a true value also runs
            // cbbGrutage_CheckedChanged: the model's jonction type becomes the first one whose idp
            // contains "boulons" and cbb_Goupilles is disabled, before Chargement_Structure
            // displays that type.
            cbbGrutage.Checked = omHelicrabe.isGrutage;

            // désativation de la combo d'amarrage.
            cbb_Amarage_Type.Enabled = false;

            // num_NbTour accepts -1000 to 1000, and assigning a NumericUpDown a Value outside its
            // range throws, so an out-of-range count is reset to 1 before Chargement_Structure
            // copies it; exactly 1000 or -1000 is kept.
            if (omHelicrabe.NbStructures > 1000 || omHelicrabe.NbStructures < -1000)
            {
                omHelicrabe.NbStructures = 1;
            }

            // Must run after every DataSource is set, because selecting by SelectedValue needs the
            // bound lists.
            Chargement_Structure();

            // A locked model can still be viewed and the dialog cancelled, but not confirmed.
            bt_Ok.Enabled = !MaStructure.isLock;
        }

        /// <summary>
        /// Inclusive limits for the entered height, checked in bt_Ok_Click and passed into its
        /// error message.
        /// </summary>
        private const float HMAX = 24;
        private const float HMIN = 3;

        private bool oldCheckedValuePlancher;
        /// <summary>
        /// Height parsing replaces both '.' and ',' with this separator, so "2.5" and "2,5" both
        /// read as 2.5 whatever the current culture uses.
        /// </summary>
        private string Separateur = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Button bt_Annule;
        private System.Windows.Forms.Button bt_Ok;
        private System.Windows.Forms.Label labelHauteur;
        private System.Windows.Forms.Label labelm;
        private System.Windows.Forms.TextBox textBoxHauteur;
        private System.Windows.Forms.ComboBox cbbVerin;
        private System.Windows.Forms.ComboBox cbbCale;
        private System.Windows.Forms.Label labelVerin;
        private System.Windows.Forms.Label labelCale;
        private System.Windows.Forms.CheckBox checkBoxMDS;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ComboBox cbbTypePlancher;
        private System.Windows.Forms.CheckBox checkBoxDepartFacade;
        private System.Windows.Forms.Label lb_Responsabilite;
        private System.Windows.Forms.GroupBox gb_Nombre;
        internal System.Windows.Forms.NumericUpDown num_NbTour;
        private System.Windows.Forms.Label labelAvertissement;
        private System.Windows.Forms.PictureBox pb_Exclamation;
        internal System.Windows.Forms.NumericUpDown num_amarrage;
        private System.Windows.Forms.Label lb_nbAmarage;
        private System.Windows.Forms.ComboBox cbb_AmarrageRaccord;
        private System.Windows.Forms.ComboBox cbb_AmarrageBache;
        private System.Windows.Forms.CheckBox cbbGrutage;
        private System.Windows.Forms.GroupBox Depart_Plancher;
        private System.Windows.Forms.GroupBox General;
        private System.Windows.Forms.GroupBox JonctionsMontant;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Label label_amarrage_bache;
        private System.Windows.Forms.Label leabel_type_amarrag;
        private System.Windows.Forms.Label label_raccord;
        private System.Windows.Forms.ComboBox cbb_Amarage_Type;
        internal System.Windows.Forms.ComboBox cbb_Goupilles;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.GroupBox grpb_Amarrage;
        private System.Windows.Forms.Label label2;

        /// <summary>
        /// Commits the dialog: the height must parse and lie in HMIN..HMAX, then the depart
        /// clearances are checked in the same order as setAffichageAvertissement. Any failure shows
        /// a warning and leaves the dialog open, but the model has already received the height,
        /// count and amarrage number by then.
        /// </summary>
        private void bt_Ok_Click(object sender, System.EventArgs e)
        {
            // gestion du TextBox vide ou illisible
            if (!decimal.TryParse(textBoxHauteur.Text.Replace(".", Separateur).Replace(",", Separateur), out _))
            {
                // affecter la valeur 0 dans le TextBox
                textBoxHauteur.Text = "0";
            }
            // Text that did not parse has just become "0", which fails the range check and gives
            // the limits message. Writing "0" also raises TextChanged, so
            // setAffichageAvertissement stores 0 as the model height first.
            float HauteurPlancher = (float)Convert.ToDecimal(textBoxHauteur.Text.Replace(".", Separateur).Replace(",", Separateur));

            // Check que l'on soit bien entre la taille min et max de l'helicrab.
            if (HauteurPlancher >= HMIN && HauteurPlancher <= HMAX)
            {
                // Mis a jour du modele.
                omHelicrabe.HauteurPlancher = (float)Convert.ToDecimal(HauteurPlancher);
                // Both counters are copied only here, never from their own change events.
                omHelicrabe.NbStructures = num_NbTour.Value;

                // Gestion hauteur de reglage de verin.
                omHelicrabe.depart.calculHauteurReglageVerin(omHelicrabe.HauteurPlancher);

                // Read even when num_amarrage is disabled; the value loaded from the model then
                // goes back unchanged.
                omHelicrabe.amarrage.numAmarrageChoix = (int)num_amarrage.Value;
                // Thickness subtracted in the clearance test: 0.085 with a facade start, 0.25
                // otherwise.
                float panneliePlancher;
                if (checkBoxDepartFacade.Checked)
                {
                    panneliePlancher = 0.085f;
                }
                else
                {
                    panneliePlancher = 0.25f;
                }
                omHelicrabe.reinitPointRotation();

                // && binds tighter than ||, so each Verin idp has its own limit:
                // hauteurPlancherBas - Cale.hauteur - Verin.hauteur - panneliePlancher must not
                // exceed 0.270 for "srv" or 0.356 for "srfv". Example: 0.90 - 0.10 - 0.20 - 0.25 =
                // 0.35, rejected for "srv" but accepted for "srfv". Any other Verin idp skips this
                // test. The depart values are read after calculHauteurReglageVerin has run with
                // the new height.
                if (omHelicrabe.depart.Verin.idp == "srv" && omHelicrabe.depart.hauteurPlancherBas - omHelicrabe.depart.Cale.hauteur - omHelicrabe.depart.Verin.hauteur - panneliePlancher > 0.270f
                    || omHelicrabe.depart.Verin.idp == "srfv" && omHelicrabe.depart.hauteurPlancherBas - omHelicrabe.depart.Cale.hauteur - omHelicrabe.depart.Verin.hauteur - panneliePlancher > 0.356f)
                {
                    MessageBox.Show(maRM.GetString("InfoCaleIncorrecte"), maRM.GetString("HauteurIncorrecte"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
                else if (omHelicrabe.depart.hauteurPlancherBas < 0.190f)
                {
                    // Reached only when the clearance test passes, so a too-large gap is reported
                    // ahead of a floor below 0.190.
                    MessageBox.Show(maRM.GetString("infoPlancherIncorrect"), maRM.GetString("HauteurIncorrecte"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
                else
                {
                    // Setting DialogResult on a modal form closes it and returns OK to the
                    // ShowDialog caller.
                    DialogResult = DialogResult.OK;
                }
            }
            else
            {
                // The format string receives HMIN and HMAX as arguments 0 and 1.
                MessageBox.Show(string.Format(maRM.GetString("SF_hauteur_incorrect"), HMIN.ToString(), HMAX.ToString()),
                                maRM.GetString("HauteurIncorrecte"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }



        /// <summary>
        /// Méthode permettant de charger les valeurs de la structue dans la forme.
        /// </summary>
        private void Chargement_Structure()
        {

            // --------------------------
            // Arret des délégués.
            // --------------------------
            cbbVerin.SelectedIndexChanged -= onCbbVerinCaleChanged;
            // Without detaching, each SelectedValue or Text assignment below would fire its
            // handler: the model would be rewritten from half-loaded controls,
            // setAffichageAvertissement would run before both Verin and Cale are shown, and the
            // bache handler could pop its warning box during loading.
            cbbCale.SelectedIndexChanged -= onCbbVerinCaleChanged;
            checkBoxDepartFacade.CheckedChanged -= checkBoxDepartFacade_CheckedChanged;
            textBoxHauteur.TextChanged -= textBoxHauteur_TextChanged;
            cbb_AmarrageRaccord.SelectedIndexChanged -= cbb_AmarrageRaccord_SelectedIndexChanged;
            cbb_AmarrageBache.SelectedIndexChanged -= cbb_AmarrageBache_SelectedIndexChanged;
            cbb_Goupilles.SelectedIndexChanged -= cbb_Goupilles_SelectedIndexChanged;
            cbb_Amarage_Type.SelectedIndexChanged -= cbb_Amarage_Type_SelectedIndexChanged;

            // --------------------------
            // Chargement des valeurs
            // --------------------------
            // Verin et cale.
            cbbVerin.SelectedValue = omHelicrabe.depart.Verin.idp;
            cbbCale.SelectedValue = omHelicrabe.depart.Cale.idp;

            // Goupille.
            cbb_Goupilles.SelectedValue = omHelicrabe.jonctionMontant.typeJonctionMontant.idp;

            // Amarrage.
            cbb_AmarrageRaccord.SelectedValue = omHelicrabe.amarrage.typeRaccord.idp;
            cbb_AmarrageBache.SelectedValue = omHelicrabe.amarrage.typeBache.idp;

            // Hauteur
            textBoxHauteur.Text = omHelicrabe.HauteurPlancher.ToString();

            // Set before the closing setAffichageAvertissement call, which reads
            // checkBoxDepartFacade.Checked for the panel thickness.
            checkBoxDepartFacade.Checked = omHelicrabe.depart.isDepartFacade;

            // Types d'amarrage.
            cbb_Amarage_Type.SelectedValue = omHelicrabe.amarrage.typeAmarrage.idp;

            // --------------------------
            // Réactivation des délégués.
            // --------------------------
            cbbVerin.SelectedIndexChanged += onCbbVerinCaleChanged;
            cbbCale.SelectedIndexChanged += onCbbVerinCaleChanged;
            checkBoxDepartFacade.CheckedChanged += checkBoxDepartFacade_CheckedChanged;
            textBoxHauteur.TextChanged += textBoxHauteur_TextChanged;
            cbb_AmarrageRaccord.SelectedIndexChanged += cbb_AmarrageRaccord_SelectedIndexChanged;
            cbb_AmarrageBache.SelectedIndexChanged += cbb_AmarrageBache_SelectedIndexChanged;
            cbb_Goupilles.SelectedIndexChanged += cbb_Goupilles_SelectedIndexChanged;
            cbb_Amarage_Type.SelectedIndexChanged += cbb_Amarage_Type_SelectedIndexChanged;

            // Safe after reattaching since neither counter has a value-changed handler;
            // NbStructures was already brought into range by the constructor.
            num_NbTour.Value = omHelicrabe.NbStructures;
            num_amarrage.Value = omHelicrabe.amarrage.numAmarrageChoix;

            // Enabled states and the status line are set once here, from fully loaded controls.
            majEnabledAmarrage();
            setAffichageAvertissement();
        }

        /// <summary>
        /// Méthode appellée quand on clic sur le button Annulé.
        /// </summary>
        private void bt_Annule_Click(object sender, System.EventArgs e)
        {
            // bt_Annule also carries DialogResult.Cancel, so the caller sees Cancel; no model
            // value is restored.
            this.Close();
        }

        /// <summary>
        /// Méthode changeant la valeur du verin.
        /// </summary>
        private void onCbbVerinCaleChanged(object sender, EventArgs e)
        {
            // Shared by both combos: every event reads both selections, so the model always holds
            // the pair currently shown.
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
            // Gestion des messages dans le cas ou l'on ne sais pas quelle type d'amarage utiliser ou l on ne veux pas de bachage.
            if (omHelicrabe.amarrage.typeBache.idp == "aucun" || omHelicrabe.amarrage.typeBache.idp == "aDeterminer")
            {
                // Shown each time the user picks "aucun" or "aDeterminer"; not during loading,
                // when this handler is detached.
                MessageBox.Show(maRM.GetString("InfoAmarrage"), maRM.GetString("InfoAmarrageHeader"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            majEnabledAmarrage();
        }



        // Mis a jour de l'etat enabled du numeric et de la combo raccord.
        private void majEnabledAmarrage()
        {
            // Sans bachage on ne peut pas choisir de raccord.
            if (omHelicrabe.amarrage.typeBache.idp == "aucun")
            {
                // Decided from the model's typeBache, so the bache handler must update the model
                // before calling this method.
                cbb_AmarrageRaccord.Enabled = false;
            }
            else
            {
                cbb_AmarrageRaccord.Enabled = true;
            }
            // Si l'amarrage est à déterminer, l'utilisateur saisit le nombre d'amarrages.
            if (omHelicrabe.amarrage.typeBache.idp == "aDeterminer")
            {
                // Only "aDeterminer" lets the user enter a count; for any other bache the loaded
                // count is shown read-only.
                num_amarrage.Enabled = true;
            }
            else
            {
                num_amarrage.Enabled = false;
            }
        }


        /// <summary>
        /// Attached only to num_amarrage. Delete on a one-character value (0 to 9) sets 0 and
        /// swallows the key: 7 becomes 0, while 10 or 12 are left to the control's normal editing.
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
            // Index 0 is the "PlancherClassique" entry, following the list order built in the
            // constructor.
            omHelicrabe.isPlancherClassique = cbbTypePlancher.SelectedIndex == 0;
        }

        private void checkBoxDepartFacade_CheckedChanged(object sender, EventArgs e)
        {
            omHelicrabe.depart.isDepartFacade = checkBoxDepartFacade.Checked;
            // The facade flag changes the panel thickness in the clearance test, so the status is
            // recomputed.
            setAffichageAvertissement();
        }

        /// <summary>
        /// Three independent checks can each reject the key by setting Handled: an empty box
        /// accepts only a digit or control key first, then only digits, control keys, '.' and ','
        /// pass, and a second separator is refused. Example: after "2.5", ',' is rejected but
        /// Backspace is not.
        /// </summary>
        private void textBoxHauteur_KeyPress(object sender, KeyPressEventArgs e)
        {

            //lorsque le textBox est vide, on refuse un premier caractere non numérique
            if (string.IsNullOrEmpty(this.textBoxHauteur.Text) && !char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar))
            {
                e.Handled = true;
            }

            //accepte les chiffres et les caractères ponctuations
            if (!char.IsControl(e.KeyChar) && !char.IsDigit(e.KeyChar) && (e.KeyChar != '.') && (e.KeyChar != ','))
            {
                e.Handled = true;
            }

            //un seul point ou une seule virgule autorisé, le text comporte deja un séparareur
            if ((e.KeyChar == '.') || (e.KeyChar == ','))
            {
                string texte;
                texte = this.textBoxHauteur.Text;
                // A '.' or ',' already present blocks either one, so the two characters count as a
                // single separator.
                foreach (char unSep in texte)
                {
                    if ((unSep == '.') || (unSep == ','))
                    {
                        e.Handled = true;
                    }
                }
            }
        }

        private void cbbGrutage_CheckedChanged(object sender, EventArgs e)
        {
            omHelicrabe.isGrutage = cbbGrutage.Checked;
            if (cbbGrutage.Checked) // si on coche grutage, on sait que c'est uniquement possible pour la jonction boulonée.
            {
                // Detached while the forced type is displayed, so selecting it does not assign the
                // model a second time.
                cbb_Goupilles.SelectedIndexChanged -= cbb_Goupilles_SelectedIndexChanged;
                omHelicrabe.jonctionMontant.typeJonctionMontant = omHelicrabe.jonctionMontant.listeTypeJonctionMontant.Find(x => x.idp.Contains("boulons"));
                cbb_Goupilles.SelectedValue = omHelicrabe.jonctionMontant.typeJonctionMontant.idp;
                cbb_Goupilles.SelectedIndexChanged += cbb_Goupilles_SelectedIndexChanged;
                cbb_Goupilles.Enabled = false;
            }
            else
            {
                // Unchecking only re-enables the choice; the bolted type stays in the model until
                // the user picks another.
                cbb_Goupilles.Enabled = true;
            }
        }

        /// <summary>
        /// Methode affichant si la configuration est correcte.
        /// </summary>
        private void setAffichageAvertissement()
        {
            // Uses the same panel thickness and tests as bt_Ok_Click, but only displays the
            // outcome: red text with the warning icon for either failure, green text without it
            // otherwise.
            float panneliePlancher;
            if (checkBoxDepartFacade.Checked)
            {
                panneliePlancher = 0.085f;
            }
            else
            {
                panneliePlancher = 0.25f;
            }
            decimal valeurSaisie;
            if (!decimal.TryParse(textBoxHauteur.Text.Replace(".", Separateur).Replace(",", Separateur), out valeurSaisie))
            {
                // Empty text or a lone separator leaves both the previous message and the model
                // untouched.
                return;
            }
            float HauteurPlancher = (float)valeurSaisie;

            // Every parsed height is stored, even one outside HMIN..HMAX; only bt_Ok_Click
            // enforces the range.
            omHelicrabe.HauteurPlancher = (float)Convert.ToDecimal(HauteurPlancher);
            omHelicrabe.depart.calculHauteurReglageVerin(omHelicrabe.HauteurPlancher);

            if (omHelicrabe.depart.Verin.idp == "srv" && omHelicrabe.depart.hauteurPlancherBas - omHelicrabe.depart.Cale.hauteur - omHelicrabe.depart.Verin.hauteur - panneliePlancher > 0.270f
                    || omHelicrabe.depart.Verin.idp == "srfv" && omHelicrabe.depart.hauteurPlancherBas - omHelicrabe.depart.Cale.hauteur - omHelicrabe.depart.Verin.hauteur - panneliePlancher > 0.356)
            {
                labelAvertissement.Text = maRM.GetString("config_incorrect");
                labelAvertissement.ForeColor = Color.Red;
                pb_Exclamation.Visible = true;
            }
            else if (omHelicrabe.depart.hauteurPlancherBas < 0.190f)
            {
                labelAvertissement.Text = maRM.GetString("infoPlancherIncorrect");
                labelAvertissement.ForeColor = Color.Red;
                pb_Exclamation.Visible = true;
            }
            else
            {
                labelAvertissement.Text = maRM.GetString("config_correct");
                labelAvertissement.ForeColor = Color.Green;
                pb_Exclamation.Visible = false;
            }
        }

        private void textBoxHauteur_TextChanged(object sender, EventArgs e)
        {
            // setAffichageAvertissement skips a field that does not parse, such as an empty one or
            // a lone separator; bt_Ok_Click turns empty into "0", which then fails the 3 m minimum.
            setAffichageAvertissement();
        }

        /// <summary>
        /// components is never assigned in InitializeComponent, so the controls are released by
        /// base.Dispose.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// ApplyResources fills text and layout from the form's resources for the current culture.
        /// num_NbTour gets -1000 to 1000 (the int[] decimal form puts the sign in its last element)
        /// and num_amarrage 0 to 3000. AcceptButton and CancelButton map Enter to bt_Ok and Escape
        /// to bt_Annule.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_Helicrab));
            this.bt_Annule = new System.Windows.Forms.Button();
            this.bt_Ok = new System.Windows.Forms.Button();
            this.labelHauteur = new System.Windows.Forms.Label();
            this.labelm = new System.Windows.Forms.Label();
            this.textBoxHauteur = new System.Windows.Forms.TextBox();
            this.cbbVerin = new System.Windows.Forms.ComboBox();
            this.cbbCale = new System.Windows.Forms.ComboBox();
            this.labelVerin = new System.Windows.Forms.Label();
            this.labelCale = new System.Windows.Forms.Label();
            this.checkBoxMDS = new System.Windows.Forms.CheckBox();
            this.label1 = new System.Windows.Forms.Label();
            this.cbbTypePlancher = new System.Windows.Forms.ComboBox();
            this.checkBoxDepartFacade = new System.Windows.Forms.CheckBox();
            this.lb_Responsabilite = new System.Windows.Forms.Label();
            this.gb_Nombre = new System.Windows.Forms.GroupBox();
            this.num_NbTour = new System.Windows.Forms.NumericUpDown();
            this.labelAvertissement = new System.Windows.Forms.Label();
            this.pb_Exclamation = new System.Windows.Forms.PictureBox();
            this.grpb_Amarrage = new System.Windows.Forms.GroupBox();
            this.label_amarrage_bache = new System.Windows.Forms.Label();
            this.leabel_type_amarrag = new System.Windows.Forms.Label();
            this.label_raccord = new System.Windows.Forms.Label();
            this.cbb_Amarage_Type = new System.Windows.Forms.ComboBox();
            this.num_amarrage = new System.Windows.Forms.NumericUpDown();
            this.lb_nbAmarage = new System.Windows.Forms.Label();
            this.cbb_AmarrageRaccord = new System.Windows.Forms.ComboBox();
            this.cbb_AmarrageBache = new System.Windows.Forms.ComboBox();
            this.cbbGrutage = new System.Windows.Forms.CheckBox();
            this.Depart_Plancher = new System.Windows.Forms.GroupBox();
            this.General = new System.Windows.Forms.GroupBox();
            this.JonctionsMontant = new System.Windows.Forms.GroupBox();
            this.label2 = new System.Windows.Forms.Label();
            this.cbb_Goupilles = new System.Windows.Forms.ComboBox();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.gb_Nombre.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.num_NbTour)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_Exclamation)).BeginInit();
            this.grpb_Amarrage.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.num_amarrage)).BeginInit();
            this.Depart_Plancher.SuspendLayout();
            this.General.SuspendLayout();
            this.JonctionsMontant.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.SuspendLayout();
            // 
            // bt_Annule
            // 
            resources.ApplyResources(this.bt_Annule, "bt_Annule");
            this.bt_Annule.BackColor = System.Drawing.Color.White;
            this.bt_Annule.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.bt_Annule.Image = Noemi.Properties.Resources.annuler_16;
            this.bt_Annule.Name = "bt_Annule";
            this.bt_Annule.UseVisualStyleBackColor = false;
            this.bt_Annule.Click += new System.EventHandler(this.bt_Annule_Click);
            // 
            // bt_Ok
            // 
            resources.ApplyResources(this.bt_Ok, "bt_Ok");
            this.bt_Ok.BackColor = System.Drawing.Color.White;
            this.bt_Ok.Image = Noemi.Properties.Resources.ok_16;
            this.bt_Ok.Name = "bt_Ok";
            this.bt_Ok.UseVisualStyleBackColor = false;
            this.bt_Ok.Click += new System.EventHandler(this.bt_Ok_Click);
            // 
            // labelHauteur
            // 
            resources.ApplyResources(this.labelHauteur, "labelHauteur");
            this.labelHauteur.Name = "labelHauteur";
            // 
            // labelm
            // 
            resources.ApplyResources(this.labelm, "labelm");
            this.labelm.Name = "labelm";
            // 
            // textBoxHauteur
            // 
            resources.ApplyResources(this.textBoxHauteur, "textBoxHauteur");
            this.textBoxHauteur.Name = "textBoxHauteur";
            this.textBoxHauteur.TextChanged += new System.EventHandler(this.textBoxHauteur_TextChanged);
            this.textBoxHauteur.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBoxHauteur_KeyPress);
            // 
            // cbbVerin
            // 
            resources.ApplyResources(this.cbbVerin, "cbbVerin");
            this.cbbVerin.BackColor = System.Drawing.Color.White;
            this.cbbVerin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbbVerin.DropDownWidth = 171;
            this.cbbVerin.FormattingEnabled = true;
            this.cbbVerin.Name = "cbbVerin";
            this.cbbVerin.SelectedIndexChanged += new System.EventHandler(this.onCbbVerinCaleChanged);
            // 
            // cbbCale
            // 
            resources.ApplyResources(this.cbbCale, "cbbCale");
            this.cbbCale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbbCale.FormattingEnabled = true;
            this.cbbCale.Name = "cbbCale";
            this.cbbCale.SelectedIndexChanged += new System.EventHandler(this.onCbbVerinCaleChanged);
            // 
            // labelVerin
            // 
            resources.ApplyResources(this.labelVerin, "labelVerin");
            this.labelVerin.Name = "labelVerin";
            // 
            // labelCale
            // 
            resources.ApplyResources(this.labelCale, "labelCale");
            this.labelCale.Name = "labelCale";
            // 
            // checkBoxMDS
            // 
            resources.ApplyResources(this.checkBoxMDS, "checkBoxMDS");
            this.checkBoxMDS.Name = "checkBoxMDS";
            this.checkBoxMDS.UseVisualStyleBackColor = true;
            this.checkBoxMDS.CheckedChanged += new System.EventHandler(this.checkBoxMDS_CheckedChanged);
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // cbbTypePlancher
            // 
            resources.ApplyResources(this.cbbTypePlancher, "cbbTypePlancher");
            this.cbbTypePlancher.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbbTypePlancher.FormattingEnabled = true;
            this.cbbTypePlancher.Name = "cbbTypePlancher";
            this.cbbTypePlancher.SelectedIndexChanged += new System.EventHandler(this.cbbTypePlancher_SelectedIndexChanged);
            // 
            // checkBoxDepartFacade
            // 
            resources.ApplyResources(this.checkBoxDepartFacade, "checkBoxDepartFacade");
            this.checkBoxDepartFacade.Cursor = System.Windows.Forms.Cursors.Default;
            this.checkBoxDepartFacade.Name = "checkBoxDepartFacade";
            this.checkBoxDepartFacade.UseVisualStyleBackColor = true;
            this.checkBoxDepartFacade.CheckedChanged += new System.EventHandler(this.checkBoxDepartFacade_CheckedChanged);
            // 
            // lb_Responsabilite
            // 
            resources.ApplyResources(this.lb_Responsabilite, "lb_Responsabilite");
            this.lb_Responsabilite.BackColor = System.Drawing.Color.FromArgb(239, 77, 63);
            this.lb_Responsabilite.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lb_Responsabilite.ForeColor = System.Drawing.Color.White;
            this.lb_Responsabilite.Name = "lb_Responsabilite";
            // 
            // gb_Nombre
            // 
            resources.ApplyResources(this.gb_Nombre, "gb_Nombre");
            this.gb_Nombre.BackColor = System.Drawing.Color.Transparent;
            this.gb_Nombre.Controls.Add(this.num_NbTour);
            this.gb_Nombre.Name = "gb_Nombre";
            this.gb_Nombre.TabStop = false;
            // 
            // num_NbTour
            // 
            resources.ApplyResources(this.num_NbTour, "num_NbTour");
            this.num_NbTour.BackColor = System.Drawing.Color.White;
            this.num_NbTour.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
            this.num_NbTour.Minimum = new decimal(new int[] { 1000, 0, 0, -2147483648 });
            this.num_NbTour.Name = "num_NbTour";
            this.num_NbTour.Value = new decimal(new int[] { 1, 0, 0, 0 });
            // 
            // labelAvertissement
            // 
            resources.ApplyResources(this.labelAvertissement, "labelAvertissement");
            this.labelAvertissement.Name = "labelAvertissement";
            // 
            // pb_Exclamation
            // 
            resources.ApplyResources(this.pb_Exclamation, "pb_Exclamation");
            this.pb_Exclamation.Image = Noemi.Properties.Resources.warning;
            this.pb_Exclamation.Name = "pb_Exclamation";
            this.pb_Exclamation.TabStop = false;
            // 
            // grpb_Amarrage
            // 
            resources.ApplyResources(this.grpb_Amarrage, "grpb_Amarrage");
            this.grpb_Amarrage.BackColor = System.Drawing.Color.Transparent;
            this.grpb_Amarrage.Controls.Add(this.label_amarrage_bache);
            this.grpb_Amarrage.Controls.Add(this.leabel_type_amarrag);
            this.grpb_Amarrage.Controls.Add(this.label_raccord);
            this.grpb_Amarrage.Controls.Add(this.cbb_Amarage_Type);
            this.grpb_Amarrage.Controls.Add(this.num_amarrage);
            this.grpb_Amarrage.Controls.Add(this.lb_nbAmarage);
            this.grpb_Amarrage.Controls.Add(this.cbb_AmarrageRaccord);
            this.grpb_Amarrage.Controls.Add(this.cbb_AmarrageBache);
            this.grpb_Amarrage.Name = "grpb_Amarrage";
            this.grpb_Amarrage.TabStop = false;
            // 
            // label_amarrage_bache
            // 
            resources.ApplyResources(this.label_amarrage_bache, "label_amarrage_bache");
            this.label_amarrage_bache.Name = "label_amarrage_bache";
            // 
            // leabel_type_amarrag
            // 
            resources.ApplyResources(this.leabel_type_amarrag, "leabel_type_amarrag");
            this.leabel_type_amarrag.Name = "leabel_type_amarrag";
            // 
            // label_raccord
            // 
            resources.ApplyResources(this.label_raccord, "label_raccord");
            this.label_raccord.Name = "label_raccord";
            // 
            // cbb_Amarage_Type
            // 
            resources.ApplyResources(this.cbb_Amarage_Type, "cbb_Amarage_Type");
            this.cbb_Amarage_Type.BackColor = System.Drawing.Color.White;
            this.cbb_Amarage_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_Amarage_Type.FormattingEnabled = true;
            this.cbb_Amarage_Type.Name = "cbb_Amarage_Type";
            this.cbb_Amarage_Type.SelectedIndexChanged += new System.EventHandler(this.cbb_Amarage_Type_SelectedIndexChanged);
            // 
            // num_amarrage
            // 
            resources.ApplyResources(this.num_amarrage, "num_amarrage");
            this.num_amarrage.BackColor = System.Drawing.Color.White;
            this.num_amarrage.Maximum = new decimal(new int[] { 3000, 0, 0, 0 });
            this.num_amarrage.Name = "num_amarrage";
            this.num_amarrage.KeyDown += new System.Windows.Forms.KeyEventHandler(this.num_KeyDown);
            // 
            // lb_nbAmarage
            // 
            resources.ApplyResources(this.lb_nbAmarage, "lb_nbAmarage");
            this.lb_nbAmarage.Name = "lb_nbAmarage";
            // 
            // cbb_AmarrageRaccord
            // 
            resources.ApplyResources(this.cbb_AmarrageRaccord, "cbb_AmarrageRaccord");
            this.cbb_AmarrageRaccord.BackColor = System.Drawing.Color.White;
            this.cbb_AmarrageRaccord.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_AmarrageRaccord.FormattingEnabled = true;
            this.cbb_AmarrageRaccord.Name = "cbb_AmarrageRaccord";
            this.cbb_AmarrageRaccord.SelectedIndexChanged += new System.EventHandler(this.cbb_AmarrageRaccord_SelectedIndexChanged);
            // 
            // cbb_AmarrageBache
            // 
            resources.ApplyResources(this.cbb_AmarrageBache, "cbb_AmarrageBache");
            this.cbb_AmarrageBache.BackColor = System.Drawing.Color.White;
            this.cbb_AmarrageBache.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_AmarrageBache.FormattingEnabled = true;
            this.cbb_AmarrageBache.Name = "cbb_AmarrageBache";
            this.cbb_AmarrageBache.SelectedIndexChanged += new System.EventHandler(this.cbb_AmarrageBache_SelectedIndexChanged);
            // 
            // cbbGrutage
            // 
            resources.ApplyResources(this.cbbGrutage, "cbbGrutage");
            this.cbbGrutage.Name = "cbbGrutage";
            this.cbbGrutage.UseVisualStyleBackColor = true;
            this.cbbGrutage.CheckedChanged += new System.EventHandler(this.cbbGrutage_CheckedChanged);
            // 
            // Depart_Plancher
            // 
            resources.ApplyResources(this.Depart_Plancher, "Depart_Plancher");
            this.Depart_Plancher.Controls.Add(this.checkBoxDepartFacade);
            this.Depart_Plancher.Controls.Add(this.labelCale);
            this.Depart_Plancher.Controls.Add(this.labelVerin);
            this.Depart_Plancher.Controls.Add(this.cbbCale);
            this.Depart_Plancher.Controls.Add(this.cbbVerin);
            this.Depart_Plancher.Name = "Depart_Plancher";
            this.Depart_Plancher.TabStop = false;
            // 
            // General
            // 
            resources.ApplyResources(this.General, "General");
            this.General.Controls.Add(this.textBoxHauteur);
            this.General.Controls.Add(this.labelm);
            this.General.Controls.Add(this.labelHauteur);
            this.General.Name = "General";
            this.General.TabStop = false;
            // 
            // JonctionsMontant
            // 
            resources.ApplyResources(this.JonctionsMontant, "JonctionsMontant");
            this.JonctionsMontant.Controls.Add(this.label2);
            this.JonctionsMontant.Controls.Add(this.cbb_Goupilles);
            this.JonctionsMontant.Controls.Add(this.cbbGrutage);
            this.JonctionsMontant.Name = "JonctionsMontant";
            this.JonctionsMontant.TabStop = false;
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // cbb_Goupilles
            // 
            resources.ApplyResources(this.cbb_Goupilles, "cbb_Goupilles");
            this.cbb_Goupilles.BackColor = System.Drawing.Color.White;
            this.cbb_Goupilles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_Goupilles.FormattingEnabled = true;
            this.cbb_Goupilles.Name = "cbb_Goupilles";
            this.cbb_Goupilles.SelectedIndexChanged += new System.EventHandler(this.cbb_Goupilles_SelectedIndexChanged);
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Controls.Add(this.label1);
            this.groupBox1.Controls.Add(this.cbbTypePlancher);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // groupBox2
            // 
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.Controls.Add(this.checkBoxMDS);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // FM_Helicrab
            // 
            this.AcceptButton = this.bt_Ok;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.bt_Annule;
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.JonctionsMontant);
            this.Controls.Add(this.General);
            this.Controls.Add(this.Depart_Plancher);
            this.Controls.Add(this.grpb_Amarrage);
            this.Controls.Add(this.pb_Exclamation);
            this.Controls.Add(this.labelAvertissement);
            this.Controls.Add(this.gb_Nombre);
            this.Controls.Add(this.lb_Responsabilite);
            this.Controls.Add(this.bt_Annule);
            this.Controls.Add(this.bt_Ok);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_Helicrab";
            this.gb_Nombre.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.num_NbTour)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_Exclamation)).EndInit();
            this.grpb_Amarrage.ResumeLayout(false);
            this.grpb_Amarrage.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.num_amarrage)).EndInit();
            this.Depart_Plancher.ResumeLayout(false);
            this.Depart_Plancher.PerformLayout();
            this.General.ResumeLayout(false);
            this.General.PerformLayout();
            this.JonctionsMontant.ResumeLayout(false);
            this.JonctionsMontant.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}
