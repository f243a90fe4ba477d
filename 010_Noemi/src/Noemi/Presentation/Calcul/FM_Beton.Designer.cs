using System;

namespace Noemi.Presentation.Calcul
{
    public class FM_Beton : System.Windows.Forms.Form
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.TextBox textMasseVolBeton;
        private System.Windows.Forms.Label labelMasseVolBeton;
        private System.Windows.Forms.Label labelUniteMasseVolBeton;
        private System.Windows.Forms.Button bt_Annuler;
        internal System.Windows.Forms.Button bt_Valider;
        private double _MasseVolBeton;
        public double MasseVolBeton
        {
            get { return _MasseVolBeton; }
        }

        public FM_Beton()
        {
            InitializeComponent();
            Noemi.Utilitaires.ToolBox.initSocieteForm(this);
        }

        public void init(double masseVolBeton)
        {
            _MasseVolBeton = masseVolBeton;

            textMasseVolBeton.Text = _MasseVolBeton.ToString();
        }

        private void bt_Valider_Click(object sender, EventArgs e)
        {

            try
            {
                saveCharge();
                this.DialogResult = System.Windows.Forms.DialogResult.OK;
            }
            catch (FormatException ex)
            {
                System.Windows.Forms.MessageBox.Show(ex.Message);
            }
            catch (OverflowException oe)
            {
                System.Windows.Forms.MessageBox.Show(oe.Message);
            }

        }

        private void bt_Annuler_Click(object sender, EventArgs e)
        {
            this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
        }

        private void saveCharge()
        {

            _MasseVolBeton = Convert.ToDouble(textMasseVolBeton.Text);

        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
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
            this.bt_Annuler.BackColor = System.Drawing.Color.White;
            this.bt_Annuler.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.bt_Annuler.Image = global::Noemi.Properties.Resources.annuler;
            this.bt_Annuler.Name = "bt_Annuler";
            this.bt_Annuler.UseVisualStyleBackColor = false;
            this.bt_Annuler.Click += new System.EventHandler(this.bt_Annuler_Click);
            // 
            // bt_Valider
            // 
            resources.ApplyResources(this.bt_Valider, "bt_Valider");
            this.bt_Valider.BackColor = System.Drawing.Color.White;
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
