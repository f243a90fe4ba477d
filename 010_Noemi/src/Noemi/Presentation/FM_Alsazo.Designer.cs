using Noemi.Utilitaires;
using Noemi.Views.Alsazo;
using System.Windows.Controls;
using System.Windows.Media;

namespace Noemi.Presentation
{
    public class FM_Alsazo : System.Windows.Forms.Form
    {
        System.Windows.Forms.Integration.ElementHost elementHost1;

        Alsazo alsazo1;

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        public FM_Alsazo()
        {
            InitializeComponent();
            ToolBox.initSocieteForm(this);
        }

        public FM_Alsazo(Noemi.Controleur.AlsazoControleur cMulti)
        {
            InitializeComponent();

            this.elementHost1 = new System.Windows.Forms.Integration.ElementHost();
            ToolBox.initSocieteForm(this);
            
            this.alsazo1 = new Alsazo(cMulti, this);
            this.elementHost1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.elementHost1.Location = new System.Drawing.Point(0, 0);
            this.elementHost1.Name = "elementHost1";
            this.elementHost1.Size = new System.Drawing.Size(800, 450);
            this.elementHost1.TabIndex = 0;
            this.elementHost1.Text = "elementHost1";
            this.elementHost1.Child = this.alsazo1;

            this.Controls.Add(this.elementHost1);
            cMulti.fenetre = alsazo1;
        }

        public void validerSTructure()
        {
            this.DialogResult = System.Windows.Forms.DialogResult.OK;
        }

        public void annulerStructure()
        {
            alsazo1.reinitStructure();
            this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
        }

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

        #region Code généré par le Concepteur Windows Form

        /// <summary>
        /// Méthode requise pour la prise en charge du concepteur - ne modifiez pas
        /// le contenu de cette méthode avec l'éditeur de code.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // FM_Alsazo
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(800, 450);
            this.MinimumSize = new System.Drawing.Size(816, 489);
            this.Name = "FM_Alsazo";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Alsazo";
            this.ResumeLayout(false);
        }

        #endregion
    }
}
