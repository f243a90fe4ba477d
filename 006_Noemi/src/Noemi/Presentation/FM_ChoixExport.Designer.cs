using Noemi.Utilitaires;

namespace Noemi.Presentation
{
    partial class FM_ChoixExport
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_ChoixExport));
            this.buttonCrab = new System.Windows.Forms.Button();
            this.buttonEsc = new System.Windows.Forms.Button();
            this.buttonTec = new System.Windows.Forms.Button();
            this.buttonX = new System.Windows.Forms.Button();
            this.labelChoix = new System.Windows.Forms.Label();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // buttonCrab
            // 
            this.buttonCrab.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.buttonCrab, "buttonCrab");
            this.buttonCrab.Name = "buttonCrab";
            this.buttonCrab.UseVisualStyleBackColor = false;
            this.buttonCrab.Click += new System.EventHandler(this.buttonCrab_Click);
            // 
            // buttonEsc
            // 
            this.buttonEsc.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.buttonEsc, "buttonEsc");
            this.buttonEsc.Name = "buttonEsc";
            this.buttonEsc.UseVisualStyleBackColor = false;
            this.buttonEsc.Click += new System.EventHandler(this.buttonEsc_Click);
            // 
            // buttonTec
            // 
            this.buttonTec.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.buttonTec, "buttonTec");
            this.buttonTec.Name = "buttonTec";
            this.buttonTec.UseVisualStyleBackColor = false;
            this.buttonTec.Click += new System.EventHandler(this.buttonTec_Click);
            // 
            // buttonX
            // 
            this.buttonX.BackColor = System.Drawing.Color.Transparent;
            this.buttonX.BackgroundImage = global::Noemi.Properties.Resources.annuler;
            resources.ApplyResources(this.buttonX, "buttonX");
            this.buttonX.Cursor = System.Windows.Forms.Cursors.Hand;
            this.buttonX.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.buttonX.FlatAppearance.BorderColor = System.Drawing.Color.White;
            this.buttonX.FlatAppearance.BorderSize = 0;
            this.buttonX.ForeColor = System.Drawing.Color.Transparent;
            this.buttonX.Name = "buttonX";
            this.buttonX.UseVisualStyleBackColor = false;
            this.buttonX.Click += new System.EventHandler(this.buttonX_Click);
            // 
            // labelChoix
            // 
            resources.ApplyResources(this.labelChoix, "labelChoix");
            this.labelChoix.BackColor = System.Drawing.Color.Transparent;
            this.labelChoix.Name = "labelChoix";
            // 
            // groupBox1
            // 
            this.groupBox1.BackColor = System.Drawing.Color.Transparent;
            this.groupBox1.Controls.Add(this.buttonCrab);
            this.groupBox1.Controls.Add(this.buttonEsc);
            this.groupBox1.Controls.Add(this.buttonTec);
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // FM_ChoixExport
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.labelChoix);
            this.Controls.Add(this.buttonX);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "FM_ChoixExport";
            this.Load += new System.EventHandler(this.FM_ChoixExport_Load);
            this.groupBox1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button buttonCrab;
        private System.Windows.Forms.Button buttonEsc;
        private System.Windows.Forms.Button buttonTec;
        private System.Windows.Forms.Button buttonX;
        private System.Windows.Forms.Label labelChoix;
        private System.Windows.Forms.GroupBox groupBox1;
    }
}
