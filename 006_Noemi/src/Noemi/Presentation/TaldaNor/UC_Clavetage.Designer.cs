namespace Noemi.Presentation.TaldaNor
{
    partial class UC_Clavetage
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UC_Clavetage));
            this.groupBoxAutoMake = new System.Windows.Forms.GroupBox();
            this.panelImgAuto4p = new System.Windows.Forms.Panel();
            this.panelImgAuto2p = new System.Windows.Forms.Panel();
            this.panelImgAuto0p = new System.Windows.Forms.Panel();
            this.uC_InfoHauteur = new Noemi.Presentation.TaldaNor.UC_InfoHauteur();
            this.uC_HauteurFF = new Noemi.Presentation.TaldaNor.UC_Hauteur();
            this.groupBoxAutoMake.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBoxAutoMake
            // 
            this.groupBoxAutoMake.BackColor = System.Drawing.Color.Transparent;
            this.groupBoxAutoMake.Controls.Add(this.panelImgAuto4p);
            this.groupBoxAutoMake.Controls.Add(this.panelImgAuto2p);
            this.groupBoxAutoMake.Controls.Add(this.panelImgAuto0p);
            resources.ApplyResources(this.groupBoxAutoMake, "groupBoxAutoMake");
            this.groupBoxAutoMake.Name = "groupBoxAutoMake";
            this.groupBoxAutoMake.TabStop = false;
            // 
            // panelImgAuto4p
            // 
            this.panelImgAuto4p.BackgroundImage = global::Noemi.Properties.Resources.clav4p;
            this.panelImgAuto4p.Cursor = System.Windows.Forms.Cursors.Hand;
            resources.ApplyResources(this.panelImgAuto4p, "panelImgAuto4p");
            this.panelImgAuto4p.Name = "panelImgAuto4p";
            this.panelImgAuto4p.Click += new System.EventHandler(this.panelImgAuto4p_Click);
            // 
            // panelImgAuto2p
            // 
            this.panelImgAuto2p.BackgroundImage = global::Noemi.Properties.Resources.clav2p;
            this.panelImgAuto2p.Cursor = System.Windows.Forms.Cursors.Hand;
            resources.ApplyResources(this.panelImgAuto2p, "panelImgAuto2p");
            this.panelImgAuto2p.Name = "panelImgAuto2p";
            this.panelImgAuto2p.Click += new System.EventHandler(this.panelImgAuto2p_Click);
            // 
            // panelImgAuto0p
            // 
            this.panelImgAuto0p.BackgroundImage = global::Noemi.Properties.Resources.tec4p;
            this.panelImgAuto0p.Cursor = System.Windows.Forms.Cursors.Hand;
            resources.ApplyResources(this.panelImgAuto0p, "panelImgAuto0p");
            this.panelImgAuto0p.Name = "panelImgAuto0p";
            this.panelImgAuto0p.Click += new System.EventHandler(this.panelImgAuto0p_Click);
            // 
            // uC_InfoHauteur
            // 
            resources.ApplyResources(this.uC_InfoHauteur, "uC_InfoHauteur");
            this.uC_InfoHauteur.Name = "uC_InfoHauteur";
            // 
            // uC_HauteurFF
            // 
            this.uC_HauteurFF.Hauteur = new decimal(new int[] {
            0,
            0,
            0,
            0});
            this.uC_HauteurFF.HauteurMin = 0F;
            this.uC_HauteurFF.iHauteur = null;
            resources.ApplyResources(this.uC_HauteurFF, "uC_HauteurFF");
            this.uC_HauteurFF.Name = "uC_HauteurFF";
            this.uC_HauteurFF.NbNiv = 0;
            this.uC_HauteurFF.uneStructure = null;
            this.uC_HauteurFF.HauteurChanged += new System.EventHandler(this.uC_HauteurFF_HauteurChanged);
            // 
            // UC_Clavetage
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.groupBoxAutoMake);
            this.Controls.Add(this.uC_InfoHauteur);
            this.Controls.Add(this.uC_HauteurFF);
            this.Name = "UC_Clavetage";
            this.groupBoxAutoMake.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
        private System.Windows.Forms.GroupBox groupBoxAutoMake;
        private System.Windows.Forms.Panel panelImgAuto2p;
        private System.Windows.Forms.Panel panelImgAuto0p;
        private System.Windows.Forms.Panel panelImgAuto4p;
        private UC_Hauteur uC_HauteurFF;
        private UC_InfoHauteur uC_InfoHauteur;
    }
}
