/*
 * Shows the licence text in an embedded browser and returns DialogResult.OK once the user ticks
 * the acceptance box and clicks OK. The constructor picks logo images from the resource folder
 * according to the company. The licence document itself is loaded from Constante.CheminLicence
 * when the form loads. InitializeComponent disables navigation, drag-and-drop and the context menu
 * in the browser.
 */
using Noemi.Activation;
using Noemi.Utilitaires;
using System;
using System.Windows.Forms;

namespace Noemi.Presentation.Activ
{
    /// <summary>
    /// Description résumée de FM_ValidLicence.
    /// </summary>
    public class FM_ValidLicence : Form
    {
        private System.Windows.Forms.WebBrowser webBrowserLicence;
        private System.Windows.Forms.CheckBox checkBoxLicence;
        private System.Windows.Forms.Button buttonOk;
        private System.Windows.Forms.Panel panelLicence;

        /// <summary>
        /// Variable nécessaire au concepteur.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private Label labelInfo;
        private PictureBox pictureBoxLogo;
        private PictureBox pb_3D;

        public FM_ValidLicence()
        {
            //
            // Requis pour la prise en charge du Concepteur Windows Forms
            //
            InitializeComponent();
            ToolBox.initSocieteForm(this);

            // Any société other than "EE" gets the MI images. imageFromFile throws if a file is
            // missing.
            if (Constante.societe == "EE")
            {
                ToolBox.loadPictureBox(pictureBoxLogo, Constante.CheminResource + @"\EE\logo_EE_start.png");
                pb_3D.BackgroundImage = ToolBox.imageFromFile(Constante.CheminResource + @"\EE\logo_noemiBIM_EE.png");
            }
            else
            {
                ToolBox.loadPictureBox(pictureBoxLogo, Constante.CheminResource + @"\MI\logo_MI.png");
                // The width is forced only for the MI logo; the EE logo keeps the width set in the
                // designer.
                pictureBoxLogo.Width = 180;
                pb_3D.BackgroundImage = ToolBox.imageFromFile(Constante.CheminResource + @"\MI\logo_noemiBIM_MI_pro.png");
            }
        }

        private void FM_ValidLicence_Load(object sender, System.EventArgs e)
        {
            // Loads the licence document each time the form's Load event fires, after the
            // constructor has set the images.
            webBrowserLicence.Navigate(Constante.CheminLicence);
        }

        /// <summary>
        /// The OK button follows the checkbox on every change, so unticking the box disables it
        /// again. The button's starting state comes from the form resources.
        /// </summary>
        private void checkBoxLicence_CheckedChanged(object sender, System.EventArgs e)
        {
            buttonOk.Enabled = checkBoxLicence.Checked;
        }

        private void buttonOk_Click(object sender, System.EventArgs e)
        {
            DialogResult = DialogResult.OK;
        }

        #region Code généré par le Concepteur Windows Form
        /// <summary>
        /// Nettoyage des ressources utilisées.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// *** MÉTHODE REQUISE PAR LE CONCEPTEUR - NE PAS MODIFIER ***
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_ValidLicence));
            this.webBrowserLicence = new System.Windows.Forms.WebBrowser();
            this.checkBoxLicence = new System.Windows.Forms.CheckBox();
            this.buttonOk = new System.Windows.Forms.Button();
            this.panelLicence = new System.Windows.Forms.Panel();
            this.labelInfo = new System.Windows.Forms.Label();
            this.pictureBoxLogo = new System.Windows.Forms.PictureBox();
            this.pb_3D = new System.Windows.Forms.PictureBox();
            this.panelLicence.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxLogo)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_3D)).BeginInit();
            this.SuspendLayout();
            // 
            // webBrowserLicence
            // 
            resources.ApplyResources(this.webBrowserLicence, "webBrowserLicence");
            this.webBrowserLicence.AllowNavigation = false;
            this.webBrowserLicence.AllowWebBrowserDrop = false;
            this.webBrowserLicence.IsWebBrowserContextMenuEnabled = false;
            this.webBrowserLicence.Name = "webBrowserLicence";
            // 
            // checkBoxLicence
            // 
            resources.ApplyResources(this.checkBoxLicence, "checkBoxLicence");
            this.checkBoxLicence.Name = "checkBoxLicence";
            this.checkBoxLicence.UseVisualStyleBackColor = true;
            this.checkBoxLicence.CheckedChanged += new System.EventHandler(this.checkBoxLicence_CheckedChanged);
            // 
            // buttonOk
            // 
            resources.ApplyResources(this.buttonOk, "buttonOk");
            this.buttonOk.BackColor = System.Drawing.Color.White;
            this.buttonOk.Name = "buttonOk";
            this.buttonOk.UseVisualStyleBackColor = false;
            this.buttonOk.Click += new System.EventHandler(this.buttonOk_Click);
            // 
            // panelLicence
            // 
            resources.ApplyResources(this.panelLicence, "panelLicence");
            this.panelLicence.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.panelLicence.Controls.Add(this.webBrowserLicence);
            this.panelLicence.Name = "panelLicence";
            // 
            // labelInfo
            // 
            resources.ApplyResources(this.labelInfo, "labelInfo");
            this.labelInfo.Name = "labelInfo";
            // 
            // pictureBoxLogo
            // 
            resources.ApplyResources(this.pictureBoxLogo, "pictureBoxLogo");
            this.pictureBoxLogo.BackColor = System.Drawing.Color.White;
            this.pictureBoxLogo.Name = "pictureBoxLogo";
            this.pictureBoxLogo.TabStop = false;
            // 
            // pb_3D
            // 
            resources.ApplyResources(this.pb_3D, "pb_3D");
            this.pb_3D.BackColor = System.Drawing.Color.Transparent;
            this.pb_3D.Name = "pb_3D";
            this.pb_3D.TabStop = false;
            // 
            // FM_ValidLicence
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.pb_3D);
            this.Controls.Add(this.pictureBoxLogo);
            this.Controls.Add(this.labelInfo);
            this.Controls.Add(this.panelLicence);
            this.Controls.Add(this.buttonOk);
            this.Controls.Add(this.checkBoxLicence);
            this.Name = "FM_ValidLicence";
            this.Load += new System.EventHandler(this.FM_ValidLicence_Load);
            this.panelLicence.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxLogo)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pb_3D)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
    }
}
