namespace Noemi.Presentation.Calcul
{
    partial class FM_Poutre
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_Poutre));
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.textBoxLongueur = new System.Windows.Forms.TextBox();
            this.labelLongueur = new System.Windows.Forms.Label();
            this.labelUniteLongueur = new System.Windows.Forms.Label();
            this.textBoxHauteur = new System.Windows.Forms.TextBox();
            this.labelHauteur = new System.Windows.Forms.Label();
            this.labelUniteHauteur = new System.Windows.Forms.Label();
            this.textBoxLargeur = new System.Windows.Forms.TextBox();
            this.labelLargeur = new System.Windows.Forms.Label();
            this.labelUniteLargeur = new System.Windows.Forms.Label();
            this.bt_Annuler = new System.Windows.Forms.Button();
            this.bt_Valider = new System.Windows.Forms.Button();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Controls.Add(this.textBoxLongueur);
            this.groupBox1.Controls.Add(this.labelLongueur);
            this.groupBox1.Controls.Add(this.labelUniteLongueur);
            this.groupBox1.Controls.Add(this.textBoxHauteur);
            this.groupBox1.Controls.Add(this.labelHauteur);
            this.groupBox1.Controls.Add(this.labelUniteHauteur);
            this.groupBox1.Controls.Add(this.textBoxLargeur);
            this.groupBox1.Controls.Add(this.labelLargeur);
            this.groupBox1.Controls.Add(this.labelUniteLargeur);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // textBoxLongueur
            // 
            resources.ApplyResources(this.textBoxLongueur, "textBoxLongueur");
            this.textBoxLongueur.Name = "textBoxLongueur";
            this.textBoxLongueur.TextChanged += new System.EventHandler(this.textBoxLongueur_TextChanged);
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
            // textBoxHauteur
            // 
            resources.ApplyResources(this.textBoxHauteur, "textBoxHauteur");
            this.textBoxHauteur.Name = "textBoxHauteur";
            this.textBoxHauteur.TextChanged += new System.EventHandler(this.textBoxHauteur_TextChanged);
            // 
            // labelHauteur
            // 
            resources.ApplyResources(this.labelHauteur, "labelHauteur");
            this.labelHauteur.Name = "labelHauteur";
            // 
            // labelUniteHauteur
            // 
            resources.ApplyResources(this.labelUniteHauteur, "labelUniteHauteur");
            this.labelUniteHauteur.Name = "labelUniteHauteur";
            // 
            // textBoxLargeur
            // 
            resources.ApplyResources(this.textBoxLargeur, "textBoxLargeur");
            this.textBoxLargeur.Name = "textBoxLargeur";
            this.textBoxLargeur.TextChanged += new System.EventHandler(this.textBoxLargeur_TextChanged);
            // 
            // labelLargeur
            // 
            resources.ApplyResources(this.labelLargeur, "labelLargeur");
            this.labelLargeur.Name = "labelLargeur";
            // 
            // labelUniteLargeur
            // 
            resources.ApplyResources(this.labelUniteLargeur, "labelUniteLargeur");
            this.labelUniteLargeur.Name = "labelUniteLargeur";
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
            // FM_Poutre
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.bt_Annuler);
            this.Controls.Add(this.bt_Valider);
            this.Controls.Add(this.groupBox1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_Poutre";
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.TextBox textBoxLargeur;
        private System.Windows.Forms.Label labelLargeur;
        private System.Windows.Forms.Label labelUniteLargeur;
        private System.Windows.Forms.Button bt_Annuler;
        internal System.Windows.Forms.Button bt_Valider;
        private System.Windows.Forms.TextBox textBoxLongueur;
        private System.Windows.Forms.Label labelLongueur;
        private System.Windows.Forms.Label labelUniteLongueur;
        private System.Windows.Forms.TextBox textBoxHauteur;
        private System.Windows.Forms.Label labelHauteur;
        private System.Windows.Forms.Label labelUniteHauteur;
    }
}
