/*
 * Shows one explanatory picture in a white dialog centred on its parent. The constructor builds
 * the controls, applies ToolBox.initSocieteForm to the form, then loads the image from the
 * resource folder into a picture box that fills the window and zooms the image.
 */
using Noemi.Utilitaires;

namespace Noemi.Presentation.Volume
{
    /// <summary>
    /// Picture explaining the guard-rail choices against a wall (Volume form's GC info button).
    /// </summary>
    public class FM_InfoMurGC : System.Windows.Forms.Form
    {
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.PictureBox pictureBox1;

        public FM_InfoMurGC()
        {
            InitializeComponent();
            ToolBox.initSocieteForm(this);
            ToolBox.loadPictureBox(pictureBox1, Constante.CheminResource + "\\EE\\InfoMurGC.png");
            // The white background is set after initSocieteForm, so it overrides any colour that
            // call may have set.
            this.BackColor = System.Drawing.Color.White;
        }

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
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            ((System.ComponentModel.ISupportInitialize)pictureBox1).BeginInit();
            this.SuspendLayout();
            // 
            // pictureBox1
            // 
            this.pictureBox1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pictureBox1.Location = new System.Drawing.Point(0, 0);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(600, 450);
            this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pictureBox1.TabIndex = 0;
            this.pictureBox1.TabStop = false;
            // 
            // FM_InfoMurGC
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(600, 450);
            this.Controls.Add(this.pictureBox1);
            this.Name = "FM_InfoMurGC";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Garde-corps et mur";
            ((System.ComponentModel.ISupportInitialize)pictureBox1).EndInit();
            this.ResumeLayout(false);
        }
    }
}
