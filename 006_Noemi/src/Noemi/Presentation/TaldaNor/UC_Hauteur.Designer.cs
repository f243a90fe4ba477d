namespace Noemi.Presentation.TaldaNor
{
    partial class UC_Hauteur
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

        #region Code généré par le Concepteur de composants

        /// <summary> 
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas 
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UC_Hauteur));
            this.grpb_HauteurPlanc = new System.Windows.Forms.GroupBox();
            this.checkBoxMiniTour = new System.Windows.Forms.CheckBox();
            this.bt_hauteurDownFF = new System.Windows.Forms.Button();
            this.bt_hauteurUpFF = new System.Windows.Forms.Button();
            this.tb_HauteurFF = new System.Windows.Forms.TextBox();
            this.lb_HauteurMetreFF = new System.Windows.Forms.Label();
            this.grpb_HauteurPlanc.SuspendLayout();
            this.SuspendLayout();
            // 
            // grpb_HauteurPlanc
            // 
            this.grpb_HauteurPlanc.BackColor = System.Drawing.Color.Transparent;
            this.grpb_HauteurPlanc.Controls.Add(this.checkBoxMiniTour);
            this.grpb_HauteurPlanc.Controls.Add(this.bt_hauteurDownFF);
            this.grpb_HauteurPlanc.Controls.Add(this.bt_hauteurUpFF);
            this.grpb_HauteurPlanc.Controls.Add(this.tb_HauteurFF);
            this.grpb_HauteurPlanc.Controls.Add(this.lb_HauteurMetreFF);
            resources.ApplyResources(this.grpb_HauteurPlanc, "grpb_HauteurPlanc");
            this.grpb_HauteurPlanc.Name = "grpb_HauteurPlanc";
            this.grpb_HauteurPlanc.TabStop = false;
            // 
            // checkBoxMiniTour
            // 
            resources.ApplyResources(this.checkBoxMiniTour, "checkBoxMiniTour");
            this.checkBoxMiniTour.Name = "checkBoxMiniTour";
            this.checkBoxMiniTour.UseVisualStyleBackColor = true;
            this.checkBoxMiniTour.Click += new System.EventHandler(this.checkBoxMiniTour_Click);
            // 
            // bt_hauteurDownFF
            // 
            this.bt_hauteurDownFF.BackgroundImage = global::Noemi.Properties.Resources.spin_buttondown;
            this.bt_hauteurDownFF.FlatAppearance.BorderSize = 0;
            resources.ApplyResources(this.bt_hauteurDownFF, "bt_hauteurDownFF");
            this.bt_hauteurDownFF.Name = "bt_hauteurDownFF";
            this.bt_hauteurDownFF.UseVisualStyleBackColor = true;
            this.bt_hauteurDownFF.Click += new System.EventHandler(this.bt_hauteurDownFF_Click);
            // 
            // bt_hauteurUpFF
            // 
            this.bt_hauteurUpFF.BackgroundImage = global::Noemi.Properties.Resources.spin_buttonup;
            this.bt_hauteurUpFF.FlatAppearance.BorderSize = 0;
            resources.ApplyResources(this.bt_hauteurUpFF, "bt_hauteurUpFF");
            this.bt_hauteurUpFF.Name = "bt_hauteurUpFF";
            this.bt_hauteurUpFF.UseVisualStyleBackColor = true;
            this.bt_hauteurUpFF.Click += new System.EventHandler(this.bt_hauteurUpFF_Click);
            // 
            // tb_HauteurFF
            // 
            this.tb_HauteurFF.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.tb_HauteurFF, "tb_HauteurFF");
            this.tb_HauteurFF.Name = "tb_HauteurFF";
            this.tb_HauteurFF.TextChanged += new System.EventHandler(this.tb_HauteurFF_TextChanged);
            this.tb_HauteurFF.KeyDown += new System.Windows.Forms.KeyEventHandler(this.tb_HauteurFF_KeyDown);
            this.tb_HauteurFF.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb_HauteurFF_KeyPress);
            this.tb_HauteurFF.Leave += new System.EventHandler(this.tb_HauteurFF_Leave);
            // 
            // lb_HauteurMetreFF
            // 
            resources.ApplyResources(this.lb_HauteurMetreFF, "lb_HauteurMetreFF");
            this.lb_HauteurMetreFF.Name = "lb_HauteurMetreFF";
            // 
            // UC_Hauteur
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.grpb_HauteurPlanc);
            this.Name = "UC_Hauteur";
            this.grpb_HauteurPlanc.ResumeLayout(false);
            this.grpb_HauteurPlanc.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.GroupBox grpb_HauteurPlanc;
        private System.Windows.Forms.Button bt_hauteurDownFF;
        private System.Windows.Forms.Button bt_hauteurUpFF;
        private System.Windows.Forms.Label lb_HauteurMetreFF;
        private System.Windows.Forms.TextBox tb_HauteurFF;
        private System.Windows.Forms.CheckBox checkBoxMiniTour;
    }
}
