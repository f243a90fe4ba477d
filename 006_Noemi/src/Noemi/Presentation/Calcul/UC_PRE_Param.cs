/*
 * Edits the fields of a PRE object through a Windows Forms panel. initParam fills each box and
 * combo from the object with its change handler detached, then reattaches it, so loading raises no
 * events. Each numeric box that has a TextChanged handler restarts its own 500 ms timer on every
 * keystroke. When that timer fires, parseTextBox or parseTextBoxMiniTour range-checks the text,
 * writes it straight into a PRE field, tracks failures in notValidcontrol, and raises ParamChanged
 * or ParamLongueurLargeurChanged. Combos, check boxes and dialogs update PRE at once. Mini-tower
 * mode also drives the shared InfoHauteur, omTecPRE and uC_Planchers1, which callers must assign
 * first.
 */
#region Using Directives

using Noemi.Metier;
using Noemi.Metier.Calcul;
using Noemi.Presentation.TaldaNor;
using Noemi.Properties;
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Resources;
using System.Reflection;
using System.Globalization;

#endregion Using Directives

namespace Noemi.Presentation.Calcul
{
	public class UC_PRE_Param : UserControl
	{
		/// <summary>
		/// Localizes the "Appuis" text shown in the support-count combo.
		/// </summary>
		private ResourceManager maRM;
		/// <summary>
		/// Assigned by initParam and read by the height tick, majHauteurMin and the mini-tower
		/// code, so initParam must run before any of them.
		/// </summary>
		private InfoHauteur iHauteur;
		/// <summary>
		/// Target of every edit: the parse helpers write its fields directly through out
		/// parameters.
		/// </summary>
		protected PRE _pre;
		protected GestionPoutrelle bibPoutrellePrimaire { get; set; }
		protected BibTour bibTour { get; set; }
		
		/// <summary>
		/// Public fields set from outside and used only by checkBoxMiniTour_Click and setMiniTour;
		/// they must be assigned before mini-tower mode is toggled.
		/// </summary>
		public UC_Planchers uC_Planchers1;
		public om_TaldaNorPRE omTecPRE;
		
		public bool isPreParam { get; set; }
		
        /// <summary>
        /// Holds the boxes whose last parse failed. A box leaves the set on its next successful
        /// parse. Boxes that were never parsed do not count, so isValid starts true.
        /// </summary>
        private HashSet<Control> notValidcontrol;
        public bool isValid { get { return (notValidcontrol.Count == 0); } }

		#region Controles

		private IContainer components;
		private GroupBox groupBoxPoutrelles;
		private ComboBox comboBoxPPrimaires;
		private Label labelPPrimaires;
		private Label labelHauteurDalle;
		private Label labelUniteHauteurDalle;
		private ComboBox comboBoxTypeTour;
		private Label labelTypeTour;
		private GroupBox groupBoxDimCoffrage;
		private TextBoxNum textBoxLongueur;
		private Label labelLongueur;
		private Label labelUniteLongueur;
		private Label labelUniteLargeur;
		private Label labelLargeur;
		private TextBoxNum textBoxLargeur;
		private GroupBox groupBoxCharge;
		private TextBoxNum textEpDalle;
		private Label labelEpDalle;
		private Label labelUniteEpDalle;
		private Label labelUniteChargeBetonnage;
		private Label labelChargeBetonnage;
		private TextBoxNum textBoxChargeBetonnage;
		private ComboBox comboBoxNbAppPrimaires;
		private Button buttonReverseDim;
		private PictureBox pb_infoPoutrelles;
		private Label label1;
		private TextBoxNum textBoxHauteurDalle;
		private Timer timerHauteur;
		private Timer timerLongueur;
		private Timer timerLargeur;
		private Timer timerEpDalle;
		private Timer timerChargeExec;
		private Button buttonPoutrelleUtilisateur;
		private PictureBox pb_infoBeton;
		private TextBoxNum textBoxFleche;
		private Label labelFleche;
		private Timer timerFleche;
		private Button buttonVerins;
		private Label lb_AffichNbNiv;
		private Label lb_nbNiv;
		private ToolTip toolTipMinMax;
		private GroupBox groupBoxPre;
		private Label labelUniteChargeAuto;
		private Label labelChargeAuto;
		private TextBoxNum textBoxChargeAuto;
		private TextBoxNum textBoxEspMax;
		private Label labelEspMax;
		private Label labelUniteEspMax;
		private Label labelUniteChargeUser;
		private TextBoxNum textBoxChargeUser;
		private Timer timerEspMax;
		private Timer timerChargeUser;
		private Label label2;
		private CheckBox checkBoxChargeUser;
		private Label label3;
		private CheckBox checkBoxMiniTour;

		#endregion
		
		public UC_PRE_Param()
		{
			maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
			// The InitializeComponent() call is required for Windows Forms designer support.
			InitializeComponent();
			notValidcontrol = new HashSet<Control>();
            // The user-beam button is shown only when either ToolBox domain check returns true.
            buttonPoutrelleUtilisateur.Visible = ToolBox.isELMERODomain() || ToolBox.isSOLTADEXDomain();
		}

		#region Evenement
		/// <summary>
		/// Raised after a successful parse of any non-dimension box and after each combo, check box
		/// or dialog change.
		/// </summary>
		public event EventHandler ParamChanged;
		protected virtual void OnParamChanged(EventArgs e)
		{
			if (ParamChanged != null)
			{
				ParamChanged(this, e);
			}
		}

        /// <summary>
        /// Raised instead of ParamChanged when the length or width parses, so listeners can handle
        /// dimension changes separately.
        /// </summary>
        public event EventHandler ParamLongueurLargeurChanged;
        protected virtual void OnParamLongueurLargeurChanged(EventArgs e)
        {
            if (ParamLongueurLargeurChanged != null)
            {
                ParamLongueurLargeurChanged(this, e);
            }
        }

		#endregion
        #region Methodes

		public void initParam(PRE pre, GestionPoutrelle pp, BibTour t, InfoHauteur iHauteur)
		{
			this._pre = pre;

            // Needs no handler detach: checkBoxMiniTour reacts to Click, which setting Checked in
            // code does not raise.
            checkBoxMiniTour.Checked = iHauteur.miniTour;

			// Type tour
            comboBoxTypeTour.SelectedIndexChanged -= comboBoxTypeTour_SelectedIndexChanged;
            comboBoxTypeTour.DataSource = t.listTour.ToArray();
            comboBoxTypeTour.DisplayMember = "Nom";
            comboBoxTypeTour.SelectedItem = pre.typeTour;
            comboBoxTypeTour.SelectedIndexChanged += comboBoxTypeTour_SelectedIndexChanged;

            // Hauteur
            textBoxHauteurDalle.TextChanged -= textBoxHauteurDalle_TextChanged;
            textBoxHauteurDalle.Text = pre.hauteur.ToString();
            textBoxHauteurDalle.TextChanged += textBoxHauteurDalle_TextChanged;

			// Type dalle
			textEpDalle.TextChanged -= textEpDalle_TextChanged;
            textEpDalle.Text = pre.charge.EpaisseurDalle.ToString();
            textEpDalle.TextChanged += textEpDalle_TextChanged;

			// Charge betonnage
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
            textBoxChargeUser.Enabled = pre.isChargePreUser;
            checkBoxChargeUser.CheckedChanged += checkBoxChargeUser_CheckedChanged;

			// Longueur du coffrage
			textBoxLongueur.TextChanged -= textBoxLongueur_TextChanged;
            textBoxLongueur.Text = pre.width.ToString();
            textBoxLongueur.TextChanged += textBoxLongueur_TextChanged;

			// Largeur du coffrage
			textBoxLargeur.TextChanged -= textBoxLargeur_TextChanged;
			textBoxLargeur.Text = pre.height.ToString();
			textBoxLargeur.TextChanged += textBoxLargeur_TextChanged;

			// Poutrelle primaire
			if ( !pp.bibPoutrelleAll.listPoutrelle.Contains(pre.typePoutrellePrimaire) )
			{
				pp.bibPoutrelleAll.listPoutrelle.Add(pre.typePoutrellePrimaire);
			}

			// Display text is the localized label and the value is the count; the combo binds
			// Item1 and Item2, so SelectedValue yields 2, 3 or 4.
			Tuple<string, int>[] nbAppui = new Tuple<string, int>[]{Tuple.Create("2 "+maRM.GetString("Appuis"), 2),
																	Tuple.Create("3 "+maRM.GetString("Appuis"), 3),
																	Tuple.Create("4 "+maRM.GetString("Appuis"), 4)
																};

			comboBoxPPrimaires.SelectedIndexChanged -= comboBoxPPrimaires_SelectedIndexChanged;
			comboBoxPPrimaires.DataSource = pp.bibPoutrelleAll.listPoutrelle.ToArray();
			comboBoxPPrimaires.DisplayMember = "Nom";
			comboBoxPPrimaires.ValueMember = "Id";
			comboBoxPPrimaires.SelectedValue = pre.typePoutrellePrimaire.Id;
			comboBoxPPrimaires.SelectedIndexChanged += comboBoxPPrimaires_SelectedIndexChanged;

			comboBoxNbAppPrimaires.SelectedIndexChanged -= comboBoxNbAppPrimaires_SelectedIndexChanged;
			comboBoxNbAppPrimaires.DataSource = nbAppui.ToArray();
			comboBoxNbAppPrimaires.DisplayMember = "Item1";
			comboBoxNbAppPrimaires.ValueMember = "Item2";
			comboBoxNbAppPrimaires.SelectedValue = _pre.ppNbApp;
			comboBoxNbAppPrimaires.SelectedIndexChanged += comboBoxNbAppPrimaires_SelectedIndexChanged;

			textBoxFleche.TextChanged -= textBoxFleche_TextChanged;
			textBoxFleche.Text = pre.flAdmUser.ToString();
			textBoxFleche.TextChanged += textBoxFleche_TextChanged;

            // Kept for the user-beam dialog and for rebuilding the beam combo afterwards.
            bibPoutrellePrimaire = pp;

			this.iHauteur = iHauteur;
			this.iHauteur.InfoHauteurChanged += iHauteur_InfoHauteurChanged;
		}

		/// <summary>
		/// The TextChanged handlers stay attached, so clearing each box restarts its timer and the
		/// empty text is parsed on the next tick.
		/// </summary>
		public void viderParam()
		{
			textBoxHauteurDalle.Text = "";
			textEpDalle.Text = "";
		}

		/// <summary>
		/// Both '.' and ',' become the culture separator, so "4.5" and "4,5" give 4.5 under any
		/// culture. decimal.Parse throws on non-numeric text; setMiniTour checks isNumeric first.
		/// </summary>
		public decimal getHauteur()
		{
			string dec = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
			return decimal.Parse(textBoxHauteurDalle.Text.Replace(".", dec).Replace(",", dec));
		}
        #endregion

        #region Event

        private void comboBoxTypeTour_SelectedIndexChanged(object sender, EventArgs e)
        {
			_pre.typeTour = (TypeTour)comboBoxTypeTour.SelectedItem;
			
            OnParamChanged(new EventArgs());
        }

		/// <summary>
		/// Stop then Start resets the countdown, so only a pause of 500 ms after the last keystroke
		/// triggers a parse.
		/// </summary>
		private void textBoxHauteurDalle_TextChanged(object sender, EventArgs e)
		{
			timerHauteur.Stop();
			timerHauteur.Start();
		}
		
        private void timerHauteur_Tick(object sender, EventArgs e)
        {
            // Stopping first makes each tick run once per pause instead of repeating.
            timerHauteur.Stop();

			if(!iHauteur.miniTour)
			{
            	// The lower bound comes from the PRE and InfoHauteur at tick time; the upper bound
            	// is fixed at 30.
            	parseTextBox(textBoxHauteurDalle, out _pre.hauteur, _pre.getHauteurMin(iHauteur.getHauteurMinMin()), 30, false);
			}
			else
			{
				// setMiniTour runs before the parse, so the level flag and jacks match the typed
				// height before the mini-tower range check.
				setMiniTour();				
				parseTextBoxMiniTour(textBoxHauteurDalle, out _pre.hauteur, iHauteur.getHauteurMinMiniTour(), iHauteur.getHauteurMaxMiniTour(), false);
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

            // The parse sends ParamLongueurLargeurChanged rather than ParamChanged; the range is 1
            // to 90.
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
            string tempL = textBoxLongueur.Text;

            // Width is set with its handler detached and parsed right away, with the same range
            // and notValidcontrol update as its timer. Setting the length box afterwards goes
            // through the normal debounced parse.
            textBoxLongueur.TextChanged -= textBoxLongueur_TextChanged;
            textBoxLongueur.Text = textBoxLargeur.Text;
            textBoxLongueur.TextChanged += textBoxLongueur_TextChanged;

            parseTextBox(textBoxLongueur, out _pre.width, 1, 90, true);
            // This assignment starts timerLargeur, so _pre.height is written about 500 ms later.
            textBoxLargeur.Text = tempL;
        }

		private void textEpDalle_TextChanged(object sender, EventArgs e)
		{
			timerEpDalle.Stop();
			timerEpDalle.Start();
		}
		
        private void timerEpDalle_Tick(object sender, EventArgs e)
        {
            timerEpDalle.Stop();

            // The thickness is stored first, then majChargeMax lowers the execution-charge box if
            // it now exceeds getChargeMax.
            parseTextBox(textEpDalle, out _pre.charge.EpaisseurDalle, 0, 150, false);
            majChargeMax();
        }

		private void pb_infoBeton_Click(object sender, EventArgs e)
        {
            // MasseVolBeton changes and ParamChanged fires only when the dialog returns OK.
            FM_Beton f = new FM_Beton();
            f.init(_pre.charge.MasseVolBeton);
            f.ShowDialog();
            if(f.DialogResult == DialogResult.OK)
            {
                _pre.charge.MasseVolBeton = f.MasseVolBeton;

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

            // The upper bound is read from getChargeMax when the timer fires, so it follows the
            // latest thickness and spacing.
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

            parseTextBox(textBoxEspMax, out _pre.espMax, 1.00, 3.00, false);
            // After the spacing is stored, the execution charge is limited to the new maximum, as
            // for the thickness.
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

            parseTextBox(textBoxChargeUser, out _pre.chargePreUser, 0.00, 6500.00, false);
        }

        private void checkBoxChargeUser_CheckedChanged(object sender, EventArgs e)
        {
            // Only the flag and the box's Enabled state change; chargePreUser keeps its last
            // parsed value.
            _pre.isChargePreUser = checkBoxChargeUser.Checked;
            textBoxChargeUser.Enabled = checkBoxChargeUser.Checked;
            OnParamChanged(new EventArgs());
        }

        private void comboBoxPPrimaires_SelectedIndexChanged(object sender, EventArgs e)
        {
            _pre.typePoutrellePrimaire = (TypePoutrelle)comboBoxPPrimaires.SelectedItem;
			
            // A new beam can raise the minimum height, so majHauteurMin may rewrite the height box
            // before listeners are told.
            majHauteurMin();
           OnParamChanged(new EventArgs());
        }

		private void comboBoxNbAppPrimaires_SelectedIndexChanged(object sender, EventArgs e)
		{
			// SelectedValue is the tuple's Item2, so the cast yields 2, 3 or 4.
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

            parseTextBox(textBoxFleche, out _pre.flAdmUser, 200, 600, false);
        }

        private void pb_infoPoutrelles_Click(object sender, EventArgs e)
        {
            string info;

            // The PDF is chosen by the current culture; both files are under Constante.CheminBase.
            if (Culture.CurrentIsEN())
            {
                info = Constante.CheminBase + @"\Calcul\info_dim_poutrelles_EN.pdf";
            }
            else
            {
                info = Constante.CheminBase + @"\Calcul\info_dim_poutrelles.pdf";
            }

            ToolBox.openFile(info);
        }
		#endregion
		
		/// <summary>
		/// Uses the same separator handling as getHauteur and guards getHauteur in setMiniTour.
		/// </summary>
		public bool isNumeric()
		{
			string dec = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
			double d;
			return double.TryParse(textBoxHauteurDalle.Text.Replace(".", dec).Replace(",", dec), out d);
		}
		
		private void parseTextBox(TextBoxNum tb, out double value, double min, double max, bool isLongueurLargeur)
        {
            // TextBoxNum checks the text against min and max and assigns value. On success the box
            // leaves the invalid set and exactly one event is raised. On failure it is added, with
            // no event; the HashSet ignores repeats.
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
            // Same as parseTextBox, except TextBoxNum also receives the beam height divided by
            // 100.
            if (tb.parseTextBoxMinitour(out value, _pre.typePoutrellePrimaire.Hauteur/100, min, max))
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
		
		public TextBoxNum getTextBoxNum()
		{
			return textBoxHauteurDalle;
		}
		
		private void buttonPoutrelleUtilisateur_Click(object sender, EventArgs e)
		{
			// Once the dialog closes, whatever the result, the combo is rebuilt from
			// bibPoutrelleAll.
			FM_PoutrelleUtilisateur fm = new FM_PoutrelleUtilisateur(bibPoutrellePrimaire);
			fm.ShowDialog();
			
			majComboBoxPoutrelle(comboBoxPPrimaires, _pre.typePoutrellePrimaire.Id, bibPoutrellePrimaire.bibPoutrelleAll);
		}
		
		private void majComboBoxPoutrelle(ComboBox cbb, string id, BibPoutrelle bibPoutrelle)
		{
			// The handler is detached while the list is swapped and the current Id reselected, so
			// _pre keeps its beam and no event is raised.
			cbb.SelectedIndexChanged -= comboBoxPPrimaires_SelectedIndexChanged;
			cbb.DataSource = bibPoutrelle.listPoutrelle.ToArray();
			cbb.DisplayMember = "Nom";
			cbb.ValueMember = "Id";
			cbb.SelectedValue = id;
			cbb.SelectedIndexChanged += comboBoxPPrimaires_SelectedIndexChanged;
		}

		private void majHauteurMin()
		{
			double hMin = _pre.getHauteurMin(iHauteur.hauteurMin);

			// Example: a height of 2.0 with hMin 2.4 puts "2.4" in the box. The text change only
			// restarts timerHauteur, and _pre.hauteur is updated when that timer fires.
			if (_pre.hauteur < hMin)
			{
				EventHandler tempEvent = ParamChanged;
				ParamChanged = null;
				textBoxHauteurDalle.Text = hMin.ToString();
				ParamChanged = tempEvent;
			}
		}

		private void majChargeMax()
		{
            double chargeMax = _pre.charge.getChargeMax();
			// Example: an execution charge of 300 with a maximum of 250 puts "250" in the box;
			// timerChargeExec then parses it into _pre.
			if (_pre.charge.ChargeExecution > chargeMax)
			{
				EventHandler tempEvent = ParamChanged;
				ParamChanged = null;
				textBoxChargeBetonnage.Text = chargeMax.ToString();
				ParamChanged = tempEvent;
			}
		}
		
		public void majChargeAuto()
        {
            // "N0" rounds to a whole number with culture group separators, e.g. 1234.6 shows as
            // "1,235" under en-US. Callers refresh this read-only display after chargePreAuto
            // changes.
            textBoxChargeAuto.Text = _pre.chargePreAuto.ToString("N0");
		}

        private void iHauteur_InfoHauteurChanged(object sender, EventArgs e)
		{
			// The level count shows a ",5" suffix when isNiv50 is set, e.g. nbNiv 3 shows "3,5".
			if(iHauteur.isNiv50)
			{
				lb_AffichNbNiv.Text = iHauteur.nbNiv.ToString()+",5";
			}
			else
			{
				lb_AffichNbNiv.Text = iHauteur.nbNiv.ToString();
			}

			if(iHauteur.miniTour)
			{
				// The unsubscription keeps anything in the parse path that raises
				// InfoHauteurChanged from re-entering this handler.
				iHauteur.InfoHauteurChanged -= iHauteur_InfoHauteurChanged;
				parseTextBoxMiniTour(textBoxHauteurDalle, out _pre.hauteur, iHauteur.getHauteurMinMiniTour(), iHauteur.getHauteurMaxMiniTour(), false);
				iHauteur.InfoHauteurChanged += iHauteur_InfoHauteurChanged;
			}
		}

		private void buttonVerins_Click(object sender, EventArgs e)
		{
			iHauteur.showFMVerins(true);
		}
		
		public void setHauteur(bool miniTour)
		{
			if(miniTour)
			{
				// In mini-tower mode the height is the beam height divided by 100 plus 0.463;
				// otherwise "4.5" is used. Either assignment starts timerHauteur.
				double hauteurMiniTour = _pre.typePoutrellePrimaire.Hauteur/100 + 0.463;
				textBoxHauteurDalle.Text = hauteurMiniTour.ToString();
			}
			else
			{
				textBoxHauteurDalle.Text = "4.5";
			}
		}

		private void checkBoxMiniTour_Click(object sender, EventArgs e)
		{
			// Click, not CheckedChanged, so only user clicks run this, not initParam. The height
			// text is set before iHauteur.miniTour changes, but it is parsed about 500 ms later,
			// so the tick already sees the new mode.
			if(checkBoxMiniTour.Checked)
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

		private void setMiniTour()
		{
			// Non-numeric height text leaves all jack and level state unchanged.
			if (!isNumeric())
				return;
			// Example: a height of 1.2 with a beam term of 0.2 leaves 1.0, above 0.695, so the
			// else branch sets isNiv50 and keeps the current head jack.
			if(getHauteur() - (decimal)_pre.typePoutrellePrimaire.Hauteur/100 <= (decimal)0.695)
			{
				omTecPRE.isNiv50 = false;
				iHauteur.isNiv50 = false;
				// First() throws if no jack has the required idInt; the same foot jack is chosen
				// in both branches.
				omTecPRE.vPied = S_BibVerin.Instance.lVerinPied.Where(v => v.idInt == 1).First();
				omTecPRE.vFourche = S_BibVerin.Instance.lVerinTete.Where(v => v.idInt == 7).First();
				iHauteur.verinPied = omTecPRE.vPied;
                iHauteur.verinTete = omTecPRE.vFourche;
                iHauteur.calculerHauteur();
			}
			else
			{
                omTecPRE.isNiv50 = true;
				iHauteur.isNiv50 = true;
				omTecPRE.vPied = S_BibVerin.Instance.lVerinPied.Where(v => v.idInt == 1).First();
				iHauteur.verinPied = omTecPRE.vPied;
                omTecPRE.vFourche = iHauteur.verinTete;
                iHauteur.calculerHauteur();
			}
		}

		#region Designer

		protected override void Dispose(bool disposing)
		{
			// components owns the timers and the tooltip, so disposing it stops and releases them.
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Designer-generated layout: every debounce timer gets a 500 ms interval and each input's
		/// handler is wired here, before initParam runs.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new Container();
			ComponentResourceManager resources = new ComponentResourceManager(typeof(UC_PRE_Param));
			this.groupBoxPoutrelles = new GroupBox();
			this.textBoxFleche = new TextBoxNum();
			this.labelFleche = new Label();
			this.buttonPoutrelleUtilisateur = new Button();
			this.pb_infoPoutrelles = new PictureBox();
			this.comboBoxNbAppPrimaires = new ComboBox();
			this.comboBoxPPrimaires = new ComboBox();
			this.labelPPrimaires = new Label();
			this.labelHauteurDalle = new Label();
			this.labelUniteHauteurDalle = new Label();
			this.comboBoxTypeTour = new ComboBox();
			this.labelTypeTour = new Label();
			this.groupBoxDimCoffrage = new GroupBox();
			this.label3 = new Label();
			this.buttonReverseDim = new Button();
			this.textBoxLongueur = new TextBoxNum();
			this.labelLongueur = new Label();
			this.labelUniteLongueur = new Label();
			this.labelUniteLargeur = new Label();
			this.labelLargeur = new Label();
			this.textBoxLargeur = new TextBoxNum();
			this.groupBoxCharge = new GroupBox();
			this.checkBoxChargeUser = new CheckBox();
			this.labelUniteChargeAuto = new Label();
			this.labelChargeAuto = new Label();
			this.pb_infoBeton = new PictureBox();
			this.textBoxChargeAuto = new TextBoxNum();
			this.textEpDalle = new TextBoxNum();
			this.labelEpDalle = new Label();
			this.labelUniteEpDalle = new Label();
			this.labelUniteChargeBetonnage = new Label();
			this.labelUniteChargeUser = new Label();
			this.labelChargeBetonnage = new Label();
			this.textBoxChargeBetonnage = new TextBoxNum();
			this.textBoxChargeUser = new TextBoxNum();
			this.label2 = new Label();
			this.label1 = new Label();
			this.timerHauteur = new Timer(this.components);
			this.timerLongueur = new Timer(this.components);
			this.timerLargeur = new Timer(this.components);
			this.timerEpDalle = new Timer(this.components);
			this.timerChargeExec = new Timer(this.components);
			this.timerFleche = new Timer(this.components);
			this.buttonVerins = new Button();
			this.lb_AffichNbNiv = new Label();
			this.lb_nbNiv = new Label();
			this.toolTipMinMax = new ToolTip(this.components);
			this.groupBoxPre = new GroupBox();
			this.textBoxEspMax = new TextBoxNum();
			this.labelEspMax = new Label();
			this.labelUniteEspMax = new Label();
			this.checkBoxMiniTour = new CheckBox();
			this.textBoxHauteurDalle = new TextBoxNum();
			this.timerEspMax = new Timer(this.components);
			this.timerChargeUser = new Timer(this.components);
			this.groupBoxPoutrelles.SuspendLayout();
			((ISupportInitialize)(this.pb_infoPoutrelles)).BeginInit();
			this.groupBoxDimCoffrage.SuspendLayout();
			this.groupBoxCharge.SuspendLayout();
			((ISupportInitialize)(this.pb_infoBeton)).BeginInit();
			this.groupBoxPre.SuspendLayout();
			this.SuspendLayout();
			// 
			// groupBoxPoutrelles
			// 
			resources.ApplyResources(this.groupBoxPoutrelles, "groupBoxPoutrelles");
			this.groupBoxPoutrelles.Controls.Add(this.textBoxFleche);
			this.groupBoxPoutrelles.Controls.Add(this.labelFleche);
			this.groupBoxPoutrelles.Controls.Add(this.buttonPoutrelleUtilisateur);
			this.groupBoxPoutrelles.Controls.Add(this.pb_infoPoutrelles);
			this.groupBoxPoutrelles.Controls.Add(this.comboBoxNbAppPrimaires);
			this.groupBoxPoutrelles.Controls.Add(this.comboBoxPPrimaires);
			this.groupBoxPoutrelles.Controls.Add(this.labelPPrimaires);
			this.groupBoxPoutrelles.Name = "groupBoxPoutrelles";
			this.groupBoxPoutrelles.TabStop = false;
			// 
			// textBoxFleche
			// 
			resources.ApplyResources(this.textBoxFleche, "textBoxFleche");
			this.textBoxFleche.Name = "textBoxFleche";
			this.textBoxFleche.TextChanged += new EventHandler(this.textBoxFleche_TextChanged);
			// 
			// labelFleche
			// 
			resources.ApplyResources(this.labelFleche, "labelFleche");
			this.labelFleche.Name = "labelFleche";
			// 
			// buttonPoutrelleUtilisateur
			// 
			resources.ApplyResources(this.buttonPoutrelleUtilisateur, "buttonPoutrelleUtilisateur");
			this.buttonPoutrelleUtilisateur.Name = "buttonPoutrelleUtilisateur";
			this.buttonPoutrelleUtilisateur.UseVisualStyleBackColor = true;
			this.buttonPoutrelleUtilisateur.Click += new EventHandler(this.buttonPoutrelleUtilisateur_Click);
			// 
			// pb_infoPoutrelles
			// 
			this.pb_infoPoutrelles.Cursor = Cursors.Help;
			this.pb_infoPoutrelles.Image = Resources.info_32;
			resources.ApplyResources(this.pb_infoPoutrelles, "pb_infoPoutrelles");
			this.pb_infoPoutrelles.Name = "pb_infoPoutrelles";
			this.pb_infoPoutrelles.TabStop = false;
			this.pb_infoPoutrelles.Click += new EventHandler(this.pb_infoPoutrelles_Click);
			// 
			// comboBoxNbAppPrimaires
			// 
			resources.ApplyResources(this.comboBoxNbAppPrimaires, "comboBoxNbAppPrimaires");
			this.comboBoxNbAppPrimaires.DropDownStyle = ComboBoxStyle.DropDownList;
			this.comboBoxNbAppPrimaires.FormattingEnabled = true;
			this.comboBoxNbAppPrimaires.Name = "comboBoxNbAppPrimaires";
			this.comboBoxNbAppPrimaires.SelectedIndexChanged += new EventHandler(this.comboBoxNbAppPrimaires_SelectedIndexChanged);
			// 
			// comboBoxPPrimaires
			// 
			this.comboBoxPPrimaires.DropDownStyle = ComboBoxStyle.DropDownList;
			resources.ApplyResources(this.comboBoxPPrimaires, "comboBoxPPrimaires");
			this.comboBoxPPrimaires.FormattingEnabled = true;
			this.comboBoxPPrimaires.Name = "comboBoxPPrimaires";
			this.comboBoxPPrimaires.SelectedIndexChanged += new EventHandler(this.comboBoxPPrimaires_SelectedIndexChanged);
			// 
			// labelPPrimaires
			// 
			resources.ApplyResources(this.labelPPrimaires, "labelPPrimaires");
			this.labelPPrimaires.Name = "labelPPrimaires";
			// 
			// labelHauteurDalle
			// 
			resources.ApplyResources(this.labelHauteurDalle, "labelHauteurDalle");
			this.labelHauteurDalle.Name = "labelHauteurDalle";
			// 
			// labelUniteHauteurDalle
			// 
			resources.ApplyResources(this.labelUniteHauteurDalle, "labelUniteHauteurDalle");
			this.labelUniteHauteurDalle.Name = "labelUniteHauteurDalle";
			// 
			// comboBoxTypeTour
			// 
			resources.ApplyResources(this.comboBoxTypeTour, "comboBoxTypeTour");
			this.comboBoxTypeTour.DropDownStyle = ComboBoxStyle.DropDownList;
			this.comboBoxTypeTour.FormattingEnabled = true;
			this.comboBoxTypeTour.Name = "comboBoxTypeTour";
			this.comboBoxTypeTour.SelectedIndexChanged += new EventHandler(this.comboBoxTypeTour_SelectedIndexChanged);
			// 
			// labelTypeTour
			// 
			resources.ApplyResources(this.labelTypeTour, "labelTypeTour");
			this.labelTypeTour.Name = "labelTypeTour";
			// 
			// groupBoxDimCoffrage
			// 
			resources.ApplyResources(this.groupBoxDimCoffrage, "groupBoxDimCoffrage");
			this.groupBoxDimCoffrage.Controls.Add(this.label3);
			this.groupBoxDimCoffrage.Controls.Add(this.buttonReverseDim);
			this.groupBoxDimCoffrage.Controls.Add(this.textBoxLongueur);
			this.groupBoxDimCoffrage.Controls.Add(this.labelLongueur);
			this.groupBoxDimCoffrage.Controls.Add(this.labelUniteLongueur);
			this.groupBoxDimCoffrage.Controls.Add(this.labelUniteLargeur);
			this.groupBoxDimCoffrage.Controls.Add(this.labelLargeur);
			this.groupBoxDimCoffrage.Controls.Add(this.textBoxLargeur);
			this.groupBoxDimCoffrage.Name = "groupBoxDimCoffrage";
			this.groupBoxDimCoffrage.TabStop = false;
			// 
			// label3
			// 
			resources.ApplyResources(this.label3, "label3");
			this.label3.Name = "label3";
			// 
			// buttonReverseDim
			// 
			resources.ApplyResources(this.buttonReverseDim, "buttonReverseDim");
			this.buttonReverseDim.BackColor = Color.White;
			this.buttonReverseDim.BackgroundImage = Resources.echange_32;
			this.buttonReverseDim.Name = "buttonReverseDim";
			this.buttonReverseDim.UseVisualStyleBackColor = false;
			this.buttonReverseDim.Click += new EventHandler(this.buttonReverseDim_Click);
			// 
			// textBoxLongueur
			// 
			resources.ApplyResources(this.textBoxLongueur, "textBoxLongueur");
			this.textBoxLongueur.Name = "textBoxLongueur";
			this.textBoxLongueur.TextChanged += new EventHandler(this.textBoxLongueur_TextChanged);
			// 
			// labelLongueur
			// 
			resources.ApplyResources(this.labelLongueur, "labelLongueur");
			this.labelLongueur.Name = "labelLongueur";
			// 
			// labelUniteLongueur
			// 
			resources.ApplyResources(this.labelUniteLongueur, "labelUniteLongueur");
			this.labelUniteLongueur.Name = "labelUniteLongueur";
			// 
			// labelUniteLargeur
			// 
			resources.ApplyResources(this.labelUniteLargeur, "labelUniteLargeur");
			this.labelUniteLargeur.Name = "labelUniteLargeur";
			// 
			// labelLargeur
			// 
			resources.ApplyResources(this.labelLargeur, "labelLargeur");
			this.labelLargeur.Name = "labelLargeur";
			// 
			// textBoxLargeur
			// 
			resources.ApplyResources(this.textBoxLargeur, "textBoxLargeur");
			this.textBoxLargeur.Name = "textBoxLargeur";
			this.textBoxLargeur.TextChanged += new EventHandler(this.textBoxLargeur_TextChanged);
			// 
			// groupBoxCharge
			// 
			resources.ApplyResources(this.groupBoxCharge, "groupBoxCharge");
			this.groupBoxCharge.Controls.Add(this.checkBoxChargeUser);
			this.groupBoxCharge.Controls.Add(this.labelUniteChargeAuto);
			this.groupBoxCharge.Controls.Add(this.labelChargeAuto);
			this.groupBoxCharge.Controls.Add(this.pb_infoBeton);
			this.groupBoxCharge.Controls.Add(this.textBoxChargeAuto);
			this.groupBoxCharge.Controls.Add(this.textEpDalle);
			this.groupBoxCharge.Controls.Add(this.labelEpDalle);
			this.groupBoxCharge.Controls.Add(this.labelUniteEpDalle);
			this.groupBoxCharge.Controls.Add(this.labelUniteChargeBetonnage);
			this.groupBoxCharge.Controls.Add(this.labelUniteChargeUser);
			this.groupBoxCharge.Controls.Add(this.labelChargeBetonnage);
			this.groupBoxCharge.Controls.Add(this.textBoxChargeBetonnage);
			this.groupBoxCharge.Controls.Add(this.textBoxChargeUser);
			this.groupBoxCharge.Controls.Add(this.label2);
			this.groupBoxCharge.Name = "groupBoxCharge";
			this.groupBoxCharge.TabStop = false;
			// 
			// checkBoxChargeUser
			// 
			resources.ApplyResources(this.checkBoxChargeUser, "checkBoxChargeUser");
			this.checkBoxChargeUser.Name = "checkBoxChargeUser";
			this.checkBoxChargeUser.UseVisualStyleBackColor = true;
			this.checkBoxChargeUser.CheckedChanged += new EventHandler(this.checkBoxChargeUser_CheckedChanged);
			// 
			// labelUniteChargeAuto
			// 
			resources.ApplyResources(this.labelUniteChargeAuto, "labelUniteChargeAuto");
			this.labelUniteChargeAuto.Name = "labelUniteChargeAuto";
			// 
			// labelChargeAuto
			// 
			resources.ApplyResources(this.labelChargeAuto, "labelChargeAuto");
			this.labelChargeAuto.Name = "labelChargeAuto";
			// 
			// pb_infoBeton
			// 
			resources.ApplyResources(this.pb_infoBeton, "pb_infoBeton");
			this.pb_infoBeton.Cursor = Cursors.Help;
			this.pb_infoBeton.Image = Resources.info_32;
			this.pb_infoBeton.Name = "pb_infoBeton";
			this.pb_infoBeton.TabStop = false;
			this.pb_infoBeton.Click += new EventHandler(this.pb_infoBeton_Click);
			// 
			// textBoxChargeAuto
			// 
			resources.ApplyResources(this.textBoxChargeAuto, "textBoxChargeAuto");
			this.textBoxChargeAuto.Name = "textBoxChargeAuto";
			// 
			// textEpDalle
			// 
			resources.ApplyResources(this.textEpDalle, "textEpDalle");
			this.textEpDalle.Name = "textEpDalle";
			this.textEpDalle.TextChanged += new EventHandler(this.textEpDalle_TextChanged);
			// 
			// labelEpDalle
			// 
			resources.ApplyResources(this.labelEpDalle, "labelEpDalle");
			this.labelEpDalle.Name = "labelEpDalle";
			// 
			// labelUniteEpDalle
			// 
			resources.ApplyResources(this.labelUniteEpDalle, "labelUniteEpDalle");
			this.labelUniteEpDalle.Name = "labelUniteEpDalle";
			// 
			// labelUniteChargeBetonnage
			// 
			resources.ApplyResources(this.labelUniteChargeBetonnage, "labelUniteChargeBetonnage");
			this.labelUniteChargeBetonnage.Name = "labelUniteChargeBetonnage";
			// 
			// labelUniteChargeUser
			// 
			resources.ApplyResources(this.labelUniteChargeUser, "labelUniteChargeUser");
			this.labelUniteChargeUser.Name = "labelUniteChargeUser";
			// 
			// labelChargeBetonnage
			// 
			resources.ApplyResources(this.labelChargeBetonnage, "labelChargeBetonnage");
			this.labelChargeBetonnage.Name = "labelChargeBetonnage";
			// 
			// textBoxChargeBetonnage
			// 
			resources.ApplyResources(this.textBoxChargeBetonnage, "textBoxChargeBetonnage");
			this.textBoxChargeBetonnage.Name = "textBoxChargeBetonnage";
			this.textBoxChargeBetonnage.TextChanged += new EventHandler(this.textBoxChargeBetonnage_TextChanged);
			// 
			// textBoxChargeUser
			// 
			resources.ApplyResources(this.textBoxChargeUser, "textBoxChargeUser");
			this.textBoxChargeUser.Name = "textBoxChargeUser";
			this.textBoxChargeUser.TextChanged += new EventHandler(this.textBoxChargeUser_TextChanged);
			// 
			// label2
			// 
			resources.ApplyResources(this.label2, "label2");
			this.label2.Name = "label2";
			// 
			// label1
			// 
			resources.ApplyResources(this.label1, "label1");
			this.label1.BackColor = Color.Transparent;
			this.label1.Name = "label1";
			// 
			// timerHauteur
			// 
			this.timerHauteur.Interval = 500;
			this.timerHauteur.Tick += new EventHandler(this.timerHauteur_Tick);
			// 
			// timerLongueur
			// 
			this.timerLongueur.Interval = 500;
			this.timerLongueur.Tick += new EventHandler(this.timerLongueur_Tick);
			// 
			// timerLargeur
			// 
			this.timerLargeur.Interval = 500;
			this.timerLargeur.Tick += new EventHandler(this.timerLargeur_Tick);
			// 
			// timerEpDalle
			// 
			this.timerEpDalle.Interval = 500;
			this.timerEpDalle.Tick += new EventHandler(this.timerEpDalle_Tick);
			// 
			// timerChargeExec
			// 
			this.timerChargeExec.Interval = 500;
			this.timerChargeExec.Tick += new EventHandler(this.timerChargeExec_Tick);
			// 
			// timerFleche
			// 
			this.timerFleche.Interval = 500;
			this.timerFleche.Tick += new EventHandler(this.timerFleche_Tick);
			// 
			// buttonVerins
			// 
			resources.ApplyResources(this.buttonVerins, "buttonVerins");
			this.buttonVerins.Name = "buttonVerins";
			this.buttonVerins.UseVisualStyleBackColor = true;
			this.buttonVerins.Click += new EventHandler(this.buttonVerins_Click);
			// 
			// lb_AffichNbNiv
			// 
			this.lb_AffichNbNiv.Cursor = Cursors.Default;
			resources.ApplyResources(this.lb_AffichNbNiv, "lb_AffichNbNiv");
			this.lb_AffichNbNiv.Name = "lb_AffichNbNiv";
			// 
			// lb_nbNiv
			// 
			resources.ApplyResources(this.lb_nbNiv, "lb_nbNiv");
			this.lb_nbNiv.Name = "lb_nbNiv";
			// 
			// groupBoxPre
			// 
			resources.ApplyResources(this.groupBoxPre, "groupBoxPre");
			this.groupBoxPre.Controls.Add(this.textBoxEspMax);
			this.groupBoxPre.Controls.Add(this.labelEspMax);
			this.groupBoxPre.Controls.Add(this.labelUniteEspMax);
			this.groupBoxPre.Name = "groupBoxPre";
			this.groupBoxPre.TabStop = false;
			// 
			// textBoxEspMax
			// 
			resources.ApplyResources(this.textBoxEspMax, "textBoxEspMax");
			this.textBoxEspMax.Name = "textBoxEspMax";
			this.textBoxEspMax.TextChanged += new EventHandler(this.textBoxEspMax_TextChanged);
			// 
			// labelEspMax
			// 
			resources.ApplyResources(this.labelEspMax, "labelEspMax");
			this.labelEspMax.Name = "labelEspMax";
			// 
			// labelUniteEspMax
			// 
			resources.ApplyResources(this.labelUniteEspMax, "labelUniteEspMax");
			this.labelUniteEspMax.Name = "labelUniteEspMax";
			// 
			// checkBoxMiniTour
			// 
			resources.ApplyResources(this.checkBoxMiniTour, "checkBoxMiniTour");
			this.checkBoxMiniTour.Name = "checkBoxMiniTour";
			this.checkBoxMiniTour.UseVisualStyleBackColor = true;
			this.checkBoxMiniTour.Click += new EventHandler(this.checkBoxMiniTour_Click);
			// 
			// textBoxHauteurDalle
			// 
			resources.ApplyResources(this.textBoxHauteurDalle, "textBoxHauteurDalle");
			this.textBoxHauteurDalle.Name = "textBoxHauteurDalle";
			this.textBoxHauteurDalle.TextChanged += new EventHandler(this.textBoxHauteurDalle_TextChanged);
			// 
			// timerEspMax
			// 
			this.timerEspMax.Interval = 500;
			this.timerEspMax.Tick += new EventHandler(this.timerEspMax_Tick);
			// 
			// timerChargeUser
			// 
			this.timerChargeUser.Interval = 500;
			this.timerChargeUser.Tick += new EventHandler(this.timerChargeUser_Tick);
			// 
			// UC_PRE_Param
			// 
			resources.ApplyResources(this, "$this");
			this.AutoScaleMode = AutoScaleMode.Font;
			this.Controls.Add(this.checkBoxMiniTour);
			this.Controls.Add(this.groupBoxPre);
			this.Controls.Add(this.lb_AffichNbNiv);
			this.Controls.Add(this.lb_nbNiv);
			this.Controls.Add(this.buttonVerins);
			this.Controls.Add(this.textBoxHauteurDalle);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.groupBoxPoutrelles);
			this.Controls.Add(this.labelHauteurDalle);
			this.Controls.Add(this.labelUniteHauteurDalle);
			this.Controls.Add(this.comboBoxTypeTour);
			this.Controls.Add(this.labelTypeTour);
			this.Controls.Add(this.groupBoxDimCoffrage);
			this.Controls.Add(this.groupBoxCharge);
			this.Name = "UC_PRE_Param";
			this.groupBoxPoutrelles.ResumeLayout(false);
			this.groupBoxPoutrelles.PerformLayout();
			((ISupportInitialize)(this.pb_infoPoutrelles)).EndInit();
			this.groupBoxDimCoffrage.ResumeLayout(false);
			this.groupBoxDimCoffrage.PerformLayout();
			this.groupBoxCharge.ResumeLayout(false);
			this.groupBoxCharge.PerformLayout();
			((ISupportInitialize)(this.pb_infoBeton)).EndInit();
			this.groupBoxPre.ResumeLayout(false);
			this.groupBoxPre.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		#endregion
	}
}
