namespace Noemi.Presentation.Calcul
{
    partial class UC_PanelStruct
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
            this.panelStruct = new System.Windows.Forms.Panel();
            this.SuspendLayout();
            // 
            // panelStruct
            // 
            this.panelStruct.BackColor = System.Drawing.Color.White;
            this.panelStruct.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.panelStruct.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelStruct.Location = new System.Drawing.Point(0, 0);
            this.panelStruct.Name = "panelStruct";
            this.panelStruct.Size = new System.Drawing.Size(150, 150);
            this.panelStruct.TabIndex = 0;
            this.panelStruct.Paint += new System.Windows.Forms.PaintEventHandler(this.panelStruct_Paint);
            this.panelStruct.MouseClick += new System.Windows.Forms.MouseEventHandler(this.panelStruct_MouseClick);
            this.panelStruct.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.panelStruct_MouseDoubleClick);
            this.panelStruct.Resize += new System.EventHandler(this.panelStruct_Resize);
            // 
            // UC_PanelStruct
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.panelStruct);
            this.Name = "UC_PanelStruct";
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.Panel panelStruct;
    }
}
