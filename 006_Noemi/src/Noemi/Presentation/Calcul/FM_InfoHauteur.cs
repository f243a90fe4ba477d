/*
 * Shows a fixed-size white dialog holding one picture, whose file path is read from the
 * translation resources; clicking the picture closes the dialog.
 */
using System;
using System.Text;
using System.Windows.Forms;

using Noemi.Utilitaires;

namespace Noemi.Presentation.Calcul
{
    public partial class FM_InfoHauteur : Form
    {
        public FM_InfoHauteur()
        {
            System.Resources.ResourceManager rm = new System.Resources.ResourceManager("Noemi.MesTraductions", System.Reflection.Assembly.GetExecutingAssembly());
            // Must run before loadPictureBox, because it creates the picture box that receives the
            // image.
            InitializeComponent();
            Noemi.Utilitaires.ToolBox.initSocieteForm(this);
            Noemi.Utilitaires.ToolBox.loadPictureBox(pictureBoxInfoHauteur, Constante.CheminResource + rm.GetString("PATH_info_hauteur_CLA"));
            this.BackColor = System.Drawing.Color.White;
        }

        private void pictureBoxInfoLiaison_Click(object sender, EventArgs e)
        {
            this.Close();
        }
    }
}
