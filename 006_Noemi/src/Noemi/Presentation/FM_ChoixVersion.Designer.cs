namespace Noemi.Presentation
{
    partial class FM_ChoixVersion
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

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.label_version = new System.Windows.Forms.Label();
            this.bt_Ok = new System.Windows.Forms.Button();
            this.checkedListBoxVersion = new System.Windows.Forms.CheckedListBox();
            this.SuspendLayout();
            // 
            // label_version
            // 
            this.label_version.AutoSize = true;
            this.label_version.Location = new System.Drawing.Point(23, 28);
            this.label_version.Name = "label_version";
            this.label_version.Size = new System.Drawing.Size(69, 13);
            this.label_version.TabIndex = 1;
            this.label_version.Text = "label_version";
            // 
            // bt_Ok
            // 
            this.bt_Ok.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.bt_Ok.BackColor = System.Drawing.Color.White;
            this.bt_Ok.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.bt_Ok.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.bt_Ok.Image = global::Noemi.Properties.Resources.ok_16;
            this.bt_Ok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.bt_Ok.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.bt_Ok.Location = new System.Drawing.Point(26, 103);
            this.bt_Ok.Name = "bt_Ok";
            this.bt_Ok.Size = new System.Drawing.Size(118, 33);
            this.bt_Ok.TabIndex = 6;
            this.bt_Ok.Text = "Valider";
            this.bt_Ok.UseVisualStyleBackColor = false;
            this.bt_Ok.Click += new System.EventHandler(this.bt_Ok_Click);
            // 
            // checkedListBoxVersion
            // 
            this.checkedListBoxVersion.CheckOnClick = true;
            this.checkedListBoxVersion.FormattingEnabled = true;
            this.checkedListBoxVersion.Location = new System.Drawing.Point(179, 12);
            this.checkedListBoxVersion.Name = "checkedListBoxVersion";
            this.checkedListBoxVersion.Size = new System.Drawing.Size(141, 124);
            this.checkedListBoxVersion.TabIndex = 7;
            // 
            // FM_ChoixVersion
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(332, 156);
            this.Controls.Add(this.checkedListBoxVersion);
            this.Controls.Add(this.bt_Ok);
            this.Controls.Add(this.label_version);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_ChoixVersion";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Choisir une version";
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Label label_version;
        private System.Windows.Forms.Button bt_Ok;
        private System.Windows.Forms.CheckedListBox checkedListBoxVersion;
    }
}
