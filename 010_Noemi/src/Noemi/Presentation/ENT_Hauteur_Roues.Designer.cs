namespace Noemi.Presentation
{
    partial class ENT_Hauteur_Roues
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

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ENT_Hauteur_Roues));
            this.label1 = new System.Windows.Forms.Label();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.label5 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.lb_hauteurInf = new System.Windows.Forms.Label();
            this.lb_hauteurSup = new System.Windows.Forms.Label();
            this.BT_Annul = new System.Windows.Forms.Button();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.BackColor = System.Drawing.Color.Transparent;
            this.label1.Name = "label1";
            // 
            // groupBox1
            // 
            this.groupBox1.BackColor = System.Drawing.Color.Transparent;
            this.groupBox1.Controls.Add(this.label5);
            this.groupBox1.Controls.Add(this.label4);
            this.groupBox1.Controls.Add(this.lb_hauteurInf);
            this.groupBox1.Controls.Add(this.lb_hauteurSup);
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // label5
            // 
            resources.ApplyResources(this.label5, "label5");
            this.label5.Name = "label5";
            // 
            // label4
            // 
            resources.ApplyResources(this.label4, "label4");
            this.label4.Name = "label4";
            // 
            // lb_hauteurInf
            // 
            this.lb_hauteurInf.BackColor = System.Drawing.Color.White;
            this.lb_hauteurInf.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lb_hauteurInf.Cursor = System.Windows.Forms.Cursors.Hand;
            resources.ApplyResources(this.lb_hauteurInf, "lb_hauteurInf");
            this.lb_hauteurInf.Name = "lb_hauteurInf";
            this.lb_hauteurInf.Click += new System.EventHandler(this.lb_hauteurInf_Click);
            // 
            // lb_hauteurSup
            // 
            this.lb_hauteurSup.BackColor = System.Drawing.Color.White;
            this.lb_hauteurSup.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lb_hauteurSup.Cursor = System.Windows.Forms.Cursors.Hand;
            resources.ApplyResources(this.lb_hauteurSup, "lb_hauteurSup");
            this.lb_hauteurSup.Name = "lb_hauteurSup";
            this.lb_hauteurSup.Click += new System.EventHandler(this.lb_hauteurSup_Click);
            // 
            // BT_Annul
            // 
            this.BT_Annul.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.BT_Annul, "BT_Annul");
            this.BT_Annul.Image = global::Noemi.Properties.Resources.annuler_16;
            this.BT_Annul.Name = "BT_Annul";
            this.BT_Annul.UseVisualStyleBackColor = false;
            this.BT_Annul.Click += new System.EventHandler(this.bt_cancel_Click);
            // 
            // ENT_Hauteur_Roues
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.BT_Annul);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.label1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ENT_Hauteur_Roues";
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Label lb_hauteurInf;
        private System.Windows.Forms.Label lb_hauteurSup;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Button BT_Annul;
    }
}
