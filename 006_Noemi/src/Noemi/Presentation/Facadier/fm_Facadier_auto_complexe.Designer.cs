namespace Noemi.Presentation.Facadier
{
    partial class FM_Facadier_auto_complexe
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_Facadier_auto_complexe));
            this.picture_MurComplexe = new System.Windows.Forms.PictureBox();
            this.lab_LargeurBase = new System.Windows.Forms.Label();
            this.lab_HauteurBaseGauche = new System.Windows.Forms.Label();
            this.lab_HauteurBaseDroite = new System.Windows.Forms.Label();
            this.lab_HauteurTotale = new System.Windows.Forms.Label();
            this.lab_LongueurGauche = new System.Windows.Forms.Label();
            this.bt_GenererFacadier = new System.Windows.Forms.Button();
            this.lab_LargeurMaille = new System.Windows.Forms.Label();
            this.num_HauteurGauche = new System.Windows.Forms.NumericUpDown();
            this.num_LargeurBase = new System.Windows.Forms.NumericUpDown();
            this.num_HauteurDroite = new System.Windows.Forms.NumericUpDown();
            this.num_HauteurTotale = new System.Windows.Forms.NumericUpDown();
            this.cb_LargeurMaille = new System.Windows.Forms.ComboBox();
            this.num_CoteGauche = new System.Windows.Forms.NumericUpDown();
            ((System.ComponentModel.ISupportInitialize)(this.picture_MurComplexe)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.num_HauteurGauche)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.num_LargeurBase)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.num_HauteurDroite)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.num_HauteurTotale)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.num_CoteGauche)).BeginInit();
            this.SuspendLayout();
            // 
            // picture_MurComplexe
            // 
            this.picture_MurComplexe.BackColor = System.Drawing.SystemColors.ActiveBorder;
            this.picture_MurComplexe.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.picture_MurComplexe.Image = ((System.Drawing.Image)(resources.GetObject("picture_MurComplexe.Image")));
            this.picture_MurComplexe.Location = new System.Drawing.Point(0, 0);
            this.picture_MurComplexe.Margin = new System.Windows.Forms.Padding(2);
            this.picture_MurComplexe.Name = "picture_MurComplexe";
            this.picture_MurComplexe.Size = new System.Drawing.Size(1082, 698);
            this.picture_MurComplexe.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picture_MurComplexe.TabIndex = 0;
            this.picture_MurComplexe.TabStop = false;
            // 
            // lab_LargeurBase
            // 
            this.lab_LargeurBase.Location = new System.Drawing.Point(558, 520);
            this.lab_LargeurBase.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lab_LargeurBase.Name = "lab_LargeurBase";
            this.lab_LargeurBase.Size = new System.Drawing.Size(34, 17);
            this.lab_LargeurBase.TabIndex = 7;
            this.lab_LargeurBase.Text = "m";
            this.lab_LargeurBase.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lab_HauteurBaseGauche
            // 
            this.lab_HauteurBaseGauche.Location = new System.Drawing.Point(322, 372);
            this.lab_HauteurBaseGauche.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lab_HauteurBaseGauche.Name = "lab_HauteurBaseGauche";
            this.lab_HauteurBaseGauche.Size = new System.Drawing.Size(34, 17);
            this.lab_HauteurBaseGauche.TabIndex = 9;
            this.lab_HauteurBaseGauche.Text = "m";
            this.lab_HauteurBaseGauche.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lab_HauteurBaseDroite
            // 
            this.lab_HauteurBaseDroite.Location = new System.Drawing.Point(773, 372);
            this.lab_HauteurBaseDroite.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lab_HauteurBaseDroite.Name = "lab_HauteurBaseDroite";
            this.lab_HauteurBaseDroite.Size = new System.Drawing.Size(34, 17);
            this.lab_HauteurBaseDroite.TabIndex = 11;
            this.lab_HauteurBaseDroite.Text = "m";
            this.lab_HauteurBaseDroite.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lab_HauteurTotale
            // 
            this.lab_HauteurTotale.Location = new System.Drawing.Point(901, 313);
            this.lab_HauteurTotale.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lab_HauteurTotale.Name = "lab_HauteurTotale";
            this.lab_HauteurTotale.Size = new System.Drawing.Size(34, 17);
            this.lab_HauteurTotale.TabIndex = 13;
            this.lab_HauteurTotale.Text = "m";
            this.lab_HauteurTotale.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lab_LongueurGauche
            // 
            this.lab_LongueurGauche.Location = new System.Drawing.Point(484, 276);
            this.lab_LongueurGauche.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lab_LongueurGauche.Name = "lab_LongueurGauche";
            this.lab_LongueurGauche.Size = new System.Drawing.Size(34, 17);
            this.lab_LongueurGauche.TabIndex = 15;
            this.lab_LongueurGauche.Text = "m";
            this.lab_LongueurGauche.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // bt_GenererFacadier
            // 
            this.bt_GenererFacadier.Font = new System.Drawing.Font("Microsoft Sans Serif", 8F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.bt_GenererFacadier.Location = new System.Drawing.Point(480, 559);
            this.bt_GenererFacadier.Margin = new System.Windows.Forms.Padding(2);
            this.bt_GenererFacadier.Name = "bt_GenererFacadier";
            this.bt_GenererFacadier.Size = new System.Drawing.Size(127, 47);
            this.bt_GenererFacadier.TabIndex = 17;
            this.bt_GenererFacadier.Text = "Générer le façadier";
            this.bt_GenererFacadier.UseVisualStyleBackColor = true;
            this.bt_GenererFacadier.Click += new System.EventHandler(this.bt_GenererFacadier_Click_1);
            // 
            // lab_LargeurMaille
            // 
            this.lab_LargeurMaille.Location = new System.Drawing.Point(56, 291);
            this.lab_LargeurMaille.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lab_LargeurMaille.Name = "lab_LargeurMaille";
            this.lab_LargeurMaille.Size = new System.Drawing.Size(80, 18);
            this.lab_LargeurMaille.TabIndex = 18;
            this.lab_LargeurMaille.Text = "Largeur mailles:";
            // 
            // num_HauteurGauche
            // 
            this.num_HauteurGauche.DecimalPlaces = 2;
            this.num_HauteurGauche.Location = new System.Drawing.Point(259, 372);
            this.num_HauteurGauche.Margin = new System.Windows.Forms.Padding(2);
            this.num_HauteurGauche.Name = "num_HauteurGauche";
            this.num_HauteurGauche.Size = new System.Drawing.Size(59, 20);
            this.num_HauteurGauche.TabIndex = 20;
            this.num_HauteurGauche.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.num_HauteurGauche_KeyPress);
            // 
            // num_LargeurBase
            // 
            this.num_LargeurBase.DecimalPlaces = 2;
            this.num_LargeurBase.Location = new System.Drawing.Point(495, 520);
            this.num_LargeurBase.Margin = new System.Windows.Forms.Padding(2);
            this.num_LargeurBase.Name = "num_LargeurBase";
            this.num_LargeurBase.Size = new System.Drawing.Size(59, 20);
            this.num_LargeurBase.TabIndex = 21;
            this.num_LargeurBase.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.num_LargeurBase_KeyPress);
            // 
            // num_HauteurDroite
            // 
            this.num_HauteurDroite.DecimalPlaces = 2;
            this.num_HauteurDroite.Location = new System.Drawing.Point(709, 372);
            this.num_HauteurDroite.Margin = new System.Windows.Forms.Padding(2);
            this.num_HauteurDroite.Name = "num_HauteurDroite";
            this.num_HauteurDroite.Size = new System.Drawing.Size(59, 20);
            this.num_HauteurDroite.TabIndex = 22;
            this.num_HauteurDroite.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.num_HauteurDroite_KeyPress);
            // 
            // num_HauteurTotale
            // 
            this.num_HauteurTotale.DecimalPlaces = 2;
            this.num_HauteurTotale.Location = new System.Drawing.Point(838, 313);
            this.num_HauteurTotale.Margin = new System.Windows.Forms.Padding(2);
            this.num_HauteurTotale.Name = "num_HauteurTotale";
            this.num_HauteurTotale.Size = new System.Drawing.Size(59, 20);
            this.num_HauteurTotale.TabIndex = 23;
            this.num_HauteurTotale.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.num_HauteurTotale_KeyPress);
            // 
            // cb_LargeurMaille
            // 
            this.cb_LargeurMaille.FormattingEnabled = true;
            this.cb_LargeurMaille.Location = new System.Drawing.Point(140, 291);
            this.cb_LargeurMaille.Margin = new System.Windows.Forms.Padding(2);
            this.cb_LargeurMaille.Name = "cb_LargeurMaille";
            this.cb_LargeurMaille.Size = new System.Drawing.Size(82, 21);
            this.cb_LargeurMaille.TabIndex = 24;
            // 
            // num_CoteGauche
            // 
            this.num_CoteGauche.DecimalPlaces = 2;
            this.num_CoteGauche.Location = new System.Drawing.Point(421, 276);
            this.num_CoteGauche.Margin = new System.Windows.Forms.Padding(2);
            this.num_CoteGauche.Name = "num_CoteGauche";
            this.num_CoteGauche.Size = new System.Drawing.Size(59, 20);
            this.num_CoteGauche.TabIndex = 25;
            this.num_CoteGauche.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.num_CoteGauche_KeyPress);
            // 
            // FM_Facadier_auto_complexe
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1025, 660);
            this.Controls.Add(this.num_CoteGauche);
            this.Controls.Add(this.cb_LargeurMaille);
            this.Controls.Add(this.num_HauteurTotale);
            this.Controls.Add(this.num_HauteurDroite);
            this.Controls.Add(this.num_LargeurBase);
            this.Controls.Add(this.num_HauteurGauche);
            this.Controls.Add(this.lab_LargeurMaille);
            this.Controls.Add(this.bt_GenererFacadier);
            this.Controls.Add(this.lab_LongueurGauche);
            this.Controls.Add(this.lab_HauteurTotale);
            this.Controls.Add(this.lab_HauteurBaseDroite);
            this.Controls.Add(this.lab_HauteurBaseGauche);
            this.Controls.Add(this.lab_LargeurBase);
            this.Controls.Add(this.picture_MurComplexe);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Margin = new System.Windows.Forms.Padding(2);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_Facadier_auto_complexe";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Facadier_auto_complexe";
            ((System.ComponentModel.ISupportInitialize)(this.picture_MurComplexe)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.num_HauteurGauche)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.num_LargeurBase)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.num_HauteurDroite)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.num_HauteurTotale)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.num_CoteGauche)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.PictureBox picture_MurComplexe;
        private System.Windows.Forms.Label lab_LargeurBase;
        private System.Windows.Forms.Label lab_HauteurBaseGauche;
        private System.Windows.Forms.Label lab_HauteurBaseDroite;
        private System.Windows.Forms.Label lab_HauteurTotale;
        private System.Windows.Forms.Label lab_LongueurGauche;
        private System.Windows.Forms.Button bt_GenererFacadier;
        private System.Windows.Forms.Label lab_LargeurMaille;
        private System.Windows.Forms.NumericUpDown num_HauteurGauche;
        private System.Windows.Forms.NumericUpDown num_LargeurBase;
        private System.Windows.Forms.NumericUpDown num_HauteurDroite;
        private System.Windows.Forms.NumericUpDown num_HauteurTotale;
        private System.Windows.Forms.ComboBox cb_LargeurMaille;
        private System.Windows.Forms.NumericUpDown num_CoteGauche;
    }
}
