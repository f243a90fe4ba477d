/*
 * Builds a borderless dialog of material choices at run time. The caller adds UC_Materiel tiles
 * with addMat and link pictures with addImg; each is placed in groupBox1 by getNextLocation, then
 * majForm resizes the box and the form. Clicking a tile stores its structure type in
 * structureChoisie and sets DialogResult to OK, which closes a modal dialog, while the X button
 * cancels. Clicking a picture opens the URL held in its Tag.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

using Noemi.Utilitaires;
using Noemi.Properties;
using static Noemi.Metier.om_Structure;

namespace Noemi.Presentation
{
    public partial class FM_ChoixMateriel : Form
    {

        private List<UC_Materiel> ucMat_list;
        public typeStructure structureChoisie { get; private set; }
        System.Resources.ResourceManager maRM;

        public FM_ChoixMateriel()
        {
            maRM = new System.Resources.ResourceManager("Noemi.MesTraductions",
                                                System.Reflection.Assembly.GetExecutingAssembly());
            InitializeComponent();
            Noemi.Utilitaires.ToolBox.initSocieteForm(this);
            ucMat_list = new List<UC_Materiel>(4);

        }

        #region Evennements
        void ucMat_ClickMat(object sender, MatEventArgs e)
        {
            structureChoisie = e.TypeMat;
            DialogResult = DialogResult.OK;
        }

        private void pb_Click(object sender, EventArgs e)
        {
            Noemi.Utilitaires.ToolBox.openFile((String)((Control)sender).Tag);
        }

        /// <summary>
        /// A null or empty tooltip becomes empty, and no option is attached because the option
        /// arguments are passed as null.
        /// </summary>
        public void addMat(string name, string tooltip, Color color, string imgPath,
            typeStructure type)
        {
            if (string.IsNullOrEmpty(tooltip))
            {
                tooltip = "";
            }
            addMat(name, tooltip, color, imgPath, type, null, null, null);

        }

        /// <summary>
        /// The option picture, action and tooltip apply only when all three are given, and the tile
        /// then takes the larger 238 x 223 size. The tooltip is also set on every child of the
        /// tile, so hovering anywhere on it shows the text.
        /// </summary>
        public void addMat(String name, String tooltip, Color color, String imgPath,
            typeStructure type,
            Image imgOption, MethodInvoker methodOption, string toolTipOption)
        {

            Point locationUCMat = getNextLocation();
            UC_Materiel ucMat = new UC_Materiel(type);
            ucMat.Location = locationUCMat;
            ucMat.NameMat = name;
            ucMat.ColorMat = color;
            ucMat.ImageMat = Noemi.Utilitaires.ToolBox.imageFromFile(imgPath);
            ucMat.ClickMat += new UC_Materiel.ClickMatEventHandler(ucMat_ClickMat);
            ToolTip tt = new ToolTip();
            tt.SetToolTip(ucMat, tooltip);
            foreach (Control ucControl in ucMat.Controls)
            {
                tt.SetToolTip(ucControl, tooltip);
            }
            if (imgOption != null && methodOption != null && toolTipOption != null)
            {
                ucMat.initOption(imgOption, methodOption, toolTipOption);
                ucMat.Size = new Size(238, 223);
            }
            groupBox1.Controls.Add(ucMat);
            ucMat_list.Add(ucMat);

            majForm();


        }

        public void addImg(String imgPath, String url)
        {
            addImg(imgPath, url, 206, 244);
        }

        /// <summary>
        /// Pictures are not added to ucMat_list, so later placement and form sizing ignore them.
        /// Because majForm takes a maximum over that list, at least one material must be added
        /// first.
        /// </summary>
        public void addImg(String imgPath, String url, int width, int height)
        {
            Point locationPB = getNextLocation();
            PictureBox pb = new PictureBox();
            pb.Location = locationPB;
            pb.Width = width;
            pb.Height = height;
            pb.SizeMode = PictureBoxSizeMode.Zoom;
            pb.Image = Noemi.Utilitaires.ToolBox.imageFromFile(imgPath);
            pb.Tag = url;
            pb.Cursor = Cursors.Hand;
            pb.Click += new EventHandler(pb_Click);
            groupBox1.Controls.Add(pb);
            majForm();
        }
        #endregion

        #region Méthodes privées

        /// <summary>
        /// Returns the point where the next control goes. The first tile goes at (10, 15) and the
        /// next two to the right of the last one. From the fourth addition on, all existing tiles
        /// are laid out again in rows of five, each new row at X 10 and 5 pixels below the previous
        /// row's last tile. The point after the last tile is returned; e.g. with four tiles in one
        /// row, the fifth goes to their right.
        /// </summary>
        private Point getNextLocation()
        {
            Point pt;
            if (ucMat_list.Count < 1)
            {
                pt = new Point(10, 15);
            }
            else if (ucMat_list.Count < 3)
            {
                UserControl ucLast = ucMat_list[ucMat_list.Count - 1];
                pt = new Point(ucLast.Right + 10, ucLast.Location.Y);

            }
            else
            {
                int i = 0;
                pt = new Point(10, 15);
                foreach (UserControl uc in ucMat_list)
                {
                    uc.Location = pt;
                    if (i < 4)
                    {
                        pt = new Point(uc.Right + 10, uc.Location.Y);
                        i++;
                    }
                    else
                    {
                        pt = new Point(10, uc.Bottom + 5);
                        i = 0;
                    }
                }
            }
            return pt;
        }

        /// <summary>
        /// Fits the group box to the rightmost and lowest tile plus margins, then fits the form
        /// around the box.
        /// </summary>
        private void majForm()
        {
            groupBox1.Width = ucMat_list.Max(uc => uc.Right) + 10;
            groupBox1.Height = ucMat_list.Max(uc => uc.Bottom) + 6;
            this.Width = groupBox1.Right + 10;
            this.Height = groupBox1.Bottom + 13;
            buttonX.Left = this.Right - buttonX.Width - 10;
        }
        #endregion

        private void buttonX_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
        }
    }
}
