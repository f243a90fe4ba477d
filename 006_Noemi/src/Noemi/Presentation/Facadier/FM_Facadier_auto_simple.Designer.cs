namespace Noemi.Presentation.Facadier
{
    partial class FM_Facadier_auto_simple
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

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

        #region Code généré par le Concepteur de formulaires Windows

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_Facadier_auto_simple));
            this.picture_MurSimple = new System.Windows.Forms.PictureBox();
            this.lab_LargeurMur = new System.Windows.Forms.Label();
            this.lab_HauteurBase = new System.Windows.Forms.Label();
            this.lab_HauteurTotale = new System.Windows.Forms.Label();
            this.lab_LargeurMaille = new System.Windows.Forms.Label();
            this.bt_GenererFacadier = new System.Windows.Forms.Button();
            this.cb_LargeurMaille = new System.Windows.Forms.ComboBox();
            this.num_HauteurBase = new System.Windows.Forms.NumericUpDown();
            this.num_LargeurMur = new System.Windows.Forms.NumericUpDown();
            this.num_HauteurTotale = new System.Windows.Forms.NumericUpDown();
            ((System.ComponentModel.ISupportInitialize)(this.picture_MurSimple)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.num_HauteurBase)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.num_LargeurMur)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.num_HauteurTotale)).BeginInit();
            this.SuspendLayout();
            // 
            // picture_MurSimple
            // 
            this.picture_MurSimple.BackColor = System.Drawing.SystemColors.ActiveBorder;
            this.picture_MurSimple.Image = ((System.Drawing.Image)(resources.GetObject("picture_MurSimple.Image")));
            this.picture_MurSimple.Location = new System.Drawing.Point(0, 0);
            this.picture_MurSimple.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            this.picture_MurSimple.Name = "picture_MurSimple";
            this.picture_MurSimple.Size = new System.Drawing.Size(1039, 697);
            this.picture_MurSimple.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.picture_MurSimple.TabIndex = 0;
            this.picture_MurSimple.TabStop = false;
            // 
            // lab_LargeurMur
            // 
            this.lab_LargeurMur.Location = new System.Drawing.Point(546, 520);
            this.lab_LargeurMur.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lab_LargeurMur.Name = "lab_LargeurMur";
            this.lab_LargeurMur.Size = new System.Drawing.Size(34, 17);
            this.lab_LargeurMur.TabIndex = 4;
            this.lab_LargeurMur.Text = "m";
            this.lab_LargeurMur.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lab_HauteurBase
            // 
            this.lab_HauteurBase.Location = new System.Drawing.Point(309, 367);
            this.lab_HauteurBase.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lab_HauteurBase.Name = "lab_HauteurBase";
            this.lab_HauteurBase.Size = new System.Drawing.Size(34, 17);
            this.lab_HauteurBase.TabIndex = 5;
            this.lab_HauteurBase.Text = "m";
            this.lab_HauteurBase.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lab_HauteurTotale
            // 
            this.lab_HauteurTotale.Location = new System.Drawing.Point(776, 313);
            this.lab_HauteurTotale.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lab_HauteurTotale.Name = "lab_HauteurTotale";
            this.lab_HauteurTotale.Size = new System.Drawing.Size(34, 17);
            this.lab_HauteurTotale.TabIndex = 6;
            this.lab_HauteurTotale.Text = "m";
            this.lab_HauteurTotale.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lab_LargeurMaille
            // 
            this.lab_LargeurMaille.Location = new System.Drawing.Point(97, 216);
            this.lab_LargeurMaille.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lab_LargeurMaille.Name = "lab_LargeurMaille";
            this.lab_LargeurMaille.Size = new System.Drawing.Size(80, 18);
            this.lab_LargeurMaille.TabIndex = 7;
            this.lab_LargeurMaille.Text = "Largeur mailles:";
            // 
            // bt_GenererFacadier
            // 
            this.bt_GenererFacadier.Font = new System.Drawing.Font("Microsoft Sans Serif", 8F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.bt_GenererFacadier.Location = new System.Drawing.Point(462, 553);
            this.bt_GenererFacadier.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            this.bt_GenererFacadier.Name = "bt_GenererFacadier";
            this.bt_GenererFacadier.Size = new System.Drawing.Size(127, 47);
            this.bt_GenererFacadier.TabIndex = 18;
            this.bt_GenererFacadier.Text = "Générer le façadier";
            this.bt_GenererFacadier.UseVisualStyleBackColor = true;
            this.bt_GenererFacadier.Click += new System.EventHandler(this.bt_GenererFacadier_Click);
            // 
            // cb_LargeurMaille
            // 
            this.cb_LargeurMaille.FormattingEnabled = true;
            this.cb_LargeurMaille.Location = new System.Drawing.Point(181, 216);
            this.cb_LargeurMaille.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            this.cb_LargeurMaille.Name = "cb_LargeurMaille";
            this.cb_LargeurMaille.Size = new System.Drawing.Size(82, 21);
            this.cb_LargeurMaille.TabIndex = 25;
            // 
            // num_HauteurBase
            // 
            this.num_HauteurBase.DecimalPlaces = 2;
            this.num_HauteurBase.Location = new System.Drawing.Point(225, 367);
            this.num_HauteurBase.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            this.num_HauteurBase.Name = "num_HauteurBase";
            this.num_HauteurBase.Size = new System.Drawing.Size(80, 20);
            this.num_HauteurBase.TabIndex = 26;
            this.num_HauteurBase.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.num_HauteurBase_KeyPress);
            // 
            // num_LargeurMur
            // 
            this.num_LargeurMur.DecimalPlaces = 2;
            this.num_LargeurMur.Location = new System.Drawing.Point(462, 520);
            this.num_LargeurMur.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            this.num_LargeurMur.Name = "num_LargeurMur";
            this.num_LargeurMur.Size = new System.Drawing.Size(80, 20);
            this.num_LargeurMur.TabIndex = 27;
            this.num_LargeurMur.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.num_LargeurMur_KeyPress);
            // 
            // num_HauteurTotale
            // 
            this.num_HauteurTotale.DecimalPlaces = 2;
            this.num_HauteurTotale.Location = new System.Drawing.Point(692, 313);
            this.num_HauteurTotale.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            this.num_HauteurTotale.Name = "num_HauteurTotale";
            this.num_HauteurTotale.Size = new System.Drawing.Size(80, 20);
            this.num_HauteurTotale.TabIndex = 28;
            this.num_HauteurTotale.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.num_HauteurTotale_KeyPress);
            // 
            // FM_Facadier_auto_simple
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1025, 660);
            this.Controls.Add(this.num_HauteurTotale);
            this.Controls.Add(this.num_LargeurMur);
            this.Controls.Add(this.num_HauteurBase);
            this.Controls.Add(this.cb_LargeurMaille);
            this.Controls.Add(this.bt_GenererFacadier);
            this.Controls.Add(this.lab_LargeurMaille);
            this.Controls.Add(this.lab_HauteurTotale);
            this.Controls.Add(this.lab_HauteurBase);
            this.Controls.Add(this.lab_LargeurMur);
            this.Controls.Add(this.picture_MurSimple);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_Facadier_auto_simple";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Façadier automatique";
            ((System.ComponentModel.ISupportInitialize)(this.picture_MurSimple)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.num_HauteurBase)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.num_LargeurMur)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.num_HauteurTotale)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.PictureBox picture_MurSimple;
        private System.Windows.Forms.Label lab_LargeurMur;
        private System.Windows.Forms.Label lab_HauteurBase;
        private System.Windows.Forms.Label lab_HauteurTotale;
        private System.Windows.Forms.Label lab_LargeurMaille;
        private System.Windows.Forms.Button bt_GenererFacadier;
        private System.Windows.Forms.ComboBox cb_LargeurMaille;
        private System.Windows.Forms.NumericUpDown num_HauteurBase;
        private System.Windows.Forms.NumericUpDown num_LargeurMur;
        private System.Windows.Forms.NumericUpDown num_HauteurTotale;
    }
}
