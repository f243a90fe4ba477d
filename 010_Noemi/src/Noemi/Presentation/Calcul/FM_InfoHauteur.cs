/*
 * Shows a fixed-size white window whose picture box holds an image found through the translation
 * resources, and closes the window when that picture is clicked.
 */
using Noemi.Utilitaires;
using Noemi.Metier.Calcul;
using System;
using System.Resources;
using System.Reflection;

namespace Noemi.Presentation.Calcul
{
    public partial class FM_InfoHauteur : System.Windows.Forms.Form
    {
        ResourceManager maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
        public FM_InfoHauteur()
        {
            InitializeComponent();
            ToolBox.initSocieteForm(this);
            // The path joins the shared resource folder and a per-language entry.
            ToolBox.loadPictureBox(this.pictureBoxInfoHauteur, Constante.CheminResource + maRM.GetString("PATH_info_hauteur_CLA"));
            this.BackColor = System.Drawing.Color.White;
        }

        private void pictureBoxInfoLiaison_Click(object sender, EventArgs e)
        {
            this.Close();
        }
    }
}
