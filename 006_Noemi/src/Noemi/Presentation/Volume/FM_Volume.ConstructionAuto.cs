using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace Noemi.Presentation.Volume
{
    public partial class FM_Volume : Form
    {
        /// <summary>
        /// Opens the row menu (sizes, bay types, clearance, stabiliser) for a column; the chosen
        /// item acts on currentRangee.
        /// </summary>
        private void showContextMenuDimensionWidth(InfoRangee iRangee)
        {
            showContextMenuDimension(iRangee, true);
        }

        /// <summary>
        /// Same as showContextMenuDimensionWidth for a row.
        /// </summary>
        private void showContextMenuDimensionHeight(InfoRangee iRangee)
        {
            showContextMenuDimension(iRangee, false);
        }

        private void showContextMenuDimension(InfoRangee iRangee, bool isWidth)
        {
            currentRangee = iRangee;
            currentRangeeIsWidth = isWidth;
            // The size items carry their size id in Tag; the current size is shown checked.
            foreach (ToolStripItem item in contextMenuStripRangee.Items)
            {
                ToolStripMenuItem menuItem = item as ToolStripMenuItem;
                if (menuItem != null && menuItem.Tag is int)
                {
                    menuItem.Checked = (int)menuItem.Tag == iRangee.idDimension;
                }
            }
            menuDeg.majToolStripMenuDegagement(iRangee, isWidth ? widthRangeeList : heightRangeeList, hauteur);
            contextMenuStripRangee.Show(Control.MousePosition.X, Control.MousePosition.Y);
        }

        /// <summary>
        /// Rebuilds the grid for a width and a depth in metres: as many bays of the default size as
        /// fit, then the largest size that fits in the rest (if one does).
        /// </summary>
        public void construireStructureAuto(decimal width, decimal height)
        {
            while (widthRangeeList.Count > 0)
            {
                rmWidthControls(0);
            }
            while (heightRangeeList.Count > 0)
            {
                rmHeightControls(0);
            }

            int idDefaut = cbb_MailleDefaut.SelectedIndex + 1;
            foreach (int idDimension in repartition((int)Math.Round(width * 100), idDefaut))
            {
                insertWidthLabelMaille(widthRangeeList.Count, idDimension);
                insertWidthControlM(widthRangeeList.Count - 1, true);
                insertWidthPbMore(widthPbMore.Count);
            }
            foreach (int idDimension in repartition((int)Math.Round(height * 100), idDefaut))
            {
                insertHeightLabelMaille(heightRangeeList.Count, idDimension);
                // The first row has no row to copy from: its bays are floors; the next rows copy it.
                insertHeightControlM(heightRangeeList.Count - 1, heightRangeeList.Count > 1);
                if (heightRangeeList.Count == 1)
                {
                    listInfoMaille[0].ForEach(im => im.isPlancher = true);
                }
                insertHeightPbMore(heightPbMore.Count);
            }
            updatePanel();
        }

        /// <summary>
        /// Size ids (cmMailleSizes) covering cmLongueur: whole bays of the default size, then the
        /// largest size not longer than what is left. At least one bay.
        /// </summary>
        private static List<int> repartition(int cmLongueur, int idDefaut)
        {
            List<int> ids = new List<int>();
            int cmDefaut = cmMailleSizes[idDefaut];
            int reste = cmLongueur;
            while (reste >= cmDefaut)
            {
                ids.Add(idDefaut);
                reste -= cmDefaut;
            }
            for (int id = cmMailleSizes.Length - 1; id > 0; id--)
            {
                if (cmMailleSizes[id] <= reste)
                {
                    ids.Add(id);
                    break;
                }
            }
            if (ids.Count == 0)
            {
                ids.Add(1);
            }
            return ids;
        }
    }
}
