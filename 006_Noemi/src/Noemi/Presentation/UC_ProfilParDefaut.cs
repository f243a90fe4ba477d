/*
 * Read-only variant of the profile tile: a picture above a full-width name label, with no button
 * for choosing an image. The caller supplies the picture path through refreshPicture instead of it
 * being read from the profile.
 */
#region Using Directives

using Noemi.Utilitaires;
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

#endregion

namespace Noemi.Presentation
{
    public partial class UC_ProfilParDefaut : UserControl
    {
        public Profil profil;
        private string nomProfil;
        public UC_ProfilParDefaut(Profil _profil)
        {

            profil = _profil;
            nomProfil = profil.nom;
            InitializeComponent();
            initButton();
        }//UC_Profil

        public void initButton()
        {

            // The label spans the full 150-pixel width, because this tile has no image button
            // beside it.
            this.buttonProfil.Size = new System.Drawing.Size(150, 35);
            this.buttonProfil.Text = nomProfil;
            this.buttonProfil.Name = "bt_Profil_" + nomProfil;
            this.buttonProfil.Text = nomProfil;
            this.buttonProfil.Font = new System.Drawing.Font(buttonProfil.Font.FontFamily, 12f, FontStyle.Bold);
            this.buttonProfil.Location = new System.Drawing.Point(0, 156);
            this.buttonProfil.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.buttonProfil.ForeColor = Color.Black;
            this.buttonProfil.BackColor = Color.White;
            this.buttonProfil.BorderStyle = BorderStyle.FixedSingle;
            this.buttonProfil.TextAlign = ContentAlignment.MiddleCenter;

        }//initButton

        public void refreshPicture(string chemin)
        {
            // A missing file leaves the current image untouched. Load errors go to a message box.
            if (File.Exists(chemin))
            {
                try
                {
                    // Unlike UC_Profil, the loaded image is assigned directly, with no Bitmap copy
                    // taken first.
                    imageProfil.Image = Noemi.Utilitaires.ToolBox.imageFromFile(chemin);
                    imageProfil.SizeMode = PictureBoxSizeMode.StretchImage;
                }
                catch (Exception e)
                {
                    MessageBox.Show(e.Message);
                }
            }
        }//refreshPicture

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null)) components.Dispose();
            base.Dispose(disposing);
        }

    }//UC_Profil
}//Namespace
