namespace Noemi.Presentation
{
    partial class FM_ChoixMateriel
    {
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Button buttonX;
        private System.Windows.Forms.Label labelChoix;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_ChoixMateriel));
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.buttonX = new System.Windows.Forms.Button();
            this.labelChoix = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            this.groupBox1.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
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
            // FM_ChoixMateriel
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.buttonX;
            this.Controls.Add(this.labelChoix);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.buttonX);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_ChoixMateriel";
            this.ShowInTaskbar = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
    }
}
