/*
 * A WinForms user control that edits the fields of a PRE object: tower type, slab height, formwork
 * length and width, slab thickness, loads, spacing, primary beam type, number of supports and
 * deflection. initParam must run first; it binds the combos and fills the text boxes with their
 * handlers detached, then subscribes to iHauteur. Each text box edit restarts its own 500 ms
 * timer, and the tick parses the text within a range straight into the matching _pre field. A
 * failed parse adds the box to notValidcontrol, which drives isValid, and a successful one raises
 * ParamLongueurLargeurChanged for length or width and ParamChanged otherwise. In mini-tour mode
 * the height uses other bounds, and the jacks are chosen through omTecPRE and iHauteur; the host
 * must assign omTecPRE and uC_Planchers1 before that mode is used.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

using Noemi.Metier.Calcul;
using Noemi.Metier;
using System.Linq;
using Noemi.Presentation.TaldaNor;
using System.Resources;
using System.Reflection;

namespace Noemi.Presentation.Calcul
{
	public partial class UC_PRE_Param : UserControl
    {
        /// <summary>
        /// Supplies the translated word shown after each support count in comboBoxNbAppPrimaires.
        /// </summary>
        ResourceManager maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
        /// <summary>
        /// Stored by initParam, which also subscribes to its InfoHauteurChanged event; it gives the
        /// height bounds, the mini-tour flag and the jack choice.
        /// </summary>
        private InfoHauteur iHauteur;

        protected PRE _pre;
        protected GestionPoutrelle bibPoutrellePrimaire { get; set; }
        protected BibTour bibTour { get; set; }

        public UC_Planchers uC_Planchers1;

        public bool isPreParam { get; set; }

        /// <summary>
        /// Raised after any valid parameter change except length and width.
        /// </summary>
        public event EventHandler ParamChanged;
        protected virtual void OnParamChanged(EventArgs e)
        {
            if (ParamChanged != null)
                ParamChanged(this, e);
        }

        /// <summary>
        /// Raised in place of ParamChanged when length or width parses as valid.
        /// </summary>
        public event EventHandler ParamLongueurLargeurChanged;
        protected virtual void OnParamLongueurLargeurChanged(EventArgs e)
        {
            if (ParamLongueurLargeurChanged != null)
                ParamLongueurLargeurChanged(this, e);
        }

        public Noemi.Metier.om_TaldaNorPRE omTecPRE;

        /// <summary>
        /// Holds the text boxes whose last parse failed; a box is removed as soon as a later parse
        /// succeeds, and isValid is true only when the set is empty.
        /// </summary>
        HashSet<Control> notValidcontrol;
        public bool isValid { get { return notValidcontrol.Count == 0; } }

        public UC_PRE_Param()
		{
			InitializeComponent();
            notValidcontrol = new HashSet<Control>();
            // The user-defined beam button is shown only when one of these two domain checks is
            // true.
            buttonPoutrelleUtilisateur.Visible = Utilitaires.ToolBox.isSCAFFDomain() || Utilitaires.ToolBox.isSOLTADEXDomain();
		}

        /// <summary>
        /// Every control is filled with its change handler detached, so loading the values neither
        /// writes back into _pre nor raises events; the handlers use _pre and iHauteur, so this
        /// must run before the user edits anything.
        /// </summary>
        public void initParam(Noemi.Metier.Calcul.PRE pre
            , GestionPoutrelle pp, BibTour t, InfoHauteur iHauteur)
        {
            _pre = pre;

            // Setting Checked in code does not raise Click, so checkBoxMiniTour_Click is not run
            // here.
            checkBoxMiniTour.Checked = iHauteur.miniTour;

            //DATASOURCE
            comboBoxTypeTour.SelectedIndexChanged -= comboBoxTypeTour_SelectedIndexChanged;
            // ToArray binds a snapshot, so later changes to listTour do not appear in the combo.
            comboBoxTypeTour.DataSource = t.listTour.ToArray();
            comboBoxTypeTour.DisplayMember = "Nom";
            //SELECTEDITEM
            comboBoxTypeTour.SelectedItem = pre.typeTour;
            comboBoxTypeTour.SelectedIndexChanged += comboBoxTypeTour_SelectedIndexChanged;

            //TEXTBOX
            textBoxHauteurDalle.TextChanged -= textBoxHauteurDalle_TextChanged;
            textBoxHauteurDalle.Text = pre.hauteur.ToString();
            textBoxHauteurDalle.TextChanged += textBoxHauteurDalle_TextChanged;

            textEpDalle.TextChanged -= textEpDalle_TextChanged;
            textEpDalle.Text = pre.charge.EpaisseurDalle.ToString();
            textEpDalle.TextChanged += textEpDalle_TextChanged;

            textBoxChargeBetonnage.TextChanged -= textBoxChargeBetonnage_TextChanged;
            textBoxChargeBetonnage.Text = pre.charge.ChargeExecution.ToString();
            textBoxChargeBetonnage.TextChanged += textBoxChargeBetonnage_TextChanged;

            textBoxEspMax.TextChanged -= textBoxEspMax_TextChanged;
            textBoxEspMax.Text = pre.espMax.ToString();
            textBoxEspMax.TextChanged += textBoxEspMax_TextChanged;

            textBoxChargeUser.TextChanged -= textBoxChargeUser_TextChanged;
            textBoxChargeUser.Text = pre.chargePreUser.ToString();
            textBoxChargeUser.TextChanged += textBoxChargeUser_TextChanged;

            checkBoxChargeUser.CheckedChanged -= checkBoxChargeUser_CheckedChanged;
            checkBoxChargeUser.Checked = pre.isChargePreUser;
            // The user load box can be edited only while the user-load option is on.
            textBoxChargeUser.Enabled = pre.isChargePreUser;
            checkBoxChargeUser.CheckedChanged += checkBoxChargeUser_CheckedChanged;


            textBoxLongueur.TextChanged -= textBoxLongueur_TextChanged;
            // pre.width goes into the length box and pre.height into the width box; the timers
            // write them back the same way.
            textBoxLongueur.Text = pre.width.ToString();
            textBoxLongueur.TextChanged += textBoxLongueur_TextChanged;

            textBoxLargeur.TextChanged -= textBoxLargeur_TextChanged;
            textBoxLargeur.Text = pre.height.ToString();
            textBoxLargeur.TextChanged += textBoxLargeur_TextChanged;



            // Adds the current beam type to the list if it is missing, so that selecting it by Id
            // just below finds an item.
            if (!pp.bibPoutrelleAll.listPoutrelle.Contains(pre.typePoutrellePrimaire))
                pp.bibPoutrelleAll.listPoutrelle.Add(pre.typePoutrellePrimaire);

            // The support counts 2, 3 and 4, each shown as the number plus the translated word;
            // Item2 is the int that goes into ppNbApp.
            var nbAppuis = new Tuple<string, int>[] {
                Tuple.Create(
                      "2 " + maRM.GetString("Appuis")
                    , 2),
                Tuple.Create(
                      "3 " + maRM.GetString("Appuis")
                    , 3),
                Tuple.Create(
                      "4 " + maRM.GetString("Appuis")
                    , 4)
            };

            //DATASOURCE
            comboBoxPPrimaires.SelectedIndexChanged -= comboBoxPPrimaires_SelectedIndexChanged;
            comboBoxPPrimaires.DataSource = pp.bibPoutrelleAll.listPoutrelle.ToArray();
            comboBoxPPrimaires.DisplayMember = "Nom";
            comboBoxPPrimaires.ValueMember = "Id";
            //SELECTEDITEM
            comboBoxPPrimaires.SelectedValue = pre.typePoutrellePrimaire.Id;
            comboBoxPPrimaires.SelectedIndexChanged += comboBoxPPrimaires_SelectedIndexChanged;


            comboBoxNbAppPrimaires.SelectedIndexChanged -= comboBoxNbAppPrimaires_SelectedIndexChanged;
            //DATASOURCE
            comboBoxNbAppPrimaires.DataSource = nbAppuis.ToArray();
            comboBoxNbAppPrimaires.DisplayMember = "Item1";
            comboBoxNbAppPrimaires.ValueMember = "Item2";
            //SELECTEDITEM
            comboBoxNbAppPrimaires.SelectedValue = _pre.ppNbApp;
            comboBoxNbAppPrimaires.SelectedIndexChanged += comboBoxNbAppPrimaires_SelectedIndexChanged;


            textBoxFleche.TextChanged -= textBoxFleche_TextChanged;
            textBoxFleche.Text = pre.flAdmUser.ToString();
            textBoxFleche.TextChanged += textBoxFleche_TextChanged;

            this.bibPoutrellePrimaire = pp;
            this.iHauteur = iHauteur;
            // The subscription is made only after iHauteur has been stored, because the handler
            // reads it.
            this.iHauteur.InfoHauteurChanged += iHauteur_InfoHauteurChanged;
        }

        /// <summary>
        /// The handlers stay attached, so clearing both boxes restarts timerHauteur and
        /// timerEpDalle.
        /// </summary>
        public void viderParam()
        {
            textBoxHauteurDalle.Text = "";
            textEpDalle.Text = "";
        }

        /// <summary>
        /// Both '.' and ',' are replaced by the culture's separator, so "4.5" and "4,5" give the
        /// same value; Decimal.Parse throws on text that is not numeric, which is why setMiniTour
        /// calls isNumeric first.
        /// </summary>
        public decimal getHauteur()
        {
            string NumberDecimalSeparator = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
            return Decimal.Parse(textBoxHauteurDalle.Text.Replace(".", NumberDecimalSeparator).Replace(",", NumberDecimalSeparator));
        }

		private void comboBoxTypeTour_SelectedIndexChanged(object sender, EventArgs e)
		{
			_pre.typeTour = (TypeTour)comboBoxTypeTour.SelectedItem;
            OnParamChanged(new EventArgs());
		}

        /// <summary>
        /// Stop then Start restarts the 500 ms interval, so the value is parsed only after typing
        /// pauses; the same pattern is used for every text box.
        /// </summary>
        private void textBoxHauteurDalle_TextChanged(object sender, EventArgs e)
        {
            timerHauteur.Stop();
            timerHauteur.Start();
        }
        /// <summary>
        /// Normal mode accepts heights from _pre.getHauteurMin(iHauteur.getHauteurMinMin()) to 30;
        /// mini-tour mode first updates the half-level flag and jacks, then parses with the
        /// mini-tour bounds.
        /// </summary>
        private void timerHauteur_Tick(object sender, EventArgs e)
        {
            timerHauteur.Stop();
            if (!iHauteur.miniTour)
            {
                parseTextBox(textBoxHauteurDalle, out _pre.hauteur, _pre.getHauteurMin(iHauteur.getHauteurMinMin()), 30, false);
            }
            else
            {
                setMiniTour();

                parseTextBoxMiniTour(textBoxHauteurDalle, out _pre.hauteur,
                    iHauteur.getHauteurMinMiniTour(), iHauteur.getHauteurMaxMiniTour(), false);
            }
        }

        private void textBoxLongueur_TextChanged(object sender, EventArgs e)
        {
            timerLongueur.Stop();
            timerLongueur.Start();
        }
        private void timerLongueur_Tick(object sender, EventArgs e)
        {
            timerLongueur.Stop();
            // Length and width both accept 1 to 90 and raise ParamLongueurLargeurChanged rather
            // than ParamChanged.
            parseTextBox(textBoxLongueur, out _pre.width, 1, 90, true);
        }

        private void textBoxLargeur_TextChanged(object sender, EventArgs e)
        {
            timerLargeur.Stop();
            timerLargeur.Start();
        }
        private void timerLargeur_Tick(object sender, EventArgs e)
        {
            timerLargeur.Stop();
            parseTextBox(textBoxLargeur, out _pre.height, 1, 90, true);
        }


        private void buttonReverseDim_Click(object sender, EventArgs e)
        {
            string tmp = textBoxLongueur.Text;

            textBoxLongueur.TextChanged -= textBoxLongueur_TextChanged;
            textBoxLongueur.Text = textBoxLargeur.Text;
            textBoxLongueur.TextChanged += textBoxLongueur_TextChanged;

            // The swapped length is parsed at once, with the same range and notValidcontrol
            // update as its timer.
            parseTextBox(textBoxLongueur, out _pre.width, 1, 90, true);

            // The width is assigned with its handler attached, so timerLargeur parses it 500 ms
            // later; when both values are valid, ParamLongueurLargeurChanged is raised twice.
            textBoxLargeur.Text = tmp;
        }

        private void textEpDalle_TextChanged(object sender, EventArgs e)
        {
            timerEpDalle.Stop();
            timerEpDalle.Start();
        }
        /// <summary>
        /// Thickness is accepted from 0 to 150, then majChargeMax lowers the execution load text if
        /// it now exceeds getChargeMax().
        /// </summary>
        private void timerEpDalle_Tick(object sender, EventArgs e)
        {
            timerEpDalle.Stop();
            parseTextBox(textEpDalle, out _pre.charge.EpaisseurDalle, 0, 150, false);
            majChargeMax();
        }

        private void pb_infoBeton_Click(object sender, EventArgs e)
        {
            FM_Beton fmBeton = new FM_Beton();
            fmBeton.init(_pre.charge.MasseVolBeton);
            fmBeton.ShowDialog();
            // The concrete density is written and ParamChanged is raised only when the dialog
            // closes with OK.
            if (fmBeton.DialogResult == DialogResult.OK)
            {
                _pre.charge.MasseVolBeton = fmBeton.MasseVolBeton;
                OnParamChanged(new EventArgs());
            }
        }

        private void textBoxChargeBetonnage_TextChanged(object sender, EventArgs e)
        {
            timerChargeExec.Stop();
            timerChargeExec.Start();
        }
        private void timerChargeExec_Tick(object sender, EventArgs e)
        {
            timerChargeExec.Stop();
            // The upper bound comes from getChargeMax() at each tick, so it follows the current
            // thickness and spacing.
            parseTextBox(textBoxChargeBetonnage, out _pre.charge.ChargeExecution, 75, _pre.charge.getChargeMax(), false);
        }

        private void textBoxEspMax_TextChanged(object sender, EventArgs e)
        {
            timerEspMax.Stop();
            timerEspMax.Start();
        }
        private void timerEspMax_Tick(object sender, EventArgs e)
        {
            timerEspMax.Stop();
            // Spacing is accepted from 1 to 3, followed by the same load cap as for thickness.
            parseTextBox(textBoxEspMax, out _pre.espMax, 1, 3, false);
            majChargeMax();
        }

        private void textBoxChargeUser_TextChanged(object sender, EventArgs e)
        {
            timerChargeUser.Stop();
            timerChargeUser.Start();
        }
        private void timerChargeUser_Tick(object sender, EventArgs e)
        {
            timerChargeUser.Stop();
            // A user load is accepted from 0 to 6500; the parse runs only after the text changes,
            // whatever the checkbox state.
            parseTextBox(textBoxChargeUser, out _pre.chargePreUser, 0, 6500, false);
        }

        private void checkBoxChargeUser_CheckedChanged(object sender, EventArgs e)
        {
            _pre.isChargePreUser = checkBoxChargeUser.Checked;
            textBoxChargeUser.Enabled = checkBoxChargeUser.Checked;
            OnParamChanged(new EventArgs());
        }

        private void comboBoxPPrimaires_SelectedIndexChanged(object sender, EventArgs e)
		{
            // majHauteurMin runs before ParamChanged, because a new beam type can raise the
            // minimum height.
            _pre.typePoutrellePrimaire = (TypePoutrelle)comboBoxPPrimaires.SelectedItem;

            majHauteurMin();
            OnParamChanged(new EventArgs());
        }

        private void comboBoxNbAppPrimaires_SelectedIndexChanged(object sender, EventArgs e)
        {
            // SelectedValue is the Item2 int of the chosen tuple.
            _pre.ppNbApp = (int)comboBoxNbAppPrimaires.SelectedValue;
            OnParamChanged(new EventArgs());
        }


        private void textBoxFleche_TextChanged(object sender, EventArgs e)
        {
            timerFleche.Stop();
            timerFleche.Start();
        }
        private void timerFleche_Tick(object sender, EventArgs e)
        {
            timerFleche.Stop();
            // The user deflection value is accepted from 200 to 600.
            parseTextBox(textBoxFleche, out _pre.flAdmUser, 200, 600, false);
        }

        private void pb_infoPoutrelles_Click(object sender, EventArgs e)
        {
            string path;

            // The English PDF is opened when the current culture is English, and the default one
            // otherwise.
            if (Utilitaires.Culture.CurrentIsEN())
            {
                path = String.Concat(Constante.CheminBase, @"\Calcul\info_dim_poutrelles_EN.pdf");
            }
            else
            {
                path = String.Concat(Constante.CheminBase, @"\Calcul\info_dim_poutrelles.pdf");
            }
            Utilitaires.ToolBox.openFile(path);
        }

        /// <summary>
        /// Uses the same separator handling as getHauteur, but with TryParse, so it can test the
        /// height text without throwing.
        /// </summary>
        public bool isNumeric()
        {
            string NumberDecimalSeparator = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
            double valueSortie;
            return Double.TryParse(
                textBoxHauteurDalle.Text.Replace(".", NumberDecimalSeparator).Replace(",", NumberDecimalSeparator),
                out valueSortie);
        }

        /// <summary>
        /// The out value goes straight into the _pre field passed by the caller; on failure the box
        /// joins notValidcontrol and no event is raised.
        /// </summary>
        private void parseTextBox(TextBoxNum tb, out double value, double min, double max, bool isLongueurLargeur)
        {
            if (tb.parseTextBox(out value, min, max))
            {
                notValidcontrol.Remove(tb);

                if (isLongueurLargeur)
                    OnParamLongueurLargeurChanged(new EventArgs());
                else
                    OnParamChanged(new EventArgs());
            }
            else
            {
                notValidcontrol.Add(tb);
            }
        }

        public void parseTextBoxMiniTour(TextBoxNum tb, out double value, double min, double max, bool isLongueurLargeur)
        {

            // Unlike parseTextBox, the beam height divided by 100 is passed along with the bounds.
            if (tb.parseTextBoxMinitour(
               out value
               , _pre.typePoutrellePrimaire.Hauteur / 100
               , min, max))
            {
                notValidcontrol.Remove(tb);

                if (isLongueurLargeur)
                    OnParamLongueurLargeurChanged(new EventArgs());
                else
                    OnParamChanged(new EventArgs());
            }
            else
            {
                notValidcontrol.Add(tb);
            }
        }

        /// <summary>
        /// Gives callers direct access to the height text box.
        /// </summary>
        public TextBoxNum getTextBoxNum()
        {
            return textBoxHauteurDalle;
        }



        private void buttonPoutrelleUtilisateur_Click(object sender, EventArgs e)
        {
            FM_PoutrelleUtilisateur fmPoutUtilisateur = new FM_PoutrelleUtilisateur(bibPoutrellePrimaire);
            // The combo is rebound whatever the dialog result, so any beams added to the shared
            // library appear.
            fmPoutUtilisateur.ShowDialog();

            // MAJ Combobox
            majComboBoxPoutrelle(comboBoxPPrimaires, _pre.typePoutrellePrimaire.Id, bibPoutrellePrimaire.bibPoutrelleAll);
        }

        /// <summary>
        /// The handler is detached while rebinding, so the current beam is selected again by id
        /// without changing _pre or raising ParamChanged; the handler is always
        /// comboBoxPPrimaires_SelectedIndexChanged, whatever cbb is.
        /// </summary>
        private void majComboBoxPoutrelle(ComboBox cbb, string id, BibPoutrelle bibPoutrelle)
        {
            cbb.SelectedIndexChanged -= comboBoxPPrimaires_SelectedIndexChanged;
            cbb.DataSource = bibPoutrelle.listPoutrelle.ToArray();
            cbb.DisplayMember = "Nom";
            cbb.ValueMember = "Id";
            cbb.SelectedValue = id;
            cbb.SelectedIndexChanged += comboBoxPPrimaires_SelectedIndexChanged;
        }

        /// <summary>
        /// Uses iHauteur.hauteurMin as the base, while the height tick uses getHauteurMinMin(); the
        /// text is raised to the minimum only when the stored height is below it.
        /// </summary>
        private void majHauteurMin()
        {
            double hauteurMinCorrectMin = _pre.getHauteurMin(iHauteur.hauteurMin);

            if (_pre.hauteur < hauteurMinCorrectMin)
            {
                EventHandler ev = ParamChanged;
                ParamChanged = null;

                // This assignment only restarts timerHauteur; the clamped value reaches
                // _pre.hauteur on a later tick.
                textBoxHauteurDalle.Text = hauteurMinCorrectMin.ToString();

                ParamChanged = ev;
            }
        }

        /// <summary>
        /// Lowers the execution load text to getChargeMax() when the stored load exceeds it; as
        /// with the height, the new value is parsed by timerChargeExec later.
        /// </summary>
        private void majChargeMax()
        {
            double chargeMaxCorrect = _pre.charge.getChargeMax();

            if (_pre.charge.ChargeExecution > chargeMaxCorrect)
            {
                EventHandler ev = ParamChanged;
                ParamChanged = null;

                textBoxChargeBetonnage.Text = chargeMaxCorrect.ToString();

                ParamChanged = ev;
            }
        }

        public void majChargeAuto()
        {
            // "N0" rounds to a whole number with group separators, so 1234.6 shows as "1,235"
            // under an English culture.
            textBoxChargeAuto.Text = _pre.chargePreAuto.ToString("N0");
        }

        private void iHauteur_InfoHauteurChanged(object sender, EventArgs e)
        {
            // A half level is shown by appending ",5", so nbNiv 3 with isNiv50 displays "3,5".
            if (iHauteur.isNiv50)
                lb_AffichNbNiv.Text = iHauteur.nbNiv.ToString() + ",5";
            else
                lb_AffichNbNiv.Text = iHauteur.nbNiv.ToString();

            if (iHauteur.miniTour)
            {
                // The handler is detached during the reparse, so InfoHauteurChanged raised again
                // by listeners of ParamChanged does not re-enter it.
                iHauteur.InfoHauteurChanged -= iHauteur_InfoHauteurChanged;

                parseTextBoxMiniTour(textBoxHauteurDalle, out _pre.hauteur,
                    iHauteur.getHauteurMinMiniTour(), iHauteur.getHauteurMaxMiniTour(), false);

                iHauteur.InfoHauteurChanged += iHauteur_InfoHauteurChanged;
            }
        }

        private void buttonVerins_Click(object sender, EventArgs e)
        {
            iHauteur.showFMVerins(true);
        }

        /// <summary>
        /// Mini-tour sets the height to the beam Hauteur divided by 100 plus 0.463; otherwise it
        /// sets "4.5". The text is assigned with the handler attached, so timerHauteur parses the
        /// new value.
        /// </summary>
        public void setHauteur(bool miniTour)
        {
            if (miniTour)
            {
                double hRequise = _pre.typePoutrellePrimaire.Hauteur / 100 + 0.463;
                textBoxHauteurDalle.Text = hRequise.ToString();
            }
            else
            {
                textBoxHauteurDalle.Text = "4.5";
            }
            
        }

        /// <summary>
        /// Click is raised after a user click has already toggled Checked, so Checked holds the new
        /// state; both branches set the height, the flags and the floors, then recompute the
        /// heights.
        /// </summary>
        private void checkBoxMiniTour_Click(object sender, EventArgs e)
        {
            if (checkBoxMiniTour.Checked)
            {
                setHauteur(true);

                iHauteur.miniTour = true;
                omTecPRE.isMiniTour = true;

                uC_Planchers1.disablePlancher();
                uC_Planchers1.removePlancher();

                iHauteur.calculerHauteur();
            }
            else
            {
                setHauteur(false);

                iHauteur.miniTour = false;
                omTecPRE.isMiniTour = false;

                uC_Planchers1.disablePlancher();
                uC_Planchers1.addPlancher();

                iHauteur.calculerHauteur();
            }
        }

        /// <summary>
        /// Compares the height minus the beam height in metres with 0.695: with a height of 0.9 and
        /// a beam Hauteur of 20, 0.9 - 0.2 = 0.7 is above 0.695, so the half-level branch is taken.
        /// </summary>
        private void setMiniTour()
        {
            // Returning early keeps getHauteur from throwing; the parse that follows in the tick
            // then marks the box invalid.
            if (!isNumeric())
                return;
            if (getHauteur()
                - new decimal(_pre.typePoutrellePrimaire.Hauteur) / 100
                <= new decimal(0.695))
            {
                omTecPRE.isNiv50 = false;
                iHauteur.isNiv50 = false;

                // First throws InvalidOperationException if the jack library has no entry with
                // this idInt.
                omTecPRE.vPied
                    = S_BibVerin.Instance.lVerinPied.Where(v => v.idInt == 1).First();
                omTecPRE.vFourche
                    = S_BibVerin.Instance.lVerinTete.Where(v => v.idInt == 7).First();

                iHauteur.verinPied = omTecPRE.vPied;
                iHauteur.verinTete = omTecPRE.vFourche;

                iHauteur.calculerHauteur();
            }
            else
            {
                omTecPRE.isNiv50 = true;
                iHauteur.isNiv50 = true;

                omTecPRE.vPied
                    = S_BibVerin.Instance.lVerinPied.Where(v => v.idInt == 1).First();

                iHauteur.verinPied = omTecPRE.vPied;

                // In the half-level branch the head jack already chosen in iHauteur is kept, and
                // only the foot jack is reset.
                omTecPRE.vFourche = iHauteur.verinTete;

                iHauteur.calculerHauteur();
            }
        }
    }
}
