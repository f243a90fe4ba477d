/*
 * Shows a window with two console pictures and lets the user choose one by clicking it. The
 * constructor builds the controls, applies ToolBox.initSocieteForm, loads both images from the
 * resource folder and sets idTypeConsole to -1. A click on the first picture stores 0 and a click
 * on the second stores 1, then sets DialogResult to OK, which closes a form shown modally. A
 * caller should read idTypeConsole only after an OK result, since closing the window any other way
 * leaves it at -1.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Noemi.Utilitaires;

namespace Noemi.Presentation.TaldaNor
{
    public class FM_InfoConsole : System.Windows.Forms.Form
    {
        /// <summary>
        /// Permet de connaitre le type de console choisi (type 1 ou 2)
        /// </summary>
        public int idTypeConsole { get; set; }

        private System.ComponentModel.IContainer components;

        public FM_InfoConsole()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();

            ToolBox.initSocieteForm(this);

            // The images are loaded after InitializeComponent because the picture box fields only
            // exist once it has run.
            ToolBox.loadPictureBox(pictureBoxInfoC1, Constante.CheminResource + @"\InfoTecConsole1.jpg");
            ToolBox.loadPictureBox(pictureBoxInfoC2, Constante.CheminResource + @"\InfoTecConsole2.jpg");

            BackColor = Color.White;

            idTypeConsole = -1;
        }

        private void pictureBoxInfoC1_Click(object sender, EventArgs e)
        {
            idTypeConsole = 0;
            DialogResult = DialogResult.OK;
        }

        private void pictureBoxInfoC2_Click(object sender, EventArgs e)
        {
            idTypeConsole = 1;
            DialogResult = DialogResult.OK;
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FM_InfoConsole));
            pictureBoxInfoC2 = new System.Windows.Forms.PictureBox();
            pictureBoxInfoC1 = new System.Windows.Forms.PictureBox();
            labelTitreC1 = new System.Windows.Forms.Label();
            labelTitreC2 = new System.Windows.Forms.Label();
            labelTextC1 = new System.Windows.Forms.Label();
            labelTextC2 = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)pictureBoxInfoC2).BeginInit();
            ((System.ComponentModel.ISupportInitialize)pictureBoxInfoC1).BeginInit();
            SuspendLayout();
            // 
            // pictureBoxInfoC2
            // 
            resources.ApplyResources(pictureBoxInfoC2, "pictureBoxInfoC2");
            pictureBoxInfoC2.Cursor = System.Windows.Forms.Cursors.Hand;
            pictureBoxInfoC2.Name = "pictureBoxInfoC2";
            pictureBoxInfoC2.TabStop = false;
            pictureBoxInfoC2.Click += new System.EventHandler(pictureBoxInfoC2_Click);
            // 
            // pictureBoxInfoC1
            // 
            resources.ApplyResources(pictureBoxInfoC1, "pictureBoxInfoC1");
            pictureBoxInfoC1.Cursor = System.Windows.Forms.Cursors.Hand;
            pictureBoxInfoC1.Name = "pictureBoxInfoC1";
            pictureBoxInfoC1.TabStop = false;
            pictureBoxInfoC1.Click += new System.EventHandler(pictureBoxInfoC1_Click);
            // 
            // labelTitreC1
            // 
            resources.ApplyResources(labelTitreC1, "labelTitreC1");
            labelTitreC1.Name = "labelTitreC1";
            // 
            // labelTitreC2
            // 
            resources.ApplyResources(labelTitreC2, "labelTitreC2");
            labelTitreC2.Name = "labelTitreC2";
            // 
            // labelTextC1
            // 
            resources.ApplyResources(labelTextC1, "labelTextC1");
            labelTextC1.Name = "labelTextC1";
            // 
            // labelTextC2
            // 
            resources.ApplyResources(labelTextC2, "labelTextC2");
            labelTextC2.Name = "labelTextC2";
            // 
            // FM_InfoConsole
            // 
            resources.ApplyResources(this, "$this");
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            Controls.Add(labelTextC2);
            Controls.Add(labelTextC1);
            Controls.Add(labelTitreC2);
            Controls.Add(labelTitreC1);
            Controls.Add(pictureBoxInfoC1);
            Controls.Add(pictureBoxInfoC2);
            Name = "FM_InfoConsole";
            ((System.ComponentModel.ISupportInitialize)pictureBoxInfoC2).EndInit();
            ((System.ComponentModel.ISupportInitialize)pictureBoxInfoC1).EndInit();
            ResumeLayout(false);
            PerformLayout();

        }
        #endregion

        private System.Windows.Forms.PictureBox pictureBoxInfoC2;
        private System.Windows.Forms.PictureBox pictureBoxInfoC1;
        private System.Windows.Forms.Label labelTitreC1;
        private System.Windows.Forms.Label labelTitreC2;
        private Label labelTextC1;
        private Label labelTextC2;
    }
}
