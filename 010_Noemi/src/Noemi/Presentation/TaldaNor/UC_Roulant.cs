/*
 * A WinForms user control where a level count from 2 to 5 is chosen with a NumericUpDown, and the
 * derived floor height (count minus 0.5 m) is shown beside it. EnregistrementStructure writes that
 * height and the count into an om_TaldaNor with galet feet. Clicks on the two image panels are
 * passed on to listeners as Auto4pClick and Auto6pClick.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Noemi.Metier;

namespace Noemi.Presentation.TaldaNor
{
    /// <summary>
    /// Description résumée de UC_Roulant.
    /// </summary>
    public class UC_Roulant : System.Windows.Forms.UserControl
    {

        #region attribut
        /// <summary>
        /// Mirrors nup_NbNiv.Value; the NbNiv setter and the ValueChanged handler keep the two in
        /// step.
        /// </summary>
        private int nbNiv = 0;
        #endregion

        #region propriete
        /// <summary>
        /// Setting a value changes nup_NbNiv, whose ValueChanged handler then updates the label; a
        /// value outside 2 to 5 makes NumericUpDown throw ArgumentOutOfRangeException.
        /// </summary>
        public int NbNiv
        {
            set
            {
                nbNiv = value;
                this.nup_NbNiv.Value = value;
            }

            get { return nbNiv; }
        }
        #endregion

        // appeler lors d'un clic sur l'image automatisation 4 poteaux
        public event EventHandler Auto4pClick;
        /// <summary>
        /// Raises Auto4pClick only when a listener is attached.
        /// </summary>
        protected virtual void OnAuto4pClickEvent(System.EventArgs e)
        {
            if (Auto4pClick != null)
                Auto4pClick(this, e);
        }

        // appeler lors d'un clic sur l'image automatisation 6 poteaux
        public event EventHandler Auto6pClick;
        protected virtual void OnAuto6pClickEvent(System.EventArgs e)
        {
            if (Auto6pClick != null)
                Auto6pClick(this, e);
        }

        #region constructeur et destructeur
        public UC_Roulant()
        {
            InitializeComponent();
            // 2 equals the spinner's initial value, so ValueChanged does not fire and the label is
            // filled explicitly on the next line.
            NbNiv = 2;
            afficherHauteur();
        }
        #endregion

        private void nup_NbNiv_ValueChanged(object sender, EventArgs e)
        {
            nbNiv = (int)nup_NbNiv.Value;
            afficherHauteur();
        }

        private void afficherHauteur()
        {
            this.labelValHauteur.Text = getHauteurPl().ToString() + " m";
        }

        /// <summary>
        /// Reads the spinner directly rather than nbNiv; for example, 3 levels give 2.5.
        /// </summary>
        private decimal getHauteurPl()
        {
            return (this.nup_NbNiv.Value - 0.5m);
        }

        private void panelImgAuto4p_Click(object sender, EventArgs e)
        {
            OnAuto4pClickEvent(e);
        }

        private void panelImgAuto6p_Click(object sender, EventArgs e)
        {
            OnAuto6pClickEvent(e);
        }

        public void EnregistrementStructure(om_TaldaNor uneStructure)
        {
            // With 3 levels hpl is 2.5, so the floor height is 2.5 and the fork height, minimum
            // and maximum are all 3.5; values ending in .5 convert to float without loss.
            float hpl = Convert.ToSingle(getHauteurPl());

            uneStructure.piedType = PiedType.galet;
            uneStructure.nbNiv = nbNiv;
            uneStructure.HauteurFFourche = (decimal)hpl + 1;
            uneStructure.HauteurPlancher = hpl;
            // The floor height is marked as derived from the level count rather than entered by
            // the user.
            uneStructure.isUserHauteurPl = false;
            uneStructure.HauteurMin = hpl + 1;
            uneStructure.HauteurMax = hpl + 1;
        }

        #region  Code généré par le Concepteur de composants
        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private GroupBox grpb_Hauteur;
        private GroupBox groupBoxAutoMake;
        private Panel panelImgAuto6p;
        private Panel panelImgAuto4p;
        private NumericUpDown nup_NbNiv;
        private Label labelNbNiv;
        private Label labelValHauteur;
        private Label labelHauteurPl;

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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UC_Roulant));
            this.grpb_Hauteur = new System.Windows.Forms.GroupBox();
            this.labelValHauteur = new System.Windows.Forms.Label();
            this.labelHauteurPl = new System.Windows.Forms.Label();
            this.labelNbNiv = new System.Windows.Forms.Label();
            this.nup_NbNiv = new System.Windows.Forms.NumericUpDown();
            this.groupBoxAutoMake = new System.Windows.Forms.GroupBox();
            this.panelImgAuto6p = new System.Windows.Forms.Panel();
            this.panelImgAuto4p = new System.Windows.Forms.Panel();
            this.grpb_Hauteur.SuspendLayout();
            this.nup_NbNiv.BeginInit();
            this.groupBoxAutoMake.SuspendLayout();
            this.SuspendLayout();
            // 
            // grpb_Hauteur
            // 
            this.grpb_Hauteur.BackColor = System.Drawing.Color.Transparent;
            this.grpb_Hauteur.Controls.Add(this.labelValHauteur);
            this.grpb_Hauteur.Controls.Add(this.labelHauteurPl);
            this.grpb_Hauteur.Controls.Add(this.labelNbNiv);
            this.grpb_Hauteur.Controls.Add(this.nup_NbNiv);
            resources.ApplyResources(this.grpb_Hauteur, "grpb_Hauteur");
            this.grpb_Hauteur.Name = "grpb_Hauteur";
            this.grpb_Hauteur.TabStop = false;
            // 
            // labelValHauteur
            // 
            resources.ApplyResources(this.labelValHauteur, "labelValHauteur");
            this.labelValHauteur.Name = "labelValHauteur";
            // 
            // labelHauteurPl
            // 
            resources.ApplyResources(this.labelHauteurPl, "labelHauteurPl");
            this.labelHauteurPl.Name = "labelHauteurPl";
            // 
            // labelNbNiv
            // 
            resources.ApplyResources(this.labelNbNiv, "labelNbNiv");
            this.labelNbNiv.Name = "labelNbNiv";
            // 
            // nup_NbNiv
            // 
            resources.ApplyResources(this.nup_NbNiv, "nup_NbNiv");
            this.nup_NbNiv.Maximum = new decimal(new int[] {
            5,
            0,
            0,
            0});
            this.nup_NbNiv.Minimum = new decimal(new int[] {
            2,
            0,
            0,
            0});
            this.nup_NbNiv.Name = "nup_NbNiv";
            this.nup_NbNiv.Value = new decimal(new int[] {
            2,
            0,
            0,
            0});
            this.nup_NbNiv.ValueChanged += new System.EventHandler(this.nup_NbNiv_ValueChanged);
            // 
            // groupBoxAutoMake
            // 
            this.groupBoxAutoMake.BackColor = System.Drawing.Color.Transparent;
            this.groupBoxAutoMake.Controls.Add(this.panelImgAuto6p);
            this.groupBoxAutoMake.Controls.Add(this.panelImgAuto4p);
            resources.ApplyResources(this.groupBoxAutoMake, "groupBoxAutoMake");
            this.groupBoxAutoMake.Name = "groupBoxAutoMake";
            this.groupBoxAutoMake.TabStop = false;
            // 
            // panelImgAuto6p
            // 
            this.panelImgAuto6p.BackgroundImage = global::Noemi.Properties.Resources.tec6p;
            this.panelImgAuto6p.Cursor = System.Windows.Forms.Cursors.Hand;
            resources.ApplyResources(this.panelImgAuto6p, "panelImgAuto6p");
            this.panelImgAuto6p.Name = "panelImgAuto6p";
            this.panelImgAuto6p.Click += new System.EventHandler(this.panelImgAuto6p_Click);
            // 
            // panelImgAuto4p
            // 
            this.panelImgAuto4p.BackgroundImage = global::Noemi.Properties.Resources.tec4p;
            this.panelImgAuto4p.Cursor = System.Windows.Forms.Cursors.Hand;
            resources.ApplyResources(this.panelImgAuto4p, "panelImgAuto4p");
            this.panelImgAuto4p.Name = "panelImgAuto4p";
            this.panelImgAuto4p.Click += new System.EventHandler(this.panelImgAuto4p_Click);
            // 
            // UC_Roulant
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.grpb_Hauteur);
            this.Controls.Add(this.groupBoxAutoMake);
            this.Name = "UC_Roulant";
            this.grpb_Hauteur.ResumeLayout(false);
            this.grpb_Hauteur.PerformLayout();
            this.nup_NbNiv.EndInit();
            this.groupBoxAutoMake.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        #endregion
    }
}
