using System.Windows.Forms;

namespace Noemi.Presentation.Calcul
{
    partial class UC_Prix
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UC_Prix));
            this.labelLocation = new System.Windows.Forms.Label();
            this.groupBoxPrix = new System.Windows.Forms.GroupBox();
            this.buttonExport = new System.Windows.Forms.Button();
            this.labelInfoColisage = new System.Windows.Forms.Label();
            this.labelHorsCP = new System.Windows.Forms.Label();
            this.labelValTotal = new System.Windows.Forms.Label();
            this.labelTotal = new System.Windows.Forms.Label();
            this.labelValDemontage = new System.Windows.Forms.Label();
            this.labelDemontage = new System.Windows.Forms.Label();
            this.labelValMontage = new System.Windows.Forms.Label();
            this.labelMontage = new System.Windows.Forms.Label();
            this.labelValLocation = new System.Windows.Forms.Label();
            this.groupBoxPrix.SuspendLayout();
            this.SuspendLayout();
            // 
            // labelLocation
            // 
            resources.ApplyResources(this.labelLocation, "labelLocation");
            this.labelLocation.Name = "labelLocation";
            // 
            // groupBoxPrix
            // 
            resources.ApplyResources(this.groupBoxPrix, "groupBoxPrix");
            this.groupBoxPrix.Controls.Add(this.buttonExport);
            this.groupBoxPrix.Controls.Add(this.labelInfoColisage);
            this.groupBoxPrix.Controls.Add(this.labelHorsCP);
            this.groupBoxPrix.Controls.Add(this.labelValTotal);
            this.groupBoxPrix.Controls.Add(this.labelTotal);
            this.groupBoxPrix.Controls.Add(this.labelValDemontage);
            this.groupBoxPrix.Controls.Add(this.labelDemontage);
            this.groupBoxPrix.Controls.Add(this.labelValMontage);
            this.groupBoxPrix.Controls.Add(this.labelMontage);
            this.groupBoxPrix.Controls.Add(this.labelValLocation);
            this.groupBoxPrix.Controls.Add(this.labelLocation);
            this.groupBoxPrix.Name = "groupBoxPrix";
            this.groupBoxPrix.TabStop = false;
            // 
            // buttonExport
            // 
            resources.ApplyResources(this.buttonExport, "buttonExport");
            this.buttonExport.BackColor = System.Drawing.Color.White;
            this.buttonExport.Name = "buttonExport";
            this.buttonExport.UseVisualStyleBackColor = false;
            this.buttonExport.Click += new System.EventHandler(this.buttonExport_Click);
            // 
            // labelInfoColisage
            // 
            resources.ApplyResources(this.labelInfoColisage, "labelInfoColisage");
            this.labelInfoColisage.Name = "labelInfoColisage";
            // 
            // labelHorsCP
            // 
            resources.ApplyResources(this.labelHorsCP, "labelHorsCP");
            this.labelHorsCP.Name = "labelHorsCP";
            // 
            // labelValTotal
            // 
            resources.ApplyResources(this.labelValTotal, "labelValTotal");
            this.labelValTotal.Name = "labelValTotal";
            // 
            // labelTotal
            // 
            resources.ApplyResources(this.labelTotal, "labelTotal");
            this.labelTotal.Name = "labelTotal";
            // 
            // labelValDemontage
            // 
            resources.ApplyResources(this.labelValDemontage, "labelValDemontage");
            this.labelValDemontage.Name = "labelValDemontage";
            // 
            // labelDemontage
            // 
            resources.ApplyResources(this.labelDemontage, "labelDemontage");
            this.labelDemontage.Name = "labelDemontage";
            // 
            // labelValMontage
            // 
            resources.ApplyResources(this.labelValMontage, "labelValMontage");
            this.labelValMontage.Name = "labelValMontage";
            // 
            // labelMontage
            // 
            resources.ApplyResources(this.labelMontage, "labelMontage");
            this.labelMontage.Name = "labelMontage";
            // 
            // labelValLocation
            // 
            resources.ApplyResources(this.labelValLocation, "labelValLocation");
            this.labelValLocation.Name = "labelValLocation";
            // 
            // UC_Prix
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.groupBoxPrix);
            this.Name = "UC_Prix";
            this.groupBoxPrix.ResumeLayout(false);
            this.groupBoxPrix.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private Label labelLocation;
        private GroupBox groupBoxPrix;
        private Label labelValDemontage;
        private Label labelDemontage;
        private Label labelValMontage;
        private Label labelMontage;
        private Label labelValLocation;
        private Label labelValTotal;
        private Label labelTotal;
        private Label labelHorsCP;
        private Label labelInfoColisage;
        private Button buttonExport;
    }
}
