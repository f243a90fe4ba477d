namespace Noemi.Presentation
{
    partial class FM_DemandeColisage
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

        #region Code généré par le Concepteur Windows Form

        private void InitializeComponent()
        {
            this.panelButton = new System.Windows.Forms.Panel();
            this.buttonNon = new System.Windows.Forms.Button();
            this.buttonOui = new System.Windows.Forms.Button();
            this.panelLabel = new System.Windows.Forms.Panel();
            this.pictureBoxInterrogation = new System.Windows.Forms.PictureBox();
            this.labelDemande = new System.Windows.Forms.Label();
            this.panelButton.SuspendLayout();
            this.panelLabel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxInterrogation)).BeginInit();
            this.SuspendLayout();
            // 
            // panelButton
            // 
            this.panelButton.BackColor = System.Drawing.SystemColors.Control;
            this.panelButton.Controls.Add(this.buttonNon);
            this.panelButton.Controls.Add(this.buttonOui);
            this.panelButton.Location = new System.Drawing.Point(0, 82);
            this.panelButton.Name = "panelButton";
            this.panelButton.Size = new System.Drawing.Size(298, 51);
            this.panelButton.TabIndex = 1;
            // 
            // buttonNon
            // 
            this.buttonNon.DialogResult = System.Windows.Forms.DialogResult.No;
            this.buttonNon.Location = new System.Drawing.Point(157, 14);
            this.buttonNon.Name = "buttonNon";
            this.buttonNon.Size = new System.Drawing.Size(75, 23);
            this.buttonNon.TabIndex = 1;
            this.buttonNon.Text = "button2";
            this.buttonNon.UseVisualStyleBackColor = true;
            // 
            // buttonOui
            // 
            this.buttonOui.DialogResult = System.Windows.Forms.DialogResult.Yes;
            this.buttonOui.Location = new System.Drawing.Point(65, 14);
            this.buttonOui.Name = "buttonOui";
            this.buttonOui.Size = new System.Drawing.Size(75, 23);
            this.buttonOui.TabIndex = 0;
            this.buttonOui.Text = "button1";
            this.buttonOui.UseVisualStyleBackColor = true;
            // 
            // panelLabel
            // 
            this.panelLabel.BackColor = System.Drawing.Color.White;
            this.panelLabel.Controls.Add(this.pictureBoxInterrogation);
            this.panelLabel.Controls.Add(this.labelDemande);
            this.panelLabel.Location = new System.Drawing.Point(0, 0);
            this.panelLabel.Name = "panelLabel";
            this.panelLabel.Size = new System.Drawing.Size(297, 83);
            this.panelLabel.TabIndex = 2;
            // 
            // pictureBoxInterrogation
            // 
            this.pictureBoxInterrogation.Image = global::Noemi.Properties.Resources.pointInterrogation;
            this.pictureBoxInterrogation.Location = new System.Drawing.Point(41, 22);
            this.pictureBoxInterrogation.Name = "pictureBoxInterrogation";
            this.pictureBoxInterrogation.Size = new System.Drawing.Size(35, 35);
            this.pictureBoxInterrogation.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBoxInterrogation.TabIndex = 1;
            this.pictureBoxInterrogation.TabStop = false;
            // 
            // labelDemande
            // 
            this.labelDemande.AutoSize = true;
            this.labelDemande.Location = new System.Drawing.Point(87, 37);
            this.labelDemande.Name = "labelDemande";
            this.labelDemande.Size = new System.Drawing.Size(35, 13);
            this.labelDemande.TabIndex = 0;
            this.labelDemande.Text = "label1";
            // 
            // FM_DemandeColisage
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.Control;
            this.ClientSize = new System.Drawing.Size(296, 131);
            this.Controls.Add(this.panelLabel);
            this.Controls.Add(this.panelButton);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FM_DemandeColisage";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "FM_DemandeColisage";
            this.panelButton.ResumeLayout(false);
            this.panelLabel.ResumeLayout(false);
            this.panelLabel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxInterrogation)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion

        private System.Windows.Forms.Panel panelButton;
        private System.Windows.Forms.Button buttonNon;
        private System.Windows.Forms.Button buttonOui;
        private System.Windows.Forms.Panel panelLabel;
        private System.Windows.Forms.Label labelDemande;
        private System.Windows.Forms.PictureBox pictureBoxInterrogation;
    }
}
