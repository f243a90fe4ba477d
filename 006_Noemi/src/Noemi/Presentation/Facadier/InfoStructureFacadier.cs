/*
 * Lists the allowed sizes and builds the small plus and minus image controls shown beside the
 * labels. createPictureBoxLess also links the minus control to its InfoMaille both ways, through
 * pbLess and Tag. isMaillePosible checks a dimension against the allowed list.
 */
using System;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Drawing;
using System.Resources;
using System.Reflection;

namespace Noemi.Presentation.Facadier
{
    public class InfoStructureFacadier
    {
        protected ResourceManager maRM;

        public static readonly int[] cmMaillesSizes = { 150, 200, 250, 300 };
        /// <summary>
        /// The same sizes in metres, index for index with cmMaillesSizes (150 matches 1.5).
        /// </summary>
        public static readonly float[] mMaillesSizes = { 1.5f, 2, 2.5f, 3 };
        Image imgPlus = Properties.Resources.plus;
        Image imgMoins = Properties.Resources.moins;

        public InfoStructureFacadier() {
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
        }

        public Control createPictureBoxMore()
        {
            return createPictureBox(imgPlus, maRM.GetString("InfoInsertMaille"));
        }

        public Control createPictureBoxLess(InfoMaille iRangee)
        {
            Control result = createPictureBox(imgMoins, maRM.GetString("InfoSupprMaille"));
            int x = 0;
            // Centres the 14-pixel control on the label: with the 16-pixel label from
            // createLabelMaille, y = 8 - 7 = 1. labelMaille is read here, so createLabelMaille
            // must run first.
            int y = ((iRangee.labelMaille.Height) / 2) - (result.Height / 2);
            result.Location = new Point(x, y);
            iRangee.pbLess = result;
            result.Tag = iRangee;

            return result;
        }

        public Control createPictureBox(Image image, string toolTip)
        {
            Control result = new Control();
            result.Size = new Size(14, 14);
            result.BackgroundImage = image;
            result.BackgroundImageLayout = ImageLayout.Stretch;
            result.Cursor = Cursors.Hand;
            ToolTip toolTip1 = new ToolTip();
            toolTip1.SetToolTip(result, toolTip);

            return result;
        }

        public static bool isMaillePosible(int cmDimension)
        {
            // Only exact centimetre values match: 250 returns true, 251 and 0 return false.
            return cmMaillesSizes.Contains(cmDimension);
        }
    }
}
