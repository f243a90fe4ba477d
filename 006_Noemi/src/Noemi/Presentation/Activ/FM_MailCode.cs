/*
 * Dialog with one text box and two ways out. The validate button, or Enter through AcceptButton,
 * closes it with OK. The link label closes it with Retry. mailCode reads the box and also lets the
 * caller fill it in beforehand.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using Noemi.Utilitaires;

namespace Noemi.Presentation.Activ
{
    public class FM_MailCode : System.Windows.Forms.Form
    {
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Label labelInfoMailCode;
        private System.Windows.Forms.TextBox textBoxMailCode;
        private System.Windows.Forms.Button BT_Valider;
        private System.Windows.Forms.LinkLabel linkLabelNewCode;

        public string mailCode
        {
            get { return textBoxMailCode.Text; }
            // The setter lets the caller prefill the box before the form is shown.
            set { textBoxMailCode.Text = value; }
        }

        public FM_MailCode()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();

            ToolBox.initSocieteForm(this);
		}


        private void BT_Valider_Click(object sender, System.EventArgs e)
		{
			DialogResult = DialogResult.OK;
		}
        private void linkLabelNewCode_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            // Retry is a separate result, so the caller can tell this link apart from the OK
            // button.
            DialogResult = DialogResult.Retry;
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_MailCode));
            this.labelInfoMailCode = new System.Windows.Forms.Label();
            this.textBoxMailCode = new System.Windows.Forms.TextBox();
            this.BT_Valider = new System.Windows.Forms.Button();
            this.linkLabelNewCode = new System.Windows.Forms.LinkLabel();
            this.SuspendLayout();
            // 
            // labelInfoMailCode
            // 
            resources.ApplyResources(this.labelInfoMailCode, "labelInfoMailCode");
            this.labelInfoMailCode.BackColor = System.Drawing.Color.Transparent;
            this.labelInfoMailCode.Name = "labelInfoMailCode";
            // 
            // textBoxMailCode
            // 
            resources.ApplyResources(this.textBoxMailCode, "textBoxMailCode");
            this.textBoxMailCode.Name = "textBoxMailCode";
            // 
            // BT_Valider
            // 
            resources.ApplyResources(this.BT_Valider, "BT_Valider");
            this.BT_Valider.BackColor = System.Drawing.Color.White;
            this.BT_Valider.Image = global::Noemi.Properties.Resources.ok_32;
            this.BT_Valider.Name = "BT_Valider";
            this.BT_Valider.UseVisualStyleBackColor = false;
            this.BT_Valider.Click += new System.EventHandler(this.BT_Valider_Click);
            // 
            // linkLabelNewCode
            // 
            resources.ApplyResources(this.linkLabelNewCode, "linkLabelNewCode");
            this.linkLabelNewCode.BackColor = System.Drawing.Color.Transparent;
            this.linkLabelNewCode.Name = "linkLabelNewCode";
            this.linkLabelNewCode.TabStop = true;
            this.linkLabelNewCode.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabelNewCode_LinkClicked);
            // 
            // FM_MailCode
            // 
            this.AcceptButton = this.BT_Valider;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.linkLabelNewCode);
            this.Controls.Add(this.BT_Valider);
            this.Controls.Add(this.textBoxMailCode);
            this.Controls.Add(this.labelInfoMailCode);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "FM_MailCode";
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion
    }
}
