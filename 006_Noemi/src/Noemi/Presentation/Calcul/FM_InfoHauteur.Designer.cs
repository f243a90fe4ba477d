namespace Noemi.Presentation.Calcul
{
    partial class FM_InfoHauteur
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_InfoHauteur));
            this.pictureBoxInfoHauteur = new System.Windows.Forms.PictureBox();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxInfoHauteur)).BeginInit();
            this.SuspendLayout();
            // 
            // pictureBoxInfoHauteur
            // 
            resources.ApplyResources(this.pictureBoxInfoHauteur, "pictureBoxInfoHauteur");
            this.pictureBoxInfoHauteur.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBoxInfoHauteur.Name = "pictureBoxInfoHauteur";
            this.pictureBoxInfoHauteur.TabStop = false;
            this.pictureBoxInfoHauteur.Click += new System.EventHandler(this.pictureBoxInfoLiaison_Click);
            // 
            // FM_InfoHauteur
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.pictureBoxInfoHauteur);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_InfoHauteur";
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxInfoHauteur)).EndInit();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.PictureBox pictureBoxInfoHauteur;
    }
}
