using System;
using System.Windows.Forms;
using Noemi.Utilitaires;
namespace Noemi.Presentation
{
    public partial class ENT_Hauteur_Roues : Form
    {
        /// <summary>
        /// Stays 0 unless a height label is clicked; read it only when the dialog returns OK.
        /// </summary>
        public decimal	hauteur;    // hauteur sélectionnée par l'utilisateur
        private decimal hauteurInf; // hauteur inférieure du choix
        private decimal hauteurSup; // hauteur supérieure du choix

        /// <summary>
        /// Constructeur
        /// </summary>
        /// <param name="hauteurInf">valeur de la hauteurInf calculée</param>
        /// <param name="hauteurSup">valeur de la hauteurSup calculée</param>
        public ENT_Hauteur_Roues(decimal	hauteurInf,decimal	hauteurSup)
        {
            InitializeComponent();
            ToolBox.initSocieteForm(this);

            this.hauteurInf   = hauteurInf;
            this.hauteurSup   = hauteurSup;

            // Shown with two decimals and the current culture's separator.
            lb_hauteurInf.Text = hauteurInf.ToString("0.00");
            lb_hauteurSup.Text = hauteurSup.ToString("0.00");

            // At 0.5 or less, the lower choice is shown but disabled. A disabled label raises no
            // Click, so only the higher height can be picked.
            if (hauteurInf <= 0.5M)
                lb_hauteurInf.Enabled = false;
            else
                lb_hauteurInf.Enabled = true;
                    
        }

        /// <summary>
        /// Handler de l'évènement Cancel
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void bt_cancel_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
        }

        /// <summary>
        /// Handler de l'évènement label clic
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void lb_hauteurInf_Click(object sender, EventArgs e)
        {
            this.hauteur = hauteurInf;

            // hauteur is assigned before DialogResult, which closes the modal dialog.
            this.DialogResult = DialogResult.OK;
        }

        /// <summary>
        /// Handler de l'évènement label clic
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void lb_hauteurSup_Click(object sender, EventArgs e)
        {
            this.hauteur = hauteurSup;

            this.DialogResult = DialogResult.OK;
        }
    }
}
