/*
 * Shows one image from the resource folder, zoomed to fill the form.
 */
using System.Drawing;
using System.Windows.Forms;
using Noemi.Utilitaires;


namespace Noemi.Presentation
{
    public partial class FM_Carte_Saison : Form
    {        
        public FM_Carte_Saison()
        {
            InitializeComponent();
            ToolBox.initSocieteForm(this);
            ToolBox.loadPictureBox(pictureBox1, Constante.CheminResource + "\\EE\\carteSaison.png");
            // Set last, overriding any background colour the calls above may set.
            this.BackColor = Color.White;
        }
    }
}
