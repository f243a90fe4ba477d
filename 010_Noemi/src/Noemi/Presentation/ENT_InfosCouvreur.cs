/*
 * Shows one image picked by the current culture from the resource folder; clicking the image
 * closes the form.
 */
using System;
using System.Windows.Forms;
using Noemi.Utilitaires;
namespace Noemi.Presentation
{
    public partial class ENT_InfosCouvreur : Form
    {
        public ENT_InfosCouvreur()
        {
            InitializeComponent();

            // The pt-BR check runs first, then English; any other culture gets the image whose
            // name has no culture suffix.
            if (Culture.CurrentIsBR())
            {
                ToolBox.loadPictureBox(pictureBox1, Constante.CheminResource + "\\EE\\Info_Couvreur_pt-BR.jpg");
            }
            else
            if (Culture.CurrentIsEN())
            {
                ToolBox.loadPictureBox(pictureBox1, Constante.CheminResource + "\\EE\\Info_Couvreur_en.jpg");
            }
            else
                ToolBox.loadPictureBox(pictureBox1, Constante.CheminResource + "\\EE\\Info_Couvreur.jpg");
        }

        private void bt_quitter_Click(object sender, EventArgs e)
        {
            this.Close();
        }
    }
}
