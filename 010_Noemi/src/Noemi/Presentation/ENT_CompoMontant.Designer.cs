namespace Noemi.Presentation
{
    partial class ENT_CompoMontant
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ENT_CompoMontant));
            this.pb_separateur = new System.Windows.Forms.PictureBox();
            this.pb_25bs = new System.Windows.Forms.PictureBox();
            this.pb_25df = new System.Windows.Forms.PictureBox();
            this.pb_e27 = new System.Windows.Forms.PictureBox();
            this.pb_m100 = new System.Windows.Forms.PictureBox();
            this.pb_lc100 = new System.Windows.Forms.PictureBox();
            this.pb_m200 = new System.Windows.Forms.PictureBox();
            this.pb_m300 = new System.Windows.Forms.PictureBox();
            this.panel1 = new System.Windows.Forms.Panel();
            this.lb_Ext = new System.Windows.Forms.Label();
            this.lb_Int = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.pb_separateur)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_25bs)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_25df)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_e27)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_m100)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_lc100)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_m200)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_m300)).BeginInit();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // pb_separateur
            // 
            this.pb_separateur.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.pb_separateur, "pb_separateur");
            this.pb_separateur.Image = global::Noemi.Properties.Resources.separateur;
            this.pb_separateur.Name = "pb_separateur";
            this.pb_separateur.TabStop = false;
            // 
            // pb_25bs
            // 
            this.pb_25bs.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.pb_25bs, "pb_25bs");
            this.pb_25bs.Image = global::Noemi.Properties.Resources.m25bs;
            this.pb_25bs.Name = "pb_25bs";
            this.pb_25bs.TabStop = false;
            // 
            // pb_25df
            // 
            this.pb_25df.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.pb_25df, "pb_25df");
            this.pb_25df.Image = global::Noemi.Properties.Resources.m25df;
            this.pb_25df.Name = "pb_25df";
            this.pb_25df.TabStop = false;
            // 
            // pb_e27
            // 
            this.pb_e27.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.pb_e27, "pb_e27");
            this.pb_e27.Image = global::Noemi.Properties.Resources.m25e27;
            this.pb_e27.Name = "pb_e27";
            this.pb_e27.TabStop = false;
            // 
            // pb_m100
            // 
            this.pb_m100.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.pb_m100, "pb_m100");
            this.pb_m100.Image = global::Noemi.Properties.Resources.m25m100;
            this.pb_m100.Name = "pb_m100";
            this.pb_m100.TabStop = false;
            // 
            // pb_lc100
            // 
            this.pb_lc100.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.pb_lc100, "pb_lc100");
            this.pb_lc100.Image = global::Noemi.Properties.Resources.l100;
            this.pb_lc100.Name = "pb_lc100";
            this.pb_lc100.TabStop = false;
            // 
            // pb_m200
            // 
            this.pb_m200.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.pb_m200, "pb_m200");
            this.pb_m200.Image = global::Noemi.Properties.Resources.m25m200;
            this.pb_m200.Name = "pb_m200";
            this.pb_m200.TabStop = false;
            // 
            // pb_m300
            // 
            this.pb_m300.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.pb_m300, "pb_m300");
            this.pb_m300.Image = global::Noemi.Properties.Resources.m25m300;
            this.pb_m300.Name = "pb_m300";
            this.pb_m300.TabStop = false;
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.panel1, "panel1");
            this.panel1.Controls.Add(this.lb_Ext);
            this.panel1.Controls.Add(this.lb_Int);
            this.panel1.Name = "panel1";
            this.panel1.Click += new System.EventHandler(this.panel1_Click);
            // 
            // lb_Ext
            // 
            resources.ApplyResources(this.lb_Ext, "lb_Ext");
            this.lb_Ext.BackColor = System.Drawing.Color.Transparent;
            this.lb_Ext.Name = "lb_Ext";
            // 
            // lb_Int
            // 
            resources.ApplyResources(this.lb_Int, "lb_Int");
            this.lb_Int.BackColor = System.Drawing.Color.Transparent;
            this.lb_Int.Name = "lb_Int";
            // 
            // ENT_CompoMontant
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.Controls.Add(this.pb_separateur);
            this.Controls.Add(this.pb_25bs);
            this.Controls.Add(this.pb_25df);
            this.Controls.Add(this.pb_e27);
            this.Controls.Add(this.pb_m100);
            this.Controls.Add(this.pb_lc100);
            this.Controls.Add(this.pb_m200);
            this.Controls.Add(this.pb_m300);
            this.Controls.Add(this.panel1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "ENT_CompoMontant";
            this.Load += new System.EventHandler(this.ENT_CompoMontant_Load);
            ((System.ComponentModel.ISupportInitialize)(this.pb_separateur)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_25bs)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_25df)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_e27)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_m100)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_lc100)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_m200)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_m300)).EndInit();
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.PictureBox pb_m300;
        private System.Windows.Forms.PictureBox pb_lc100;
        private System.Windows.Forms.PictureBox pb_m200;
        private System.Windows.Forms.PictureBox pb_m100;
        private System.Windows.Forms.PictureBox pb_e27;
        private System.Windows.Forms.PictureBox pb_25df;
        private System.Windows.Forms.PictureBox pb_25bs;
        private System.Windows.Forms.PictureBox pb_separateur;
        private System.Windows.Forms.Label lb_Ext;
        private System.Windows.Forms.Label lb_Int;
    }
}
