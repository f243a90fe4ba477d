/*
 * Lets the user choose one of two console types by clicking its picture, and reports the choice
 * through idTypeConsole. The constructor loads both images and sets the value to -1, which stays
 * if the window is closed without clicking a picture.
 */
using Belsalix.Utilitaires;
using System;
using System.Windows.Forms;

namespace Belsalix.Presentation.TaldaNor
{
    /// <summary>
    /// Affiche les info sur les types de consoles
    /// </summary>
    public partial class FM_InfoConsole : System.Windows.Forms.Form
    {
        #region proprietés

        /// <summary>
        /// Id de la console 
        /// </summary>
        public int idTypeConsole
        {
            get; set;
        }
        #endregion proprietés

        #region constructeurs

        public FM_InfoConsole()
        {
            InitializeComponent();
            ToolBox.initSocieteForm(this);
            ToolBox.loadPictureBox(this.pictureBoxInfoC1, Constante.CheminResource + @"\InfoTecConsole1.jpg");
            ToolBox.loadPictureBox(this.pictureBoxInfoC2, Constante.CheminResource + @"\InfoTecConsole2.jpg");
            this.BackColor = System.Drawing.Color.White;
            idTypeConsole = -1;
        }
        #endregion constructeurs

        #region evenements

        #region evenements boutons

        private void pictureBoxInfoC1_Click(object sender, EventArgs e)
        {
            // Set before DialogResult so the caller reads 0 once ShowDialog returns OK; the second
            // picture gives 1.
            idTypeConsole = 0;
            // Assigning DialogResult on a modal form closes it.
            this.DialogResult = DialogResult.OK;
        }

        private void pictureBoxInfoC2_Click(object sender, EventArgs e)
        {
            idTypeConsole = 1;
            this.DialogResult = DialogResult.OK;
        }
        #endregion evenements boutons
        #endregion evenements
    }
}
