/*
 * Edits the scaffold grid of the volume form. Columns live in widthRangeeList and rows in
 * heightRangeeList, each with a size, and listInfoMaille[row][column] holds one cell per crossing,
 * each with its control on panelStruct. Plus boxes insert a column or row at their position in
 * widthPbMore or heightPbMore, and minus boxes inside each header label remove one, so every row
 * keeps one cell per column. Clicks on cells or headers set currentMaille or currentRangee, and
 * the context-menu handlers then act on those. Cell-type changes go through suppStab and ajoutStab
 * to keep neighbouring stabilisers in step, and stair cells carry side and entrance neighbours.
 */
using System;
using System.Collections.Generic;
using System.Drawing.Printing;
using System.Linq;
using System.Resources;
using System.Windows.Forms;

namespace Noemi.Presentation.Volume
{
    public partial class FM_Volume : Form
    {
    #region functions/events
        //functions

        /// <summary>
        /// ajout d'un picturebox d'ajout de rangee
        /// </summary>
        /// <param name="index">position du picture box dans la liste de picturebox existant</param>
        private void insertHeightPbMore(int index)
        {
            // The box stores no index of its own. bt_morePanelHeight_Click finds it with IndexOf
            // in heightPbMore, so its place in that list is the row position it inserts at.
            PictureBox pb = createPictureBoxMore();
            pb.Click += new System.EventHandler(bt_morePanelHeight_Click);
            heightPbMore.Insert(index, pb);
            panelStruct.Controls.Add(pb);
        }

        /// <summary>
        /// supprimer les rangee
        /// </summary>
        /// <param name="index">index de la rangee à supr</param>
        private void rmHeightControls(int index)
        {
            InfoRangee iRangeeH = heightRangeeList[index];
            iRangeeH.rmControlRangee();
            heightRangeeList.Remove(iRangeeH);
            // Plus boxes are told apart only by their position, so dropping the last box instead
            // of the one at index leaves the remaining boxes on the same insertion points. The row
            // count and the box count both fall by one.
            PictureBox pbToRemove = heightPbMore.Last<PictureBox>();
            panelStruct.Controls.Remove(pbToRemove);
            heightPbMore.Remove(pbToRemove);
            pbToRemove.Dispose();
            // Stair state is undone for the whole row in this first pass, while every cell of the
            // row is still in listInfoMaille. Their controls are removed only in the second pass
            // below.
            List<InfoMaille> lMaille = listInfoMaille[index];
            foreach (InfoMaille iMaille in lMaille)
            {
                // At most one clearing call runs per cell: the stair flag is tested first, then
                // the side flag, then the entrance flag.
                if (iMaille.isEscalier)
                {
                    iMaille.suprEscalier();
                }
                else if (iMaille.isMailleCoteEsc)
                {
                    iMaille.suprEscalierMailleCote();
                }
                else if (iMaille.isMailleEntreeEsc)
                {
                    iMaille.suprEscalierMailleEntree();
                }
            }
            foreach (InfoMaille iMaille in lMaille)
            {
                iMaille.rmControlMaille();
            }
            // List<T>.Remove compares these row lists by reference, so clearing lMaille first
            // still removes exactly this row from listInfoMaille.
            lMaille.Clear();
            listInfoMaille.Remove(lMaille);
            updatePanel();
        }

        /// <summary>
        /// ajout rangee en fin de liste
        /// </summary>
        private void addWidthControls(int value)
        {
            addWidthControls(widthRangeeList.Count, value);
        }

        /// <summary>
        /// ajout rangee a un index donne
        /// </summary>
        private void addWidthControls(int index, int value)
        {
            // Only the header label and the plus boxes are added here. No cells are created for
            // the new column.
            insertWidthLabelMaille(index, value);
            insertWidthPbMore(widthPbMore.Count);
           
            // After the first column there are two plus boxes, one on each side of it. Each later
            // column adds only one box.
            if (widthRangeeList.Count == 1)
            {
                insertWidthPbMore(widthPbMore.Count);
            }
        }

        /// <summary>
        /// ajout des mailles par rapport a une nouvelle rangee, incrementation de la taille des listes contenant des mailles
        /// </summary>
        /// <param name="ajoutUser">rajout d'un stabilisateur si ajout user</param>
        private void insertWidthControlM(int pos, bool ajoutUser)
        {
            try
            {
                // indexLine is the current row count, so listInfoMaille must already hold that
                // many rows. widthRangeeList must already contain the new column at pos, because
                // the checks below compare pos with its last index.
                int indexLine = heightRangeeList.Count;
                bool isOk = false;
                for (int j = 0; j < indexLine && !isOk; j++)
                {
                    InfoRangee iRangeeW = widthRangeeList[pos];
                    InfoRangee iRangeeH = heightRangeeList[j];
                    InfoMailleCrab iMaille = new InfoMailleCrab(iRangeeW, iRangeeH);
                }
                // For each row, a cell is built for column pos, wired to the same click and
                // double-click handlers as the other cells, and inserted at pos. The cells that
                // were at pos and after it shift one column to the right.
                for (int i = 0; i < indexLine; i++)
                {
                    InfoRangee iRangeeW = widthRangeeList[pos];
                    InfoRangee iRangeeH = heightRangeeList[i];
                    InfoMaille iMaille = new InfoMailleCrab(iRangeeW, iRangeeH);
                    Control pbMaille = iMaille.createControlMaille();
                    pbMaille.MouseClick += new MouseEventHandler(panel_Click);
                    pbMaille.MouseDoubleClick += new MouseEventHandler(panel_DoubleClick);

                    // Every new cell starts as a non-floor. The neighbour checks below may then
                    // make it a stabiliser, an empty cell or a floor.
                    iMaille.isPlancher = false;
                    listInfoMaille[i].Insert(pos, iMaille);
                    panelStruct.Controls.Add(pbMaille);
                    //On vérifie l'état de la maille à gauche ou droite de la maille en cours et on agit en conséquent
                    InfoMaille rightMaille = null;
                    // When a column follows pos, the cell now at pos + 1 (the former occupant of
                    // pos) is kept as rightMaille for the stair checks. Otherwise, for a
                    // user-added last column, the new cell copies its left neighbour: a stabiliser
                    // if that neighbour's row is a stabiliser row, empty if its column is a
                    // stabiliser column, and a floor otherwise.
                    if (pos < widthRangeeList.Count - 1)
                    {
                        rightMaille = listInfoMaille[i][pos + 1];
                    }
                    else if (ajoutUser && pos > 0)
                    {
                        if (listInfoMaille[i][pos - 1].height.rangeeStab) //rangee stab
                        {
                            iMaille.isStabilisateur = true;
                        }
                        else if (listInfoMaille[i][pos - 1].width.rangeeStab) //rangee stab
                        {
                            iMaille.isVide = true;
                        }
                        else
                        {
                            iMaille.isPlancher = true;
                        }
                    }
                    InfoMaille leftMaille = null;
                    // Mirror case for a new first column. With ajoutUser set and a column to the
                    // right, the new cell copies the kind of the cell at pos + 1 by the same three
                    // rules.
                    if (pos > 0)
                    {
                        leftMaille = listInfoMaille[i][pos - 1];
                    }
                    else if (ajoutUser && pos + 1 < widthRangeeList.Count)
                    {
                        if (listInfoMaille[i][pos + 1].height.rangeeStab) //rangee stab
                        {
                            iMaille.isStabilisateur = true;
                        }
                        else if (listInfoMaille[i][pos + 1].width.rangeeStab) //rangee stab
                        {
                            iMaille.isVide = true;
                        }
                        else
                        {
                            iMaille.isPlancher = true;
                        }
                    }

                    // A user-added column between two others becomes a stabiliser when the left
                    // neighbour's row is a stabiliser row and the right neighbour is not empty.
                    // Otherwise it becomes empty when one side lies in a stabiliser column and the
                    // other side is empty, and a floor in every other case.
                    if ((pos > 0 && pos < widthRangeeList.Count - 1) & ajoutUser)
                    {
                        bool isStab = false;
                        if (listInfoMaille[i][pos - 1].height.rangeeStab)
                        {
                            if (!listInfoMaille[i][pos + 1].isVide || !listInfoMaille[i][pos + 1].isVide)
                            {
                                iMaille.isStabilisateur = true;
                                isStab = true;
                            }
                        }

                        if (!isStab)
                        {
                            if (((listInfoMaille[i][pos - 1].width.rangeeStab && listInfoMaille[i][pos + 1].isVide)) || ((listInfoMaille[i][pos + 1].width.rangeeStab && listInfoMaille[i][pos - 1].isVide)))
                            {
                                iMaille.isVide = true;
                            }
                            else
                            {
                                iMaille.isPlancher = true;
                            }
                        }
                    }

                    // If the new cell lands between a stair and that stair's side or entrance
                    // cell, the side or entrance flag moves from the neighbour onto the new cell,
                    // so the stair still has an adjacent side or entrance cell. For example, with
                    // the stair at pos - 1 and its entrance pushed from pos to pos + 1, the
                    // entrance flag moves to the new cell at pos.
                    bool isMaillePrecEsc = leftMaille != null && leftMaille.isEscalier && rightMaille != null && (rightMaille.isMailleCoteEsc || rightMaille.isMailleEntreeEsc);
                    bool isMailleNextEsc = rightMaille != null && rightMaille.isEscalier && leftMaille != null && (leftMaille.isMailleCoteEsc || leftMaille.isMailleEntreeEsc);

                    if (isMaillePrecEsc)
                    {
                        if (rightMaille.isMailleEntreeEsc)
                        {
                            rightMaille.isMailleEntreeEsc = false;
                            iMaille.isMailleEntreeEsc = true;
                        }
                        if (rightMaille.isMailleCoteEsc)
                        {
                            rightMaille.isMailleCoteEsc = false;
                            iMaille.isMailleCoteEsc = true;
                        }
                    }
                    else if (isMailleNextEsc)
                    {
                        if (leftMaille.isMailleEntreeEsc)
                        {
                            leftMaille.isMailleEntreeEsc = false;
                            iMaille.isMailleEntreeEsc = true;
                        }
                        if (leftMaille.isMailleCoteEsc)
                        {
                            leftMaille.isMailleCoteEsc = false;
                            iMaille.isMailleCoteEsc = true;
                        }
                    }
                }
            }
            catch (Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// ajout d'un label contenant la dimension d'une rangee du volume
        /// </summary>
        /// <param name="index">position du label dans la liste existante</param>
        private void insertWidthLabelMaille(int index, int value)
        {
            // value is a size id. The new header gets the shared size tables cmMailleSizes and
            // strMailleSizes.
            InfoRangee iRangee = new InfoRangee(value, cmMailleSizes, strMailleSizes);
            Control labelMaille = iRangee.createLabelRangee();
            labelMaille.Click += new System.EventHandler(labelMailleWidth_Click);
            widthRangeeList.Insert(index, iRangee);
            panelStruct.Controls.Add(labelMaille);

            // The minus box is built from this InfoRangee, and bt_lessPanelWidth_Click reads the
            // column back from the box's Tag. The box is placed inside the label control.
            PictureBox pb = createPictureBoxLess(iRangee);
            pb.Click += new System.EventHandler(bt_lessPanelWidth_Click);
            labelMaille.Controls.Add(pb);
            // If the new column lands between two columns that both have clearance, the clearance
            // of the column before it is removed. Only the column after the new one keeps its
            // clearance.
            if (index > 0 && index < widthRangeeList.Count - 1)
            {
                InfoRangee prevR = widthRangeeList[index - 1];
                InfoRangee nextR = widthRangeeList[index + 1];
                if (prevR.isDegagement && nextR.isDegagement)
                {
                    prevR.rmDegagement();
                }
            }
        }

        /// <summary>
        /// ajout d'un picturebox d'ajout de rangee
        /// </summary>
        /// <param name="index">position dans la liste de pictureboxMore</param>
        private void insertWidthPbMore(int index)
        {
            // As with rows, the box's index in widthPbMore is the column position that
            // bt_morePanelWidth_Click inserts at.
            PictureBox pb = createPictureBoxMore();
            pb.Click += new System.EventHandler(bt_morePanelWidth_Click);
            widthPbMore.Insert(index, pb);
            panelStruct.Controls.Add(pb);
        }

        /// <summary>
        /// suppression de la rangee a l'index donne
        /// </summary>
        /// <param name="index">indx dans la liste de rangee</param>
        private void rmWidthControls(int index)
        {
            InfoRangee iRangeeW = widthRangeeList[index];
            iRangeeW.rmControlRangee();
            widthRangeeList.Remove(iRangeeW);
            // As in rmHeightControls, the last plus box is dropped, because the boxes differ only
            // by position.
            PictureBox pbToRemove = widthPbMore.Last<PictureBox>();
            panelStruct.Controls.Remove(pbToRemove);
            widthPbMore.Remove(pbToRemove);
            pbToRemove.Dispose();
            // Here stair state and the control are cleared cell by cell in a single pass, and each
            // cell is then taken out of its row list.
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                InfoMaille iMaille = listInfoMaille[i][index];

                if (iMaille.isEscalier)
                {
                    iMaille.suprEscalier();
                }
                else if (iMaille.isMailleCoteEsc)
                {
                    iMaille.suprEscalierMailleCote();
                }
                else if (iMaille.isMailleEntreeEsc)
                {
                    iMaille.suprEscalierMailleEntree();
                }

                iMaille.rmControlMaille();
                // Removing the cell at index from every row keeps each row's length equal to the
                // column count.
                listInfoMaille[i].Remove(iMaille);
            }
            updatePanel();
        }

        //events
        /// <summary>
        /// click sur pb avant ou apres une rangee de la structure
        /// </summary>
        private void bt_morePanelWidth_Click(object sender, EventArgs e)
        {
            // The clicked box's position is the insertion index. A box that is not in widthPbMore
            // is ignored.
            int index = this.widthPbMore.IndexOf((PictureBox)sender);
            int value=0;
            if (index < 0)
                return;

            // The new column gets its size id from one of three places. It uses the default combo
            // entry when the grid has no columns (combo index 0 gives id 1), the last column's
            // size when the box is past the last column, and otherwise the size of the column now
            // at index, which the new column pushes right. For example, sizes [A, B, C] with box 1
            // clicked give [A, B, B, C].
            if (widthRangeeList.Count == 0)
            {
                value = this.cbb_MailleDefaut.SelectedIndex + 1;
            }
            else if (index >= widthRangeeList.Count)
            {
                value = widthRangeeList[widthRangeeList.Count - 1].idDimension;
            }
            else
            {
                value = widthRangeeList[index].idDimension;
            }
            // The label must be inserted before insertWidthControlM runs, because that method
            // relies on widthRangeeList already holding the new column. One plus box is then
            // appended, since the column count grew by one.
            insertWidthLabelMaille(index, value);
            insertWidthControlM(index, true);
            insertWidthPbMore(widthPbMore.Count);
            updatePanel();
        }

        /// <summary>
        /// suppr de la rangee
        /// </summary>
        /// <param name="sender"> picturebox rangee</param>
        private void bt_lessPanelWidth_Click(object sender, EventArgs e)
        {
            // The minus box's Tag is its InfoRangee. If that column is no longer in the list,
            // IndexOf returns -1 and nothing happens.
            int index = this.widthRangeeList.IndexOf((InfoRangee)((PictureBox)sender).Tag);

            if (index >= 0)
            {
                rmWidthControls(index);
            }
        }

        /// <summary>
        /// click gauche ou droit sur label dimension dune rangee, affiche la liste des dimensions dispo en menu contextuel
        /// </summary>
        private void labelMailleWidth_Click(
             object sender, EventArgs e)
        {
            // The label's Tag is its InfoRangee, and the event arguments are read as
            // MouseEventArgs. A left click and a right click open the same size menu for this
            // column.
            InfoRangee iRangee = (InfoRangee)((Control)sender).Tag;
            if (((MouseEventArgs)e).Button == MouseButtons.Left || ((MouseEventArgs)e).Button == MouseButtons.Right)
            {
                showContextMenuDimensionWidth(iRangee);
            }
        }

        /// <summary>
        /// click sur pb avant ou apres une rangee de la structure
        /// </summary>
        private void bt_morePanelHeight_Click(object sender, EventArgs e)
        {
            // Same insertion rules as bt_morePanelWidth_Click, applied to rows. The clicked box's
            // position is the row index, and the size comes from the default combo entry, the last
            // row, or the row now at index.
            int index = this.heightPbMore.IndexOf((PictureBox)sender);
            int value = 0;
            if (index < 0)
                return;

            if (heightRangeeList.Count == 0)
            {
                value = this.cbb_MailleDefaut.SelectedIndex + 1;
            }
            else if (index >= heightRangeeList.Count)
            {
                value = heightRangeeList[heightRangeeList.Count - 1].idDimension;
            }
            else
            {
                value = heightRangeeList[index].idDimension;
            }
            // The label goes in first, then the row's cells with ajoutUser set, then one more plus
            // box.
            insertHeightLabelMaille(index, value);
            insertHeightControlM(index, true);
            insertHeightPbMore(heightPbMore.Count);
            updatePanel();
        }

        /// <summary>
        /// suppr de la rangee
        /// </summary>
        private void bt_lessPanelHeight_Click(object sender, EventArgs e)
        {
            // Same lookup as for columns: the minus box's Tag gives the row, and a row no longer
            // in the list is ignored.
            int index = this.heightRangeeList.IndexOf((InfoRangee)((PictureBox)sender).Tag);

            if (index >= 0)
            {
                rmHeightControls(index);
            }
        }

        /// <summary>
        /// clic sur label dimension dune rangee du volume
        /// </summary>
        private void labelMailleHeight_Click(
             object sender, EventArgs e)
        {
            InfoRangee iRangee = (InfoRangee)((Control)sender).Tag;
            if (((MouseEventArgs)e).Button == MouseButtons.Left || ((MouseEventArgs)e).Button == MouseButtons.Right)
            {
                showContextMenuDimensionHeight(iRangee);
            }
        }

        /// <summary>
        /// Menu contextuel des mailles
        /// </summary>
        public void initMenuMaille()
        {
            // Stabiliser lines are offered only at an edge. The row item is enabled only when the
            // cell is in the first or last row, and the column item only when it is in the first
            // or last column. For example, with four rows, a cell in row 2 disables the row item.
            InfoRangee rangeeW = currentMaille.width;
            InfoRangee rangeeH = currentMaille.height;
            int indexWidthR = widthRangeeList.IndexOf(rangeeW);
            int indexHeightR = heightRangeeList.IndexOf(rangeeH);
            if (indexHeightR == 0 || indexHeightR == heightRangeeList.Count - 1)
            {
                ligneDeStabilisateursToolStripMenuItem.Enabled = true;
            }
            else
            {
                ligneDeStabilisateursToolStripMenuItem.Enabled = false;
            }
            if (indexWidthR == 0 || indexWidthR == widthRangeeList.Count - 1)
            {
                colonneDeStabilisateursToolStripMenuItem.Enabled = true;
            }
            else
            {
                colonneDeStabilisateursToolStripMenuItem.Enabled = false;
            }
            // Cells on a stabiliser row or column cannot take floor rotation, empty structure,
            // wall, stairs or floor. All five items are disabled for them and enabled for every
            // other cell.
            if (currentMaille.height.rangeeStab || currentMaille.width.rangeeStab)
            {
                this.rotationPlancherToolStripMenuItem.Enabled = false;
                ajouterStructureVideToolStripMenuItem.Enabled = false;
                ajouterMurToolStripMenuItem.Enabled = false;
                this.escallierToolStripMenuItem.Enabled = false;
                ajouterAlsazoToolStripMenuItem.Enabled = false;
            }
            else
            {
                this.rotationPlancherToolStripMenuItem.Enabled = true;
                ajouterStructureVideToolStripMenuItem.Enabled = true;
                ajouterMurToolStripMenuItem.Enabled = true;
                this.escallierToolStripMenuItem.Enabled = true;
                ajouterAlsazoToolStripMenuItem.Enabled = true;
            }
        }

        /// <summary>
        /// click sur une maille, gauche ou droit
        /// </summary>
        private void panel_Click(object sender, System.EventArgs e)
        {
            InfoMaille iMaille = (InfoMaille)((Control)sender).Tag;

            // Right click shows the cell menu, then sets currentMaille and refreshes the menu
            // items for this cell. The empty-structure item switches to the SupprimerStructureVide
            // resource string when the cell already is an empty structure.
            if (((MouseEventArgs)e).Button == MouseButtons.Right)
            {
                contextMenuStripMaille.Show(MousePosition.X, MousePosition.Y);
                currentMaille = iMaille;
                initMenuMaille();
                string str = maRM.GetString("AjouterStructureVide");
                if (iMaille.isStructureVide)
                {
                    str = maRM.GetString("SupprimerStructureVide");
                }
                this.ajouterStructureVideToolStripMenuItem.Text = str;
            }
            else if (((MouseEventArgs)e).Button == MouseButtons.Left && iMaille.isPlancher && !iMaille.isEscalier && !iMaille.isMailleCoteEsc && !iMaille.isMailleEntreeEsc)
            {
                if (iMaille.isAcces)
                {
                    iMaille.rmAcces();
                }
                else
                {
                    iMaille.addAcces(this.cbb_TrappeAcces.SelectedIndex);
                }
                iMaille.majControl();
            }
        }

        private void panel_DoubleClick(object sender, EventArgs e)
        {

            InfoMaille iMaille = (InfoMaille)((Control)sender).Tag;
            if (((MouseEventArgs)e).Button == MouseButtons.Left)
            {
                // A double left click toggles the wall flag. A new wall turns the neighbouring
                // stabilisers into empty cells through suppStab, and a removed wall puts them back
                // through ajoutStab. Any access hatch is dropped in both cases.
                iMaille.isMur = !iMaille.isMur;

                if (iMaille.isMur)
                {
                    suppStab(iMaille);
                }
                else
                {
                    ajoutStab(iMaille);
                }

                if (iMaille.isAcces)
                {
                    iMaille.rmAcces();
                }
                iMaille.majControl();
                updatePanel();
            }
        }

        /// <summary>
        /// click sur une diago
        /// </summary>
        private void diag_Click(object sender, EventArgs e)
        {
            // Any diagonal click takes the structure off automatic bracing and shows the reset
            // button.
            uneStructure.isDiagoAuto = false;
            bt_resetDiagoAuto.Visible = true;
            InfoDiag diag = (InfoDiag)((Control)sender).Tag;
            InfoMaille iMaille = diag.iMaille;

            //contreventement palee par palee
            if (rb_ContrevPalee.Checked)
            {
                // In frame-by-frame mode only the clicked diagonal is toggled.
                if (diag.isDiag)
                {
                    diag.rmDiago();
                }
                else
                {
                    diag.addDiago(rb_ContrevPalee.Checked);
                }
            }
            //contreventement longitudinal
            else
            {
                //recuperation position grille
                int indexX = 0;
                int indexY = 0;
                // The cell is located by scanning each row list for it. If it is not found, both
                // indices stay 0.
                for (int y = 0; y < listInfoMaille.Count; y++)
                {
                    int x = listInfoMaille[y].IndexOf(iMaille);
                    if (x >= 0)
                    {
                        indexY = y;
                        indexX = x;
                        break;
                    }
                }

                //diagonale en haut
                if (diag.pos == DiagPos.Top)
                {
                    // The clicked diagonal's state decides the action for the whole line. If it is
                    // present, every top diagonal along this row is removed, and otherwise every
                    // one is added; Bottom, Left and Right do the same along their row or column.
                    // addDiago receives rb_ContrevPalee.Checked, which is always false in this
                    // branch.
                    if (diag.isDiag)
                    {
                        for (int x = 0; x < listInfoMaille[0].Count; x++)
                        {
                            // getDiagoTop returns null where neither side of that edge has a
                            // diagonal control, and such columns are skipped.
                            InfoDiag diagito = getDiagoTop(indexY, x);
                            if (diagito != null)
                            {
                                diagito.rmDiago();
                            }
                        }
                    }
                    else
                    {
                        for (int x = 0; x < listInfoMaille[0].Count; x++)
                        {
                            InfoDiag diagito = getDiagoTop(indexY, x);
                            if (diagito != null)
                            {
                                diagito.addDiago(rb_ContrevPalee.Checked);
                            }
                        }
                    }

                }
                // diag bas
                else if (diag.pos == DiagPos.Bottom)
                {
                    if (diag.isDiag)
                    {
                        for (int x = 0; x < listInfoMaille[0].Count; x++)
                        {
                            InfoDiag diagito = getDiagoBottom(indexY, x);
                            if (diagito != null)
                            {
                                diagito.rmDiago();
                            }
                        }
                    }
                    else
                    {
                        for (int x = 0; x < listInfoMaille[0].Count; x++)
                        {
                            InfoDiag diagito = getDiagoBottom(indexY, x);
                            if (diagito != null)
                            {
                                diagito.addDiago(rb_ContrevPalee.Checked);
                            }
                        }
                    }

                }
                // diag left
                else if (diag.pos == DiagPos.Left)
                {
                    if (diag.isDiag)
                    {
                        for (int y = 0; y < listInfoMaille.Count; y++)
                        {
                            InfoDiag diagito = getDiagoLeft(y, indexX);
                            if (diagito != null)
                            { 
                                diagito.rmDiago();
                            }
                        }
                    }
                    else
                    {
                        for (int y = 0; y < listInfoMaille.Count; y++)
                        {
                            InfoDiag diagito = getDiagoLeft(y, indexX);
                            if (diagito != null)
                            {
                                diagito.addDiago(rb_ContrevPalee.Checked);
                            }
                        }
                    }
                }
                //diag right
                else if (diag.pos == DiagPos.Right)
                {

                    if (diag.isDiag)
                    {
                        for (int y = 0; y < listInfoMaille.Count; y++)
                        {
                            InfoDiag diagito = getDiagoRight(y, indexX);
                            if (diagito != null)
                            {
                                diagito.rmDiago();
                            }
                        }
                    }
                    else
                    {
                        for (int y = 0; y < listInfoMaille.Count; y++)
                        {
                            InfoDiag diagito = getDiagoRight(y, indexX);
                            if (diagito != null)
                            {
                                diagito.addDiago(rb_ContrevPalee.Checked);
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// recup info diag top d'une rangee
        /// </summary>
        /// <param name="y">inex hauteur</param>
        /// <param name="i">index longueur</param>
        /// <returns>infodiag</returns>
        private InfoDiag getDiagoTop(int y, int i)
        {
            // A cell's top edge is shared with the bottom edge of the cell above, and the diagonal
            // control may belong to either cell. This returns this cell's diagTop when it has a
            // control, else the upper cell's diagBottom if that one has a control, else null. In
            // row 0 there is no cell above, so only diagTop counts.
            InfoDiag retour = null;
            InfoMaille iMailleit = listInfoMaille[y][i];
            if (iMailleit.diagTop.controlDiag == null)
            {
                if (y > 0)
                {
                    iMailleit = listInfoMaille[y - 1][i];
                    if (iMailleit.diagBottom.controlDiag != null)
                    {
                        retour = iMailleit.diagBottom;
                    }
                }
            }
            else{
                retour = iMailleit.diagTop;
            }
            return retour;
        }

        /// <summary>
        /// idem pour diag bottom
        /// </summary>
        private InfoDiag getDiagoBottom(int y, int i)
        {
            // Mirror of getDiagoTop: it returns this cell's diagBottom, else the diagTop of the
            // cell below. In the last row only diagBottom counts.
            InfoDiag retour = null;
            InfoMaille iMaille = listInfoMaille[y][i];
            if (iMaille.diagBottom.controlDiag == null)
            {
                if (y < listInfoMaille.Count - 1)
                {
                    iMaille = listInfoMaille[y + 1][i];
                    if (iMaille.diagTop.controlDiag != null)
                    {
                        retour = iMaille.diagTop;
                    }
                }
            }
            else{
                retour = iMaille.diagBottom;
            }
            return retour;
        }

        /// <summary>
        /// idem pour diag left
        /// </summary>
        private InfoDiag getDiagoLeft(int i, int x)
        {
            // For the left edge it returns this cell's diagLeft, else the diagRight of the cell to
            // its left. In column 0 only diagLeft counts.
            InfoDiag retour = null;
            InfoMaille iMaille = listInfoMaille[i][x];
            if (iMaille.diagLeft.controlDiag == null)
            {
                if (x > 0)
                {
                    iMaille = listInfoMaille[i][x - 1];
                    if (iMaille.diagRight.controlDiag != null)
                    {
                        retour = iMaille.diagRight;
                    }
                }
            }
            else{
                retour = iMaille.diagLeft;
            }
            return retour;
        }

        /// <summary>
        /// idm pour diag right
        /// </summary>
        private InfoDiag getDiagoRight(int i, int x)
        {
            // For the right edge it returns this cell's diagRight, else the diagLeft of the cell
            // to its right. The column count is read from row 0, since every row holds one cell
            // per column.
            InfoDiag retour = null;
            InfoMaille iMaille = listInfoMaille[i][x];
            if (iMaille.diagRight.controlDiag == null)
            {
                if (x < listInfoMaille[0].Count - 1)
                {
                    iMaille = listInfoMaille[i][x + 1];
                    if (iMaille.diagLeft.controlDiag != null)
                    {
                        retour = iMaille.diagLeft;
                    }
                }
            }
            else{
                retour = iMaille.diagRight;
            }
            return retour;
        }
       
        /// <summary>
        /// construire la structure avec le nb de palee et travees rentres en param
        /// </summary>
        private void bt_start_Click(object sender, EventArgs e)
        {
            // Delegates to the parameterless construireStructureAuto overload.
            construireStructureAuto();
        }

        private void numeric_width_KeyDown(object sender, KeyEventArgs e)
        {
            // Pressing Enter in the width field rebuilds the grid the same way as bt_start_Click.
            if (e.KeyCode.Equals(Keys.Return))
            {
                construireStructureAuto();
            }
        }

        private void numeric_Enter(object sender, EventArgs e)
        {
            // Selects all the text on entry, so typing replaces the value instead of adding to it.
            NumericUpDown nud = (NumericUpDown)sender;
            nud.Select(0, nud.Text.Length);
        }

        private void numericWidth_KeyPress(object sender, KeyPressEventArgs e)
        {
            // A typed period is turned into a comma, so the period key enters a comma as the
            // decimal separator.
            if (e.KeyChar == '.')
            {
                e.KeyChar = ',';
            }
        }

        private void numericHeight_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '.')
            {
                e.KeyChar = ',';
            }
        }

        private void rotationPlancherToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // A manual rotation turns off automatic floor layout and shows its reset button before
            // it toggles this cell's floor orientation.
            uneStructure.isPlancherAuto = false;
            bt_resetPlanchersAuto.Visible = true;
            InfoMaille iMaille = currentMaille;
            iMaille.isRotationPlancher = !iMaille.isRotationPlancher;
            iMaille.majControl();
        }

        private void ajouterStructureVideToolStripMenuItem_Click(object sender, EventArgs e)
        {
            InfoMaille iMaille = currentMaille;

            // If the cell is a floor, its stabiliser neighbours become empty before the
            // empty-structure flag is toggled. The same item both adds and removes an empty
            // structure.
            if (iMaille.isPlancher)
            {
                suppStab(iMaille);
            }

            iMaille.isStructureVide = !iMaille.isStructureVide;
            updatePanel();
        }

        /// <summary>
        /// clcik droit sur une maille / rendre plancher
        /// </summary>
        private void ajouterAlsazoToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Stabilisers are restored around the cell before it is made a floor.
            InfoMaille iMaille = currentMaille;
            ajoutStab(iMaille);
            iMaille.isPlancher = true;
            updatePanel();
        }

        /// <summary>
        /// rendre vide
        /// </summary>
        private void ajouterVideToolStripMenuItem_Click(object sender, EventArgs e)
        {
            InfoMaille iMaille = currentMaille;
            // Only a floor cell drops its neighbouring stabilisers, and the cell then becomes
            // empty.
            if (iMaille.isPlancher)
            {
                suppStab(iMaille);
            }
            iMaille.isVide = true;
            updatePanel();
        }

        /// <summary>
        /// rendre un mur a une maille
        /// </summary>
        private void ajouterMurToolStripMenuItem_Click(object sender, EventArgs e)
        {
            InfoMaille iMaille = currentMaille;
            // Same pattern as the empty item, ending with a wall.
            if (iMaille.isPlancher)
            {
                suppStab(iMaille);
            }
            iMaille.isMur = true;
            updatePanel();
        }

        /// <summary>
        /// suppr des stab autour d'une maille
        /// </summary>
        public void suppStab(InfoMaille iMaille)
        {
            // Checks slots 1, 3, 5 and 7 of tMaille and skips the null ones. Each neighbour that
            // is a stabiliser becomes an empty cell, and other neighbours are left unchanged.
            if (iMaille.tMaille[1] != null)
            {
                if (iMaille.tMaille[1].isStabilisateur)
                {
                    iMaille.tMaille[1].isVide = true;
                }
            }
            if (iMaille.tMaille[3] != null)
            {
                if (iMaille.tMaille[3].isStabilisateur)
                {
                    iMaille.tMaille[3].isVide = true;
                }
            }
            if (iMaille.tMaille[5] != null)
            {
                if (iMaille.tMaille[5].isStabilisateur)
                {
                    iMaille.tMaille[5].isVide = true;
                }
            }
            if (iMaille.tMaille[7] != null)
            {
                if (iMaille.tMaille[7].isStabilisateur)
                {
                    iMaille.tMaille[7].isVide = true;
                }
            }
        }

        /// <summary>
        /// ajout des stab autour d'une maille
        /// </summary>
        public void ajoutStab(InfoMaille iMaille)
        {
            // Counterpart of suppStab over the same four slots. A neighbour becomes a stabiliser
            // when its row or its column is a stabiliser line, whatever kind it was before.
            if (iMaille.tMaille[1] != null)
            {
                if (iMaille.tMaille[1].height.rangeeStab || iMaille.tMaille[1].width.rangeeStab)
                {
                    iMaille.tMaille[1].isStabilisateur = true;
                }
            }
            if (iMaille.tMaille[3] != null)
            {
                if (iMaille.tMaille[3].width.rangeeStab || iMaille.tMaille[3].height.rangeeStab)
                {
                    iMaille.tMaille[3].isStabilisateur = true;
                }
            }
            if (iMaille.tMaille[5] != null)
            {
                if (iMaille.tMaille[5].height.rangeeStab || iMaille.tMaille[5].width.rangeeStab)
                {
                    iMaille.tMaille[5].isStabilisateur = true;
                }
            }
            if (iMaille.tMaille[7] != null)
            {
                if (iMaille.tMaille[7].width.rangeeStab || iMaille.tMaille[7].height.rangeeStab)
                {
                    iMaille.tMaille[7].isStabilisateur = true;
                }
            }
        }

        /// <summary>
        /// ajout escalier maille  
        /// </summary>
        private void ajouterEscalierToolStripMenuItem_Click(object sender, EventArgs e)
        {
            InfoMaille iMaille = currentMaille;
            bool ok = true;
            // Nothing is placed unless choixHauteurEscalier accepts the height. Otherwise only a
            // warning is shown.
            if (choixHauteurEscalier())
            {
                //VOLEE ACIER
                if (radioButton10pAcier.Checked)
                {
                    // A steel flight needs a cell with height cmDimension 200 and width 250, or
                    // the turned 250 by 200 cell. In the 200 by 250 case,
                    // placerMailleCoteDroiteGauche10p must succeed and neither tMaille[7] nor
                    // tMaille[3] may border another such stair. tMaille[7] then becomes the side
                    // cell and tMaille[3] the entrance cell.
                    if ((iMaille.height.cmDimension == 200) && (iMaille.width.cmDimension == 250))
                    {
                        //ok
                        if (placerMailleCoteDroiteGauche10p(iMaille))
                        {
                            if (!iMaille.isDeuxEscalier10pNext(iMaille.tMaille[7]) && !iMaille.isDeuxEscalier10pNext(iMaille.tMaille[3]))
                            {
                                iMaille.isEscalier = true;
                                iMaille.tMaille[7].isMailleCoteEsc = true;
                                iMaille.tMaille[3].isMailleEntreeEsc = true;
                            }
                            else
                            {
                                MessageBox.Show("Insertion impossible, il y à deja un autre escalier", "Erreur insertion éscalier", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                            }
                        }
                        else
                        {
                            MessageBox.Show("Insertion impossible, mailles insuffisantes à proximité de l'escalier", "Erreur insertion éscalier", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        }

                    }
                    else if ((iMaille.height.cmDimension == 250) && (iMaille.width.cmDimension == 200))
                    {

                        // In the turned case, placerMailleCoteHautBas10p must succeed and
                        // tMaille[1] and tMaille[5] must be clear of another stair. tMaille[1]
                        // then becomes the side cell and tMaille[5] the entrance cell.
                        if (placerMailleCoteHautBas10p(iMaille))
                        {
                            //ok
                            if (!iMaille.isDeuxEscalier10pNext(iMaille.tMaille[1]) && !iMaille.isDeuxEscalier10pNext(iMaille.tMaille[5]))
                            {
                                iMaille.isEscalier = true;

                                iMaille.tMaille[1].isMailleCoteEsc = true;
                                iMaille.tMaille[5].isMailleEntreeEsc = true;
                            }
                            else
                            {
                                MessageBox.Show("Insertion impossible, Deja un autre escalier", "Erreur insertion éscalier", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                                ok = false;
                            }
                        }
                        else
                        {
                            MessageBox.Show("Insertion impossible, mailles insuffisantes à proximité de l'escalier", "Erreur insertion éscalier", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        }
                    }
                    else
                    {
                        MessageBox.Show("Insertion impossible, Longueur/largeur maille incorrect", "Erreur insertion éscalier", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        ok = false;
                    }
                }
                //VOLEE ALU
                else
                {
                    // An aluminium flight needs a 150 by 250 or 250 by 150 cell. It only toggles
                    // the stair flag and marks no side or entrance cells.
                    if (((iMaille.height.cmDimension == 150) && (iMaille.width.cmDimension == 250))
                        || ((iMaille.height.cmDimension == 250) && (iMaille.width.cmDimension == 150)))
                    {
                        iMaille.isEscalier = !iMaille.isEscalier;
                    }
                    else
                    {
                        MessageBox.Show("Insertion impossible, Longueur/largeur maille incorrect", "Erreur insertion éscalier", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                        ok = false;
                    }
                }

                //ajout du type d'escalier dans la maille
                if (iMaille.isEscalier & ok)
                {
                    // The stair type is recorded only when the cell ends up a stair and ok is
                    // still true. suprEscalier tests this same string to recognise the aluminium
                    // case.
                    if (radioButton10pAcier.Checked)
                    {
                        iMaille.typeEscalier = "10pVoleeAcier";
                    }
                    else
                    {
                        iMaille.typeEscalier = "'4pVoleeAlu";
                    }
                }
                updatePanel();            
            }
            else
            {
                MessageBox.Show("Impossible de placer un escalier, hauteur incorrect", maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        /// <summary>
        /// suppr escalier d'une maille
        /// </summary>
        private void suprEscalier(InfoMaille iMaille)
        {
            // An aluminium stair has no side or entrance cells, so clearing its flag is enough.
            // Any other cell goes through the size checks of the steel case.
            if (iMaille.isEscalier && iMaille.typeEscalier == "'4pVoleeAlu")
            {
                iMaille.isEscalier = false;
            }
            else
            {
                // For each steel orientation the stair flag is cleared, and the side and entrance
                // flags on the neighbours are cleared too. They stay set when
                // isDeuxEscalier10pNext reports another stair next to one of them. If
                // placerMailleCoteDroiteGauche10p or placerMailleCoteHautBas10p fails, the cell is
                // left as it is.
                if ((iMaille.height.cmDimension == 200) && (iMaille.width.cmDimension == 250))
                {
                    //ok
                    if (placerMailleCoteDroiteGauche10p(iMaille))
                    {
                        iMaille.isEscalier = false;
                        if (!iMaille.isDeuxEscalier10pNext(iMaille.tMaille[7]) && !iMaille.isDeuxEscalier10pNext(iMaille.tMaille[3]))
                        {
                            iMaille.tMaille[7].isMailleCoteEsc = false;
                            iMaille.tMaille[3].isMailleEntreeEsc = false;
                        }
                        else
                        {
                            iMaille.isEscalier = false;
                        }
                    }
                }
                else if ((iMaille.height.cmDimension == 250) && (iMaille.width.cmDimension == 200))
                {

                    if (placerMailleCoteHautBas10p(iMaille))
                    {
                        //ok
                        iMaille.isEscalier = false;
                        if (!iMaille.isDeuxEscalier10pNext(iMaille.tMaille[1]) && !iMaille.isDeuxEscalier10pNext(iMaille.tMaille[5]))
                        {
                            iMaille.tMaille[1].isMailleCoteEsc = false;
                            iMaille.tMaille[5].isMailleEntreeEsc = false;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// changer la dimension d'une rangee avec dimension
        /// </summary>
        private void dimensionToolStripMenuItem_Click(object sender, EventArgs e)
        {

            // The menu item's Tag holds the size id. The new size is applied first and set back to
            // oldVal if any cell in the same column (or row, depending on currentRangeeIsWidth) is
            // a stair, because stair placement checked each cell's exact size.
            int val = (int)((ToolStripMenuItem)sender).Tag;
            int oldVal = currentRangee.idDimension;
            currentRangee.idDimension = val;
            bool isEscalier = false;

            if (currentRangeeIsWidth)
            {
                int indexWR = widthRangeeList.IndexOf(currentRangee);
                for (int i = 0; i < heightRangeeList.Count; i++)
                {
                    if (listInfoMaille[i][indexWR].isEscalier)
                    {
                        isEscalier = true;
                        break;
                    }
                }
            }
            else
            {
                int indexHR = heightRangeeList.IndexOf(currentRangee);

                for (int i = 0; i < widthRangeeList.Count; i++)
                {
                    if (listInfoMaille[indexHR][i].isEscalier)
                    {
                        isEscalier = true;
                        break;
                    }
                }
            }

            if (isEscalier)
            {
                MessageBox.Show("Impossible de changer de longueur car un escalier est present dans une maille de la ligne ou colonne.", maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                currentRangee.idDimension = oldVal;
            }
            updatePanel();
        }

        /// <summary>
        /// rendre plancher rangee alsazo
        /// </summary>
        private void ajouterAlsazoRangeeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // The row or column stops being a stabiliser line. Each of its cells becomes a floor
            // with stabilisers restored around it, except cells that cross a stabiliser line in
            // the other direction, which are skipped.
            currentRangee.rangeeStab = false;

            if (currentRangeeIsWidth)
            {
                int indexWR = widthRangeeList.IndexOf(currentRangee);
                for (int i = 0; i < heightRangeeList.Count; i++)
                {
                    if (listInfoMaille[i][indexWR].height.rangeeStab)
                    {
                        continue;
                    }
                    listInfoMaille[i][indexWR].isPlancher = true;
                    ajoutStab(listInfoMaille[i][indexWR]);

                }
            }
            else
            {
                int indexHR = heightRangeeList.IndexOf(currentRangee);
                for (int i = 0; i < widthRangeeList.Count; i++)
                {
                    if (listInfoMaille[indexHR][i].width.rangeeStab)
                    {
                        continue;
                    }
                    listInfoMaille[indexHR][i].isPlancher = true;
                    ajoutStab(listInfoMaille[indexHR][i]);
                }
            }
            updatePanel();

        }

        /// <summary>
        /// rendre vide rangee
        /// </summary>
        private void ajouterVideRangeeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Same walk as the floor item, but floor cells first drop their neighbouring
            // stabilisers. Every cell not on a crossing stabiliser line then becomes empty.
            currentRangee.rangeeStab = false;

            if (currentRangeeIsWidth)
            {
                int indexWR = widthRangeeList.IndexOf(currentRangee);
                for (int i = 0; i < heightRangeeList.Count; i++)
                {
                    if (listInfoMaille[i][indexWR].height.rangeeStab)
                    {
                        continue;
                    }
                    if (listInfoMaille[i][indexWR].isPlancher)
                    {
                        suppStab(listInfoMaille[i][indexWR]);
                    }

                    listInfoMaille[i][indexWR].isVide = true;
                }
            }
            else
            {
                int indexHR = heightRangeeList.IndexOf(currentRangee);
                for (int i = 0; i < widthRangeeList.Count; i++)
                {
                    if (listInfoMaille[indexHR][i].width.rangeeStab)
                    {
                        continue;
                    }
                    if (listInfoMaille[indexHR][i].isPlancher)
                    {
                        suppStab(listInfoMaille[indexHR][i]);
                    }
                    listInfoMaille[indexHR][i].isVide = true;
                }
            }
            updatePanel();
        }

        /// <summary>
        /// rendre mur rangee
        /// </summary>
        private void ajouterMurRangeeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Same walk again, ending with walls instead of empty cells.
            currentRangee.rangeeStab = false;

            if (currentRangeeIsWidth)
            {
                int indexWR = widthRangeeList.IndexOf(currentRangee);
                for (int i = 0; i < heightRangeeList.Count; i++)
                {
                    if (listInfoMaille[i][indexWR].height.rangeeStab)
                    {
                        continue;
                    }
                    if (listInfoMaille[i][indexWR].isPlancher)
                    {
                        suppStab(listInfoMaille[i][indexWR]);
                    }
                    listInfoMaille[i][indexWR].isMur = true;
                }
            }
            else
            {
                int indexHR = heightRangeeList.IndexOf(currentRangee);
                for (int i = 0; i < widthRangeeList.Count; i++)
                {
                    if (listInfoMaille[indexHR][i].width.rangeeStab)
                    {
                        continue;
                    }
                    if (listInfoMaille[indexHR][i].isPlancher)
                    {
                        suppStab(listInfoMaille[indexHR][i]);
                    }
                    listInfoMaille[indexHR][i].isMur = true;
                }
            }
            updatePanel();
        }

        /// <summary>
        /// fermeture menu degagement
        /// </summary>
        private void toolStripMenuDegagement_End(object sender, EventArgs e)
        {
            updatePanel();
            // The clearance info message is shown at most once. After it appears, isMsgDeg stays
            // true and nothing here resets it.
            if (!isMsgDeg && currentRangee.isDegagement)
            {
                MessageBox.Show(maRM.GetString("InfoVolumeDeg"), maRM.GetString("Info"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                isMsgDeg = true;
            }
        }

        private void pictureBoxMurHaut_Click(object sender, EventArgs e)
        {
            // Each click toggles the top wall. addMur creates the control when there is none;
            // otherwise the control is taken off panelStruct and the field is cleared, so the next
            // click adds it again.
            if (controlMurTop == null)
            {
                controlMurTop = addMur();

            }
            else
            {
                panelStruct.Controls.Remove(controlMurTop);
                controlMurTop = null;
            }
            updatePanel();
        }
        private void pictureBoxMurBas_Click(object sender, EventArgs e)
        {
            // Same toggle for the bottom wall.
            if (controlMurBottom == null)
            {
                controlMurBottom = addMur();

            }
            else
            {
                panelStruct.Controls.Remove(controlMurBottom);
                controlMurBottom = null;
            }
            updatePanel();
        }

        private void pictureBoxMurGauche_Click(object sender, EventArgs e)
        {
            // Same toggle for the left wall.
            if (controlMurLeft == null)
            {
                controlMurLeft = addMur();

            }
            else
            {
                panelStruct.Controls.Remove(controlMurLeft);
                controlMurLeft = null;
            }
            updatePanel();
        }
        #endregion
    }
}
