namespace Belsalix.Presentation.TaldaNor
{
    partial class FM_InfoLiaison
    {
        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Nettoyage des ressources utilisées.
        /// </summary>
        /// <param name="disposing">true si les ressources managées doivent être supprimées ; sinon, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_InfoLiaison));
            this.labelHauteurLiaison = new System.Windows.Forms.Label();
            this.labelPitch = new System.Windows.Forms.Label();
            this.pictureBoxInfoLiaison = new System.Windows.Forms.PictureBox();
            this.labelDecHautLiaison = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxInfoLiaison)).BeginInit();
            this.SuspendLayout();
            // 
            // labelHauteurLiaison
            // 
            resources.ApplyResources(this.labelHauteurLiaison, "labelHauteurLiaison");
            this.labelHauteurLiaison.Name = "labelHauteurLiaison";
            // 
            // labelPitch
            // 
            resources.ApplyResources(this.labelPitch, "labelPitch");
            this.labelPitch.Name = "labelPitch";
            // 
            // pictureBoxInfoLiaison
            // 
            resources.ApplyResources(this.pictureBoxInfoLiaison, "pictureBoxInfoLiaison");
            this.pictureBoxInfoLiaison.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBoxInfoLiaison.Name = "pictureBoxInfoLiaison";
            this.pictureBoxInfoLiaison.TabStop = false;
            this.pictureBoxInfoLiaison.Click += new System.EventHandler(this.pictureBoxInfoLiaison_Click);
            // 
            // labelDecHautLiaison
            // 
            resources.ApplyResources(this.labelDecHautLiaison, "labelDecHautLiaison");
            this.labelDecHautLiaison.Name = "labelDecHautLiaison";
            // 
            // FM_InfoLiaison
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.labelDecHautLiaison);
            this.Controls.Add(this.pictureBoxInfoLiaison);
            this.Controls.Add(this.labelPitch);
            this.Controls.Add(this.labelHauteurLiaison);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_InfoLiaison";
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxInfoLiaison)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
        private System.Windows.Forms.Label labelHauteurLiaison;
        private System.Windows.Forms.Label labelPitch;
        private System.Windows.Forms.PictureBox pictureBoxInfoLiaison;
        private System.Windows.Forms.Label labelDecHautLiaison;
    }
}
