/*
 * Logo picker: the constructor loads one logo into each picture box and stores the file path of
 * every box except the first in its Tag. Clicking the first box returns OK with logoPath null, and
 * clicking any other returns OK with that box's Tag as logoPath. Cancel comes from BT_Annuler, the
 * form's CancelButton.
 */
using System;
using System.Windows.Forms;
using Noemi.Utilitaires;

namespace Noemi.Presentation
{
    public partial class FM_ChoixLogo : Form
    {
        /// <summary>
        /// Null after a first-box choice, otherwise a path under Constante.CheminResource +
        /// "\\SCAFF\\"; left unchanged on cancel.
        /// </summary>
        public string logoPath;

        public FM_ChoixLogo()
        {
            InitializeComponent();

            Utilitaires.ToolBox.initSocieteForm(this);

            ToolBox.loadPictureBox(this.pictureBox1, Constante.societe_logo);
            // The second logo depends on the company: "EE" gets the mills logo, every other value
            // gets the Teltarix one.
            if (Constante.societe == "EE")
            {
                ToolBox.loadPictureBox(this.pictureBox2, Constante.CheminResource + "\\SCAFF\\logo_mills.png");
                this.pictureBox2.Tag = Constante.CheminResource + "\\SCAFF\\logo_mills.png";
            }
            else
            {
                ToolBox.loadPictureBox(this.pictureBox2, Constante.CheminResource + "\\SCAFF\\logo_Teltarix.png");
                this.pictureBox2.Tag = Constante.CheminResource + "\\SCAFF\\logo_Teltarix.png";
            }
            ToolBox.loadPictureBox(this.pictureBoxLEP, Constante.CheminResource + "\\SCAFF\\logo_LEP.gif");
            this.pictureBoxLEP.Tag = Constante.CheminResource + "\\SCAFF\\logo_LEP.gif";
            ToolBox.loadPictureBox(this.pictureBoxEMI, Constante.CheminResource + "\\SCAFF\\logo_EMI.gif");
            this.pictureBoxEMI.Tag = Constante.CheminResource + "\\SCAFF\\logo_EMI.gif";
            ToolBox.loadPictureBox(this.pictureBoxEMA, Constante.CheminResource + "\\SCAFF\\logo_EMA.gif");
            this.pictureBoxEMA.Tag = Constante.CheminResource + "\\SCAFF\\logo_EMA.gif";
            ToolBox.loadPictureBox(this.pictureBoxEMB, Constante.CheminResource + "\\SCAFF\\logo_EMB.png");
            this.pictureBoxEMB.Tag = Constante.CheminResource + "\\SCAFF\\logo_EMB.png";
        }

        /// <summary>
        /// pictureBox1 gets no Tag, so null is how the caller learns that the
        /// Constante.societe_logo image was picked.
        /// </summary>
        private void pictureBox1_Click(object sender, EventArgs e)
        {
            logoPath = null;
            this.DialogResult = DialogResult.OK;
        }

        /// <summary>
        /// Every box wired here had its Tag set in the constructor, which Tag.ToString() relies on;
        /// only PictureBoxes are wired to this handler in this form.
        /// </summary>
        private void pictureBox_Click(object sender, EventArgs e)
        {
            if (sender is PictureBox)
            {
                logoPath = ((PictureBox)sender).Tag.ToString();
                this.DialogResult = DialogResult.OK;
            }
            else
                this.DialogResult = DialogResult.Cancel;
        }
    }
}
