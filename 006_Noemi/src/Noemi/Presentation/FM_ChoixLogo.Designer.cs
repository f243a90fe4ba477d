namespace Noemi.Presentation
{
    partial class FM_ChoixLogo
    {
        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Nettoyage des ressources utilisées.
        /// </summary>
        /// <param name="disposing">true si les ressources managées doivent être détruites ; sinon, false.</param>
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_ChoixLogo));
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.pictureBox2 = new System.Windows.Forms.PictureBox();
            this.pictureBoxLEP = new System.Windows.Forms.PictureBox();
            this.pictureBoxEMI = new System.Windows.Forms.PictureBox();
            this.pictureBoxEMA = new System.Windows.Forms.PictureBox();
            this.BT_Annuler = new System.Windows.Forms.Button();
            this.pictureBoxEMB = new System.Windows.Forms.PictureBox();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxLEP)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxEMI)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxEMA)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxEMB)).BeginInit();
            this.SuspendLayout();
            // 
            // pictureBox1
            // 
            resources.ApplyResources(this.pictureBox1, "pictureBox1");
            this.pictureBox1.BackColor = System.Drawing.Color.White;
            this.pictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox1.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.TabStop = false;
            this.pictureBox1.Click += new System.EventHandler(this.pictureBox1_Click);
            // 
            // pictureBox2
            // 
            resources.ApplyResources(this.pictureBox2, "pictureBox2");
            this.pictureBox2.BackColor = System.Drawing.Color.White;
            this.pictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox2.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBox2.Name = "pictureBox2";
            this.pictureBox2.TabStop = false;
            this.pictureBox2.Click += new System.EventHandler(this.pictureBox_Click);
            // 
            // pictureBoxLEP
            // 
            resources.ApplyResources(this.pictureBoxLEP, "pictureBoxLEP");
            this.pictureBoxLEP.BackColor = System.Drawing.Color.White;
            this.pictureBoxLEP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBoxLEP.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBoxLEP.Name = "pictureBoxLEP";
            this.pictureBoxLEP.TabStop = false;
            this.pictureBoxLEP.Click += new System.EventHandler(this.pictureBox_Click);
            // 
            // pictureBoxEMI
            // 
            resources.ApplyResources(this.pictureBoxEMI, "pictureBoxEMI");
            this.pictureBoxEMI.BackColor = System.Drawing.Color.White;
            this.pictureBoxEMI.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBoxEMI.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBoxEMI.Name = "pictureBoxEMI";
            this.pictureBoxEMI.TabStop = false;
            this.pictureBoxEMI.Click += new System.EventHandler(this.pictureBox_Click);
            // 
            // pictureBoxEMA
            // 
            resources.ApplyResources(this.pictureBoxEMA, "pictureBoxEMA");
            this.pictureBoxEMA.BackColor = System.Drawing.Color.White;
            this.pictureBoxEMA.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBoxEMA.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBoxEMA.Name = "pictureBoxEMA";
            this.pictureBoxEMA.TabStop = false;
            this.pictureBoxEMA.Click += new System.EventHandler(this.pictureBox_Click);
            // 
            // BT_Annuler
            // 
            resources.ApplyResources(this.BT_Annuler, "BT_Annuler");
            this.BT_Annuler.BackColor = System.Drawing.Color.White;
            this.BT_Annuler.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BT_Annuler.Image = global::Noemi.Properties.Resources.annuler_16;
            this.BT_Annuler.Name = "BT_Annuler";
            this.BT_Annuler.UseVisualStyleBackColor = false;
            // 
            // pictureBoxEMB
            // 
            resources.ApplyResources(this.pictureBoxEMB, "pictureBoxEMB");
            this.pictureBoxEMB.BackColor = System.Drawing.Color.White;
            this.pictureBoxEMB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBoxEMB.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBoxEMB.Name = "pictureBoxEMB";
            this.pictureBoxEMB.TabStop = false;
            this.pictureBoxEMB.Click += new System.EventHandler(this.pictureBox_Click);
            // 
            // FM_ChoixLogo
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.BT_Annuler;
            this.Controls.Add(this.pictureBoxEMB);
            this.Controls.Add(this.BT_Annuler);
            this.Controls.Add(this.pictureBoxEMA);
            this.Controls.Add(this.pictureBoxEMI);
            this.Controls.Add(this.pictureBoxLEP);
            this.Controls.Add(this.pictureBox2);
            this.Controls.Add(this.pictureBox1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_ChoixLogo";
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxLEP)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxEMI)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxEMA)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxEMB)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.PictureBox pictureBox1;
        private System.Windows.Forms.PictureBox pictureBox2;
        private System.Windows.Forms.PictureBox pictureBoxLEP;
        private System.Windows.Forms.PictureBox pictureBoxEMI;
        private System.Windows.Forms.PictureBox pictureBoxEMA;
        private System.Windows.Forms.Button BT_Annuler;
        private System.Windows.Forms.PictureBox pictureBoxEMB;
    }
}
