/*
 * Dialog that waits for an encrypted payload on the clipboard. A background thread started in the
 * constructor checks every 500 ms. It reads the clipboard text on the UI thread through Invoke,
 * decrypts it with Crypto.DecryptURLWebString, and parses it with
 * InfoRetourAddLicence.lireInfoURLString. The first non-null result ends the wait: DialogResult
 * becomes OK when its info is Valid and Cancel otherwise. The caller reads the parsed object
 * through infoRetour.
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
    public class FM_ValiderAddLicence : System.Windows.Forms.Form
    {
        private InfoRetourAddLicence _info;
        private Thread checkInfo;
        private string _textFromThreadByInvoke;
        /// <summary>
        /// This signature matches Clipboard.GetText(TextDataFormat), so the call can be passed to
        /// Invoke and run on the UI thread.
        /// </summary>
        private delegate string GetClipboardInvoke(TextDataFormat textformat);

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Label labelInfoMailCode;
        private System.Windows.Forms.Button BT_Annuler;

        public InfoRetourAddLicence infoRetour
        {
            get { return _info; }
            set { _info = value; }
        }

        public FM_ValiderAddLicence()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();

            checkInfo = new Thread(() =>
            {
                this.checkClipBoard();
            });
            // As a background thread, it does not keep the process alive if polling is still
            // running when the application exits.
            checkInfo.IsBackground = true;
            checkInfo.Start();

			// Gives infoRetour a non-null default until the polling thread assigns a parsed
			// result.
			_info = new InfoRetourAddLicence();

			ToolBox.initSocieteForm(this);
		}

        private void BT_Valider_Click(object sender, System.EventArgs e)
        {
            Clipboard.GetText();
            // Stops the polling loop before the dialog closes with Cancel.
            checkInfo.Abort();
            DialogResult = DialogResult.Cancel;
        }

        private void checkClipBoard()
        {
            bool infoOK = false;
            DialogResult result = DialogResult.OK;
            // Each pass either ends the loop or retries. Text that cannot be decrypted or parsed
            // throws, or yields null, and the next attempt follows 500 ms later.
            while (!infoOK)
            {
                try
                {
                    var crypto = new Crypto("CRYPTO_KEY_PLACEHOLDER", "CRYPTO_IV_PLACEHOLDER");
                    GetClipboardInvoke dg = new GetClipboardInvoke(Clipboard.GetText); // Delegate GetClipboard call
                    // Clipboard access needs an STA thread, so the read runs on the UI thread
                    // through Invoke. Invoke throws until the form's handle exists, and the catch
                    // below turns that into another retry.
                    _textFromThreadByInvoke = (String)(this.Invoke(dg, TextDataFormat.Text));
                    String classeRetourDecrypt = crypto.DecryptURLWebString(_textFromThreadByInvoke);
                    _info = InfoRetourAddLicence.lireInfoURLString(classeRetourDecrypt);
                    if (_info != null && _info.info == Noemi.ServiceReferenceNoemi.CInfoActiv.Valid)
                    {
                        infoOK = true;
                    }
                    else if(_info !=null && _info.info != Noemi.ServiceReferenceNoemi.CInfoActiv.Valid)
                    {
                        // A payload that parses but is not Valid still ends the wait, with Cancel
                        // as the result.
                        infoOK = true;
                        result = DialogResult.Cancel;
                    }
                }
                catch (Exception)
                {
                    infoOK = false;
                }
                Thread.Sleep(500);
            }
            DialogResult = result;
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_ValiderAddLicence));
            this.labelInfoMailCode = new System.Windows.Forms.Label();
            this.BT_Annuler = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // labelInfoMailCode
            // 
            this.labelInfoMailCode.BackColor = System.Drawing.Color.Transparent;
            resources.ApplyResources(this.labelInfoMailCode, "labelInfoMailCode");
            this.labelInfoMailCode.Name = "labelInfoMailCode";
            // 
            // BT_Annuler
            // 
            this.BT_Annuler.BackColor = System.Drawing.Color.White;
            resources.ApplyResources(this.BT_Annuler, "BT_Annuler");
            this.BT_Annuler.Image = global::Noemi.Properties.Resources.annuler;
            this.BT_Annuler.Name = "BT_Annuler";
            this.BT_Annuler.UseVisualStyleBackColor = false;
            this.BT_Annuler.Click += new System.EventHandler(this.BT_Valider_Click);
            // 
            // FM_ValiderAddLicence
            // 
            this.AcceptButton = this.BT_Annuler;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.BT_Annuler);
            this.Controls.Add(this.labelInfoMailCode);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "FM_ValiderAddLicence";
            this.ResumeLayout(false);
        }
        #endregion
    }
}
