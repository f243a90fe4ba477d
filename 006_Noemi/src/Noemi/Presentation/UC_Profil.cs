/*
 * Displays one Profil as an image with a name label and an Img button that lets the user pick a
 * picture for it. The constructor caches the profile name, builds the designer controls, then
 * restyles them and loads the saved picture. Choosing a file copies it into the application data
 * folder under the profile's name, records that path in profil.imageProfil and reloads the picture
 * from the copy. suppPicture detaches and disposes the image being shown.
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
    public partial class UC_Profil : UserControl
    {
        public Profil profil;
        private string nomProfil;
        public UC_Profil(Profil _profil)
        {

            profil = _profil;
            // The name is read only once, here. Later changes to profil.nom do not reach the
            // label, the control name or the copy target.
            nomProfil = profil.nom;
            InitializeComponent();
            initButton();
        }//UC_Profil

        public void initButton()
        {

            this.buttonProfil.Text = nomProfil;
            this.buttonProfil.Size = new System.Drawing.Size(96, 35);
            this.buttonProfil.Name = "bt_Profil_" + nomProfil;
            this.buttonProfil.Font = new System.Drawing.Font(buttonProfil.Font.FontFamily, 12f, FontStyle.Bold);
            this.buttonProfil.Location = new System.Drawing.Point(0, 156);
            this.buttonProfil.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.buttonProfil.ForeColor = Color.Black;
            this.buttonProfil.BackColor = Color.White;
            this.buttonProfil.BorderStyle = BorderStyle.FixedSingle;
            this.buttonProfil.TextAlign = ContentAlignment.MiddleCenter;
            this.buttonImg.Text = "Img";
            buttonImg.Font = new System.Drawing.Font(buttonProfil.Font.FontFamily, 12f, FontStyle.Bold);
            this.buttonImg.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.buttonImg.FlatAppearance.BorderColor = Color.FromArgb(255, 100, 100, 100);

            refreshPicture();

        }//initButton

        public void refreshPicture()
        {
            // Loading is skipped when the path is empty or the file no longer exists, leaving the
            // current image in place. Load errors are shown in a message box.
            if (profil.imageProfil != "" && File.Exists(profil.imageProfil))
            {
                try
                {
                    Image img = GetCopyImage(profil.imageProfil);
                    imageProfil.Image = img;
                    imageProfil.SizeMode = PictureBoxSizeMode.StretchImage;
                }
                catch (Exception e)
                {
                    MessageBox.Show(e.Message);
                }
            }
        }//refreshPicture

        private Image GetCopyImage(string path)
        {
            // new Bitmap copies the pixels, so the returned image stays valid after the loaded one
            // is disposed at the end of this block.
            using (Image img = Noemi.Utilitaires.ToolBox.imageFromFile(path))
            {
                return new Bitmap(img);
            }
        }

        public void suppPicture()
        {
            try
            {
                Image img = imageProfil.Image;
                // The image is detached before disposal so the picture box never paints a disposed
                // image.
                imageProfil.Image = null;
                if (img != null)
                    img.Dispose();
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message);
            }
        }//suppPicture
        private void buttonImg_Click(object sender, EventArgs e)
        {
            buttonImg.NotifyDefault(false);
            try
            {
                OpenFileDialog openFileDialog = new OpenFileDialog();

                openFileDialog.Filter = "Image Files|*.jpg;*.jpeg;*.png;";

                if (openFileDialog.ShowDialog() == DialogResult.OK)
                {

                    string imagePath = openFileDialog.FileName;

                    string extension = Path.GetExtension(imagePath);

                    // For a profile named Atelier and a picked .png file, this gives
                    // Constante.noemiAppDataPath + "\Atelier.png". A later pick with a different
                    // extension writes a separate file.
                    string imageProfil = Constante.noemiAppDataPath + "\\" + nomProfil + extension;

                    profil.imageProfil = imageProfil;

                    // Overwrite is true, so a repeat pick with the same extension replaces the
                    // earlier copy.
                    File.Copy(imagePath, imageProfil, true);

                    refreshPicture();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null)) components.Dispose();
            base.Dispose(disposing);
        }
    }//UC_Profil
}//Namespace
