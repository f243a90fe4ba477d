/*
 * Keeps a grid of cells (listInfoMaille, rows from heightRangeeList, columns from widthRangeeList)
 * and a grid of posts at its corners (listInfoPoteau) in step with the form's controls.
 * majListTypeTour sets each cell's tower flags, and majMaille then uses those flags to choose
 * which cells have their sides, entry flags and posts rebuilt. Other helpers tear down the panel,
 * show length, width and surface, refresh the dimension context menu, sync the link and height
 * controls, and show warnings built from resource strings in maRM.
 */
using Belsalix.Metier;
using Belsalix.Presentation.Components;
using Belsalix.Presentation.Tools;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Resources;
using System.Windows.Forms;
using static System.Drawing.Image;

namespace Belsalix.Presentation.TaldaNor
{
    public partial class FM_TaldaNor : Form
    {
        #region Fonctions communes



        /// <summary>
        /// Works in three passes: clear every post, reset the sides and entry flags of each cell
        /// that is not part of a tower, then rebuild those same cells. The tower flags must already
        /// be current (see majListTypeTour), because they decide which cells are left untouched.
        /// </summary>
        private void majMaille() {
            rmPoteau();

            int yIndex = 0, xIndex = 0;
            for (int i = 0; i < heightRangeeList.Count; i++) {
                for (int j = 0; j < widthRangeeList.Count; j++) {
                    InfoMaille iMaille = listInfoMaille[i][j];
                    if (!iMaille.isTour4P && !iMaille.isTour6P && !iMaille.isTour9P) {
                        iMaille.rmBottom();
                        iMaille.rmLeft();
                        iMaille.rmRight();
                        iMaille.rmTop();

                        iMaille.IsEntreeBasBottom = false;
                        iMaille.IsEntreeBasTop = false;
                        iMaille.IsEntreeBasRight = false;
                        iMaille.IsEntreeBasLeft = false;
                        iMaille.IsEntreeHautBottom = false;
                        iMaille.IsEntreeHautTop = false;
                        iMaille.IsEntreeHautRight = false;
                        iMaille.IsEntreeHautLeft = false;
                    }
                }
            }

            // Walks the grid row by row. With 2 rows and 3 columns it visits (0,0), (0,1), (0,2),
            // (1,0), (1,1), (1,2), then stops when yIndex reaches 2.
            while (yIndex < heightRangeeList.Count && xIndex < widthRangeeList.Count) {
                InfoMaille iMaille = listInfoMaille[yIndex][xIndex];

                if (!iMaille.isTour4P && !iMaille.isTour6P && !iMaille.isTour9P) {
                    iMaille.tPoteau = getPoteauMaille(yIndex, xIndex);
                    // The second argument is true when the lower link is on or there are more than
                    // three levels, the same limit that majGroupBoxLiaison uses to hide
                    // cb_liaisonInf.
                    iMaille.majAutoMaille(1, iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3);
                }

                if (xIndex < widthRangeeList.Count - 1) {
                    xIndex++;
                } else {
                    xIndex = 0;
                    yIndex++;
                }
            }

        }
        /// <summary>
        /// Both bounds use &lt;=, so the post grid is one larger than the cell grid in each
        /// direction. With 2 rows and 3 columns it visits 3 × 4 = 12 posts, and listInfoPoteau must
        /// be at least that size.
        /// </summary>
        private void rmPoteau() {
            int yIndex = 0, xIndex = 0;
            while (yIndex <= heightRangeeList.Count && xIndex <= widthRangeeList.Count) {
                listInfoPoteau[yIndex][xIndex].rmPoteau();

                if (xIndex < widthRangeeList.Count) {
                    xIndex++;
                } else {
                    xIndex = 0;
                    yIndex++;
                }
            }
        }

        /// <summary>
        /// The panel is cleared first, which detaches every control on it, including walls from
        /// addControlMur. The labels and buttons of each row are then disposed before the lists are
        /// emptied, leaving every grid and row list empty.
        /// </summary>
        private void removeAllPan() {
            panelStruct.Controls.Clear();
            foreach (InfoRangee i in widthRangeeList) {
                i.labelRangee.Dispose();
                i.pbLess.Dispose();
            }

            foreach (InfoRangee i in heightRangeeList) {
                i.labelRangee.Dispose();
                i.pbLess.Dispose();
            }

            foreach (Control c in widthPbMore) {
                c.Dispose();
            }

            foreach (Control c in heightPbMore) {
                c.Dispose();
            }

            widthRangeeList.Clear();
            heightRangeeList.Clear();
            widthPbMore.Clear();
            heightPbMore.Clear();

            foreach (List<InfoMaille> i in listInfoMaille) {
                i.Clear();
            }

            listInfoMaille.Clear();
            foreach (List<InfoPoteau> i in listInfoPoteau) {
                i.Clear();
            }

            listInfoPoteau.Clear();
        }
        /// <summary>
        /// Adds a plain gray control to the panel and returns it for the caller to size and place.
        /// It is removed again by removeAllPan.
        /// </summary>
        private Control addControlMur() {
            Control cMur = new Control();
            cMur.BackColor = Color.Gray;
            panelStruct.Controls.Add(cMur);
            return cMur;
        }
        /// <summary>
        /// Length and width are shown exactly as passed in, but the surface is computed from the
        /// cells themselves and rounded to two decimals.
        /// </summary>
        public void majLl(float longueur, float largeur) {
            lb_LongueurEchafau.Text = longueur.ToString() + " m";
            lb_LargeurEchafau.Text = largeur.ToString() + " m";
            lb_SurfaceEchafau.Text = Math.Round(getSurface(), 2).ToString() + " m²";
        }
        private void majInfoLiaison() {
            cbb_DecHautLiaison.SelectedValue = iLiaison.DecHaut;
            // Height is applied by index, whereas the other lists are selected by value.
            cbb_HauteurLiaison.SelectedIndex = iLiaison.Height;
            cbb_PitchLiaison.SelectedValue = iLiaison.Pitch;
            cb_liaisonInf.Checked = iLiaison.IsLiaisonInf;
        }

        /// <summary>
        /// Below four levels the lower-link checkbox is shown. The group box is then resized so
        /// that it ends just below its last visible control.
        /// </summary>
        private void majGroupBoxLiaison() {
            if (iHauteur.nbNiv < 4) {
                cb_liaisonInf.Visible = true;
                grpb_Liaison.Height = cb_liaisonInf.Bottom + 6;
            } else {
                cb_liaisonInf.Visible = false;
                grpb_Liaison.Height = cbb_PitchLiaison.Bottom + 10;
            }
        }

        /// <summary>
        /// Sums the area in m² of each cell that is neither empty nor a wall. Dimensions are in cm,
        /// so a 250 × 200 cell adds 2.5 × 2 = 5.
        /// </summary>
        private float getSurface() {
            float surf = 0;
            foreach (List<InfoMaille> mailles in listInfoMaille) {
                foreach (InfoMaille m in mailles) {
                    if (!m.isVide && !m.isMur) {
                        surf = surf + ((m.rWidth.cmDimension / 100f) * (m.rHeight.cmDimension / 100f));
                    }
                }
            }

            return surf;
        }

        /// <summary>
        /// Returns the first control in lGraphControl, in list order, whose hit test accepts the
        /// mouse position, or null if none does.
        /// </summary>
        private IGraphControl getMailleClick(MouseEventArgs e) {
            IGraphControl tmp = null;
            foreach (IGraphControl i in lGraphControl) {
                if (i.isClick(e.X, e.Y)) {
                    tmp = i;
                    break;
                }
            }
            return tmp;
        }

        private void showMsgIsConsole() {
            // The plural is formed by appending "s" to the localized word.
            MessageBox.Show(string.Format(maRM.GetString("SF_SupprimerContigues"), maRM.GetString("console") + "s"), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        private void showMsgLiaisonImpossible() {
            MessageBox.Show(string.Format(maRM.GetString("SF_AjoutImpossible"), maRM.GetString("liaison")), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        private void showMsgConsoleImpossible() {
            MessageBox.Show(string.Format(maRM.GetString("SF_AjoutImpossible"), maRM.GetString("console")), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        /// <summary>
        /// cmDim is the current dimension, and only entries whose Tag lies within [cmDim1, cmDim2]
        /// are shown. With cmDim 250 and a range of 200–300, the 250 entry is bold and a 150 entry
        /// is hidden.
        /// </summary>
        private void majContextMenuDimension(int cmDim, int cmDim1, int cmDim2, bool isUserDim) {
            if (isUserDim) {
                // The handler is detached while the text is set, so that filling in the current
                // value does not run userDimToolStripMenuItem_TextChanged.
                contextMenuUserDim.TextChanged -= new EventHandler(this.userDimToolStripMenuItem_TextChanged);
                contextMenuUserDim.Text = cmDim.ToString();
                contextMenuUserDim.TextChanged += new EventHandler(this.userDimToolStripMenuItem_TextChanged);
                contextMenuUserDim.Visible = true;
            } else {
                contextMenuUserDim.Visible = false;
            }
            for (int e = 0; e < contextMenuDimension.Count; e++) {
                int iDim = (int)contextMenuDimension[e].Tag;

                // A new Font is created on every call, based on the entry's current font.
                contextMenuDimension[e].Font = iDim == cmDim ? new Font(contextMenuDimension[e].Font, FontStyle.Bold) : new Font(contextMenuDimension[e].Font, FontStyle.Regular);

                contextMenuDimension[e].Visible = iDim >= cmDim1 && iDim <= cmDim2;
            }

            // The per-row add entries appear only in volume mode.
            toolStripSeparator3.Visible = rb_ModeVolume.Checked;
            ajouterTourechafRangeeToolStripMenuItem.Visible = rb_ModeVolume.Checked;
            ajouterLiaisonRangeeToolStripMenuItem.Visible = rb_ModeVolume.Checked;
            ajouterVideRangeeToolStripMenuItem.Visible = rb_ModeVolume.Checked;
            ajouterMurRangeeToolStripMenuItem.Visible = rb_ModeVolume.Checked;
            ajouterExtensionRangeeToolStripMenuItem.Visible = rb_ModeVolume.Checked;
            ajouterConsoleRangeeToolStripMenuItem.Visible = rb_ModeVolume.Checked;
        }

        private void showMsgDimTec() {
            MessageBox.Show(maRM.GetString("InfoDimTec"), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        private void showMsgIsLiaison() {
            MessageBox.Show(string.Format(maRM.GetString("SF_SupprimerContigues"), maRM.GetString("liaison") + "s"), maRM.GetString("Attention"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }
        #endregion


        /// <summary>
        /// Keeps both height displays in step whenever the height info changes.
        /// </summary>
        private void iHauteur_InfoHauteurChanged(object sender, EventArgs e) {
            uC_Clavetage.afficherHauteur();
            uC_HauteurFF.afficherHauteur(iHauteur);
        }
        public void addPlancher() {
            cb_Platelage.Checked = true;
        }
        public void removePlancher() {
            cb_Platelage.Checked = false;
        }
        public void enablePlancher() {
            cb_Platelage.Enabled = true;
        }
        public void disablePlancher() {
            cb_Platelage.Enabled = false;
        }

        public void enablePlancherTrappe() {
            cb_plancherTrappe.Enabled = true;
        }
        public void disablePlancherTrappe() {
            cb_plancherTrappe.Enabled = false;
        }
        public void removePlancherTrappe() {
            cb_plancherTrappe.Checked = false;
        }
        /// <summary>
        /// At a height of 0.695 or less, level-50 is turned off and both jacks are fixed (foot id
        /// 1, head id 7). Above that, level-50 is on, the foot jack is id 1 and the head jack keeps
        /// iHauteur's current choice. First throws if the jack library has no matching id.
        /// </summary>
        private void setMiniTour() {
            if (uC_HauteurFF.Hauteur <= 0.695m) {
                uneStructure.isNiv50 = false;
                iHauteur.isNiv50 = false;
                uneStructure.vPied = S_BibVerin.Instance.lVerinPied.Where(v => v.idInt == 1).First();
                uneStructure.vFourche = S_BibVerin.Instance.lVerinTete.Where(v => v.idInt == 7).First();
                iHauteur.verinPied = uneStructure.vPied;
                iHauteur.verinTete = uneStructure.vFourche;
            } else {
                uneStructure.isNiv50 = true;
                iHauteur.isNiv50 = true;
                uneStructure.vPied = S_BibVerin.Instance.lVerinPied.Where(v => v.idInt == 1).First();
                iHauteur.verinPied = uneStructure.vPied;
                uneStructure.vFourche = iHauteur.verinTete;
            }

        }

        /// <summary>
        /// Every cell's tower flags are cleared before any are recomputed, so results from an
        /// earlier layout cannot remain.
        /// </summary>
        private void majListTypeTour() {
            listTour4P.Clear();
            listTour6P.Clear();
            listTour9P.Clear();

            for (int y = 0; y < listInfoMaille.Count; y++) {
                for (int x = 0; x < listInfoMaille[y].Count; x++) {
                    InfoMaille m = listInfoMaille[y][x];
                    m.isTour4P = false;
                    m.isTour6P = false;
                    m.isTour9P = false;
                }
            }
            for (int y = 0; y < listInfoMaille.Count; y++) {
                for (int x = 0; x < listInfoMaille[y].Count; x++) {
                    InfoMaille iMaille = listInfoMaille[y][x];
                    // Only cells with isTec that are not already flagged when reached are checked.
                    // Testing 4P, then 6P, then 9P gives them that order of priority.
                    if (iMaille.isTec && !iMaille.isTour4P && !iMaille.isTour6P && !iMaille.isTour9P) {
                        iMaille.isTour4P = iMaille.isInTour4P(listTour4P);
                        if (!iMaille.isTour4P && !iMaille.isTour6P) {
                            iMaille.isTour6P = iMaille.isInTour6P(listTour6P);
                            if (!iMaille.isTour6P && !iMaille.isTour9P) {
                                iMaille.isTour9P = iMaille.isInTour9P(listTour9P);
                            }
                        }
                    }
                }
            }

        }

        private void btConfigAuto_Click(object sender, EventArgs e) {
            // Rebuilds the panel with true, the same call used for automatic configuration.
            updatePanel(true);
        }

        /// <summary>
        /// Disposes the designer's component container only when called from Dispose() rather than
        /// from a finalizer, then lets Form release the rest.
        /// </summary>
        protected override void Dispose(bool disposing) {
            if (disposing && components != null) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
