namespace Belsalix.Presentation.TaldaNor
{
    partial class FM_InfoConsole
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_InfoConsole));
            this.pictureBoxInfoC2 = new System.Windows.Forms.PictureBox();
            this.pictureBoxInfoC1 = new System.Windows.Forms.PictureBox();
            this.labelTitreC1 = new System.Windows.Forms.Label();
            this.labelTitreC2 = new System.Windows.Forms.Label();
            this.labelTextC1 = new System.Windows.Forms.Label();
            this.labelTextC2 = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxInfoC2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxInfoC1)).BeginInit();
            this.SuspendLayout();
            // 
            // pictureBoxInfoC2
            // 
            resources.ApplyResources(this.pictureBoxInfoC2, "pictureBoxInfoC2");
            this.pictureBoxInfoC2.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBoxInfoC2.Name = "pictureBoxInfoC2";
            this.pictureBoxInfoC2.TabStop = false;
            this.pictureBoxInfoC2.Click += new System.EventHandler(this.pictureBoxInfoC2_Click);
            // 
            // pictureBoxInfoC1
            // 
            resources.ApplyResources(this.pictureBoxInfoC1, "pictureBoxInfoC1");
            this.pictureBoxInfoC1.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBoxInfoC1.Name = "pictureBoxInfoC1";
            this.pictureBoxInfoC1.TabStop = false;
            this.pictureBoxInfoC1.Click += new System.EventHandler(this.pictureBoxInfoC1_Click);
            // 
            // labelTitreC1
            // 
            resources.ApplyResources(this.labelTitreC1, "labelTitreC1");
            this.labelTitreC1.Name = "labelTitreC1";
            // 
            // labelTitreC2
            // 
            resources.ApplyResources(this.labelTitreC2, "labelTitreC2");
            this.labelTitreC2.Name = "labelTitreC2";
            // 
            // labelTextC1
            // 
            resources.ApplyResources(this.labelTextC1, "labelTextC1");
            this.labelTextC1.Name = "labelTextC1";
            // 
            // labelTextC2
            // 
            resources.ApplyResources(this.labelTextC2, "labelTextC2");
            this.labelTextC2.Name = "labelTextC2";
            // 
            // FM_InfoConsole
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.labelTextC2);
            this.Controls.Add(this.labelTextC1);
            this.Controls.Add(this.labelTitreC2);
            this.Controls.Add(this.labelTitreC1);
            this.Controls.Add(this.pictureBoxInfoC1);
            this.Controls.Add(this.pictureBoxInfoC2);
            this.Name = "FM_InfoConsole";
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxInfoC2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxInfoC1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.PictureBox pictureBoxInfoC2;
        private System.Windows.Forms.PictureBox pictureBoxInfoC1;
        private System.Windows.Forms.Label labelTitreC1;
        private System.Windows.Forms.Label labelTitreC2;
        private System.Windows.Forms.Label labelTextC1;
        private System.Windows.Forms.Label labelTextC2;
    }
}
