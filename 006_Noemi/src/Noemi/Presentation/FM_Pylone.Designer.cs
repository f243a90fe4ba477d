namespace Noemi.Presentation
{
    partial class FM_Pylone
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_Pylone));
            this.tbHauteur = new System.Windows.Forms.TextBox();
            this.labelHauteur = new System.Windows.Forms.Label();
            this.gb_Nombre = new System.Windows.Forms.GroupBox();
            this.num_NbPylone = new System.Windows.Forms.NumericUpDown();
            this.bt_Annule = new System.Windows.Forms.Button();
            this.bt_Ok = new System.Windows.Forms.Button();
            this.labelmetre = new System.Windows.Forms.Label();
            this.labelConfigValue = new System.Windows.Forms.Label();
            this.labelHauteurMax = new System.Windows.Forms.Label();
            this.labelHauteurMin = new System.Windows.Forms.Label();
            this.labelChargeAdmissible = new System.Windows.Forms.Label();
            this.labelHauteurMinValeur = new System.Windows.Forms.Label();
            this.labelHauteurMaxValeur = new System.Windows.Forms.Label();
            this.labelChargeAdmissibleValeur = new System.Windows.Forms.Label();
            this.radioButtonTypeS = new System.Windows.Forms.RadioButton();
            this.radioButtonTypeB = new System.Windows.Forms.RadioButton();
            this.groupBoxHauteur = new System.Windows.Forms.GroupBox();
            this.labelErreur = new System.Windows.Forms.Label();
            this.labelLimiteHauteurTypeB = new System.Windows.Forms.Label();
            this.labelLimiteHauteurTypeS = new System.Windows.Forms.Label();
            this.groupBoxType = new System.Windows.Forms.GroupBox();
            this.groupBoxInfo = new System.Windows.Forms.GroupBox();
            this.labelCofnig = new System.Windows.Forms.Label();
            this.gb_Nombre.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.num_NbPylone)).BeginInit();
            this.groupBoxHauteur.SuspendLayout();
            this.groupBoxType.SuspendLayout();
            this.groupBoxInfo.SuspendLayout();
            this.SuspendLayout();
            // 
            // tbHauteur
            // 
            resources.ApplyResources(this.tbHauteur, "tbHauteur");
            this.tbHauteur.Name = "tbHauteur";
            this.tbHauteur.TextChanged += new System.EventHandler(this.tb_Hauteur_TextChanged);
            this.tbHauteur.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tbHauteur_KeyPress);
            // 
            // labelHauteur
            // 
            resources.ApplyResources(this.labelHauteur, "labelHauteur");
            this.labelHauteur.Name = "labelHauteur";
            // 
            // gb_Nombre
            // 
            this.gb_Nombre.BackColor = System.Drawing.Color.Transparent;
            this.gb_Nombre.Controls.Add(this.num_NbPylone);
            resources.ApplyResources(this.gb_Nombre, "gb_Nombre");
            this.gb_Nombre.Name = "gb_Nombre";
            this.gb_Nombre.TabStop = false;
            // 
            // num_NbPylone
            // 
            this.num_NbPylone.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.num_NbPylone, "num_NbPylone");
            this.num_NbPylone.Maximum = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            this.num_NbPylone.Minimum = new decimal(new int[] {
            1000,
            0,
            0,
            -2147483648});
            this.num_NbPylone.Name = "num_NbPylone";
            this.num_NbPylone.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
            // 
            // bt_Annule
            // 
            resources.ApplyResources(this.bt_Annule, "bt_Annule");
            this.bt_Annule.BackColor = System.Drawing.Color.White;
            this.bt_Annule.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.bt_Annule.Image = global::Noemi.Properties.Resources.annuler_16;
            this.bt_Annule.Name = "bt_Annule";
            this.bt_Annule.UseVisualStyleBackColor = false;
            this.bt_Annule.Click += new System.EventHandler(this.bt_Annule_Click);
            // 
            // bt_Ok
            // 
            resources.ApplyResources(this.bt_Ok, "bt_Ok");
            this.bt_Ok.BackColor = System.Drawing.Color.White;
            this.bt_Ok.Image = global::Noemi.Properties.Resources.ok_16;
            this.bt_Ok.Name = "bt_Ok";
            this.bt_Ok.UseVisualStyleBackColor = false;
            this.bt_Ok.Click += new System.EventHandler(this.bt_Ok_Click);
            // 
            // labelmetre
            // 
            resources.ApplyResources(this.labelmetre, "labelmetre");
            this.labelmetre.Name = "labelmetre";
            // 
            // labelConfigValue
            // 
            resources.ApplyResources(this.labelConfigValue, "labelConfigValue");
            this.labelConfigValue.Name = "labelConfigValue";
            // 
            // labelHauteurMax
            // 
            resources.ApplyResources(this.labelHauteurMax, "labelHauteurMax");
            this.labelHauteurMax.Name = "labelHauteurMax";
            // 
            // labelHauteurMin
            // 
            resources.ApplyResources(this.labelHauteurMin, "labelHauteurMin");
            this.labelHauteurMin.Name = "labelHauteurMin";
            // 
            // labelChargeAdmissible
            // 
            resources.ApplyResources(this.labelChargeAdmissible, "labelChargeAdmissible");
            this.labelChargeAdmissible.Name = "labelChargeAdmissible";
            // 
            // labelHauteurMinValeur
            // 
            resources.ApplyResources(this.labelHauteurMinValeur, "labelHauteurMinValeur");
            this.labelHauteurMinValeur.Name = "labelHauteurMinValeur";
            // 
            // labelHauteurMaxValeur
            // 
            resources.ApplyResources(this.labelHauteurMaxValeur, "labelHauteurMaxValeur");
            this.labelHauteurMaxValeur.Name = "labelHauteurMaxValeur";
            // 
            // labelChargeAdmissibleValeur
            // 
            resources.ApplyResources(this.labelChargeAdmissibleValeur, "labelChargeAdmissibleValeur");
            this.labelChargeAdmissibleValeur.Name = "labelChargeAdmissibleValeur";
            // 
            // radioButtonTypeS
            // 
            resources.ApplyResources(this.radioButtonTypeS, "radioButtonTypeS");
            this.radioButtonTypeS.Name = "radioButtonTypeS";
            this.radioButtonTypeS.TabStop = true;
            this.radioButtonTypeS.UseVisualStyleBackColor = true;
            // 
            // radioButtonTypeB
            // 
            resources.ApplyResources(this.radioButtonTypeB, "radioButtonTypeB");
            this.radioButtonTypeB.Name = "radioButtonTypeB";
            this.radioButtonTypeB.TabStop = true;
            this.radioButtonTypeB.UseVisualStyleBackColor = true;
            this.radioButtonTypeB.CheckedChanged += new System.EventHandler(this.radioButtonTypeB_CheckedChanged);
            // 
            // groupBoxHauteur
            // 
            this.groupBoxHauteur.Controls.Add(this.labelErreur);
            this.groupBoxHauteur.Controls.Add(this.labelLimiteHauteurTypeB);
            this.groupBoxHauteur.Controls.Add(this.labelLimiteHauteurTypeS);
            this.groupBoxHauteur.Controls.Add(this.tbHauteur);
            this.groupBoxHauteur.Controls.Add(this.labelHauteur);
            this.groupBoxHauteur.Controls.Add(this.labelmetre);
            resources.ApplyResources(this.groupBoxHauteur, "groupBoxHauteur");
            this.groupBoxHauteur.Name = "groupBoxHauteur";
            this.groupBoxHauteur.TabStop = false;
            // 
            // labelErreur
            // 
            resources.ApplyResources(this.labelErreur, "labelErreur");
            this.labelErreur.BackColor = System.Drawing.Color.White;
            this.labelErreur.ForeColor = System.Drawing.Color.Red;
            this.labelErreur.Name = "labelErreur";
            // 
            // labelLimiteHauteurTypeB
            // 
            resources.ApplyResources(this.labelLimiteHauteurTypeB, "labelLimiteHauteurTypeB");
            this.labelLimiteHauteurTypeB.Name = "labelLimiteHauteurTypeB";
            // 
            // labelLimiteHauteurTypeS
            // 
            resources.ApplyResources(this.labelLimiteHauteurTypeS, "labelLimiteHauteurTypeS");
            this.labelLimiteHauteurTypeS.Name = "labelLimiteHauteurTypeS";
            // 
            // groupBoxType
            // 
            this.groupBoxType.Controls.Add(this.radioButtonTypeB);
            this.groupBoxType.Controls.Add(this.radioButtonTypeS);
            resources.ApplyResources(this.groupBoxType, "groupBoxType");
            this.groupBoxType.Name = "groupBoxType";
            this.groupBoxType.TabStop = false;
            // 
            // groupBoxInfo
            // 
            this.groupBoxInfo.Controls.Add(this.labelCofnig);
            this.groupBoxInfo.Controls.Add(this.labelHauteurMax);
            this.groupBoxInfo.Controls.Add(this.labelConfigValue);
            this.groupBoxInfo.Controls.Add(this.labelHauteurMin);
            this.groupBoxInfo.Controls.Add(this.labelChargeAdmissibleValeur);
            this.groupBoxInfo.Controls.Add(this.labelChargeAdmissible);
            this.groupBoxInfo.Controls.Add(this.labelHauteurMaxValeur);
            this.groupBoxInfo.Controls.Add(this.labelHauteurMinValeur);
            resources.ApplyResources(this.groupBoxInfo, "groupBoxInfo");
            this.groupBoxInfo.Name = "groupBoxInfo";
            this.groupBoxInfo.TabStop = false;
            // 
            // labelCofnig
            // 
            resources.ApplyResources(this.labelCofnig, "labelCofnig");
            this.labelCofnig.Name = "labelCofnig";
            // 
            // FM_Pylone
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.groupBoxInfo);
            this.Controls.Add(this.groupBoxType);
            this.Controls.Add(this.groupBoxHauteur);
            this.Controls.Add(this.bt_Annule);
            this.Controls.Add(this.bt_Ok);
            this.Controls.Add(this.gb_Nombre);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Name = "FM_Pylone";
            this.gb_Nombre.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.num_NbPylone)).EndInit();
            this.groupBoxHauteur.ResumeLayout(false);
            this.groupBoxHauteur.PerformLayout();
            this.groupBoxType.ResumeLayout(false);
            this.groupBoxType.PerformLayout();
            this.groupBoxInfo.ResumeLayout(false);
            this.groupBoxInfo.PerformLayout();
            this.ResumeLayout(false);

        }

        private System.Windows.Forms.TextBox tbHauteur;
        private System.Windows.Forms.Label labelHauteur;
        private System.Windows.Forms.GroupBox gb_Nombre;
        internal System.Windows.Forms.NumericUpDown num_NbPylone;
        private System.Windows.Forms.Button bt_Annule;
        private System.Windows.Forms.Button bt_Ok;
        private System.Windows.Forms.Label labelmetre;
        private System.Windows.Forms.Label labelConfigValue;
        private System.Windows.Forms.Label labelHauteurMax;
        private System.Windows.Forms.Label labelHauteurMin;
        private System.Windows.Forms.Label labelChargeAdmissible;
        private System.Windows.Forms.Label labelHauteurMinValeur;
        private System.Windows.Forms.Label labelHauteurMaxValeur;
        private System.Windows.Forms.Label labelChargeAdmissibleValeur;
        private System.Windows.Forms.RadioButton radioButtonTypeS;
        private System.Windows.Forms.RadioButton radioButtonTypeB;
        private System.Windows.Forms.GroupBox groupBoxHauteur;
        private System.Windows.Forms.GroupBox groupBoxType;
        private System.Windows.Forms.GroupBox groupBoxInfo;
        private System.Windows.Forms.Label labelCofnig;
        private System.Windows.Forms.Label labelLimiteHauteurTypeS;
        private System.Windows.Forms.Label labelLimiteHauteurTypeB;
        private System.Windows.Forms.Label labelErreur;
    }
}
