/*
 * Dialog that collects a free-text message. The validate button stays disabled while the text box
 * is empty. The form closes with OK or Cancel, and on OK the caller reads the typed text through
 * MsgClient.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using Noemi.Utilitaires;

namespace Noemi.Presentation.Activ
{
    public class FM_DemandeLicence : System.Windows.Forms.Form
    {
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Button BT_Annuler;
        private System.Windows.Forms.Button BT_Valider;
        private System.Windows.Forms.Label labelInfo;
        private System.Windows.Forms.TextBox textBoxMsgClient;

        public string MsgClient
        {
            get { return textBoxMsgClient.Text; }
        }

        public FM_DemandeLicence()
        {
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			ToolBox.initSocieteForm(this);

            // The button is disabled here. Only textBoxMsgClient_TextChanged enables it again,
            // once the text is longer than zero characters.
            BT_Valider.Enabled = false;
        }


        private void BT_Valider_Click(object sender, System.EventArgs e)
		{
			DialogResult = DialogResult.OK;
		}

        private void BT_Annuler_Click(object sender, System.EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }

        private void textBoxMsgClient_TextChanged(object sender, System.EventArgs e)
        {
            // Any character counts, including whitespace: a single space has length 1 and enables
            // validation, while clearing the box disables it again.
            if (textBoxMsgClient.Text.Length > 0)
            {
                BT_Valider.Enabled = true;
            }
            else
            {
                BT_Valider.Enabled = false;
            }
        }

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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_DemandeLicence));
            this.BT_Annuler = new System.Windows.Forms.Button();
            this.BT_Valider = new System.Windows.Forms.Button();
            this.labelInfo = new System.Windows.Forms.Label();
            this.textBoxMsgClient = new System.Windows.Forms.TextBox();
            this.SuspendLayout();
            // 
            // BT_Annuler
            // 
            resources.ApplyResources(this.BT_Annuler, "BT_Annuler");
            this.BT_Annuler.BackColor = System.Drawing.Color.White;
            this.BT_Annuler.Image = global::Noemi.Properties.Resources.annuler_16;
            this.BT_Annuler.Name = "BT_Annuler";
            this.BT_Annuler.UseVisualStyleBackColor = false;
            this.BT_Annuler.Click += new System.EventHandler(this.BT_Annuler_Click);
            // 
            // BT_Valider
            // 
            resources.ApplyResources(this.BT_Valider, "BT_Valider");
            this.BT_Valider.BackColor = System.Drawing.Color.White;
            this.BT_Valider.Image = global::Noemi.Properties.Resources.ok_16;
            this.BT_Valider.Name = "BT_Valider";
            this.BT_Valider.UseVisualStyleBackColor = false;
            this.BT_Valider.Click += new System.EventHandler(this.BT_Valider_Click);
            // 
            // labelInfo
            // 
            resources.ApplyResources(this.labelInfo, "labelInfo");
            this.labelInfo.BackColor = System.Drawing.Color.Transparent;
            this.labelInfo.Name = "labelInfo";
            // 
            // textBoxMsgClient
            // 
            resources.ApplyResources(this.textBoxMsgClient, "textBoxMsgClient");
            this.textBoxMsgClient.Name = "textBoxMsgClient";
            this.textBoxMsgClient.TextChanged += new System.EventHandler(this.textBoxMsgClient_TextChanged);
            // 
            // FM_DemandeLicence
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.textBoxMsgClient);
            this.Controls.Add(this.BT_Annuler);
            this.Controls.Add(this.BT_Valider);
            this.Controls.Add(this.labelInfo);
            this.Name = "FM_DemandeLicence";
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion

    }
}
