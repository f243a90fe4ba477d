using System;
using System.Linq;
using System.Text;
using System.Data;
using System.Windows.Forms;
using System.Drawing;
using System.Resources;
using System.Reflection;

using Noemi.Properties;

namespace Noemi.Presentation.TaldaNor
{
    /// <summary>
    /// Builds the add and remove icons for spans and holds the allowed sizes in centimetres.
    /// </summary>
    public class InfoStructureTec
    {
        protected ResourceManager maRM;
        Image imgPlus = Resources.plus;
        Image imgMoins = Resources.moins;
        /// <summary>
        /// Only these values count as valid span sizes; isLiaisonDimPossible checks against this
        /// list.
        /// </summary>
        public static readonly int[] cmLiaisonSizes = new int[] { 35, 70, 100, 150, 200, 250, 300 };
        /// <summary>
        /// Only these values are accepted by isTecPosible.
        /// </summary>
        public static readonly int[] cmTecSizes = new int[] { 100, 150 };

        public InfoStructureTec()
        {
            maRM = new ResourceManager("Noemi.MesTraductions", Assembly.GetExecutingAssembly());
        }
        
        // création des pictureboxes plus et moins
        public Control createPictureBoxMore()
        {
            return (this.createPictureBox(imgPlus, maRM.GetString("InfoInsertMaille")));
        }

        /// <summary>
        /// Expects iRangee.labelRangee to have been created already, because its height is used to
        /// centre the icon vertically; for example, (16 / 2) - (14 / 2) = 1.
        /// </summary>
        public Control createPictureBoxLess(InfoRangee iRangee)
        {
            Control c = this.createPictureBox(imgMoins, maRM.GetString("InfoSupprMaille"));

            //on aligne la picture box moins avec le label de l'étai correspondant
            c.Location = new Point(0, iRangee.labelRangee.Height / 2 - c.Height / 2);

            // Links both ways, so the label's owner can find the icon and the icon's click handler
            // can find the span.
            iRangee.pbLess = c; //on attache ce picturebox au label
            c.Tag = iRangee;    //on associe l'étai à ce picturebox

            return c;
        }

        public Control createPictureBox(Image image, string toolTip)
        {
            // A plain Control with a background image stands in for a picture box here; the image
            // is stretched to 14x14.
            Control pBox = new Control();
            pBox.Size = new Size(14, 14);
            pBox.BackgroundImage = image;
            pBox.BackgroundImageLayout = ImageLayout.Stretch;
            pBox.Cursor = Cursors.Hand;

            ToolTip tt = new ToolTip();
            tt.SetToolTip(pBox, toolTip);

            return pBox;
            }
        
        // permet de savoir si une techniques est possible ou non
        public static bool isTecPosible(int cmDimension)
        {
            return cmTecSizes.Contains(cmDimension);
        }
        // permet de savoir si une liaison dimension est possible
        public static bool isLiaisonDimPossible(int cmDimension)
        {
            return cmLiaisonSizes.Contains(cmDimension);
        }
    }
    }
