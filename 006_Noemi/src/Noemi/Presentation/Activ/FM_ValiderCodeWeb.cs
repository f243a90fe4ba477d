/*
 * Dialog that polls the clipboard every 500 ms on a background STA thread. Each pass decrypts the
 * text with Crypto.DecryptURLWebString and parses it with InfoStrValidationMail.lireInfoURLString,
 * until the parsed object has a non-null codeRetourMail. The thread then sets DialogResult to OK,
 * and the object is exposed through mailCode. The button closes with OK and the link with Retry;
 * each also aborts the polling thread.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Threading;

using Noemi.Activation;
using Noemi.Utilitaires;

namespace Noemi.Presentation.Activ
{
    public class FM_ValiderCodeWeb : System.Windows.Forms.Form
    {
        private InfoStrValidationMail _info;
        private Thread checkInfo;
        private string _textFromThreadByInvoke;
        private delegate string GetClipboardInvoke(TextDataFormat textformat);

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Label labelInfoMailCode;
        private System.Windows.Forms.Button BT_Valider;
        private System.Windows.Forms.LinkLabel linkLabelNewCode;

        public InfoStrValidationMail mailCode
        {
            get { return _info; }
        }
        public FM_ValiderCodeWeb()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();

            checkInfo = new Thread(() =>
            {
                // When the loop ends, its return value is stored in _info. checkClipBoard also
                // assigns _info on every successful parse.
                _info = this.checkClipBoard();
            });
            checkInfo.IsBackground = true;
            checkInfo.GetApartmentState();
            // Clipboard.GetText is called directly on this thread and needs STA. The apartment
            // state can only be set before Start.
            checkInfo.SetApartmentState(ApartmentState.STA);

            checkInfo.Start();

			// Default so mailCode is non-null before any payload has been parsed.
			_info = new InfoStrValidationMail();

			ToolBox.initSocieteForm(this);
		}

        private void BT_Valider_Click(object sender, System.EventArgs e)
        {
            DialogResult = DialogResult.OK;
            checkInfo.Abort();
        }
        private void linkLabelNewCode_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            DialogResult = DialogResult.Retry;
            checkInfo.Abort();
        }

        private InfoStrValidationMail checkClipBoard()
        {
            bool infoOK = false;
            // Retries on every failure. Foreign or empty clipboard text makes decryption or
            // parsing throw. A null parse result throws when codeRetourMail is read. Both cases
            // are caught and retried, as is a result whose codeRetourMail is null.
            while (!infoOK)
            {
                try
                {
                    var crypto = new Crypto("CRYPTO_KEY_PLACEHOLDER", "CRYPTO_IV_PLACEHOLDER");
                    _textFromThreadByInvoke =Clipboard.GetText();
                    String classeRetourDecrypt = crypto.DecryptURLWebString(_textFromThreadByInvoke);
                    _info = InfoStrValidationMail.lireInfoURLString(classeRetourDecrypt);
                    if (_info.codeRetourMail != null)
                    {
                        infoOK = true;
                    }
                }
                catch (Exception)
                {
                    infoOK = false;
                }
                Thread.Sleep(500);
            }
            DialogResult = DialogResult.OK;
            return _info;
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_ValiderCodeWeb));
            this.labelInfoMailCode = new System.Windows.Forms.Label();
            this.BT_Valider = new System.Windows.Forms.Button();
            this.linkLabelNewCode = new System.Windows.Forms.LinkLabel();
            this.SuspendLayout();
            // 
            // labelInfoMailCode
            // 
            this.labelInfoMailCode.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.labelInfoMailCode, "labelInfoMailCode");
            this.labelInfoMailCode.Name = "labelInfoMailCode";
            // 
            // BT_Valider
            // 
            this.BT_Valider.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.BT_Valider, "BT_Valider");
            this.BT_Valider.Image = global::Noemi.Properties.Resources.annuler;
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
            // FM_ValiderCodeWeb
            // 
            this.AcceptButton = this.BT_Valider;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.linkLabelNewCode);
            this.Controls.Add(this.BT_Valider);
            this.Controls.Add(this.labelInfoMailCode);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "FM_ValiderCodeWeb";
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion
    }
}
