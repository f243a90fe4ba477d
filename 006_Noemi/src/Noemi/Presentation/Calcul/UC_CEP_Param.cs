using Noemi.Metier.Calcul;
using Noemi.Presentation.TaldaNor;
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Windows.Forms;

namespace Noemi.Presentation.Calcul
{
    /// <summary>
    /// Représente le composant de paramétrage du calcul des éléments porteurs
    /// </summary>
    public partial class UC_CEP_Param : UserControl
    {
        System.Resources.ResourceManager maRM;

        /// <summary>
        /// Controls whose last entry failed validation; a set, so repeated failures of the same box
        /// count once.
        /// </summary>
        private HashSet<Control> notValidcontrol;

        /// <summary>
        /// Indique si le contrôle est en mode de pré-paramétrage
        /// </summary>
        public bool isPreParam { get; set; }

        /// <summary>
        /// Indique si toutes les valeurs saisies sont valides
        /// </summary>
        public bool isValid
        {
            get { return notValidcontrol.Count == 0; }
        }

        /// <summary>
        /// Crée une nouvelle instance de la classe <see cref="UC_CEP_Param"/>
        /// </summary>
        public UC_CEP_Param()
        {
            maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            InitializeComponent();
            notValidcontrol = new HashSet<Control>();
            if (ToolBox.isELMERODomain() || ToolBox.isSOLTADEXDomain())
            {
                buttonPoutrelleUtilisateur.Visible = true;
            }
            else
            {
                buttonPoutrelleUtilisateur.Visible = false;
            }
        }

        /// <summary>
        /// Événement déclenché lors d'un changement des paramètres du calcul
        /// </summary>
        public event EventHandler ParamChanged;

        /// <summary>
        /// Déclenche l'événement <see cref="ParamChanged"/>
        /// </summary>
        protected virtual void OnParamChanged(EventArgs e)
        {
            if (ParamChanged != null)
                ParamChanged(this, e);
        }

        /// <summary>
        /// Événement déclenché lors d'un changement de la longueur ou de la largeur du coffrage
        /// </summary>
        public event EventHandler ParamLongueurLargeurChanged;

        /// <summary>
        /// Déclenche l'événement <see cref="ParamLongueurLargeurChanged"/>
        /// </summary>
        protected virtual void OnParamLongueurLargeurChanged(EventArgs e)
        {
            if (ParamLongueurLargeurChanged != null)
                ParamLongueurLargeurChanged(this, e);
        }

        /// <summary>
        /// Opération permettant d'initialiser les valeurs du contrôle
        /// </summary>
        /// <param name="cep">Le CEP initial</param>
        /// <param name="ps">La bibliothèque des poutrelles secondaires</param>
        /// <param name="pp">La bibliothèque des poutrelles primaires</param>
        /// <param name="t">La bibliothèque des tours</param>
        public void initParam(CEP cep, GestionPoutrelle ps, GestionPoutrelle pp, BibTour t, InfoHauteur iHauteur)
        {
            _cep = cep;

            checkBoxMiniTour.Checked = iHauteur.miniTour;

            // Each handler is detached while the control is filled so that loading the CEP values
            // writes nothing back and raises no ParamChanged; each must be reattached right after.
            comboBoxTypeTour.SelectedIndexChanged -= comboBoxTypeTour_SelectedIndexChanged;
            comboBoxTypeTour.DataSource = t.listTour.ToArray();
            comboBoxTypeTour.DisplayMember = "Nom";
            comboBoxTypeTour.SelectedItem = cep.typeTour;
            comboBoxTypeTour.SelectedIndexChanged += comboBoxTypeTour_SelectedIndexChanged;

            textBoxHauteurDalle.TextChanged -= textBoxHauteurDalle_TextChanged;
            textBoxHauteurDalle.Text = cep.hauteur.ToString();
            textBoxHauteurDalle.TextChanged += textBoxHauteurDalle_TextChanged;

            textEpDalle.TextChanged -= textEpDalle_TextChanged;
            textEpDalle.Text = cep.charge.EpaisseurDalle.ToString();
            textEpDalle.TextChanged += textEpDalle_TextChanged;

            textBoxChargeBetonnage.TextChanged -= textBoxChargeBetonnage_TextChanged;
            textBoxChargeBetonnage.Text = cep.charge.ChargeExecution.ToString();
            textBoxChargeBetonnage.TextChanged += textBoxChargeBetonnage_TextChanged;

            // This assignment is not muted: if it changes the state,
            // checkBoxAutoPoidsCoff_CheckedChanged runs and raises ParamChanged during
            // initialisation.
            checkBoxAutoPoidsCoff.Checked = _cep.isAutoPoidsCoff;
            textBoxPoidsCoffrage.Text = cep.chargeUser.ToString();
            textBoxPoidsCoffrage.Enabled = !(checkBoxAutoPoidsCoff.Checked);

            textBoxLongueur.TextChanged -= textBoxLongueur_TextChanged;
            textBoxLongueur.Text = cep.width.ToString();
            textBoxLongueur.TextChanged += textBoxLongueur_TextChanged;

            textBoxLargeur.TextChanged -= textBoxLargeur_TextChanged;
            textBoxLargeur.Text = cep.height.ToString();
            textBoxLargeur.TextChanged += textBoxLargeur_TextChanged;

            labelValCPEpaisseur.Text = cep.cp.Epaisseur.ToString();

            // Set before the text below so textBoxEntraxe_TextChanged already sees the right auto
            // state; changing it here also raises ParamChanged.
            checkBoxAutoEntraxe.Checked = _cep.cp.isAutoEntraxe;
            textBoxEntraxe.TextChanged -= textBoxEntraxe_TextChanged;
            textBoxEntraxe.Text = cep.cp.EntraxeUser.ToString();
            textBoxEntraxe.TextChanged += textBoxEntraxe_TextChanged;
            textBoxEntraxe.Enabled = !(checkBoxAutoEntraxe.Checked);
            
            // The CEP's current beam types are added to the libraries if absent, so the
            // SelectedValue lookups by Id below always find an item.
            if (!ps.bibPoutrelleAll.listPoutrelle.Contains(cep.typePoutrelleSecondaire))
            {
                ps.bibPoutrelleAll.listPoutrelle.Add(cep.typePoutrelleSecondaire);
            }
            if (!pp.bibPoutrelleAll.listPoutrelle.Contains(cep.typePoutrellePrimaire))
            {
                pp.bibPoutrelleAll.listPoutrelle.Add(cep.typePoutrellePrimaire);
            }

            comboBoxPSecondaires.SelectedIndexChanged -= comboBoxPSecondaires_SelectedIndexChanged;
            comboBoxPSecondaires.DataSource = ps.bibPoutrelleAll.listPoutrelle.ToArray();
            comboBoxPSecondaires.DisplayMember = "Nom";
            comboBoxPSecondaires.ValueMember = "Id";
            comboBoxPSecondaires.SelectedValue = cep.typePoutrelleSecondaire.Id;
            comboBoxPSecondaires.SelectedIndexChanged += comboBoxPSecondaires_SelectedIndexChanged;

            // The same array feeds both support-count combos; each gets its own copy through
            // ToArray so the two bindings share no list.
            Tuple<string, int>[] tuples = new Tuple<string, int>[]{
                 new Tuple<string, int>("2 " + maRM.GetString("Appuis"), 2),
                 new Tuple<string, int>("3 " + maRM.GetString("Appuis"), 3),
                 new Tuple<string, int>("4 " + maRM.GetString("Appuis"), 4)};

            comboBoxNbAppSecondaires.SelectedIndexChanged -= comboBoxNbAppSecondaires_SelectedIndexChanged;
            comboBoxNbAppSecondaires.DataSource = tuples.ToArray();
            comboBoxNbAppSecondaires.DisplayMember = "Item1";
            comboBoxNbAppSecondaires.ValueMember = "Item2";
            comboBoxNbAppSecondaires.SelectedValue = _cep.psNbApp;
            comboBoxNbAppSecondaires.SelectedIndexChanged += comboBoxNbAppSecondaires_SelectedIndexChanged;

            comboBoxPPrimaires.SelectedIndexChanged -= comboBoxPPrimaires_SelectedIndexChanged;
            comboBoxPPrimaires.DataSource = pp.bibPoutrelleAll.listPoutrelle.ToArray();
            comboBoxPPrimaires.DisplayMember = "Nom";
            comboBoxPPrimaires.ValueMember = "Id";
            comboBoxPPrimaires.SelectedValue = cep.typePoutrellePrimaire.Id;
            comboBoxPPrimaires.SelectedIndexChanged += comboBoxPPrimaires_SelectedIndexChanged;

            comboBoxNbAppPrimaires.SelectedIndexChanged -= comboBoxNbAppPrimaires_SelectedIndexChanged;
            comboBoxNbAppPrimaires.DataSource = tuples.ToArray();
            comboBoxNbAppPrimaires.DisplayMember = "Item1";
            comboBoxNbAppPrimaires.ValueMember = "Item2";
            comboBoxNbAppPrimaires.SelectedValue = _cep.ppNbApp;
            comboBoxNbAppPrimaires.SelectedIndexChanged += comboBoxNbAppPrimaires_SelectedIndexChanged;

            textBoxFleche.TextChanged -= textBoxFleche_TextChanged;
            textBoxFleche.Text = cep.flAdmUser.ToString();
            textBoxFleche.TextChanged += textBoxFleche_TextChanged;

            bibPoutrelleSecondaire = ps;
            bibPoutrellePrimaire = pp;

            this.iHauteur = iHauteur;
            // Run after iHauteur is stored and the combos are filled, since it writes to the
            // spacing box and the secondary support combo.
            majEntraxeMP3();

            // Subscribed on every call; calling initParam twice would attach the handler twice.
            this.iHauteur.InfoHauteurChanged += iHauteur_InfoHauteurChanged;
        }

        /// <summary>
        /// Opération permettant de vider les paramètres
        /// </summary>
        public void viderParam()
        {
            textBoxHauteurDalle.Text = "";
            textEpDalle.Text = "";
        }

        /// <summary>
        /// Opération permettant de mettre en jour le poids du coffrage
        /// </summary>
        public void majPoidsCoffrage()
        {
            // Only the automatic mode overwrites the box; in pre-parameter mode no weight is
            // computed and "Auto" is shown.
            if (_cep.isAutoPoidsCoff)
            {
                if (isPreParam)
                {
                    textBoxPoidsCoffrage.Text = "Auto";
                }
                else
                {
                    textBoxPoidsCoffrage.Text = _cep.getPoidsCoffrage().ToString("N0");
                }
            }
        }

        /// <summary>
        /// Opération permettant de mettre à jour l'entraxe des CP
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
                    // "N0" shows a whole number with group separators in the current culture.
                    textBoxEntraxe.Text = _cep.cp.Entraxe.ToString("N0");
                }
            }
        }

        /// <summary>
        /// Opération permettant de récupérer la hauteur
        /// </summary>
        public decimal getHauteur()
        {
            string ourSeparator = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
            // Both '.' and ',' are mapped to the culture's separator so either is accepted;
            // decimal.Parse throws on empty or non-numeric text, which isNumeric can check first.
            return decimal.Parse(this.textBoxHauteurDalle.Text.Replace(".", ourSeparator).Replace(",", ourSeparator));
            
        }

        /// <summary>
        /// Opération permettant de vérifier de vérifier si les valeurs des hauteurs de tour soient numérique
        /// </summary>
        /// <returns> Valeur True ou False</returns>
        public bool isNumeric()
        {
            string ourSeparator = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
            // Same normalisation as getHauteur; the parsed value is discarded.
            if (double.TryParse(this.textBoxHauteurDalle.Text.Replace(".", ourSeparator).Replace(",", ourSeparator), out double value))
                return true;
            else
                return false;
        }

        /// <summary>
        /// Evénement déclenché lors d'un changement du type de tour
        /// </summary>
        private void comboBoxTypeTour_SelectedIndexChanged(object sender, EventArgs e)
        {
            _cep.typeTour = (TypeTour)comboBoxTypeTour.SelectedItem;
            
            OnParamChanged(new EventArgs());
        }

        /// <summary>
        /// Evénement déclenché lors d'un changement de la hauteur de la dalle
        /// </summary>
        private void textBoxHauteurDalle_TextChanged(object sender, EventArgs e)
        {
            timerHauteur.Stop();
            timerHauteur.Start();
        }

        /// <summary>
        /// Evénement déclenché lors d'un changement de la hauteur de la dalle après un délai d'attente
        /// </summary>
        private void timerHauteur_Tick(object sender, EventArgs e)
        {
            timerHauteur.Stop();
            // Heights are recomputed before reading the min and max below, since the bounds come
            // from iHauteur.
            iHauteur.calculerHauteur();

            if (iHauteur.miniTour)
            {
                parseTextBoxMiniTour(textBoxHauteurDalle, out _cep.hauteur, iHauteur.getHauteurMinMiniTour(), iHauteur.getHauteurMaxMiniTour(), false);
            }
            else
            {

                // The upper limit of 30 is fixed here, while the lower limit comes from the CEP
                // using the minimum given by iHauteur.
                parseTextBox(textBoxHauteurDalle, out _cep.hauteur, _cep.getHauteurMin(iHauteur.getHauteurMinMin()), 30, false);           
                
            }

        }



        public TextBoxNum getTextBoxNum()
        {
            return this.textBoxHauteurDalle;
        }

        /// <summary>
        /// Evénement déclenché lors d'un changement de la longueur du coffrage
        /// </summary>
        private void textBoxLongueur_TextChanged(object sender, EventArgs e)
        {
            timerLongueur.Stop();
            timerLongueur.Start();
        }

        /// <summary>
        /// Evénement déclenché lors d'un changement de la longueur du coffrage après un délai d'attente
        /// </summary>
        private void timerLongueur_Tick(object sender, EventArgs e)
        {
            timerLongueur.Stop();
            parseTextBox(textBoxLongueur, out _cep.width, 1, 90, true);      
        }

        /// <summary>
        /// Evénement déclenché lors d'un changement de la largeur du coffrage
        /// </summary>
        private void textBoxLargeur_TextChanged(object sender, EventArgs e)
        {
            timerLargeur.Stop();
            timerLargeur.Start();
        }

        /// <summary>
        /// Evénement déclenché lors d'un changement de la largeur du coffrage après un délai d'attente
        /// </summary>
        private void timerLargeur_Tick(object sender, EventArgs e)
        {
            timerLargeur.Stop();
            parseTextBox(textBoxLargeur, out _cep.height, 1, 90, true);
        }

        /// <summary>
        /// Evénement déclenché lors d'un clic de l'utilisateur sur le bouton de permutation des dimensions du coffrage
        /// </summary>
        private void buttonReverseDim_Click(object sender, EventArgs e)
        {
            // Length is saved before it is overwritten so it can be moved into the width box.
            string oldValue = textBoxLongueur.Text;

            // Length is parsed here, immediately, with the same range and notValidcontrol update as
            // its timer; only the width assignment below goes through its debounce timer.
            textBoxLongueur.TextChanged -= textBoxLongueur_TextChanged;
            textBoxLongueur.Text = textBoxLargeur.Text;
            textBoxLongueur.TextChanged += textBoxLongueur_TextChanged;

            parseTextBox(textBoxLongueur, out _cep.width, 1, 90, true);
            textBoxLargeur.Text = oldValue;
        }
      
        /// <summary>
        /// Evénement déclenché lors d'un changement de l'épaisseur de la dalle
        /// </summary>
        private void textEpDalle_TextChanged(object sender, EventArgs e)
        {
            timerEpDalle.Stop();
            timerEpDalle.Start();
        }

        /// <summary>
        /// Evénement déclenché lors d'un changement de l'épaisseur de la dalle après un délai d'attente
        /// </summary>
        private void timerEpDalle_Tick(object sender, EventArgs e)
        {
            timerEpDalle.Stop();
            // On failure the value written through out is whatever TextBoxNum.parseTextBox left,
            // while the box is listed as invalid; majChargeMax then runs either way.
            parseTextBox(textEpDalle, out _cep.charge.EpaisseurDalle, 0, 200, false);

            majChargeMax();
        }

        /// <summary>
        /// Evénement déclenché lors d'un clic sur le pictogramme d'aide sur la masse volumique du béton
        /// </summary>
        private void pb_infoBeton_Click(object sender, EventArgs e)
        {
            FM_Beton fm = new FM_Beton();
            fm.init(_cep.charge.MasseVolBeton);
            fm.ShowDialog();
            if(fm.DialogResult == DialogResult.OK)
            {
                _cep.charge.MasseVolBeton = fm.MasseVolBeton;
       
                OnParamChanged(new EventArgs());
            }
        }

        /// <summary>
        /// Evénement déclenché lors d'un changement de la charge d'exécution
        /// </summary>
        private void textBoxChargeBetonnage_TextChanged(object sender, EventArgs e)
        {
            timerChargeExec.Stop();
            timerChargeExec.Start();
        }

        /// <summary>
        /// Evénement déclenché lors d'un changement de la charge d'exécution après un délai d'attente
        /// </summary>
        private void timerChargeExec_Tick(object sender, EventArgs e)
        {
            timerChargeExec.Stop();
            // The upper bound depends on the slab thickness; timerEpDalle_Tick lowers the text to
            // this maximum when the thickness shrinks, so both stay consistent.
            parseTextBox(textBoxChargeBetonnage, out _cep.charge.ChargeExecution, 75, _cep.charge.getChargeMax(), false);
        }

        /// <summary>
        /// Evénement déclenché lors d'un changement du poids du coffrage
        /// </summary>
        private void textBoxPoidsCoffrage_TextChanged(object sender, EventArgs e)
        {
            if (!_cep.isAutoPoidsCoff)
            {
                // Parsed with the current culture only, unlike the other boxes that accept both
                // separators; invalid text leaves chargeUser unchanged and raises nothing.
                if (double.TryParse(textBoxPoidsCoffrage.Text, out double val))
                {
                    textBoxPoidsCoffrage.ForeColor = System.Drawing.SystemColors.WindowText;
                    
                    _cep.chargeUser = val;
                    OnParamChanged(new EventArgs());
                }
                else
                {
                    textBoxPoidsCoffrage.ForeColor = System.Drawing.Color.IndianRed;
                }
            }
        }

        /// <summary>
        /// Evénement déclenché lors d'un changement de la case à cocher de calcul automatique du poids du coffrage
        /// </summary>
        private void checkBoxAutoPoidsCoff_CheckedChanged(object sender, EventArgs e)
        {
            textBoxPoidsCoffrage.Enabled = !(checkBoxAutoPoidsCoff.Checked);

            // The CEP flag is set before majPoidsCoffrage, which reads it rather than the check
            // box.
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
        /// Evénement déclenché lors d'un changement de l'entraxe des CP
        /// </summary>
        private void textBoxEntraxe_TextChanged(object sender, EventArgs e)
        {
            // In auto mode text written by majEntraxe does not start the timer, so the auto value
            // is never parsed into EntraxeUser.
            if (!_cep.cp.isAutoEntraxe)
            {
                timerEntraxe.Stop();
                timerEntraxe.Start();
            }
        }

        /// <summary>
        /// Evénement déclenché lors d'un changement de l'entraxe des CP après un délai d'attente
        /// </summary>
        private void timerEntraxe_Tick(object sender, EventArgs e)
        {
            timerEntraxe.Stop();
            parseTextBox(textBoxEntraxe, out _cep.cp.EntraxeUser, _cep.getEntraxeMinPS(), 150, false);
        }

        /// <summary>
        /// Evénement déclenché lors d'un changement de la case à cocher de calcul automatique de l'entraxe des CP
        /// </summary>
        private void checkBoxAutoEntraxe_CheckedChanged(object sender, EventArgs e)
        {
            textBoxEntraxe.Enabled = !checkBoxAutoEntraxe.Checked;

            // Set before majEntraxe because that method only writes when the CEP flag is on.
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
        /// Evénement déclenché lors d'un changement du type de poutrelles secondaire
        /// </summary>
        private void comboBoxPSecondaires_SelectedIndexChanged(object sender, EventArgs e)
        {
            _cep.typePoutrelleSecondaire = (TypePoutrelle)comboBoxPSecondaires.SelectedItem;

            // The minimum slab height depends on the beams, so it may rise; the MP3 and P11 rules
            // apply only to secondary beams.
            majHauteurMin();
            majEntraxeMP3();
            OnParamChanged(new EventArgs());
        }

        /// <summary>
        /// Evénement déclenché lors d'un changement du type de poutrelles primaires
        /// </summary>
        private void comboBoxPPrimaires_SelectedIndexChanged(object sender, EventArgs e)
        {
            _cep.typePoutrellePrimaire = (TypePoutrelle)comboBoxPPrimaires.SelectedItem;

            majHauteurMin();
            OnParamChanged(new EventArgs());
        }

        /// <summary>
        /// Evénement déclenché lors d'un changement du nombre d'appui des poutrelles secondaires
        /// </summary>
        private void comboBoxNbAppSecondaires_SelectedIndexChanged(object sender, EventArgs e)
        {
            // SelectedValue is the Item2 int of the bound tuple; it is cast directly, so the combo
            // must stay bound to those tuples.
            _cep.psNbApp = (int)comboBoxNbAppSecondaires.SelectedValue;
            OnParamChanged(new EventArgs());
        }

        /// <summary>
        /// Evénement déclenché lors d'un changement du nombre d'appui des poutrelles primaires
        /// </summary>
        private void comboBoxNbAppPrimaires_SelectedIndexChanged(object sender, EventArgs e)
        {
            _cep.ppNbApp = (int)comboBoxNbAppPrimaires.SelectedValue;
            OnParamChanged(new EventArgs());
        }

        /// <summary>
        /// Evénement déclenché lors d'un changement de la flèche des poutrelles
        /// </summary>
        private void textBoxFleche_TextChanged(object sender, EventArgs e)
        {
            timerFleche.Stop();
            timerFleche.Start();
        }

        /// <summary>
        /// Evénement déclenché lors d'un changement de la flèche des poutrelles après un délai d'attente
        /// </summary>
        private void timerFleche_Tick(object sender, EventArgs e)
        {
            timerFleche.Stop();
            parseTextBox(textBoxFleche, out _cep.flAdmUser, 200, 600, false);
        }

        /// <summary>
        /// Evénement déclenché lors d'un clic de l'utilisateur sur le pictogramme d'information sur la dimension des poutrelles
        /// </summary>
        private void pb_infoPoutrelles_Click(object sender, EventArgs e)
        {
            string url;
            if (Culture.CurrentIsEN())
                url = Constante.CheminBase + "\\Calcul\\info_dim_poutrelles_EN.pdf";
            else
                url = Constante.CheminBase + "\\Calcul\\info_dim_poutrelles.pdf";
            ToolBox.openFile(url);
        }

        /// <summary>
        /// Evénement déclenché lors d'un clic de l'utilisateur sur le pictogramme d'information sur l'entraxe entre CP
        /// </summary>
        private void pb_infoEntraxe_Click(object sender, EventArgs e)
        {
            string url;
            if (Culture.CurrentIsEN())
                url = Constante.CheminBase + "\\Calcul\\info_entraxe_poutrelles_EN.pdf";
            else
                url = Constante.CheminBase + "\\Calcul\\info_entraxe_poutrelles.pdf";
            ToolBox.openFile(url);
        }

        /// <summary>
        /// Opération permettant de vérifier la conformité d'un <see cref="TextBoxNum"/> et d'inscription la valeur dans les paramètres du calcul
        /// </summary>
        private void parseTextBox(TextBoxNum tb, out double value, double min, double max, bool isLongueurLargeur)
        {
            // A valid value clears this box from notValidcontrol, which isValid reads; length and
            // width raise their own event instead of ParamChanged.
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
                // On failure the out value still receives what TextBoxNum wrote, so the CEP field
                // may change while the box is listed as invalid.
                notValidcontrol.Add(tb);
            }
        }

        public void parseTextBoxMiniTour(TextBoxNum tb, out double value, double min, double max, bool isLongueurLargeur)
        {
            // The first argument is the stack height of the two beam types plus the panel: beam
            // heights divided by 100 and panel thickness by 1000 are summed, e.g. 20 and 16 with
            // 21 give 0.2 + 0.16 + 0.021 = 0.381.
            if (tb.parseTextBoxMinitour(out value, _cep.typePoutrellePrimaire.Hauteur/100 + _cep.typePoutrelleSecondaire.Hauteur / 100 + _cep.cp.Epaisseur / 1000, min, max))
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
        /// Evénement déclenché lors d'un clic sur le boutton d'accès aux poutrelles utilisateur
        /// </summary>
        private void buttonPoutrelleUtilisateur_Click(object sender, EventArgs e)
        {
            FM_PoutrelleUtilisateur fm = new FM_PoutrelleUtilisateur(bibPoutrelleSecondaire);
            fm.ShowDialog();
            // The primary library's user beams are rebuilt from the secondary library's user list,
            // so both stay in step after the dialog closes.
            bibPoutrellePrimaire.clearPoutrelleUser();
            foreach (TypePoutrelle poutrelle in bibPoutrelleSecondaire.bibPoutrelleUser.listPoutrelle)
            {
                bibPoutrellePrimaire.addPoutrelleUser(poutrelle);
            }

            majComboBoxPoutrelle(comboBoxPSecondaires, _cep.typePoutrelleSecondaire.Id, bibPoutrelleSecondaire.bibPoutrelleAll, comboBoxPSecondaires_SelectedIndexChanged);

            BibPoutrelle bibPP = bibPoutrellePrimaire.bibPoutrelleAll;
            majComboBoxPoutrelle(comboBoxPPrimaires, _cep.typePoutrellePrimaire.Id, bibPP, comboBoxPPrimaires_SelectedIndexChanged);
        }

        /// <summary>
        /// Opération permettant de mettre à jour une <see cref="ComboBox"/> des poutrelles
        /// </summary>
        private void majComboBoxPoutrelle(ComboBox cbb, string id, BibPoutrelle bibPoutrelle, EventHandler handler)
        {
            // Handler is detached while rebinding so the new data source and reselection by Id do
            // not overwrite the CEP beam type or raise ParamChanged.
            cbb.SelectedIndexChanged -= handler;
            cbb.DataSource = bibPoutrelle.listPoutrelle.ToArray();
            cbb.DisplayMember = "Nom";
            cbb.ValueMember = "Id";
            cbb.SelectedValue = id;
            cbb.SelectedIndexChanged += handler;
        }

        /// <summary>
        /// Opération permettant de mettre à jour la hauteur minimale de dalle
        /// </summary>
        private void majHauteurMin()
        {
            double dHHauteurMin = _cep.getHauteurMin(iHauteur.hauteurMin);
            if (_cep.hauteur < dHHauteurMin)
            {
                // Raising the text box's text here only restarts the debounce timer; the event is
                // muted during the assignment, but the later tick still raises ParamChanged after
                // parsing.
                EventHandler e = ParamChanged;
                ParamChanged = null;
                this.textBoxHauteurDalle.Text = dHHauteurMin.ToString();
                ParamChanged = e;
            }
        }

        /// <summary>
        /// Opération permettant de mettre à jour l'entraxe pour les poutrelles MP3 et P11
        /// </summary>
        private void majEntraxeMP3()
        {
            // ParamChanged is detached for the whole method so the forced values below do not
            // raise it; the event is restored at the end, so every path must reach the last line.
            EventHandler e = ParamChanged;
            ParamChanged = null;
            if (_cep.typePoutrelleSecondaire.Id == "MP3")
            {
                // Unchecking first raises checkBoxAutoEntraxe_CheckedChanged, which writes
                // EntraxeUser into the text box; the fixed spacing written next then overrides it.
                checkBoxAutoEntraxe.Checked = false;
                checkBoxAutoEntraxe.Enabled = false;
                // The text goes through the debounce timer, so EntraxeUser receives 17.5 only when
                // the tick parses it, and only if 17.5 lies within getEntraxeMinPS() and 150.
                textBoxEntraxe.Text = "17.5";
                textBoxEntraxe.Enabled = false;
                // The combo is bound to the tuples with Item2 as value, so 2 selects the "2
                // supports" entry; with ParamChanged detached, its handler still stores psNbApp
                // but raises nothing.
                comboBoxNbAppSecondaires.SelectedValue = 2;
                comboBoxNbAppSecondaires.Enabled = false;
            }
            else if (_cep.typePoutrelleSecondaire.Id == "P11")
            {
                checkBoxAutoEntraxe.Checked = false;
                checkBoxAutoEntraxe.Enabled = false;
                textBoxEntraxe.Text = "22";
                // Checked was set to false just above, so the box is always enabled here, unlike
                // the MP3 case where the spacing is locked.
                textBoxEntraxe.Enabled = !checkBoxAutoEntraxe.Checked;
                comboBoxNbAppSecondaires.Enabled = true;

            }
            else
            {
                // Only these other beam types give the automatic-spacing choice back; the current
                // check state is kept, not reset.
                checkBoxAutoEntraxe.Enabled = true;
                textBoxEntraxe.Enabled = !checkBoxAutoEntraxe.Checked;
                comboBoxNbAppSecondaires.Enabled = true;
            }
            ParamChanged = e;
        }

        /// <summary>
        /// Opération permettant de mettre à jour la charge d'exécution maximale
        /// </summary>
        private void majChargeMax()
        {
            double chargeMax = _cep.charge.getChargeMax();
            if (_cep.charge.ChargeExecution > chargeMax)
            {
                // Same muting as in majHauteurMin: the clamp to the maximum is then validated and
                // announced by the execution-load timer.
                EventHandler e = ParamChanged;
                ParamChanged = null;
                this.textBoxChargeBetonnage.Text = chargeMax.ToString();
                ParamChanged = e;
            }
        }

        /// <summary>
        /// Opération permettant de mettre à jour la hauteur de dalle en mode automatique
        /// </summary>
        public void setHauteur(bool miniTour)
        {
            if (miniTour)
            {
                // Level height for a mini tower is the stack of beams and panel plus 0.463; with
                // beams of 20 and 16 and a panel of 21 this gives 0.381 + 0.463 = 0.844. Setting
                // the text starts the height debounce timer, so the value is validated only after
                // 500 ms.
                double hauteurNiv = _cep.typePoutrellePrimaire.Hauteur / 100 + _cep.typePoutrelleSecondaire.Hauteur / 100 + _cep.cp.Epaisseur / 1000 + 0.463;
                textBoxHauteurDalle.Text = hauteurNiv.ToString();
              
            }
            else
            {
              textBoxHauteurDalle.Text = "4.5"; 
            }
            

        }
        /// <summary>
        /// Evénement déclenché lors d'un changement des paramètres de hauteur de la tour
        /// </summary>
        private void iHauteur_InfoHauteurChanged(object sender, EventArgs e)
        {
            if(iHauteur.isNiv50)
            {
                // With a half level the count is shown as the whole number followed by ",5", e.g.
                // 3 becomes "3,5", whatever the current culture.
                lb_AffichNbNiv.Text = iHauteur.nbNiv.ToString()+",5";             
            }
            else
            {
                lb_AffichNbNiv.Text = iHauteur.nbNiv.ToString();
            }
            if (iHauteur.miniTour)
            {
                // Handler is unhooked while parsing so that a height change raised by iHauteur
                // during this call does not re-enter this method.
                iHauteur.InfoHauteurChanged -= iHauteur_InfoHauteurChanged;
                parseTextBoxMiniTour(textBoxHauteurDalle, out _cep.hauteur, iHauteur.getHauteurMinMiniTour(), iHauteur.getHauteurMaxMiniTour(), false);
                iHauteur.InfoHauteurChanged += iHauteur_InfoHauteurChanged;
            }
            
        }

        private void buttonVerins_Click(object sender, EventArgs e)
        {
            iHauteur.showFMVerins(true);
        }

        private void checkBoxMiniTour_Click(object sender, EventArgs e)
        {

            // Checked already holds the new state when Click fires. The height is set before
            // miniTour changes, and calculerHauteur runs last so it sees the new mode and floor
            // list.
            if (checkBoxMiniTour.Checked)
            {
                setHauteur(true);
                iHauteur.miniTour = true;  
                omTaldaNor.isMiniTour = true;
                uC_Planchers1.disablePlancher();
                uC_Planchers1.removePlancher();
                iHauteur.calculerHauteur();
              
                    
            }
            else
            {
                setHauteur(false);
                iHauteur.miniTour = false;
                omTaldaNor.isMiniTour = false;
                uC_Planchers1.disablePlancher();
                uC_Planchers1.addPlancher();
                iHauteur.calculerHauteur();
            }
           

                
          

        }

        private void pictureBoxCP_Click(object sender, EventArgs e)
        {
            ToolBox.openFile(Constante.CheminBase + "\\Calcul\\MILLS-CP_FR.pdf");
        }
    }
}
