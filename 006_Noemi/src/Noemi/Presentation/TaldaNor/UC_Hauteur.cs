/*
 * Edits one height in a text box, with up and down buttons and the arrow keys, and raises
 * HauteurChanged after each accepted change. Typed text is parsed in tb_HauteurFF_TextChanged and
 * capped at hmax. Code-driven updates go through afficherHauteurFF, which unhooks that handler so
 * that rewriting the text does not parse it again. initParam has to run before the mini-tour check
 * box is clicked, because that handler uses iHauteur, uneStructure and fmTecVol. afficherHauteur
 * loads the value and the lower-bound data from an InfoHauteur.
 */
using System;
using System.Data;
using System.Resources;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using System.Globalization;

using Noemi.Utilitaires;
using Noemi.Metier;


namespace Noemi.Presentation.TaldaNor
{
    public partial class UC_Hauteur : UserControl
    {
        protected ResourceManager maRM;
        /// <summary>
        /// Upper limit for the height, applied both when parsing typed text and in upHauteur.
        /// </summary>
        public const decimal hmax = 100M;

        /// <summary>
        /// Set by initParam; its plancher methods are called when the mini-tour box is toggled.
        /// </summary>
        public FM_TaldaNor fmTecVol;

        decimal hauteur;
        /// <summary>
        /// hauteurMin and nbNiv are read only by downHauteur to decide whether the height may go
        /// lower.
        /// </summary>
        float hauteurMin;
        int nbNiv;

        public InfoHauteur iHauteur { get; set; }
        public om_TaldaNor uneStructure { get; set; }

        /// <summary>
        /// Setting this property rewrites the text box without raising HauteurChanged.
        /// </summary>
        public decimal Hauteur 
        { 
            get { return hauteur; }
            set
            {
                hauteur = value;
                afficherHauteurFF();
            }
        }

        public float HauteurMin
        { 
            get { return hauteurMin; }
            set { hauteurMin = value; }
        }

        public int NbNiv 
        { 
            get { return nbNiv; }
            set { nbNiv = value; }
        }

        #region Initialisation

        public UC_Hauteur()
        {
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
            InitializeComponent();


            
        }

        /// <summary>
        /// Setting Checked here raises CheckedChanged rather than the Click handler wired in the
        /// designer, so loading the state neither resets the height nor changes the plancher
        /// options.
        /// </summary>
        public void initParam(om_TaldaNor _uneStructure, InfoHauteur _iHauteur, FM_TaldaNor _fmTecVol)
        {
            uneStructure = _uneStructure;
            this.iHauteur = _iHauteur;
            this.fmTecVol = _fmTecVol;
            this.checkBoxMiniTour.Checked = this.iHauteur.miniTour;
        }


        #endregion

        #region GESTION DES EVENTS

        #region Gestion de l'Event HauteurChanged
        /// <summary>
        /// Declaration de l'Event HauteurChanged
        /// </summary>
        public event EventHandler HauteurChanged;
        /// <summary>
        /// Propriété d'accès à l'Event HauteurChanged qui permet de déclencher l'Event
        /// </summary>
        /// <param name="e"></param>
        protected virtual void OnHauteurChanged(EventArgs e)
        {
            if (HauteurChanged != null) HauteurChanged(this, e);
        }

        #endregion

        #endregion

        /// <summary>
        /// The text is assigned with the TextChanged handler attached, so the value is parsed,
        /// capped and reported through HauteurChanged like typed input.
        /// </summary>
        public void setHauteur(bool miniTour)
        {
            if (miniTour)
            {
                this.tb_HauteurFF.Text = "0.47";
            }
            else
            {
                this.tb_HauteurFF.Text = "4.5";
            }
        }

        /// <summary>
        /// Empty text is skipped here; tb_HauteurFF_Leave turns it into 0.
        /// </summary>
        private void tb_HauteurFF_TextChanged(object sender, EventArgs e)
        {

            try
            {
                if (this.tb_HauteurFF.Text != "")
                {
                    String cs = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;

                    try
                    {
                        // Both '.' and ',' are replaced by the culture's decimal separator, so
                        // under a French culture "4.5" becomes "4,5" and parses to 4.5.
                        hauteur = decimal.Parse(this.tb_HauteurFF.Text.Replace(".", cs).Replace(",", cs));

                        if (hauteur > Noemi.Presentation.TaldaNor.UC_Hauteur.hmax)
                        {

                            MessageBox.Show(String.Format(maRM.GetString("SF_HauteurLimite"), Noemi.Presentation.TaldaNor.UC_Hauteur.hmax) + "\n" + maRM.GetString("HauteurLimite1"), 
                                                            maRM.GetString("Avertissement"), 
                                                            MessageBoxButtons.OK, 
                                                            MessageBoxIcon.Information);
                            hauteur = Noemi.Presentation.TaldaNor.UC_Hauteur.hmax;
                        }

                        // Raised on every successful parse, so typing "12" raises it once after
                        // "1" and again after "12".
                        OnHauteurChanged(e);

                    }
                    catch (FormatException) {
                        MessageBox.Show(maRM.GetString("ErreurSaisieNumerique"), maRM.GetString("ErreurSaisie"),
                                            MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        // Restores the last valid value; this assignment re-enters this handler,
                        // which parses the text and raises HauteurChanged again.
                        this.tb_HauteurFF.Text = hauteur.ToString("0.00"); }
                    catch (Exception ex)
                    {
                        NoemiError ne = new NoemiError(maRM.GetString("ErreurSaisie"), "\nNoemi.Ent_Automatique.tb_Hauteur_TextChanged()", ex.Message);
                        ne.ShowError();
                        ne.PushError();
                    }
                }
            }
            catch (FormatException) {
                MessageBox.Show(maRM.GetString("ErreurSaisieNumerique"), maRM.GetString("ErreurSaisie"),
                                        MessageBoxButtons.OK, MessageBoxIcon.Warning); }
        }

        /// <summary>
        /// Allows digits, backspace, and one '.' or ',' only while the text has no separator; e.g.
        /// with "4.5" in the box, a typed ',' is rejected.
        /// </summary>
        private void tb_HauteurFF_KeyPress(object sender, KeyPressEventArgs e)
        {
            //sert à ne pas accepter les caractères non numériques
            int res = 0;
            string key = "" + e.KeyChar;
            TextBox tb = (TextBox)sender;
            int nb = 0;
            e.Handled = !(int.TryParse("" + e.KeyChar, out res));

            foreach (char cinTb in tb.Text)
            {
                if (cinTb.ToString().Equals(".") || cinTb.ToString().Equals(","))
                    nb++;
            }

            if (e.Handled && nb == 0)
            {
                if (e.Handled)
                    e.Handled = !key.Equals(".");
                if (e.Handled)
                    e.Handled = !key.Equals(",");
            }

            if (e.Handled)                                      // c'est pour uniquement empêcher le BIP sous windows 7
                e.Handled = !("" + e.KeyChar).Equals("\b");     // quand on supprime un caractère
        }

        /// <summary>
        /// Key code 38 is the Up arrow and 40 the Down arrow; the step rules are the same as for
        /// the buttons.
        /// </summary>
        private void tb_HauteurFF_KeyDown(object sender, KeyEventArgs e)
        {
            int key = int.Parse(e.KeyValue.ToString());
            switch (key)
            {
                case 38: //flèche haute
                    upHauteur();
                    break;

                case 40: //flèche basse
                    downHauteur();
                    break;

            }
        }

        /// <summary>
        /// Reformats to two decimals and raises HauteurChanged even when the value did not change.
        /// </summary>
        private void tb_HauteurFF_Leave(object sender, EventArgs e)
        {
            if (this.tb_HauteurFF.Text == "")
                hauteur = 0;
            afficherHauteurFF();
            OnHauteurChanged(e);
        }

        private void bt_hauteurUpFF_Click(object sender, EventArgs e)
        {// bouton flèche haute pour faire varier la hauteur
            upHauteur();
        }

        private void bt_hauteurDownFF_Click(object sender, EventArgs e)
        { // bouton flèche basse pour faire varier la hauteur
            downHauteur();
        }

        /// <summary>
        /// Steps by 1 only if the result stays at or below hmax, e.g. 99.5 is not raised because
        /// 100.5 exceeds 100.
        /// </summary>
        private void upHauteur()
        {
            if (this.hauteur + 1M <= UC_Hauteur.hmax)
            {
                this.hauteur += 1M;
                afficherHauteurFF();
                OnHauteurChanged(new EventArgs());
            }
        }

        /// <summary>
        /// With one level or fewer, the height may not go below hauteurMin: 3 with a minimum of 2.5
        /// stays at 3, since 2 is less than 2.5. With more than one level there is no lower check.
        /// </summary>
        private void downHauteur()
        {
            if ((this.nbNiv <= 1 && this.hauteur - 1M >= (decimal)this.hauteurMin) || this.nbNiv > 1)
            {
                this.hauteur -= 1M;
                afficherHauteurFF();
                OnHauteurChanged(new EventArgs());
            }
        }

        /// <summary>
        /// The handler is unhooked so that writing the text does not parse it again or raise
        /// HauteurChanged a second time; the caret position is put back afterwards.
        /// </summary>
        private void afficherHauteurFF()
        {
            this.tb_HauteurFF.TextChanged -= new EventHandler(tb_HauteurFF_TextChanged);
            int positionTB = tb_HauteurFF.SelectionStart;

            this.tb_HauteurFF.Text = this.hauteur.ToString("0.00");
            tb_HauteurFF.SelectionStart = positionTB;
            this.tb_HauteurFF.TextChanged += new EventHandler(tb_HauteurFF_TextChanged);
        }

        public void focusHauteur()
        {
            this.tb_HauteurFF.Focus();
            this.tb_HauteurFF.SelectAll();
        }

        /// <summary>
        /// Hauteur is set first and only rewrites the text; NbNiv and HauteurMin affect only later
        /// downHauteur calls.
        /// </summary>
        public void afficherHauteur(InfoHauteur iHauteur)
        {
            this.Hauteur = iHauteur.hauteurFF;
            this.NbNiv = iHauteur.nbNiv;
            this.HauteurMin = iHauteur.hauteurMin;
        }

        /// <summary>
        /// Checking sets the text to 0.47, which raises HauteurChanged through TextChanged, then
        /// removes and disables plancher and trappe. Unchecking sets 4.5 and re-enables them, but
        /// does not add back what was removed.
        /// </summary>
        private void checkBoxMiniTour_Click(object sender, EventArgs e)
        {
            if (this.checkBoxMiniTour.Checked)
            {
                setHauteur(true);
                iHauteur.miniTour = true;
                uneStructure.isMiniTour = true;
                this.fmTecVol.removePlancher();
                this.fmTecVol.disablePlancher();
                this.fmTecVol.removePlancherTrappe();
                this.fmTecVol.disablePlancherTrappe();
            }
            else
            {
                setHauteur(false);
                uneStructure.isMiniTour = false;
                iHauteur.miniTour = false;
                this.fmTecVol.enablePlancher();
                this.fmTecVol.enablePlancherTrappe();

            }
        }
    }
}
