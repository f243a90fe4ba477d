using System.Windows.Media;

namespace Noemi.Presentation
{
    public class FM_DessinPoutrelle : System.Windows.Forms.Form
    {
        private System.Windows.Forms.Integration.ElementHost elementHost1;
        public DessinPoutrelle dessinPoutrelle;

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        public FM_DessinPoutrelle(bool isVerifEtaiement)
        {
            InitializeComponent();

            this.elementHost1 = new System.Windows.Forms.Integration.ElementHost();
            dessinPoutrelle = new DessinPoutrelle(isVerifEtaiement);

            this.elementHost1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.elementHost1.Location = new System.Drawing.Point(0, 0);
            this.elementHost1.Name = "elementHost1";
            this.elementHost1.Size = new System.Drawing.Size(800, 271);
            this.elementHost1.TabIndex = 0;
            this.elementHost1.Text = "elementHost1";
            this.elementHost1.Child = this.dessinPoutrelle;

            this.Controls.Add(this.elementHost1);

        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // FM_DessinPoutrelle
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(784, 232);
            this.ForeColor = System.Drawing.Color.White;
            this.Name = "FM_DessinPoutrelle";
            this.Text = "FM_DessinPoutrelle";
            this.ResumeLayout(false);
        }
        #endregion
    }

}
