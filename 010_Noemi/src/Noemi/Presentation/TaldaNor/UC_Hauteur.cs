/*
 * A WinForms user control for entering one decimal height, kept in the hauteur field and shown in
 * tb_HauteurFF with two decimals. Typed keys are filtered, and each text change is parsed, capped
 * at hmax and announced through HauteurChanged. The arrow keys and the two spin buttons step the
 * value by 1, within hmax above and, below, a bound that depends on nbNiv and hauteurMin.
 * afficherHauteurFF rewrites the text with TextChanged unhooked, so display updates are not parsed
 * again. initParam must run before the mini-tower checkbox is clicked, because that handler writes
 * to iHauteur, uneStructure and fmTecVol.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Data;
using System.Windows.Forms;
using Noemi.Metier; 
using Noemi.Utilitaires_Winform;
using Noemi.Utilitaires;
using System.Globalization;
using System.Resources;


namespace Noemi.Presentation.TaldaNor
{
    /// <summary>
    /// Description résumée de UC_Hauteur.
    /// </summary>
    public class UC_Hauteur : UserControl
    {


        /// <summary>
        /// Looks up the localized texts shown in the warning and error boxes; it is built in the
        /// constructor before InitializeComponent.
        /// </summary>
        protected System.Resources.ResourceManager maRM;


        #region attribut
            /// <summary>
            /// Current height value, the source for the two-decimal text in tb_HauteurFF and for
            /// the up and down steps.
            /// </summary>
            private decimal hauteur = 0;
            /// <summary>
            /// Lower bound that downHauteur checks only while nbNiv is 1 or less; it is stored as a
            /// float and cast to decimal for the comparison.
            /// </summary>
            private float hauteurMin = 0;
            /// <summary>
            /// Level count; any value above 1 lets downHauteur step below hauteurMin.
            /// </summary>
            private int nbNiv = 0;

            public InfoHauteur iHauteur { get; set; }
            public om_TaldaNor uneStructure { get; set; }
            public FM_TaldaNor fmTecVol;

            /// <summary>
            /// Setting Hauteur refreshes the text box but does not raise HauteurChanged, so loading
            /// a value does not notify listeners.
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
                set
                {
                    nbNiv = value;
                }
            }
        #endregion

        #region "constructeur - destructeur"
            public UC_Hauteur()
            {

               
                maRM = new System.Resources.ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
                InitializeComponent();
            }

       
            /// <summary>
            /// Must be called before checkBoxMiniTour is clicked, because its handler dereferences
            /// all three references. Setting Checked here does not raise the Click handler, so
            /// loading the mini-tower state leaves the height and the floor controls on fmTecVol
            /// unchanged.
            /// </summary>
            public void initParam(om_TaldaNor _uneStructure, InfoHauteur _iHauteur, FM_TaldaNor _fmTecVol)
            {
                uneStructure = _uneStructure;
                iHauteur = _iHauteur;
                fmTecVol = _fmTecVol;

                checkBoxMiniTour.Checked = iHauteur.miniTour;
            }
        #endregion
        #region "evenements"
            /// <summary>
            /// Raised after the user changes the height by typing, stepping or leaving the box;
            /// sets through Hauteur or afficherHauteur do not raise it.
            /// </summary>
            public event EventHandler HauteurChanged;
            protected virtual void OnHauteurChanged(EventArgs e)
            {
                if (HauteurChanged != null)
                    HauteurChanged(this, e);
            }
        #endregion

        /// <summary>
        /// modifie valeur de la hauteur du mini tour (0.47) ou hauteur classique (4.5)
        /// </summary>
        /// <param name="miniTour"></param>
        public void setHauteur(bool miniTour)
        {
            // Writing Text while TextChanged is hooked runs the parse path, so the new height is
            // stored and HauteurChanged is raised; for example, true gives hauteur 0.47.
            if ( miniTour )
            {
                this.tb_HauteurFF.Text = "0.47";
            }
            else
            {
                this.tb_HauteurFF.Text = "4.5";
            }
        }


        /// <summary>
        /// Gestion saisie texte, verification format nb reel
        /// ATENTION, a pocompris : si exponentielle, le programme génère une exception
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void tb_HauteurFF_TextChanged(object sender, EventArgs e)
        {

            // Control du format decimal
            try
            {
                // An empty box is not parsed here; tb_HauteurFF_Leave turns it into 0 when focus
                // moves away.
                if (tb_HauteurFF.Text != "")
                {
                    string CurSep = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
                    // Both '.' and ',' become the current culture's separator, so "4,5" and "4.5"
                    // both parse as 4.5 under any culture.
                    string Value = tb_HauteurFF.Text.Replace(".", CurSep).Replace(",", CurSep);

                    try
                    {
                        hauteur = decimal.Parse(Value);

                        // Values above hmax are capped after the message, for example 150 is
                        // stored as 100; the box still shows the typed text until
                        // afficherHauteurFF next runs.
                        if (hauteur > hmax)
                        {
                            MessageBox.Show(string.Format(maRM.GetString("SF_HauteurLimite"), hmax) + "\n" + maRM.GetString("HauteurLimite1"), maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                            hauteur = hmax;
                        }

                        // Raised on every successful parse, so listeners see each intermediate
                        // value while the user types, for example 1 and then 12.
                        OnHauteurChanged(e);
                    }

                    catch (System.FormatException)
                    {

                        MessageBox.Show(maRM.GetString("ErreurSaisieNumerique"), maRM.GetString("ErreurSaisie"),      MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        // The failed parse left hauteur unchanged, so this puts back the last good
                        // value; TextChanged is still hooked, so this assignment re-enters the
                        // handler and parses that value again.
                        tb_HauteurFF.Text = hauteur.ToString("0.00");

                    }
                    catch (Exception except)
                    {
                        NoemiError E = new Noemi.Utilitaires.NoemiError(maRM.GetString("ErreurSaisie"), "\nNoemi.Ent_Automatique.tb_Hauteur_TextChanged()", except.Message);
                        E.ShowError();
                        E.PushError();
                    }
                }
            }
            catch (System.FormatException)
            {
                MessageBox.Show(maRM.GetString("ErreurSaisieNumerique"), maRM.GetString("ErreurSaisie"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        /// <summary>
        /// seul les chiffres sont autorisés pour la saisie
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void tb_HauteurFF_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Digits are accepted at once; a non-digit sets Handled, which rejects the key unless
            // a rule below clears it again.
            int num = 0;                            // numero du caractere tape
            bool ret = Int32.TryParse(Convert.ToChar(e.KeyChar).ToString(), out num);
            string chaine = e.KeyChar.ToString();
            TextBox tb1 = (TextBox)sender;
            int nb = 0;

            e.Handled = ret == true ? false : true;

            foreach (char item in tb1.Text)
            {
                if (item.ToString().Equals(".") || item.ToString().Equals(","))
                    nb++;
            }

            // A '.' or ',' is let through only when the text holds no separator yet; for example,
            // with "4.5" in the box a ',' is rejected.
            if (e.Handled == true && nb == 0)
            {
                e.Handled = chaine.Equals(".") == true ? false : true;

                if (e.Handled)
                    e.Handled = chaine.Equals(",") == true ? false : true;
            }

            // Backspace is always allowed so the user can delete characters.
            if (e.Handled)
                e.Handled = e.KeyChar.ToString().Equals("\u0008") == true ? false : true;

        }

        private void tb_HauteurFF_KeyDown(object sender, KeyEventArgs e)
        {
            // KeyValue 38 and 40 are the key codes of the up and down arrow keys, which step the
            // value like the spin buttons.
            int touche = int.Parse(e.KeyValue.ToString());

            // fleche du haut
            if (touche == 38)
                upHauteur();

            // flache du bas
            if (touche == 40)
                downHauteur();

        }

        /// <summary>
        /// Leaving the box reformats the text to two decimals and always raises HauteurChanged,
        /// even if the value did not change; an empty box becomes 0.00.
        /// </summary>
        private void tb_HauteurFF_Leave(object sender, EventArgs e)
        {
            if (tb_HauteurFF.Text == "")
                hauteur = 0;

            afficherHauteurFF();
            OnHauteurChanged(e);
        }

        private void bt_hauteurUpFF_Click(object sender, EventArgs e)
        {
            upHauteur();
        }

        private void bt_hauteurDownFF_Click(object sender, EventArgs e)
        {
            downHauteur();
        }

        /// <summary>
        /// Steps by 1 only when the result stays at or under hmax; for example, 99.5 is refused
        /// because 100.5 exceeds 100. A refused step raises no event.
        /// </summary>
        private void upHauteur()
        {

            if ((hauteur + 1) <= hmax)
            {
                hauteur += 1;
                afficherHauteurFF();
                OnHauteurChanged(new System.EventArgs());
            }
        }


        private void downHauteur()
        {

            // With more than one level the step is always taken; otherwise the result must stay at
            // or above hauteurMin. For example, with nbNiv 1, hauteurMin 2.5 and hauteur 3.2 the
            // step is refused because 2.2 is below 2.5.
            if ((this.nbNiv > 1) || ((hauteur - 1) >= ((decimal)hauteurMin)))
            {


                hauteur -= 1;
                afficherHauteurFF();
                OnHauteurChanged(new System.EventArgs());
            }
        }


        /// <summary>
        /// TextChanged is unhooked during the rewrite, so the reformatted text is not parsed and
        /// does not raise HauteurChanged; the caret position is restored afterwards.
        /// </summary>
        private void afficherHauteurFF()
        {
            this.tb_HauteurFF.TextChanged -= this.tb_HauteurFF_TextChanged;
            int pos = this.tb_HauteurFF.SelectionStart;
            
            this.tb_HauteurFF.Text = hauteur.ToString("0.00");
            this.tb_HauteurFF.SelectionStart = pos;
            
            this.tb_HauteurFF.TextChanged += this.tb_HauteurFF_TextChanged;
        }


        /// <summary>
        /// Focuses the box and selects all of its text, so the next keystroke replaces the value.
        /// </summary>
        public void focusHauteur()
        {
            tb_HauteurFF.Focus();
            tb_HauteurFF.SelectAll();
        }

        /// <summary>
        /// Loads the three values from iHauteur without raising HauteurChanged; Hauteur is set
        /// first, which also refreshes the text box.
        /// </summary>
        public void afficherHauteur(InfoHauteur iHauteur)
        {

            Hauteur = iHauteur.hauteurFF;
            NbNiv = iHauteur.nbNiv;
            HauteurMin = iHauteur.hauteurMin;
        }


        private void checkBoxMiniTour_Click(object sender, EventArgs e)
        {
                        
            // Checked has already toggled when Click runs, so it holds the new state. Checking
            // sets 0.47, then removes and disables both floor options on fmTecVol. Unchecking sets
            // 4.5 and re-enables both options without adding them back. The mini-tower flag is
            // kept in both iHauteur and uneStructure.
            if ( checkBoxMiniTour.Checked )
            {
               
                setHauteur(true);
                iHauteur.miniTour = true;
                uneStructure.isMiniTour = true;

                fmTecVol.removePlancher();
                fmTecVol.disablePlancher();

                fmTecVol.removePlancherTrappe();
                fmTecVol.disablePlancherTrappe();


            }
            else
            {
                setHauteur(false);

                uneStructure.isMiniTour = false;
                iHauteur.miniTour = false;

                fmTecVol.enablePlancher();
                fmTecVol.enablePlancherTrappe();
            }
        }

        #region  Code généré par le Concepteur de composants
        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.GroupBox grpb_HauteurPlanc;
        private Button bt_hauteurDownFF;
        private Button bt_hauteurUpFF;
        private Label lb_HauteurMetreFF;
        private TextBox tb_HauteurFF;
        private CheckBox checkBoxMiniTour;


        /// <summary>
        /// Nettoyage des ressources utilisées.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UC_Hauteur));
            this.grpb_HauteurPlanc = new System.Windows.Forms.GroupBox();
            this.checkBoxMiniTour = new System.Windows.Forms.CheckBox();
            this.bt_hauteurDownFF = new System.Windows.Forms.Button();
            this.bt_hauteurUpFF = new System.Windows.Forms.Button();
            this.tb_HauteurFF = new System.Windows.Forms.TextBox();
            this.lb_HauteurMetreFF = new System.Windows.Forms.Label();
            this.grpb_HauteurPlanc.SuspendLayout();
            this.SuspendLayout();
            // 
            // grpb_HauteurPlanc
            // 
            this.grpb_HauteurPlanc.BackColor = System.Drawing.Color.Transparent;
            this.grpb_HauteurPlanc.Controls.Add(this.checkBoxMiniTour);
            this.grpb_HauteurPlanc.Controls.Add(this.bt_hauteurDownFF);
            this.grpb_HauteurPlanc.Controls.Add(this.bt_hauteurUpFF);
            this.grpb_HauteurPlanc.Controls.Add(this.tb_HauteurFF);
            this.grpb_HauteurPlanc.Controls.Add(this.lb_HauteurMetreFF);
            resources.ApplyResources(this.grpb_HauteurPlanc, "grpb_HauteurPlanc");
            this.grpb_HauteurPlanc.Name = "grpb_HauteurPlanc";
            this.grpb_HauteurPlanc.TabStop = false;
            // 
            // checkBoxMiniTour
            // 
            resources.ApplyResources(this.checkBoxMiniTour, "checkBoxMiniTour");
            this.checkBoxMiniTour.Name = "checkBoxMiniTour";
            this.checkBoxMiniTour.UseVisualStyleBackColor = true;
            this.checkBoxMiniTour.Click += new System.EventHandler(this.checkBoxMiniTour_Click);
            // 
            // bt_hauteurDownFF
            // 
            this.bt_hauteurDownFF.BackgroundImage = global::Noemi.Properties.Resources.spin_buttondown;
            this.bt_hauteurDownFF.FlatAppearance.BorderSize = 0;
            resources.ApplyResources(this.bt_hauteurDownFF, "bt_hauteurDownFF");
            this.bt_hauteurDownFF.Name = "bt_hauteurDownFF";
            this.bt_hauteurDownFF.UseVisualStyleBackColor = true;
            this.bt_hauteurDownFF.Click += new System.EventHandler(this.bt_hauteurDownFF_Click);
            // 
            // bt_hauteurUpFF
            // 
            this.bt_hauteurUpFF.BackgroundImage = global::Noemi.Properties.Resources.spin_buttonup;
            this.bt_hauteurUpFF.FlatAppearance.BorderSize = 0;
            resources.ApplyResources(this.bt_hauteurUpFF, "bt_hauteurUpFF");
            this.bt_hauteurUpFF.Name = "bt_hauteurUpFF";
            this.bt_hauteurUpFF.UseVisualStyleBackColor = true;
            this.bt_hauteurUpFF.Click += new System.EventHandler(this.bt_hauteurUpFF_Click);
            // 
            // tb_HauteurFF
            // 
            this.tb_HauteurFF.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.tb_HauteurFF, "tb_HauteurFF");
            this.tb_HauteurFF.Name = "tb_HauteurFF";
            this.tb_HauteurFF.TextChanged += new System.EventHandler(this.tb_HauteurFF_TextChanged);
            this.tb_HauteurFF.KeyDown += new System.Windows.Forms.KeyEventHandler(this.tb_HauteurFF_KeyDown);
            this.tb_HauteurFF.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb_HauteurFF_KeyPress);
            this.tb_HauteurFF.Leave += new System.EventHandler(this.tb_HauteurFF_Leave);
            // 
            // lb_HauteurMetreFF
            // 
            resources.ApplyResources(this.lb_HauteurMetreFF, "lb_HauteurMetreFF");
            this.lb_HauteurMetreFF.Name = "lb_HauteurMetreFF";
            // 
            // UC_Hauteur
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.grpb_HauteurPlanc);
            this.Name = "UC_Hauteur";
            this.grpb_HauteurPlanc.ResumeLayout(false);
            this.grpb_HauteurPlanc.PerformLayout();
            this.ResumeLayout(false);

        }
        #endregion


        /// <summary>
        /// Upper limit for the height: the typing path caps values to it, while upHauteur refuses
        /// any step that would cross it.
        /// </summary>
        public const decimal hmax = 100;
    }
}
