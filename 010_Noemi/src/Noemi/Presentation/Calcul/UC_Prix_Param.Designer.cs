using System.Windows.Forms;

namespace Noemi.Presentation.Calcul
{
    partial class UC_Prix_Param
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(UC_Prix_Param));
            this.groupBoxPrix = new System.Windows.Forms.GroupBox();
            this.buttonParam = new System.Windows.Forms.Button();
            this.numericUpDownNbJoursLoc = new System.Windows.Forms.NumericUpDown();
            this.label = new System.Windows.Forms.Label();
            this.groupBoxPrix.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownNbJoursLoc)).BeginInit();
            this.SuspendLayout();
            // 
            // groupBoxPrix
            // 
            resources.ApplyResources(this.groupBoxPrix, "groupBoxPrix");
            this.groupBoxPrix.Controls.Add(this.buttonParam);
            this.groupBoxPrix.Controls.Add(this.numericUpDownNbJoursLoc);
            this.groupBoxPrix.Controls.Add(this.label);
            this.groupBoxPrix.Name = "groupBoxPrix";
            this.groupBoxPrix.TabStop = false;
            // 
            // buttonParam
            // 
            resources.ApplyResources(this.buttonParam, "buttonParam");
            this.buttonParam.BackColor = System.Drawing.Color.White;
            this.buttonParam.Name = "buttonParam";
            this.buttonParam.UseVisualStyleBackColor = false;
            this.buttonParam.Click += new System.EventHandler(this.buttonParam_Click);
            // 
            // numericUpDownNbJoursLoc
            // 
            resources.ApplyResources(this.numericUpDownNbJoursLoc, "numericUpDownNbJoursLoc");
            this.numericUpDownNbJoursLoc.Increment = new decimal(new int[] {
            30,
            0,
            0,
            0});
            this.numericUpDownNbJoursLoc.Maximum = new decimal(new int[] {
            1080,
            0,
            0,
            0});
            this.numericUpDownNbJoursLoc.Minimum = new decimal(new int[] {
            30,
            0,
            0,
            0});
            this.numericUpDownNbJoursLoc.Name = "numericUpDownNbJoursLoc";
            this.numericUpDownNbJoursLoc.Value = new decimal(new int[] {
            30,
            0,
            0,
            0});
            this.numericUpDownNbJoursLoc.ValueChanged += new System.EventHandler(this.numericUpDownNbJoursLoc_ValueChanged);
            // 
            // label
            // 
            resources.ApplyResources(this.label, "label");
            this.label.Name = "label";
            // 
            // UC_Prix_Param
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.groupBoxPrix);
            this.Name = "UC_Prix_Param";
            this.groupBoxPrix.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.numericUpDownNbJoursLoc)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private GroupBox groupBoxPrix;
        private Button buttonParam;
        private NumericUpDown numericUpDownNbJoursLoc;
        private Label label;
    }
}
