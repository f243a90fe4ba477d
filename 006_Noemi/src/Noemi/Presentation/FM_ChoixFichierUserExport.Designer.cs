namespace Noemi.Presentation
{
    partial class FM_ChoixFichierUserExport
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

        #region Code généré par le Concepteur Windows Form

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_ChoixFichierUserExport));
            this.cbUserBasePiece = new System.Windows.Forms.CheckBox();
            this.cbUserBibPoutrelle = new System.Windows.Forms.CheckBox();
            this.cbUserPrintParameters = new System.Windows.Forms.CheckBox();
            this.cbUserProfilParameters = new System.Windows.Forms.CheckBox();
            this.cbUserRef = new System.Windows.Forms.CheckBox();
            this.cbUserTarif = new System.Windows.Forms.CheckBox();
            this.cbUserTarifCalcule = new System.Windows.Forms.CheckBox();
            this.buttonExporter = new System.Windows.Forms.Button();
            this.buttonAnnuler = new System.Windows.Forms.Button();
            this.buttonEnvoiMail = new System.Windows.Forms.Button();
            this.labelTitre = new System.Windows.Forms.Label();
            this.cbAll = new System.Windows.Forms.CheckBox();
            this.SuspendLayout();
            // 
            // cbUserBasePiece
            // 
            resources.ApplyResources(this.cbUserBasePiece, "cbUserBasePiece");
            this.cbUserBasePiece.Name = "cbUserBasePiece";
            this.cbUserBasePiece.UseVisualStyleBackColor = true;
            // 
            // cbUserBibPoutrelle
            // 
            resources.ApplyResources(this.cbUserBibPoutrelle, "cbUserBibPoutrelle");
            this.cbUserBibPoutrelle.Name = "cbUserBibPoutrelle";
            this.cbUserBibPoutrelle.UseVisualStyleBackColor = true;
            // 
            // cbUserPrintParameters
            // 
            resources.ApplyResources(this.cbUserPrintParameters, "cbUserPrintParameters");
            this.cbUserPrintParameters.Name = "cbUserPrintParameters";
            this.cbUserPrintParameters.UseVisualStyleBackColor = true;
            // 
            // cbUserProfilParameters
            // 
            resources.ApplyResources(this.cbUserProfilParameters, "cbUserProfilParameters");
            this.cbUserProfilParameters.Name = "cbUserProfilParameters";
            this.cbUserProfilParameters.UseVisualStyleBackColor = true;
            // 
            // cbUserRef
            // 
            resources.ApplyResources(this.cbUserRef, "cbUserRef");
            this.cbUserRef.Name = "cbUserRef";
            this.cbUserRef.UseVisualStyleBackColor = true;
            // 
            // cbUserTarif
            // 
            resources.ApplyResources(this.cbUserTarif, "cbUserTarif");
            this.cbUserTarif.Name = "cbUserTarif";
            this.cbUserTarif.UseVisualStyleBackColor = true;
            // 
            // cbUserTarifCalcule
            // 
            resources.ApplyResources(this.cbUserTarifCalcule, "cbUserTarifCalcule");
            this.cbUserTarifCalcule.Name = "cbUserTarifCalcule";
            this.cbUserTarifCalcule.UseVisualStyleBackColor = true;
            // 
            // buttonExporter
            // 
            this.buttonExporter.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.buttonExporter, "buttonExporter");
            this.buttonExporter.Image = global::Noemi.Properties.Resources.Export;
            this.buttonExporter.Name = "buttonExporter";
            this.buttonExporter.UseVisualStyleBackColor = false;
            this.buttonExporter.Click += new System.EventHandler(this.buttonExporter_Click);
            // 
            // buttonAnnuler
            // 
            this.buttonAnnuler.BackColor = System.Drawing.Color.White;
            this.buttonAnnuler.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            resources.ApplyResources(this.buttonAnnuler, "buttonAnnuler");
            this.buttonAnnuler.Image = global::Noemi.Properties.Resources.annuler;
            this.buttonAnnuler.Name = "buttonAnnuler";
            this.buttonAnnuler.UseVisualStyleBackColor = false;
            // 
            // buttonEnvoiMail
            // 
            this.buttonEnvoiMail.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.buttonEnvoiMail, "buttonEnvoiMail");
            this.buttonEnvoiMail.Image = global::Noemi.Properties.Resources.email_16;
            this.buttonEnvoiMail.Name = "buttonEnvoiMail";
            this.buttonEnvoiMail.UseVisualStyleBackColor = false;
            this.buttonEnvoiMail.Click += new System.EventHandler(this.buttonEnvoiMail_Click);
            // 
            // labelTitre
            // 
            resources.ApplyResources(this.labelTitre, "labelTitre");
            this.labelTitre.Name = "labelTitre";
            // 
            // cbAll
            // 
            resources.ApplyResources(this.cbAll, "cbAll");
            this.cbAll.Name = "cbAll";
            this.cbAll.UseVisualStyleBackColor = true;
            this.cbAll.CheckedChanged += new System.EventHandler(this.cbAll_CheckedChanged);
            // 
            // FM_ChoixFichierUserExport
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.cbAll);
            this.Controls.Add(this.labelTitre);
            this.Controls.Add(this.buttonEnvoiMail);
            this.Controls.Add(this.buttonAnnuler);
            this.Controls.Add(this.buttonExporter);
            this.Controls.Add(this.cbUserTarifCalcule);
            this.Controls.Add(this.cbUserTarif);
            this.Controls.Add(this.cbUserRef);
            this.Controls.Add(this.cbUserProfilParameters);
            this.Controls.Add(this.cbUserPrintParameters);
            this.Controls.Add(this.cbUserBibPoutrelle);
            this.Controls.Add(this.cbUserBasePiece);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Name = "FM_ChoixFichierUserExport";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private System.Windows.Forms.CheckBox cbUserBasePiece;
        private System.Windows.Forms.CheckBox cbUserBibPoutrelle;
        private System.Windows.Forms.CheckBox cbUserPrintParameters;
        private System.Windows.Forms.CheckBox cbUserProfilParameters;
        private System.Windows.Forms.CheckBox cbUserRef;
        private System.Windows.Forms.CheckBox cbUserTarif;
        private System.Windows.Forms.CheckBox cbUserTarifCalcule;
        private System.Windows.Forms.Button buttonExporter;
        private System.Windows.Forms.Button buttonAnnuler;
        private System.Windows.Forms.Button buttonEnvoiMail;
        private System.Windows.Forms.Label labelTitre;
        private System.Windows.Forms.CheckBox cbAll;
    }
}
