namespace Noemi.Presentation.Tec
{
    partial class FM_Verins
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

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_Verins));
            this.lb_Responsabilite = new System.Windows.Forms.Label();
            this.uC_Verins1 = new UC_Verins();
            this.SuspendLayout();
            // 
            // lb_Responsabilite
            // 
            resources.ApplyResources(this.lb_Responsabilite, "lb_Responsabilite");
            this.lb_Responsabilite.BackColor = System.Drawing.Color.White;
            this.lb_Responsabilite.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lb_Responsabilite.ForeColor = System.Drawing.Color.Black;
            this.lb_Responsabilite.Image = Noemi.Properties.Resources.warning;
            this.lb_Responsabilite.Name = "lb_Responsabilite";
            // 
            // uC_Verins1
            // 
            resources.ApplyResources(this.uC_Verins1, "uC_Verins1");
            this.uC_Verins1.Name = "uC_Verins1";
            // 
            // FM_Verins
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.lb_Responsabilite);
            this.Controls.Add(this.uC_Verins1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_Verins";
            this.TopMost = true;
            this.ResumeLayout(false);
        }

        #endregion

        private UC_Verins uC_Verins1;
        private System.Windows.Forms.Label lb_Responsabilite;
    }
}
