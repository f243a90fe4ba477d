/*
 * Information window that shows the InfoLiaison.png image from the resource folder on a white
 * background, with a fixed border and no maximize or minimize box, and closes when that picture is
 * clicked.
 */
using Belsalix.Utilitaires;
using System;


namespace Belsalix.Presentation.TaldaNor
{
    public partial class FM_InfoLiaison : System.Windows.Forms.Form
    {
        #region constructeurs

        public FM_InfoLiaison()
        {
            InitializeComponent();
            ToolBox.initSocieteForm(this);
            ToolBox.loadPictureBox(this.pictureBoxInfoLiaison, Constante.CheminResource + @"\InfoLiaison.png");
            this.BackColor = System.Drawing.Color.White;
        }
        #endregion constructeurs

        #region evenements

        #region evenements boutons

        private void pictureBoxInfoLiaison_Click(object sender, EventArgs e)
        {
            this.Close();
        }
        #endregion evenements boutons
        #endregion evenements
    }
}
