/*
 * Shows a fixed-size information window with one picture and three labels whose text and layout
 * come from the form's resources. The constructor builds the controls, applies
 * ToolBox.initSocieteForm and loads the picture from the resource folder. Clicking the picture
 * closes the window, and no value is handed back to the caller.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

using Noemi.Utilitaires;

namespace Noemi.Presentation.TaldaNor
{
    /// <summary>
    /// Description résumée de FM_InfoLiaison.
    /// </summary>
    public class FM_InfoLiaison : System.Windows.Forms.Form
    {
        private System.ComponentModel.IContainer components;

        public FM_InfoLiaison()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();

            ToolBox.initSocieteForm(this);

            // The picture is loaded after InitializeComponent, which is where
            // pictureBoxInfoLiaison is created.
            ToolBox.loadPictureBox(pictureBoxInfoLiaison, Constante.CheminResource + @"\InfoLiaison.png");

            BackColor = System.Drawing.Color.White;
        }

        private void pictureBoxInfoLiaison_Click(object sender, EventArgs e)
        {
            // Close disposes a form opened with Show but only hides one opened with ShowDialog, so
            // the caller owns disposal in the modal case.
            Close();
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_InfoLiaison));
            labelHauteurLiaison = new System.Windows.Forms.Label();
            labelPitch = new System.Windows.Forms.Label();
            pictureBoxInfoLiaison = new System.Windows.Forms.PictureBox();
            labelDecHautLiaison = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)pictureBoxInfoLiaison).BeginInit();
            SuspendLayout();
            // 
            // labelHauteurLiaison
            // 
            resources.ApplyResources(labelHauteurLiaison, "labelHauteurLiaison");
            labelHauteurLiaison.Name = "labelHauteurLiaison";
            // 
            // labelPitch
            // 
            resources.ApplyResources(labelPitch, "labelPitch");
            labelPitch.Name = "labelPitch";
            // 
            // pictureBoxInfoLiaison
            // 
            resources.ApplyResources(pictureBoxInfoLiaison, "pictureBoxInfoLiaison");
            pictureBoxInfoLiaison.Cursor = System.Windows.Forms.Cursors.Hand;
            pictureBoxInfoLiaison.Name = "pictureBoxInfoLiaison";
            pictureBoxInfoLiaison.TabStop = false;
            pictureBoxInfoLiaison.Click += new System.EventHandler(pictureBoxInfoLiaison_Click);
            // 
            // labelDecHautLiaison
            // 
            resources.ApplyResources(labelDecHautLiaison, "labelDecHautLiaison");
            labelDecHautLiaison.Name = "labelDecHautLiaison";
            // 
            // FM_InfoLiaison
            // 
            resources.ApplyResources(this, "$this");
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            Controls.Add(labelDecHautLiaison);
            Controls.Add(pictureBoxInfoLiaison);
            Controls.Add(labelPitch);
            Controls.Add(labelHauteurLiaison);
            FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "FM_InfoLiaison";
            ((System.ComponentModel.ISupportInitialize)pictureBoxInfoLiaison).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }
        #endregion

        private System.Windows.Forms.Label labelHauteurLiaison;
        private System.Windows.Forms.Label labelPitch;
        private System.Windows.Forms.PictureBox pictureBoxInfoLiaison;
        private System.Windows.Forms.Label labelDecHautLiaison;
    }
}
