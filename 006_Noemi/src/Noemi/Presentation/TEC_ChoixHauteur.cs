/*
 * Modal dialog offering two candidate frame level counts, passed in as type1 and type2, each shown
 * with a minimum and maximum height in metres. The heights come from constants chosen by
 * indexFourche. Clicking one of the two count labels stores that count in nbNiveauCadre and closes
 * with OK. Modifier closes with Abort, and Annuler or Escape closes with Cancel. The constructor
 * must run InitializeComponent before initLabel, because initLabel writes into labels created
 * there.
 */
namespace Noemi.Presentation
{
    using System;
    using System.Drawing;
    using System.Windows.Forms;
    using System.ComponentModel;
    using System.Resources;
    using Noemi.Utilitaires;
    using Noemi.Metier;

    public class TEC_ChoixHauteur : Form
    {
        #region Attributs

        /// <summary>
        /// Candidate counts shown on lbl_Type1 and lbl_Type2 and returned through nbNiveauCadre.
        /// </summary>
        private int choix1;
        private int choix2;

        private IContainer components;
        private Label label1;
        private Label label2;
        private GroupBox groupBox1;
        private Label lbl_Type1;
        private Label lbl_Type2;
        private GroupBox groupBox2;
        private Label lbl_HTMini2;
        private Label lbl_HTMini1;
        private GroupBox groupBox3;
        private Label lbl_HtMaxi2;
        private Label lbl_HtMaxi1;
        private Button BT_Modifier;
        private Button BT_Annuler;

        #endregion // Attributs

        #region Propriétés

        /// <summary>
        /// Set only by a click on a count label, just before the dialog closes with OK; otherwise
        /// it stays 0.
        /// </summary>
        public int nbNiveauCadre { get; private set; }

        #endregion // Propriétés

        #region Constructeurs

        public TEC_ChoixHauteur(int type1, int type2, int indexFourche)
        {
            this.InitializeComponent();

            ToolBox.initSocieteForm(this);

            this.choix1 = type1;
            this.choix2 = type2;
            this.initLabel(indexFourche);
        }

        #endregion // Constructeurs

        #region Méthodes

        private void initLabel(int indexFourche)
        {
            float Hauteurchappe;
            float depassChappe;
            float espace;
            // indexFourche 0 and 1 have their own constants; any other value, including a negative
            // one, falls to the last set.
            if (indexFourche == 0)
            {
                Hauteurchappe = 1.82f;
                depassChappe = 0.39f;
                espace = 1.46f;
            }
            else if (indexFourche == 1)
            {
                Hauteurchappe = 1.816f;
                depassChappe = 0.341f;
                espace = 1.441f;
            }
            else
            {
                Hauteurchappe = 1.82f;
                depassChappe = 0.37f;
                espace = 1.46f;
            }

            this.lbl_Type1.Text = this.choix1.ToString();
            this.lbl_Type2.Text = this.choix2.ToString();

            // With a count of 1, the first minimum is the fixed Hauteurchappe value instead of
            // count plus depassChappe. Example with indexFourche 0: choix1 = 1 gives 1.82 m, and
            // choix1 = 2 gives 2 + 0.39 = 2.39 m.
            if (this.choix1 == 1)
            {
                this.lbl_HTMini1.Text = $"{Hauteurchappe} m";
            }
            else
            {
                this.lbl_HTMini1.Text = $"{this.choix1 + depassChappe} m";
            }

            // The maximum is count plus espace, e.g. 2 + 1.46 = 3.46 m for indexFourche 0. The int
            // is added as a float, and the interpolated text uses the current culture's decimal
            // separator.
            this.lbl_HtMaxi1.Text = $"{this.choix1 + espace} m";

            // The second count always uses count plus depassChappe, even when it equals 1.
            this.lbl_HTMini2.Text = $"{this.choix2 + depassChappe} m";
            this.lbl_HtMaxi2.Text = $"{this.choix2 + espace} m";
        }

        #endregion // Méthodes

        #region Accès formulaire

        /// <summary>Clic sur le bouton Modifier.</summary>
        /// <remarks>Renvoi à la saisi.</remarks>
        private void BT_Modifier_Click(object sender, EventArgs e)
        {
            // Abort is a different result from Annuler's Cancel, so the caller can tell the two
            // buttons apart.
            this.DialogResult = DialogResult.Abort;
        }

        /// <summary>Clic sur le bouton Annuler.</summary>
        /// <remarks>Retour au site.</remarks>
        private void BT_Annuler_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
        }

        /// <summary>Clic sur le label du choix 1.</summary>
        private void lbl_Type1_Click(object sender, EventArgs e)
        {
            this.nbNiveauCadre = this.choix1;
            // Setting DialogResult closes the modal form, so nbNiveauCadre must be assigned first.
            this.DialogResult = DialogResult.OK;
        }

        /// <summary>Clic sur le label du choix 2.</summary>
        private void lbl_Type2_Click(object sender, EventArgs e)
        {
            this.nbNiveauCadre = this.choix2;
            this.DialogResult = DialogResult.OK;
        }

        #endregion // Accès formulaire

        #region Composants

        protected override void Dispose(bool disposing)
        {
            if (disposing && this.components != null)
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(TEC_ChoixHauteur));
            this.label1 = new Label();
            this.label2 = new Label();
            this.groupBox1 = new GroupBox();
            this.lbl_Type1 = new Label();
            this.lbl_Type2 = new Label();
            this.groupBox2 = new GroupBox();
            this.lbl_HTMini2 = new Label();
            this.lbl_HTMini1 = new Label();
            this.groupBox3 = new GroupBox();
            this.lbl_HtMaxi2 = new Label();
            this.lbl_HtMaxi1 = new Label();
            this.BT_Modifier = new Button();
            this.BT_Annuler = new Button();
            this.groupBox1.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.SuspendLayout();
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.BackColor = Color.Transparent;
            this.label1.Name = "label1";
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.BackColor = Color.Transparent;
            this.label2.Name = "label2";
            // 
            // groupBox1
            // 
            this.groupBox1.BackColor = Color.Transparent;
            this.groupBox1.Controls.Add(this.lbl_Type1);
            this.groupBox1.Controls.Add(this.lbl_Type2);
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // lbl_Type1
            // 
            this.lbl_Type1.BackColor = Color.White;
            this.lbl_Type1.BorderStyle = BorderStyle.FixedSingle;
            this.lbl_Type1.Cursor = Cursors.Hand;
            resources.ApplyResources(this.lbl_Type1, "lbl_Type1");
            this.lbl_Type1.Name = "lbl_Type1";
            this.lbl_Type1.Click += new EventHandler(this.lbl_Type1_Click);
            // 
            // lbl_Type2
            // 
            this.lbl_Type2.BackColor = Color.White;
            this.lbl_Type2.BorderStyle = BorderStyle.FixedSingle;
            this.lbl_Type2.Cursor = Cursors.Hand;
            resources.ApplyResources(this.lbl_Type2, "lbl_Type2");
            this.lbl_Type2.Name = "lbl_Type2";
            this.lbl_Type2.Click += new EventHandler(this.lbl_Type2_Click);
            // 
            // groupBox2
            // 
            this.groupBox2.BackColor = Color.Transparent;
            this.groupBox2.Controls.Add(this.lbl_HTMini2);
            this.groupBox2.Controls.Add(this.lbl_HTMini1);
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // lbl_HTMini2
            // 
            resources.ApplyResources(this.lbl_HTMini2, "lbl_HTMini2");
            this.lbl_HTMini2.Name = "lbl_HTMini2";
            // 
            // lbl_HTMini1
            // 
            resources.ApplyResources(this.lbl_HTMini1, "lbl_HTMini1");
            this.lbl_HTMini1.Name = "lbl_HTMini1";
            // 
            // groupBox3
            // 
            this.groupBox3.BackColor = Color.Transparent;
            this.groupBox3.Controls.Add(this.lbl_HtMaxi2);
            this.groupBox3.Controls.Add(this.lbl_HtMaxi1);
            resources.ApplyResources(this.groupBox3, "groupBox3");
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.TabStop = false;
            // 
            // lbl_HtMaxi2
            // 
            resources.ApplyResources(this.lbl_HtMaxi2, "lbl_HtMaxi2");
            this.lbl_HtMaxi2.Name = "lbl_HtMaxi2";
            // 
            // lbl_HtMaxi1
            // 
            resources.ApplyResources(this.lbl_HtMaxi1, "lbl_HtMaxi1");
            this.lbl_HtMaxi1.Name = "lbl_HtMaxi1";
            // 
            // BT_Modifier
            // 
            this.BT_Modifier.BackColor = Color.White;
            resources.ApplyResources(this.BT_Modifier, "BT_Modifier");
            this.BT_Modifier.Name = "BT_Modifier";
            this.BT_Modifier.UseVisualStyleBackColor = false;
            this.BT_Modifier.Click += new EventHandler(this.BT_Modifier_Click);
            // 
            // BT_Annuler
            // 
            this.BT_Annuler.BackColor = Color.White;
            resources.ApplyResources(this.BT_Annuler, "BT_Annuler");
            this.BT_Annuler.DialogResult = DialogResult.Cancel;
            this.BT_Annuler.Image = Noemi.Properties.Resources.annuler_16;
            this.BT_Annuler.Name = "BT_Annuler";
            this.BT_Annuler.UseVisualStyleBackColor = false;
            this.BT_Annuler.Click += new EventHandler(this.BT_Annuler_Click);
            // 
            // TEC_ChoixHauteur
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.CancelButton = this.BT_Annuler;
            this.Controls.Add(this.BT_Annuler);
            this.Controls.Add(this.BT_Modifier);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.groupBox3);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.FormBorderStyle = FormBorderStyle.FixedToolWindow;
            this.Name = "TEC_ChoixHauteur";
            this.ShowInTaskbar = false;
            this.SizeGripStyle = SizeGripStyle.Hide;
            this.groupBox1.ResumeLayout(false);
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion // Composants
    }
}
