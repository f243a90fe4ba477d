/*
 * Edits the parameters of one CEP object and keeps the controls and that object in step. initParam
 * must run first: it stores the CEP, the two beam libraries and the height helper, then loads
 * every control with its handler detached, so loading writes nothing back and raises no events.
 * After that, each numeric text box restarts its own 500 ms timer on every keystroke, and the tick
 * parses the text within bounds into a CEP field. Failed parses are kept in notValidcontrol, which
 * drives isValid, and successful ones raise ParamChanged, or ParamLongueurLargeurChanged for the
 * two dimensions. Combo boxes and check boxes write to the CEP at once. Several helpers clear
 * ParamChanged for a moment so that corrections made by the code stay silent.
 */
using Noemi.Metier.Calcul;
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;

namespace Noemi.Presentation.Calcul
{
    public partial class UC_CEP_Param : UserControl
    {

        /// <summary>
        /// Translated strings, used here only for the "Appuis" labels of the support-count combos.
        /// </summary>
        private System.Resources.ResourceManager maRM;
        /// <summary>
        /// Set in initParam; every height handler dereferences it, so none may run before that
        /// call.
        /// </summary>
        private TaldaNor.InfoHauteur iHauteur;
        /// <summary>
        /// The model being edited; handlers write straight into its fields through out arguments
        /// and assignments.
        /// </summary>
        protected CEP _cep;

        /// <summary>
        /// Assigned from outside; checkBoxMiniTour_Click calls into it without a null check.
        /// </summary>
        public UC_Planchers uC_Planchers1;

        protected GestionPoutrelle bibPoutrelleSecondaire { get; set; }

        protected GestionPoutrelle bibPoutrellePrimaire { get; set; }

        protected BibTour bibTour { get; set; }

        /// <summary>
        /// When true, the automatic fields show the word "Auto" instead of a computed number.
        /// </summary>
        public bool isPreParam { get; set; }
        /// <summary>
        /// Text boxes whose last parse failed; a set, so repeated failures of one box count once,
        /// and a later success removes it.
        /// </summary>
        private HashSet<Control> notValidcontrol;
        public bool isValid { get { return notValidcontrol.Count == 0; } }

        /// <summary>
        /// Assigned from outside; only the mini-tour toggle writes to it.
        /// </summary>
        public Metier.om_TaldaNorCalcul omTaldaNor;

        public UC_CEP_Param()
        {
            maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            InitializeComponent();
            notValidcontrol = new HashSet<Control>();
            // The user-beam button is shown only in the two domains tested by ToolBox.
            buttonPoutrelleUtilisateur.Visible = ToolBox.isSCAFFDomain() || ToolBox.isSOLTADEXDomain();
        }

        // Permet d'envoyer un signal aux FM commande lorsqu'un param change
        public event System.EventHandler ParamChanged;
        protected virtual void OnParamChanged(EventArgs e)
        {
            if (ParamChanged != null)
                ParamChanged(this, e);
        }

        // événement qui permet de gérer le changement de longueur ou de largeur
        public event System.EventHandler ParamLongueurLargeurChanged;
        protected virtual void OnParamLongueurLargeurChanged(EventArgs e)
        {
            if (ParamLongueurLargeurChanged != null)
                ParamLongueurLargeurChanged(this, e);
        }

        /// <summary>
        /// Copies the CEP values into the controls. For most controls the handler is removed before
        /// the value is set and added back after. Call it before any user input.
        /// </summary>
        public void initParam(CEP cep, GestionPoutrelle ps, GestionPoutrelle pp, BibTour t, TaldaNor.InfoHauteur iHauteur)
        {
            // la variable est utilisable pour les fonctions
            this._cep = cep;

            // init hauteur miniTour
            checkBoxMiniTour.Checked = iHauteur.miniTour;

            // Type coffrage Tour
            comboBoxTypeTour.SelectedIndexChanged -= comboBoxTypeTour_SelectedIndexChanged;
            // DataSource is a snapshot array, so towers added to t.listTour later do not appear.
            comboBoxTypeTour.DataSource = t.listTour.ToArray();
            comboBoxTypeTour.DisplayMember = "Nom";
            comboBoxTypeTour.SelectedItem = cep.typeTour;
            comboBoxTypeTour.SelectedIndexChanged += comboBoxTypeTour_SelectedIndexChanged;

            // Hauteur Dalle
            textBoxHauteurDalle.TextChanged -= textBoxHauteurDalle_TextChanged;
            textBoxHauteurDalle.Text = cep.hauteur.ToString();
            textBoxHauteurDalle.TextChanged += textBoxHauteurDalle_TextChanged;

            // epaisseur Dalle
            textEpDalle.TextChanged -= textEpDalle_TextChanged;
            textEpDalle.Text = cep.charge.EpaisseurDalle.ToString();
            textEpDalle.TextChanged += textEpDalle_TextChanged;

            // Charge Betonnage
            textBoxChargeBetonnage.TextChanged -= textBoxChargeBetonnage_TextChanged;
            textBoxChargeBetonnage.Text = cep.charge.ChargeExecution.ToString();
            textBoxChargeBetonnage.TextChanged += textBoxChargeBetonnage_TextChanged;

            // PoidsCoffrage
            checkBoxAutoPoidsCoff.Checked = _cep.isAutoPoidsCoff;
            // This box's TextChanged stays attached. Its handler only acts when auto weight is
            // off, so in manual mode this line writes chargeUser back and raises ParamChanged.
            textBoxPoidsCoffrage.Text = cep.chargeUser.ToString();
            textBoxPoidsCoffrage.Enabled = !checkBoxAutoPoidsCoff.Checked;

            // Longeur
            textBoxLongueur.TextChanged -= textBoxLongueur_TextChanged;
            textBoxLongueur.Text = cep.width.ToString();
            textBoxLongueur.TextChanged += textBoxLongueur_TextChanged;

            // Largeur
            textBoxLargeur.TextChanged -= textBoxLargeur_TextChanged;
            textBoxLargeur.Text = cep.height.ToString();
            textBoxLargeur.TextChanged += textBoxLargeur_TextChanged;

            // Right colonne

            // Entraxe et CP
            labelValCPEpaisseur.Text = cep.cp.Epaisseur.ToString();
            // Not detached. If the stored flag differs from the designer default (checked),
            // checkBoxAutoEntraxe_CheckedChanged runs here and raises ParamChanged before the text
            // is reloaded below.
            checkBoxAutoEntraxe.Checked = _cep.cp.isAutoEntraxe;
            textBoxEntraxe.TextChanged -= textBoxEntraxe_TextChanged;
            textBoxEntraxe.Text = cep.cp.EntraxeUser.ToString();
            textBoxEntraxe.TextChanged += textBoxEntraxe_TextChanged;
            textBoxEntraxe.Enabled = !checkBoxAutoEntraxe.Checked;

            // Poutrelles 
            if (!ps.bibPoutrelleAll.listPoutrelle.Contains(cep.typePoutrelleSecondaire))
            {
                // Adds the CEP's current secondary type to the shared library list when Contains
                // does not find it, so SelectedValue below can match its Id.
                ps.bibPoutrelleAll.listPoutrelle.Add(cep.typePoutrelleSecondaire);
            }
            if (!pp.bibPoutrelleAll.listPoutrelle.Contains(cep.typePoutrellePrimaire))
            {
                pp.bibPoutrelleAll.listPoutrelle.Add(cep.typePoutrellePrimaire);
            }
            comboBoxPSecondaires.SelectedIndexChanged -= comboBoxPSecondaires_SelectedIndexChanged;
            // Binding a copy means later library changes need a rebind, which majComboBoxPoutrelle
            // does.
            comboBoxPSecondaires.DataSource = ps.bibPoutrelleAll.listPoutrelle.ToArray();
            comboBoxPSecondaires.DisplayMember = "Nom";
            comboBoxPSecondaires.ValueMember = "Id";
            comboBoxPSecondaires.SelectedValue = cep.typePoutrelleSecondaire.Id;
            comboBoxPSecondaires.SelectedIndexChanged += comboBoxPSecondaires_SelectedIndexChanged;

            // Nombre Appuis poutrelles
            var nbApp = new[] {
                Tuple.Create("2 " + maRM.GetString("Appuis"), 2),
                Tuple.Create("3 " + maRM.GetString("Appuis"), 3),
                Tuple.Create("4 " + maRM.GetString("Appuis"), 4)
            };
            comboBoxNbAppSecondaires.SelectedIndexChanged -= comboBoxNbAppSecondaires_SelectedIndexChanged;
            // Each combo gets its own copy of nbApp. Two controls bound to one list share a
            // CurrencyManager in WinForms, so their selections would move together.
            comboBoxNbAppSecondaires.DataSource = nbApp.ToArray();
            comboBoxNbAppSecondaires.DisplayMember = "Item1";
            comboBoxNbAppSecondaires.ValueMember = "Item2";
            // Selects by the integer in Item2, for example psNbApp 3 picks "3 Appuis".
            comboBoxNbAppSecondaires.SelectedValue = _cep.psNbApp;
            comboBoxNbAppSecondaires.SelectedIndexChanged += comboBoxNbAppSecondaires_SelectedIndexChanged;

            // Poutrelles porteuses
            comboBoxPPrimaires.SelectedIndexChanged -= comboBoxPPrimaires_SelectedIndexChanged;
            comboBoxPPrimaires.DataSource = pp.bibPoutrelleAll.listPoutrelle.ToArray();
            comboBoxPPrimaires.DisplayMember = "Nom";
            comboBoxPPrimaires.ValueMember = "Id";
            comboBoxPPrimaires.SelectedValue = cep.typePoutrellePrimaire.Id;
            comboBoxPPrimaires.SelectedIndexChanged += comboBoxPPrimaires_SelectedIndexChanged;

            // Nombre Appuis Poutrelles porteuses
            comboBoxNbAppPrimaires.SelectedIndexChanged -= comboBoxNbAppPrimaires_SelectedIndexChanged;
            comboBoxNbAppPrimaires.DataSource = nbApp.ToArray();
            comboBoxNbAppPrimaires.DisplayMember = "Item1";
            comboBoxNbAppPrimaires.ValueMember = "Item2";
            comboBoxNbAppPrimaires.SelectedValue = _cep.ppNbApp;
            comboBoxNbAppPrimaires.SelectedIndexChanged += comboBoxNbAppPrimaires_SelectedIndexChanged;

            // Flèche admissible
            textBoxFleche.TextChanged -= textBoxFleche_TextChanged;
            textBoxFleche.Text = cep.flAdmUser.ToString();
            textBoxFleche.TextChanged += textBoxFleche_TextChanged;

            // init des ref
            this.bibPoutrelleSecondaire = ps;
            this.bibPoutrellePrimaire = pp;

            this.iHauteur = iHauteur;

            // pour initialiser cbbp
            majEntraxeMP3();

            // Subscribed last, once the fields it reads are set.
            this.iHauteur.InfoHauteurChanged += iHauteur_InfoHauteurChanged;
        }

        /// <summary>
        /// The TextChanged handlers stay attached, so clearing the text restarts both timers and
        /// the ticks then parse the empty text.
        /// </summary>
        public void viderParam()
        {
            textBoxHauteurDalle.Text = "";
            textEpDalle.Text = "";
        }

        /// <summary>
        /// Acts only in auto mode. textBoxPoidsCoffrage_TextChanged ignores changes while auto is
        /// on, so the displayed value never reaches chargeUser.
        /// </summary>
        public void majPoidsCoffrage()
        {
            if (_cep.isAutoPoidsCoff)
            {
                if (isPreParam)
                {
                    textBoxPoidsCoffrage.Text = "Auto";
                }
                else
                {
                    // "N0" rounds to a whole number and adds group separators.
                    textBoxPoidsCoffrage.Text = _cep.getPoidsCoffrage().ToString("N0");
                }
            }
        }

        /// <summary>
        /// Same pattern as majPoidsCoffrage. textBoxEntraxe_TextChanged does not start its timer in
        /// auto mode, so this text is never parsed back into EntraxeUser.
        /// </summary>
        public void majEntraxe()
        {
            if (_cep.cp.isAutoEntraxe)
            {
                if (isPreParam)
                {
                    textBoxEntraxe.Text = "Auto";
                }
                else
                {
                    textBoxEntraxe.Text = _cep.cp.Entraxe.ToString("N0");
                }
            }
        }


        /// <summary>
        /// Turns both '.' and ',' into the current culture's decimal separator before parsing; in a
        /// comma culture "4.5" becomes "4,5" and gives 4.5. Throws on non-numeric text, so check
        /// isNumeric first.
        /// </summary>
        public decimal getHauteur()
        {
            var ns = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
            return decimal.Parse(textBoxHauteurDalle.Text.Replace(".", ns).Replace(",", ns));
        }

        /// <summary>
        /// Same separator rule as getHauteur, but with TryParse, so it reports instead of throwing.
        /// </summary>
        public bool isNumeric()
        {
            var textVal = textBoxHauteurDalle.Text;
            var ns = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
            double numValue;
            bool isNumeric = Double.TryParse(textVal.Replace(".", ns).Replace(",", ns), out numValue);
            return isNumeric;
        }


        private void comboBoxTypeTour_SelectedIndexChanged(object sender, EventArgs e)
        {
            _cep.typeTour = (TypeTour)comboBoxTypeTour.SelectedItem;

            OnParamChanged(new EventArgs());
        }

        /// <summary>
        /// Debounce: each change restarts the 500 ms timer, so quickly typing "4.5" leads to a
        /// single parse after the last key.
        /// </summary>
        private void textBoxHauteurDalle_TextChanged(object sender, EventArgs e)
        {
            timerHauteur.Stop();
            timerHauteur.Start();
        }

        /// <summary>
        /// Stopping first makes the tick a one-shot. calculerHauteur runs before the parse so the
        /// bounds read below reflect the current state.
        /// </summary>
        private void timerHauteur_Tick(object sender, EventArgs e)
        {
            timerHauteur.Stop();
            iHauteur.calculerHauteur();

            if (!iHauteur.miniTour)
            {
                // Normal mode takes its minimum from the CEP, based on the helper's minimum, and
                // its maximum is fixed at 30.
                parseTextBox((TextBoxNum)textBoxHauteurDalle, out _cep.hauteur, _cep.getHauteurMin(iHauteur.getHauteurMinMin()), 30, false);
            }
            else
            {
                // Mini-tour mode takes both bounds from the height helper.
                parseTextBoxMiniTour(textBoxHauteurDalle, out _cep.hauteur, (double)iHauteur.getHauteurMinMiniTour(), (double)iHauteur.getHauteurMaxMiniTour(), false);
            }
        }

        /// <summary>
        /// Gives outside code direct access to the height box.
        /// </summary>
        public TextBoxNum getTextBoxNum()
        {
            return textBoxHauteurDalle;
        }


        private void textBoxLongueur_TextChanged(object sender, EventArgs e)
        {
            timerLongueur.Stop();
            timerLongueur.Start();
        }

        private void timerLongueur_Tick(object sender, EventArgs e)
        {
            timerLongueur.Stop();
            // The longueur box feeds _cep.width (1 to 90) and raises ParamLongueurLargeurChanged
            // instead of ParamChanged.
            parseTextBox(textBoxLongueur, out _cep.width, 1, 90, true);

        }

        private void textBoxLargeur_TextChanged(object sender, EventArgs e)
        {
            timerLargeur.Stop();
            timerLargeur.Start();
        }

        private void timerLargeur_Tick(object sender, System.EventArgs e)
        {
            timerLargeur.Stop();
            // The largeur box feeds _cep.height with the same 1 to 90 bounds.
            parseTextBox((TextBoxNum)textBoxLargeur, out _cep.height, 1, 90, true);
        }

        /// <summary>
        /// Swaps the two dimension texts. Longueur is written with its handler detached and parsed
        /// at once; largeur keeps its handler, so it is parsed only when its timer ticks. With L=10
        /// and l=5, width becomes 5 now and height 10 about 500 ms later.
        /// </summary>
        private void buttonReverseDim_Click(object sender, EventArgs e)
        {
            // sauvegarde le contenu de la textbox de L
            var tampon = textBoxLongueur.Text;

            // inverse l et L
            textBoxLongueur.TextChanged -= textBoxLongueur_TextChanged;
            textBoxLongueur.Text = textBoxLargeur.Text;
            textBoxLongueur.TextChanged += textBoxLongueur_TextChanged;
            parseTextBox(textBoxLongueur, out _cep.width, 1, 90, true);

            textBoxLargeur.Text = tampon;
        }

        private void textEpDalle_TextChanged(object sender, EventArgs e)
        {
            timerEpDalle.Stop();
            timerEpDalle.Start();
        }

        private void timerEpDalle_Tick(object sender, EventArgs e)
        {
            timerEpDalle.Stop();
            // Slab thickness is bounded 0 to 200. The execution load is then checked again against
            // getChargeMax.
            parseTextBox(textEpDalle, out _cep.charge.EpaisseurDalle, 0, 200, false);

            majChargeMax();
        }

        /// <summary>
        /// Shows the concrete density dialog. The CEP changes and ParamChanged fires only on OK.
        /// </summary>
        private void pb_infoBeton_Click(object sender, EventArgs e)
        {
            FM_Beton fm = new FM_Beton();
            fm.init(_cep.charge.MasseVolBeton);
            fm.ShowDialog();
            if (fm.DialogResult == DialogResult.OK)
            {
                _cep.charge.MasseVolBeton = fm.MasseVolBeton;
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
            // The upper bound is read from the CEP at tick time; the lower bound is 75.
            parseTextBox(textBoxChargeBetonnage, out _cep.charge.ChargeExecution, 75, _cep.charge.getChargeMax(), false);
        }

        /// <summary>
        /// Not debounced and parsed with the current culture's rules only. A failure turns the text
        /// red but does not enter notValidcontrol, so isValid ignores this box.
        /// </summary>
        private void textBoxPoidsCoffrage_TextChanged(object sender, EventArgs e)
        {
            if (!_cep.isAutoPoidsCoff)
            {
                double newVal;
                if (double.TryParse(textBoxPoidsCoffrage.Text, out newVal))
                {
                    textBoxPoidsCoffrage.ForeColor = System.Drawing.SystemColors.WindowText;
                    _cep.chargeUser = newVal;
                    OnParamChanged(new EventArgs());
                }
                else
                {
                    textBoxPoidsCoffrage.ForeColor = System.Drawing.Color.IndianRed;
                }
            }
        }

        /// <summary>
        /// The model flag is set before the text changes because textBoxPoidsCoffrage_TextChanged
        /// reads it. In manual mode, restoring chargeUser parses again and raises ParamChanged,
        /// then it is raised again below.
        /// </summary>
        private void checkBoxAutoPoidsCoff_CheckedChanged(object sender, System.EventArgs e)
        {
            textBoxPoidsCoffrage.Enabled = !checkBoxAutoPoidsCoff.Checked;
            _cep.isAutoPoidsCoff = checkBoxAutoPoidsCoff.Checked;

            if (_cep.isAutoPoidsCoff)
            {
                majPoidsCoffrage();
            }
            else
            {
                textBoxPoidsCoffrage.Text = _cep.chargeUser.ToString();
            }

            OnParamChanged(new EventArgs());

        }

        /// <summary>
        /// In auto mode, text changes made by the code are not debounced or parsed.
        /// </summary>
        private void textBoxEntraxe_TextChanged(object sender, EventArgs e)
        {
            if (!_cep.cp.isAutoEntraxe)
            {
                timerEntraxe.Stop();
                timerEntraxe.Start();
            }
        }

        private void timerEntraxe_Tick(object sender, EventArgs e)
        {
            timerEntraxe.Stop();
            // The lower bound comes from the CEP's minimum for the secondary beams; the upper
            // bound is 150.
            parseTextBox(textBoxEntraxe, out _cep.cp.EntraxeUser, _cep.getEntraxeMinPS(), 150, false);
        }

        /// <summary>
        /// Same order as the weight check box: the flag first, so the text set below is parsed only
        /// in manual mode.
        /// </summary>
        private void checkBoxAutoEntraxe_CheckedChanged(object sender, System.EventArgs e)
        {
            textBoxEntraxe.Enabled = !checkBoxAutoEntraxe.Checked;
            _cep.cp.isAutoEntraxe = checkBoxAutoEntraxe.Checked;

            if (_cep.cp.isAutoEntraxe)
            {
                majEntraxe();
            }
            else
            {
                textBoxEntraxe.Text = _cep.cp.EntraxeUser.ToString();
            }

            OnParamChanged(new EventArgs());


        }

        /// <summary>
        /// Writes the new type, raises the slab height if it is now below the minimum, applies the
        /// MP3/P11 rules, then notifies once.
        /// </summary>
        private void comboBoxPSecondaires_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            _cep.typePoutrelleSecondaire = (TypePoutrelle)comboBoxPSecondaires.SelectedItem;
            majHauteurMin();
            majEntraxeMP3(); // parce que dépend de la poutrelle secondaire
            OnParamChanged(new EventArgs());
        }

        private void comboBoxPPrimaires_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            _cep.typePoutrellePrimaire = (TypePoutrelle)comboBoxPPrimaires.SelectedItem;
            majHauteurMin();
            OnParamChanged(new EventArgs());
        }

        private void comboBoxNbAppSecondaires_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            // SelectedValue is the int from the tuple's Item2.
            _cep.psNbApp = (int)comboBoxNbAppSecondaires.SelectedValue;
            OnParamChanged(new EventArgs());
        }

        private void comboBoxNbAppPrimaires_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            _cep.ppNbApp = (int)comboBoxNbAppPrimaires.SelectedValue;
            OnParamChanged(new EventArgs());
        }

        private void textBoxFleche_TextChanged(object sender, System.EventArgs e)
        {
            timerFleche.Stop();
            timerFleche.Start();
        }

        private void timerFleche_Tick(object sender, EventArgs e)
        {
            timerFleche.Stop();
            // Admissible deflection is bounded 200 to 600.
            parseTextBox(textBoxFleche, out _cep.flAdmUser, 200, 600, false);
        }

        private void pb_infoPoutrelles_Click(object sender, System.EventArgs e)
        {
            string cheminFichier;
            // Picks the English or the default PDF from the current culture.
            if (Culture.CurrentIsEN())
                cheminFichier = Constante.CheminBase + @"\Calcul\info_dim_poutrelles_EN.pdf";
            else
                cheminFichier = Constante.CheminBase + @"\Calcul\info_dim_poutrelles.pdf";
            Utilitaires.ToolBox.openFile(cheminFichier);
        }

        private void pb_infoEntraxe_Click(object sender, EventArgs e)
        {
            string cheminFichier;
            if (Culture.CurrentIsEN())
                cheminFichier = Constante.CheminBase + @"\Calcul\info_entraxe_poutrelles_EN.pdf";
            else
                cheminFichier = Constante.CheminBase + @"\Calcul\info_entraxe_poutrelles.pdf";
            Utilitaires.ToolBox.openFile(cheminFichier);
        }

        /// <summary>
        /// TextBoxNum.parseTextBox does the parsing and the range check. The out field gets
        /// whatever it assigns, even when it returns false. Success removes the box from the
        /// invalid set and raises one event; failure adds it and raises nothing.
        /// </summary>
        private void parseTextBox(TextBoxNum tb, out double value, double min, double max, bool isLongueurLargeur)
        {
            if (tb.parseTextBox(out value, min, max))
            {
                notValidcontrol.Remove(tb);
                if (isLongueurLargeur)
                {
                    OnParamLongueurLargeurChanged(new EventArgs());
                }
                else
                {
                    OnParamChanged(new EventArgs());
                }
            }
            else
            {
                notValidcontrol.Add(tb);
            }
        }

        // pour le calcul du CEP personalisé à partir du minitour
        public void parseTextBoxMiniTour(TextBoxNum tb, out double value, double min, double max, bool isLongueurLargeur)
        {
            // The base height given to TextBoxNum is the primary and secondary beam heights each
            // divided by 100, plus the plywood thickness divided by 1000.
            if (tb.parseTextBoxMinitour(out value, _cep.typePoutrellePrimaire.Hauteur / 100 + _cep.typePoutrelleSecondaire.Hauteur / 100 + _cep.cp.Epaisseur / 1000, min, max))
            {
                notValidcontrol.Remove(tb);
                OnParamChanged(new EventArgs());
            }
            else
            {
                notValidcontrol.Add(tb);
            }
        }

        /// <summary>
        /// The dialog edits the secondary library. Its user beams are then copied into the primary
        /// library, which is cleared of user beams first. Both combos are rebound and keep their
        /// current selection by Id.
        /// </summary>
        private void buttonPoutrelleUtilisateur_Click(object sender, EventArgs e)
        {
            var fm = new FM_PoutrelleUtilisateur(bibPoutrelleSecondaire);
            fm.ShowDialog();

            // si on ajoute une poutrelle perso, il faut supprimer les poutrelles
            // de la liste porteuse, ceci est un seul prosedé pour le caclul du CEP-MP
            bibPoutrellePrimaire.clearPoutrelleUser();

            foreach (var item in bibPoutrelleSecondaire.bibPoutrelleUser.listPoutrelle)
            {
                bibPoutrellePrimaire.addPoutrelleUser(item);
            }

            majComboBoxPoutrelle(comboBoxPSecondaires, _cep.typePoutrelleSecondaire.Id, bibPoutrelleSecondaire.bibPoutrelleAll);
            var bibPoutrelle = bibPoutrellePrimaire.bibPoutrelleAll;
            majComboBoxPoutrelle(comboBoxPPrimaires, _cep.typePoutrellePrimaire.Id, bibPoutrelle);


        }

        /// <summary>
        /// Removing a newly made delegate works because delegates are equal when their target and
        /// method match. With the handler detached, the rebind neither writes into _cep nor raises
        /// events.
        /// </summary>
        private void majComboBoxPoutrelle(ComboBox cbb, string id, BibPoutrelle bibPoutrelle)
        {
            EventHandler handler = cbb == comboBoxPPrimaires
                ? new EventHandler(comboBoxPPrimaires_SelectedIndexChanged)
                : new EventHandler(comboBoxPSecondaires_SelectedIndexChanged);
            cbb.SelectedIndexChanged -= handler;
            cbb.DataSource = bibPoutrelle.listPoutrelle.ToArray();
            cbb.DisplayMember = "Nom";
            cbb.ValueMember = "Id";
            cbb.SelectedValue = id;
            cbb.SelectedIndexChanged += handler;
        }

        private void majHauteurMin()
        {
            // Uses the helper's hauteurMin field, whereas timerHauteur_Tick uses
            // getHauteurMinMin().
            var hMin = _cep.getHauteurMin(iHauteur.hauteurMin);

            if (_cep.hauteur < hMin)
            {
                // Clearing the event only silences synchronous handlers. The text change still
                // starts timerHauteur, and its tick fires ParamChanged after the handler has been
                // restored.
                var et = ParamChanged;
                ParamChanged = null;
                textBoxHauteurDalle.Text = hMin.ToString();
                ParamChanged = et;
            }
        }

        /// <summary>
        /// Beam rules: MP3 forces a manual spacing of 17.5 and 2 supports and locks those controls;
        /// P11 forces a manual spacing of 22 but leaves it editable; other types unlock everything.
        /// The unchecking and the combo change run their handlers silently, but the spacing text is
        /// parsed later by timerEntraxe.
        /// </summary>
        private void majEntraxeMP3()
        {
            var et = ParamChanged;
            ParamChanged = null;
            if (_cep.typePoutrelleSecondaire.Id == "MP3")
            {
                checkBoxAutoEntraxe.Checked = false;
                checkBoxAutoEntraxe.Enabled = false;
                textBoxEntraxe.Text = "17.5";
                textBoxEntraxe.Enabled = false;
                comboBoxNbAppSecondaires.SelectedValue = 2;
                comboBoxNbAppSecondaires.Enabled = false;
            }
            else if (_cep.typePoutrelleSecondaire.Id == "P11")
            {
                checkBoxAutoEntraxe.Checked = false;
                checkBoxAutoEntraxe.Enabled = false;
                textBoxEntraxe.Text = "22";
                // The box has just been unchecked, so this enables it.
                textBoxEntraxe.Enabled = !checkBoxAutoEntraxe.Checked;
                comboBoxNbAppSecondaires.Enabled = true;
            }
            else
            {
                checkBoxAutoEntraxe.Enabled = true;
                textBoxEntraxe.Enabled = !checkBoxAutoEntraxe.Checked;
                comboBoxNbAppSecondaires.Enabled = true;
            }
            ParamChanged = et;

        }

        /// <summary>
        /// Caps the shown load at the current maximum. The value reaches ChargeExecution only when
        /// timerChargeExec ticks.
        /// </summary>
        private void majChargeMax()
        {
            var chargeMax = _cep.charge.getChargeMax();
            if (_cep.charge.ChargeExecution > chargeMax)
            {
                var et = ParamChanged;
                ParamChanged = null;
                textBoxChargeBetonnage.Text = chargeMax.ToString();
                ParamChanged = et;
            }
        }

        public void setHauteur(bool miniTour)
        {
            if (miniTour)
            {
                // Mini-tour height is the same beam and plywood base used in parseTextBoxMiniTour,
                // plus 0.463.
                var h = _cep.typePoutrellePrimaire.Hauteur / 100 + _cep.typePoutrelleSecondaire.Hauteur / 100 + _cep.cp.Epaisseur / 1000 + 0.463;
                textBoxHauteurDalle.Text = h.ToString();
            }
            else
            {
                // Setting the text in either branch starts timerHauteur, so the value is parsed
                // later.
                textBoxHauteurDalle.Text = "4.5";
            }
        }

        private void iHauteur_InfoHauteurChanged(object sender, EventArgs e)
        {
            // The separator ",5" is fixed whatever the culture; for nbNiv 3 with isNiv50 the label
            // reads "3,5".
            if (iHauteur.isNiv50)
                lb_AffichNbNiv.Text = iHauteur.nbNiv + ",5";
            else
                lb_AffichNbNiv.Text = iHauteur.nbNiv.ToString();

            // clean si changement au FM verrins
            if (iHauteur.miniTour)
            {
                // pour pas que les click sur FM_Verrins mets des points rouge
                iHauteur.InfoHauteurChanged -= iHauteur_InfoHauteurChanged;
                // The handler is detached around this parse so events raised while parsing cannot
                // bring it back into this method.
                parseTextBoxMiniTour(textBoxHauteurDalle, out _cep.hauteur, (double)iHauteur.getHauteurMinMiniTour(), (double)iHauteur.getHauteurMaxMiniTour(), false);
                iHauteur.InfoHauteurChanged += iHauteur_InfoHauteurChanged;
            }
        }

        private void buttonVerins_Click(object sender, EventArgs e)
        {
            iHauteur.showFMVerins(true);
        }

        /// <summary>
        /// Click fires after the user's toggle, so Checked already holds the new state. The height
        /// text is set first, but it is parsed only at the timer tick, which then reads the updated
        /// iHauteur.miniTour.
        /// </summary>
        private void checkBoxMiniTour_Click(object sender, EventArgs e)
        {
            if (checkBoxMiniTour.Checked)
            {
                setHauteur(true);
                iHauteur.miniTour = true;
                omTaldaNor.isMiniTour = true;

                uC_Planchers1.disablePlancher();
                uC_Planchers1.removePlancher();
            }
            else
            {
                setHauteur(false);
                iHauteur.miniTour = false;
                omTaldaNor.isMiniTour = false;

                uC_Planchers1.disablePlancher();
                uC_Planchers1.addPlancher();
            }

            // appel du calcul de la hauteur
            iHauteur.calculerHauteur();
        }

        private void pictureBoxCP_Click(object sender, EventArgs e)
        {
            // Always opens the same PDF, whatever the culture.
            ToolBox.openFile(Constante.CheminBase + @"\Calcul\MILLS-CP_FR.pdf");
        }
    }
}
