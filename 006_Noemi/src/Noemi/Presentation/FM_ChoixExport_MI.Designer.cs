using Noemi.Utilitaires;

namespace Noemi.Presentation
{
    partial class FM_ChoixExport_MI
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_ChoixExport_MI));
            this.buttonBelrirel = new System.Windows.Forms.Button();
            this.buttonEsc = new System.Windows.Forms.Button();
            this.buttonTec = new System.Windows.Forms.Button();
            this.buttonX = new System.Windows.Forms.Button();
            this.labelChoix = new System.Windows.Forms.Label();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.buttonTETAI = new System.Windows.Forms.Button();
            this.buttonMT = new System.Windows.Forms.Button();
            this.buttonTE = new System.Windows.Forms.Button();
            this.buttonPlato = new System.Windows.Forms.Button();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // buttonBelrirel
            // 
            this.buttonBelrirel.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.buttonBelrirel, "buttonBelrirel");
            this.buttonBelrirel.Name = "buttonBelrirel";
            this.buttonBelrirel.UseVisualStyleBackColor = false;
            this.buttonBelrirel.Click += new System.EventHandler(this.buttonBelrirel_Click);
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
            this.groupBox1.Controls.Add(this.buttonTETAI);
            this.groupBox1.Controls.Add(this.buttonMT);
            this.groupBox1.Controls.Add(this.buttonTE);
            this.groupBox1.Controls.Add(this.buttonPlato);
            this.groupBox1.Controls.Add(this.buttonBelrirel);
            this.groupBox1.Controls.Add(this.buttonEsc);
            this.groupBox1.Controls.Add(this.buttonTec);
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // buttonTETAI
            // 
            this.buttonTETAI.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.buttonTETAI, "buttonTETAI");
            this.buttonTETAI.Name = "buttonTETAI";
            this.buttonTETAI.UseVisualStyleBackColor = false;
            this.buttonTETAI.Click += new System.EventHandler(this.buttonTETAI_Click);
            // 
            // buttonMT
            // 
            this.buttonMT.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.buttonMT, "buttonMT");
            this.buttonMT.Name = "buttonMT";
            this.buttonMT.UseVisualStyleBackColor = false;
            this.buttonMT.Click += new System.EventHandler(this.buttonMT_Click);
            // 
            // buttonTE
            // 
            this.buttonTE.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.buttonTE, "buttonTE");
            this.buttonTE.Name = "buttonTE";
            this.buttonTE.UseVisualStyleBackColor = false;
            this.buttonTE.Click += new System.EventHandler(this.buttonTE_Click);
            // 
            // buttonPlato
            // 
            this.buttonPlato.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.buttonPlato, "buttonPlato");
            this.buttonPlato.Name = "buttonPlato";
            this.buttonPlato.UseVisualStyleBackColor = false;
            this.buttonPlato.Click += new System.EventHandler(this.buttonPlato_Click);
            // 
            // FM_ChoixExport_MI
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.labelChoix);
            this.Controls.Add(this.buttonX);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "FM_ChoixExport_MI";
            this.Load += new System.EventHandler(this.FM_ChoixExport_Load);
            this.groupBox1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Button buttonBelrirel;
        private System.Windows.Forms.Button buttonEsc;
        private System.Windows.Forms.Button buttonTec;
        private System.Windows.Forms.Button buttonX;
        private System.Windows.Forms.Label labelChoix;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Button buttonMT;
        private System.Windows.Forms.Button buttonTE;
        private System.Windows.Forms.Button buttonPlato;
        private System.Windows.Forms.Button buttonTETAI;
    }
}
