using System;
using System.Drawing;
using System.Windows.Forms;

namespace Noemi.Presentation
{
    partial class UC_Profil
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
            this.buttonImg = new System.Windows.Forms.Button();
            this.buttonProfil = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.imageProfil)).BeginInit();
            this.SuspendLayout();
            // 
            // imageProfil
            // 
            this.imageProfil.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.imageProfil.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.imageProfil.Location = new System.Drawing.Point(0, 0);
            this.imageProfil.Name = "imageProfil";
            this.imageProfil.Size = new System.Drawing.Size(150, 158);
            this.imageProfil.TabIndex = 0;
            this.imageProfil.TabStop = false;
            // 
            // buttonImg
            // 
            this.buttonImg.BackColor = System.Drawing.Color.White;
            this.buttonImg.CausesValidation = false;
            this.buttonImg.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.buttonImg.ForeColor = System.Drawing.SystemColors.ControlText;
            this.buttonImg.Location = new System.Drawing.Point(92, 156);
            this.buttonImg.Name = "buttonImg";
            this.buttonImg.Size = new System.Drawing.Size(58, 35);
            this.buttonImg.TabIndex = 2;
            this.buttonImg.Text = "Img";
            this.buttonImg.UseVisualStyleBackColor = false;
            this.buttonImg.Click += new System.EventHandler(this.buttonImg_Click);
            // 
            // buttonProfil
            // 
            this.buttonProfil.Location = new System.Drawing.Point(-3, 156);
            this.buttonProfil.Name = "buttonProfil";
            this.buttonProfil.Size = new System.Drawing.Size(100, 23);
            this.buttonProfil.TabIndex = 3;
            this.buttonProfil.Text = "label1";
            // 
            // UC_Profil
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.Transparent;
            this.Controls.Add(this.buttonProfil);
            this.Controls.Add(this.buttonImg);
            this.Controls.Add(this.imageProfil);
            this.Name = "UC_Profil";
            this.Size = new System.Drawing.Size(150, 191);
            ((System.ComponentModel.ISupportInitialize)(this.imageProfil)).EndInit();
            this.ResumeLayout(false);
        }
        #endregion
        public PictureBox imageProfil;
        public Button buttonImg;
        public Label buttonProfil;
    }
}
