namespace Noemi.Presentation.Calcul
{
    partial class UC_Prix_Param
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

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

        private System.Windows.Forms.GroupBox groupBoxPrix;
        private System.Windows.Forms.Button buttonParam;
        private System.Windows.Forms.NumericUpDown numericUpDownNbJoursLoc;
        private System.Windows.Forms.Label label;
    }
}
