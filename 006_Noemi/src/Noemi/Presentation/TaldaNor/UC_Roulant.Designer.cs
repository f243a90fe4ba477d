namespace Noemi.Presentation.TaldaNor
{
    partial class UC_Roulant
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UC_Roulant));
            this.grpb_Hauteur = new System.Windows.Forms.GroupBox();
            this.labelValHauteur = new System.Windows.Forms.Label();
            this.labelHauteurPl = new System.Windows.Forms.Label();
            this.labelNbNiv = new System.Windows.Forms.Label();
            this.nup_NbNiv = new System.Windows.Forms.NumericUpDown();
            this.groupBoxAutoMake = new System.Windows.Forms.GroupBox();
            this.panelImgAuto6p = new System.Windows.Forms.Panel();
            this.panelImgAuto4p = new System.Windows.Forms.Panel();
            this.grpb_Hauteur.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nup_NbNiv)).BeginInit();
            this.groupBoxAutoMake.SuspendLayout();
            this.SuspendLayout();
            // 
            // grpb_Hauteur
            // 
            this.grpb_Hauteur.BackColor = System.Drawing.Color.Transparent;
            this.grpb_Hauteur.Controls.Add(this.labelValHauteur);
            this.grpb_Hauteur.Controls.Add(this.labelHauteurPl);
            this.grpb_Hauteur.Controls.Add(this.labelNbNiv);
            this.grpb_Hauteur.Controls.Add(this.nup_NbNiv);
            resources.ApplyResources(this.grpb_Hauteur, "grpb_Hauteur");
            this.grpb_Hauteur.Name = "grpb_Hauteur";
            this.grpb_Hauteur.TabStop = false;
            // 
            // labelValHauteur
            // 
            resources.ApplyResources(this.labelValHauteur, "labelValHauteur");
            this.labelValHauteur.Name = "labelValHauteur";
            // 
            // labelHauteurPl
            // 
            resources.ApplyResources(this.labelHauteurPl, "labelHauteurPl");
            this.labelHauteurPl.Name = "labelHauteurPl";
            // 
            // labelNbNiv
            // 
            resources.ApplyResources(this.labelNbNiv, "labelNbNiv");
            this.labelNbNiv.Name = "labelNbNiv";
            // 
            // nup_NbNiv
            // 
            resources.ApplyResources(this.nup_NbNiv, "nup_NbNiv");
            this.nup_NbNiv.Maximum = new decimal(new int[] {
            5,
            0,
            0,
            0});
            this.nup_NbNiv.Minimum = new decimal(new int[] {
            2,
            0,
            0,
            0});
            this.nup_NbNiv.Name = "nup_NbNiv";
            this.nup_NbNiv.Value = new decimal(new int[] {
            2,
            0,
            0,
            0});
            this.nup_NbNiv.ValueChanged += new System.EventHandler(this.nup_NbNiv_ValueChanged);
            // 
            // groupBoxAutoMake
            // 
            this.groupBoxAutoMake.BackColor = System.Drawing.Color.Transparent;
            this.groupBoxAutoMake.Controls.Add(this.panelImgAuto6p);
            this.groupBoxAutoMake.Controls.Add(this.panelImgAuto4p);
            resources.ApplyResources(this.groupBoxAutoMake, "groupBoxAutoMake");
            this.groupBoxAutoMake.Name = "groupBoxAutoMake";
            this.groupBoxAutoMake.TabStop = false;
            // 
            // panelImgAuto6p
            // 
            this.panelImgAuto6p.BackgroundImage = global::Noemi.Properties.Resources.tec6p;
            this.panelImgAuto6p.Cursor = System.Windows.Forms.Cursors.Hand;
            resources.ApplyResources(this.panelImgAuto6p, "panelImgAuto6p");
            this.panelImgAuto6p.Name = "panelImgAuto6p";
            this.panelImgAuto6p.Click += new System.EventHandler(this.panelImgAuto6p_Click);
            // 
            // panelImgAuto4p
            // 
            this.panelImgAuto4p.BackgroundImage = global::Noemi.Properties.Resources.tec4p;
            this.panelImgAuto4p.Cursor = System.Windows.Forms.Cursors.Hand;
            resources.ApplyResources(this.panelImgAuto4p, "panelImgAuto4p");
            this.panelImgAuto4p.Name = "panelImgAuto4p";
            this.panelImgAuto4p.Click += new System.EventHandler(this.panelImgAuto4p_Click);
            // 
            // UC_Roulant
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.grpb_Hauteur);
            this.Controls.Add(this.groupBoxAutoMake);
            this.Name = "UC_Roulant";
            this.grpb_Hauteur.ResumeLayout(false);
            this.grpb_Hauteur.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nup_NbNiv)).EndInit();
            this.groupBoxAutoMake.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.GroupBox grpb_Hauteur;
        private System.Windows.Forms.GroupBox groupBoxAutoMake;
        private System.Windows.Forms.Panel panelImgAuto6p;
        private System.Windows.Forms.Panel panelImgAuto4p;
        private System.Windows.Forms.NumericUpDown nup_NbNiv;
        private System.Windows.Forms.Label labelNbNiv;
        private System.Windows.Forms.Label labelValHauteur;
        private System.Windows.Forms.Label labelHauteurPl;
    }
}
