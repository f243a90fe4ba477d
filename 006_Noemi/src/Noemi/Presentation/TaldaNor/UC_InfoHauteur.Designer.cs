namespace Noemi.Presentation.TaldaNor
{
    partial class UC_InfoHauteur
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UC_InfoHauteur));
            this.grpb_InfosSR = new System.Windows.Forms.GroupBox();
            this.buttonVerins = new System.Windows.Forms.Button();
            this.lb_AffichNbNiv = new System.Windows.Forms.Label();
            this.lb_nbNiv = new System.Windows.Forms.Label();
            this.lb_AffichSortieVT = new System.Windows.Forms.Label();
            this.lb_SortiActVT = new System.Windows.Forms.Label();
            this.lb_AffichHauteurMax = new System.Windows.Forms.Label();
            this.lb_AffichHauteurMin = new System.Windows.Forms.Label();
            this.lb_AffichSortieVP = new System.Windows.Forms.Label();
            this.lb_HautMax = new System.Windows.Forms.Label();
            this.lb_HautMin = new System.Windows.Forms.Label();
            this.grpb_InfosSR.SuspendLayout();
            this.SuspendLayout();
            // 
            // grpb_InfosSR
            // 
            resources.ApplyResources(this.grpb_InfosSR, "grpb_InfosSR");
            this.grpb_InfosSR.BackColor = System.Drawing.Color.Transparent;
            this.grpb_InfosSR.Controls.Add(this.buttonVerins);
            this.grpb_InfosSR.Controls.Add(this.lb_AffichNbNiv);
            this.grpb_InfosSR.Controls.Add(this.lb_nbNiv);
            this.grpb_InfosSR.Controls.Add(this.lb_AffichSortieVT);
            this.grpb_InfosSR.Controls.Add(this.lb_SortiActVT);
            this.grpb_InfosSR.Controls.Add(this.lb_AffichHauteurMax);
            this.grpb_InfosSR.Controls.Add(this.lb_AffichHauteurMin);
            this.grpb_InfosSR.Controls.Add(this.lb_AffichSortieVP);
            this.grpb_InfosSR.Controls.Add(this.lb_HautMax);
            this.grpb_InfosSR.Controls.Add(this.lb_HautMin);
            this.grpb_InfosSR.Name = "grpb_InfosSR";
            this.grpb_InfosSR.TabStop = false;
            // 
            // buttonVerins
            // 
            resources.ApplyResources(this.buttonVerins, "buttonVerins");
            this.buttonVerins.Name = "buttonVerins";
            this.buttonVerins.UseVisualStyleBackColor = true;
            this.buttonVerins.Click += new System.EventHandler(this.buttonVerins_Click);
            // 
            // lb_AffichNbNiv
            // 
            this.lb_AffichNbNiv.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lb_AffichNbNiv, "lb_AffichNbNiv");
            this.lb_AffichNbNiv.Name = "lb_AffichNbNiv";
            // 
            // lb_nbNiv
            // 
            resources.ApplyResources(this.lb_nbNiv, "lb_nbNiv");
            this.lb_nbNiv.Name = "lb_nbNiv";
            // 
            // lb_AffichSortieVT
            // 
            resources.ApplyResources(this.lb_AffichSortieVT, "lb_AffichSortieVT");
            this.lb_AffichSortieVT.Name = "lb_AffichSortieVT";
            // 
            // lb_SortiActVT
            // 
            resources.ApplyResources(this.lb_SortiActVT, "lb_SortiActVT");
            this.lb_SortiActVT.Name = "lb_SortiActVT";
            // 
            // lb_AffichHauteurMax
            // 
            this.lb_AffichHauteurMax.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lb_AffichHauteurMax, "lb_AffichHauteurMax");
            this.lb_AffichHauteurMax.Name = "lb_AffichHauteurMax";
            // 
            // lb_AffichHauteurMin
            // 
            this.lb_AffichHauteurMin.Cursor = System.Windows.Forms.Cursors.Default;
            resources.ApplyResources(this.lb_AffichHauteurMin, "lb_AffichHauteurMin");
            this.lb_AffichHauteurMin.Name = "lb_AffichHauteurMin";
            // 
            // lb_AffichSortieVP
            // 
            resources.ApplyResources(this.lb_AffichSortieVP, "lb_AffichSortieVP");
            this.lb_AffichSortieVP.Name = "lb_AffichSortieVP";
            // 
            // lb_HautMax
            // 
            resources.ApplyResources(this.lb_HautMax, "lb_HautMax");
            this.lb_HautMax.Name = "lb_HautMax";
            // 
            // lb_HautMin
            // 
            resources.ApplyResources(this.lb_HautMin, "lb_HautMin");
            this.lb_HautMin.Name = "lb_HautMin";
            // 
            // UC_InfoHauteur
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.grpb_InfosSR);
            this.Name = "UC_InfoHauteur";
            this.grpb_InfosSR.ResumeLayout(false);
            this.grpb_InfosSR.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion
        private System.Windows.Forms.GroupBox grpb_InfosSR;
        private System.Windows.Forms.Label lb_AffichNbNiv;
        private System.Windows.Forms.Label lb_nbNiv;
        private System.Windows.Forms.Label lb_AffichSortieVT;
        private System.Windows.Forms.Label lb_SortiActVT;
        private System.Windows.Forms.Label lb_AffichHauteurMax;
        private System.Windows.Forms.Label lb_AffichHauteurMin;
        private System.Windows.Forms.Label lb_AffichSortieVP;
        private System.Windows.Forms.Label lb_HautMax;
        private System.Windows.Forms.Label lb_HautMin;
        private System.Windows.Forms.Button buttonVerins;
    }
}
