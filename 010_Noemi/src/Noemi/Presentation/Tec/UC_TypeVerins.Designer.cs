namespace Noemi.Presentation.Tec
{
    partial class UC_TypeVerins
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

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.labelTitre = new System.Windows.Forms.Label();
            this.cbb_TypeVerins = new System.Windows.Forms.ComboBox();
            this.pictureBoxVerin = new System.Windows.Forms.PictureBox();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxVerin)).BeginInit();
            this.SuspendLayout();
            // 
            // labelTitre
            // 
            this.labelTitre.AutoSize = true;
            this.labelTitre.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelTitre.Location = new System.Drawing.Point(6, 0);
            this.labelTitre.Margin = new System.Windows.Forms.Padding(6, 0, 6, 0);
            this.labelTitre.Name = "labelTitre";
            this.labelTitre.Size = new System.Drawing.Size(102, 44);
            this.labelTitre.TabIndex = 0;
            this.labelTitre.Text = "Titre";
            // 
            // cbb_TypeVerins
            // 
            this.cbb_TypeVerins.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbb_TypeVerins.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.cbb_TypeVerins.FormattingEnabled = true;
            this.cbb_TypeVerins.Location = new System.Drawing.Point(14, 77);
            this.cbb_TypeVerins.Margin = new System.Windows.Forms.Padding(6, 6, 6, 6);
            this.cbb_TypeVerins.Name = "cbb_TypeVerins";
            this.cbb_TypeVerins.Size = new System.Drawing.Size(304, 33);
            this.cbb_TypeVerins.TabIndex = 1;
            this.cbb_TypeVerins.SelectedIndexChanged += new System.EventHandler(this.cbb_TypeVerins_SelectedIndexChanged);
            // 
            // pictureBoxVerin
            // 
            this.pictureBoxVerin.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.pictureBoxVerin.Location = new System.Drawing.Point(334, 6);
            this.pictureBoxVerin.Margin = new System.Windows.Forms.Padding(6, 6, 6, 6);
            this.pictureBoxVerin.Name = "pictureBoxVerin";
            this.pictureBoxVerin.Size = new System.Drawing.Size(178, 137);
            this.pictureBoxVerin.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pictureBoxVerin.TabIndex = 2;
            this.pictureBoxVerin.TabStop = false;
            // 
            // UC_TypeVerins
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(12F, 25F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.pictureBoxVerin);
            this.Controls.Add(this.cbb_TypeVerins);
            this.Controls.Add(this.labelTitre);
            this.Margin = new System.Windows.Forms.Padding(6, 6, 6, 6);
            this.Name = "UC_TypeVerins";
            this.Size = new System.Drawing.Size(518, 148);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxVerin)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private System.Windows.Forms.Label labelTitre;
        private System.Windows.Forms.PictureBox pictureBoxVerin;
        public System.Windows.Forms.ComboBox cbb_TypeVerins;
    }
}
