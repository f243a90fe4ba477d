using System;
using System.Windows.Forms;

namespace Noemi.Presentation.Calcul
{
    /// <summary>
    /// Fenêtre de saisie de la masse volumique du béton.
    /// </summary>
    public class FM_Beton : System.Windows.Forms.Form
    {
        /// <summary>
        /// Holds the last accepted density; it changes only through init or a successful parse in
        /// saveCharge.
        /// </summary>
        private double _MasseVolBeton;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.TextBox textMasseVolBeton;
        private System.Windows.Forms.Label labelMasseVolBeton;
        private System.Windows.Forms.Label labelUniteMasseVolBeton;
        private System.Windows.Forms.Button bt_Annuler;
        internal System.Windows.Forms.Button bt_Valider;
        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Meaningful after the dialog returns OK; after Cancel it still holds the value passed to
        /// init, or 0 if init was never called.
        /// </summary>
        public double MasseVolBeton
        {
            get { return this._MasseVolBeton; }
        }

        public FM_Beton()
        {
            //
            // Requis pour la prise en charge de Windows Form Designer
            //
            InitializeComponent();

            Noemi.Utilitaires.ToolBox.initSocieteForm(this);
        }

        /// <summary>
        /// Utilise la masse volumique passée en paramètre pour initialiser le champ du formulaire.
        /// </summary>
        /// <param name="masseVolBeton"></param>
        public void init(double masseVolBeton)
        {
            this._MasseVolBeton = masseVolBeton;
            this.textMasseVolBeton.Text = this._MasseVolBeton.ToString();
        }

        /// <summary>
        /// Méthode événement, déclenchée lors du clic sur le bouton valider.
        /// Enregistre la saisie et valide. Si la valeur saisie n'est pas convertible,
        /// le message d'erreur est affiché et la fenêtre reste ouverte.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void bt_Valider_Click(object sender, System.EventArgs e)
        {
            // Only parse errors are caught; DialogResult stays unset, so the form stays open for
            // the user to correct the entry.
            try
            {
                this.saveCharge();
                DialogResult = DialogResult.OK;
            }
            catch (FormatException ex)
            {
                MessageBox.Show(ex.Message);
            }
            catch (OverflowException exe)
            {
                MessageBox.Show(exe.Message);
            }
        }

        /// <summary>
        /// Méthode événement déclenchée lors du clic sur le bouton annuler de la fenêtre. Renvoie
        /// un DialogResult.Cancel pour indiquer qu'il s'agit d'une annulation et pas d'une modification
        /// effective.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void bt_Annuler_Click(object sender, System.EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }

        /// <summary>
        /// Enregistre la masse volumique saisie dans le formulaire.
        /// Utilise Convert.ToDouble() pour passer le string en double.
        /// </summary>
        private void saveCharge()
        {
            // Throws FormatException for empty or non-numeric text and OverflowException beyond
            // the double range; the field is then left unchanged.
            this._MasseVolBeton = Convert.ToDouble(this.textMasseVolBeton.Text);
        }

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

        #region Code généré par le Concepteur Windows Form

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_Beton));
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.textMasseVolBeton = new System.Windows.Forms.TextBox();
            this.labelMasseVolBeton = new System.Windows.Forms.Label();
            this.labelUniteMasseVolBeton = new System.Windows.Forms.Label();
            this.bt_Annuler = new System.Windows.Forms.Button();
            this.bt_Valider = new System.Windows.Forms.Button();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Controls.Add(this.textMasseVolBeton);
            this.groupBox1.Controls.Add(this.labelMasseVolBeton);
            this.groupBox1.Controls.Add(this.labelUniteMasseVolBeton);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // textMasseVolBeton
            // 
            resources.ApplyResources(this.textMasseVolBeton, "textMasseVolBeton");
            this.textMasseVolBeton.Name = "textMasseVolBeton";
            // 
            // labelMasseVolBeton
            // 
            resources.ApplyResources(this.labelMasseVolBeton, "labelMasseVolBeton");
            this.labelMasseVolBeton.Name = "labelMasseVolBeton";
            // 
            // labelUniteMasseVolBeton
            // 
            resources.ApplyResources(this.labelUniteMasseVolBeton, "labelUniteMasseVolBeton");
            this.labelUniteMasseVolBeton.Name = "labelUniteMasseVolBeton";
            // 
            // bt_Annuler
            // 
            resources.ApplyResources(this.bt_Annuler, "bt_Annuler");
            this.bt_Annuler.BackColor = global::System.Drawing.Color.White;
            this.bt_Annuler.DialogResult = global::System.Windows.Forms.DialogResult.Cancel;
            this.bt_Annuler.Image = global::Noemi.Properties.Resources.annuler;
            this.bt_Annuler.Name = "bt_Annuler";
            this.bt_Annuler.UseVisualStyleBackColor = false;
            this.bt_Annuler.Click += new System.EventHandler(this.bt_Annuler_Click);
            // 
            // bt_Valider
            // 
            resources.ApplyResources(this.bt_Valider, "bt_Valider");
            this.bt_Valider.BackColor = global::System.Drawing.Color.White;
            this.bt_Valider.Image = global::Noemi.Properties.Resources.ok_32;
            this.bt_Valider.Name = "bt_Valider";
            this.bt_Valider.UseVisualStyleBackColor = false;
            this.bt_Valider.Click += new System.EventHandler(this.bt_Valider_Click);
            // 
            // FM_Beton
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.bt_Annuler);
            this.Controls.Add(this.bt_Valider);
            this.Controls.Add(this.groupBox1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_Beton";
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);

        }
        #endregion
    }
}
