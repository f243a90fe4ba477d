using System.Drawing;
using System.Windows.Forms;

namespace Noemi.Presentation
{
    partial class UC_ProfilParDefaut
    {
        /// <summary> 
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        #region Code généré par le Concepteur de composants

        /// <summary> 
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas 
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            this.imageProfil = new System.Windows.Forms.PictureBox();
            this.buttonProfil = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.imageProfil)).BeginInit();
            this.SuspendLayout();
            // 
            // imageProfil
            // 
            this.imageProfil.BackColor = System.Drawing.Color.Transparent;
            this.imageProfil.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.imageProfil.Location = new System.Drawing.Point(0, 0);
            this.imageProfil.Name = "imageProfil";
            this.imageProfil.Size = new System.Drawing.Size(150, 158);
            this.imageProfil.TabIndex = 2;
            this.imageProfil.TabStop = false;
            // 
            // buttonProfil
            // 
            this.buttonProfil.Location = new System.Drawing.Point(0, 156);
            this.buttonProfil.Name = "buttonProfil";
            this.buttonProfil.Size = new System.Drawing.Size(35, 35);
            this.buttonProfil.TabIndex = 3;
            this.buttonProfil.Text = "label1";
            this.buttonProfil.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // UC_ProfilParDefaut
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.Transparent;
            this.Controls.Add(this.buttonProfil);
            this.Controls.Add(this.imageProfil);
            this.Name = "UC_ProfilParDefaut";
            this.Size = new System.Drawing.Size(150, 191);
            ((System.ComponentModel.ISupportInitialize)(this.imageProfil)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion
        public PictureBox imageProfil;
        public Label buttonProfil;
    }
}
