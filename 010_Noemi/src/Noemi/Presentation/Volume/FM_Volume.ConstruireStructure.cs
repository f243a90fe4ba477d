/*
 * Builds and edits the FM_Volume structure grid. Rows come from heightRangeeList, columns from
 * widthRangeeList, and listInfoMaille holds the cells, indexed [row][column]; heightPbMore and
 * widthPbMore hold the "more" buttons. Adding a row or column inserts the dimension label first,
 * then the cells, then a more-button, and finally calls updatePanel. The label must come first
 * because the cell builders read the new InfoRangee at the insertion index. Mouse handlers on
 * cells and diagonals change each cell's role flags (isPlancher, isVide, isStabilisateur, isMur,
 * stair flags) through currentMaille and the tMaille neighbour entries.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Noemi.Metier;

namespace Noemi.Presentation.Volume
{
    public partial class FM_Volume : System.Windows.Forms.Form
    {
        #region construireStructure

        /// <summary>
        /// Builds the cell row at index pos, one InfoMailleCrab per column, and assumes
        /// heightRangeeList already holds the new row at pos. When ajoutUser is true, each cell
        /// copies a role from its neighbouring rows. If a stair cell lies on one side and its side
        /// or entry cell on the other, that flag moves onto the new cell so it stays next to the
        /// stair. When ajoutUser is false, no role flag is set here.
        /// </summary>
        private void insertHeightControlM(int pos, bool ajoutUser)
        {
            try
            {
                // The row list goes in first, so the old row that was at pos is now at pos + 1.
                // That is where the neighbour lookups below find it.
                this.listInfoMaille.Insert(pos, new List<InfoMaille>());

                // k holds the column count. Every new cell pairs column i's InfoRangee with the
                // single new row InfoRangee.
                for (int k = widthRangeeList.Count, i = 0; i < k; i++)
                {
                    InfoRangee widthRangee = widthRangeeList[i];
                    InfoRangee heightRangee = heightRangeeList[pos];
                    InfoMaille iMaille = new InfoMailleCrab(widthRangee, heightRangee);

                    // construit le controle de la maille
                    Control control = iMaille.createControlMaille();
                    control.MouseClick += new MouseEventHandler(panel_Click);
                    control.MouseDoubleClick += new MouseEventHandler(panel_DoubleClick);
                    this.panelStruct.Controls.Add(control);

                    InfoMaille iMailleNext = null;

                    // Because heightRangeeList already includes the new row, pos < Count - 1 means
                    // an old row follows. When the row is appended as the last row by the user,
                    // the cell copies its role from the row above: isStabilisateur if column i is
                    // a stab column, else isVide if that row is a stab row, else isPlancher.
                    if (pos < this.heightRangeeList.Count - 1)
                    {
                        iMailleNext = this.listInfoMaille[pos + 1][i];
                    }
                    else if (ajoutUser && pos > 0)
                    {
                        if (this.listInfoMaille[pos - 1][i].width.rangeeStab)
                        {
                            iMaille.isStabilisateur = true;
                        }
                        else if (this.listInfoMaille[pos - 1][i].height.rangeeStab)
                        {
                            iMaille.isVide = true;
                        }
                        else
                        {
                            iMaille.isPlancher = true;
                        }
                    }

                    InfoMaille iMailleBack = null;

                    // iMailleBack is the cell just above, when there is one. It is only used for
                    // the stair-flag transfer further down.
                    if (pos > 0)
                    {
                        iMailleBack = this.listInfoMaille[pos - 1][i];
                    }
                    else if (ajoutUser && pos + 1 < this.listInfoMaille.Count)
                    {
                        // Inserting at row 0 with a user add: the role comes from the bay now at
                        // row 1. As in the append case, the checks are exclusive, so a bay gets
                        // only one of the stabiliser, empty or floor flags.
                        if (this.listInfoMaille[pos + 1][i].width.rangeeStab)
                        {
                            iMaille.isStabilisateur = true;
                        }
                        else if (this.listInfoMaille[pos + 1][i].height.rangeeStab)
                        {
                            iMaille.isVide = true;
                        }
                        else
                        {
                            iMaille.isPlancher = true;
                        }
                    }

                    // For a user insert strictly between two rows, only this block sets a role.
                    // The two blocks above leave flags alone in that case because both neighbours
                    // exist. Example: if column i is a stab column and the cell below is not
                    // isVide, the new cell becomes isStabilisateur. If one neighbouring row is a
                    // stab row and the other neighbour is isVide, the new cell becomes isVide.
                    // Otherwise it becomes isPlancher.
                    if ((pos > 0) && (pos < this.heightRangeeList.Count - 1) && ajoutUser)
                    {
                        if (this.listInfoMaille[pos - 1][i].width.rangeeStab && !this.listInfoMaille[pos + 1][i].isVide)
                        {
                            iMaille.isStabilisateur = true;
                        }
                        else if (this.listInfoMaille[pos - 1][i].height.rangeeStab && this.listInfoMaille[pos + 1][i].isVide
                            || (this.listInfoMaille[pos + 1][i].height.rangeeStab && this.listInfoMaille[pos - 1][i].isVide))
                        {
                            iMaille.isVide = true;
                        }
                        else
                        {
                            iMaille.isPlancher = true;
                        }
                    }

                    // Example: a stair at row 2 with its entry cell at row 3, and a new row
                    // inserted at 3. The old entry cell moves to row 4, so isBackEscalier is true
                    // and the entry flag moves onto the new row-3 cell. isNextEscalier is the
                    // mirror case, with the stair below and the side or entry cell above.
                    bool isBackEscalier = iMailleBack != null && iMailleBack.isEscalier
                        && iMailleNext != null && (iMailleNext.isMailleCoteEsc || iMailleNext.isMailleEntreeEsc);
                    bool isNextEscalier = iMailleNext != null && iMailleNext.isEscalier
                        && iMailleBack != null && (iMailleBack.isMailleCoteEsc || iMailleBack.isMailleEntreeEsc);

                    // mailles d'escalier ou de rampe 10p acier
                    if (isBackEscalier)
                    {
                        if (iMailleNext.isMailleEntreeEsc)
                        {
                            iMailleNext.isMailleEntreeEsc = false;
                            iMaille.isMailleEntreeEsc = true;
                        }
                        if (iMailleNext.isMailleCoteEsc)
                        {
                            iMailleNext.isMailleCoteEsc = false;
                            iMaille.isMailleCoteEsc = true;
                        }
                    }
                    else if (isNextEscalier)
                    {
                        if (iMailleBack.isMailleEntreeEsc)
                        {
                            iMailleBack.isMailleEntreeEsc = false;
                            iMaille.isMailleEntreeEsc = true;
                        }
                        if (iMailleBack.isMailleCoteEsc)
                        {
                            iMailleBack.isMailleCoteEsc = false;
                            iMaille.isMailleCoteEsc = true;
                        }
                    }

                    // The cell is appended in column order. Position i in the new row therefore
                    // matches column i in every other row.
                    this.listInfoMaille[pos].Add(iMaille);
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }
        /// <summary>
        /// Creates the InfoRangee for a new row from a dimension id and the shared size tables. It
        /// adds the row's label and a "less" button as a child of that label, and inserts the
        /// rangee at index.
        /// </summary>
        private void insertHeightLabelMaille(int index, int value)
        {
            InfoRangee infoRangee = new InfoRangee(value, FM_Volume.cmMailleSizes, FM_Volume.strMailleSizes);
            Control control = infoRangee.createLabelRangee();
            control.Click += new EventHandler(labelMailleHeight_Click);

            // This must happen before insertHeightControlM runs, because that method reads
            // heightRangeeList[pos] for the new cells.
            this.heightRangeeList.Insert(index, infoRangee);
            this.panelStruct.Controls.Add(control);

            // bt_lessPanelHeight_Click casts this button's Tag to InfoRangee and looks it up in
            // heightRangeeList, so the button is built from this row's rangee.
            PictureBox pb = createPictureBoxLess(infoRangee);
            pb.Click += new EventHandler(bt_lessPanelHeight_Click);
            control.Controls.Add(pb);

            // When the new row sits between two rows that are both isDegagement, the one before it
            // has that state removed. Example: rows 2 and 3 are both isDegagement and a row is
            // inserted at 3; old row 2 gets rmDegagement, and old row 3 (now at 4) keeps its flag.
            if (index > 0 && index < this.heightRangeeList.Count - 1)
            {
                InfoRangee infoRangeeOld = this.heightRangeeList[index - 1];
                InfoRangee infoRangeeNew = this.heightRangeeList[index + 1];

                if (infoRangeeOld.isDegagement && infoRangeeNew.isDegagement)
                {
                    infoRangeeOld.rmDegagement();
                }
            }
        }
        /// <summary>
        /// More-buttons are only ever added at the end of heightPbMore or taken from the end. A
        /// button's position in the list therefore serves as the insertion index read in
        /// bt_morePanelHeight_Click.
        /// </summary>
        private void insertHeightPbMore(int index)
        {
            PictureBox pb = createPictureBoxMore();
            pb.Click += new EventHandler(bt_morePanelHeight_Click);
            this.heightPbMore.Insert(index, pb);
            this.panelStruct.Controls.Add(pb);
        }
        /// <summary>
        /// Removes row index: its label, its InfoRangee, the last more-button and every cell in the
        /// row, then refreshes the panel.
        /// </summary>
        private void rmHeightControls(int index)
        {
            InfoRangee infoRange = this.heightRangeeList[index];
            infoRange.rmControlRangee();
            this.heightRangeeList.Remove(infoRange);
            // The last more-button is removed, not one tied to this row, because buttons are
            // positional slots. Removing the last one keeps one button per gap between the
            // remaining rows and at the ends.
            PictureBox pb = heightPbMore.Last();
            this.panelStruct.Controls.Remove(pb);
            this.heightPbMore.Remove(pb);
            pb.Dispose();

            List<InfoMaille> infoMailleList = this.listInfoMaille[index];
            // All stair links in the row are cleared before any cell control is removed. The
            // checks are exclusive, so a cell runs only the first matching removal: stair, then
            // side, then entry.
            foreach (InfoMaille im in infoMailleList)
            {
                if (im.isEscalier)
                {
                    im.suprEscalier();
                }
                else if (im.isMailleCoteEsc)
                {
                    im.suprEscalierMailleCote();
                }
                else if (im.isMailleEntreeEsc)
                {
                    im.suprEscalierMailleEntree();
                }
            }
            // A second pass removes each cell's control once every stair link in the row has been
            // cleared.
            foreach (InfoMaille im in infoMailleList)
            {
                im.rmControlMaille();
            }
            infoMailleList.Clear();
            // The row list is removed by reference after being emptied. Every row below it moves
            // up one index in listInfoMaille.
            this.listInfoMaille.Remove(infoMailleList);

            this.updatePanel();
        }

        private void addWidthControls(int value)
        {

            // Appends a column at the end of widthRangeeList.
            this.addWidthControls(this.widthRangeeList.Count, value);
        }
        /// <summary>
        /// Adds a column label at index and appends a more-button. When this creates the first
        /// column, a second more-button is appended too. Starting from no buttons, this leaves one
        /// more button than columns, one for each gap and end.
        /// </summary>
        private void addWidthControls(int index, int value)
        {

            this.insertWidthLabelMaille(index, value);
            // The more-button is always appended rather than inserted at index, because buttons
            // stand for positions and not for particular columns.
            this.insertWidthPbMore(this.widthPbMore.Count);
            if (this.widthRangeeList.Count == 1)
            // insertion pb more en fin
            {
                insertWidthPbMore(this.widthPbMore.Count);
            }
        }
        /// <summary>
        /// Column version of insertHeightControlM: it inserts one cell into every row at column
        /// pos. It assumes widthRangeeList already holds the new column at pos. Here the
        /// neighbour's height.rangeeStab decides isStabilisateur and width.rangeeStab decides
        /// isVide, because the neighbours are in the same row.
        /// </summary>
        private void insertWidthControlM(int pos, bool ajoutUser)
        {
            try
            {
                // nb is the row count; one new cell is inserted per row.
                int nb = this.heightRangeeList.Count;
                bool test = false;
                for (int k = 0; k < nb && !test; k++)
                {
                    InfoRangee widthRangee = widthRangeeList[pos];
                    InfoRangee heightRangee = heightRangeeList[k];
                    InfoMaille im = new InfoMailleCrab(widthRangee, heightRangee);
                }
                for (int i = 0; i < nb; i++)
                {
                    InfoRangee widthRangee = widthRangeeList[pos];
                    InfoRangee heightRangee = heightRangeeList[i];
                    InfoMaille iMaille = new InfoMailleCrab(widthRangee, heightRangee);

                    // construit le controle de la maille
                    Control control = iMaille.createControlMaille();
                    control.MouseClick += new MouseEventHandler(panel_Click);
                    control.MouseDoubleClick += new MouseEventHandler(panel_DoubleClick);

                    // Each new cell starts with isPlancher cleared, so a cell added with ajoutUser
                    // false ends up with no floor flag from this method.
                    iMaille.isPlancher = false;
                    // The cell is inserted before the neighbour lookups. listInfoMaille[i][pos +
                    // 1] is therefore the cell that was previously at pos.
                    this.listInfoMaille[i].Insert(pos, iMaille);
                    this.panelStruct.Controls.Add(control);

                    InfoMaille iMailleNext = null;
                    // pos < Count - 1 means an old column follows. When the user appends the last
                    // column, the role comes from the cell to its left: isStabilisateur if row i
                    // is a stab row, else isVide if that column is a stab column, else isPlancher.
                    if (pos < this.widthRangeeList.Count - 1)
                    {
                        iMailleNext = this.listInfoMaille[i][pos + 1];
                    }
                    else if (ajoutUser && pos > 0)
                    {
                        if (this.listInfoMaille[i][pos - 1].height.rangeeStab)
                        {
                            iMaille.isStabilisateur = true;
                        }
                        else if (this.listInfoMaille[i][pos - 1].width.rangeeStab)
                        {
                            iMaille.isVide = true;
                        }
                        else
                        {
                            iMaille.isPlancher = true;
                        }
                    }

                    InfoMaille iMailleBack = null;
                    // Inserting at column 0 with a user add takes the role the same way from the
                    // cell now at column 1. The checks are exclusive, so only one of the three
                    // flags is set.
                    if (pos > 0)
                    {
                        iMailleBack = this.listInfoMaille[i][pos - 1];
                    }
                    else if (ajoutUser && pos + 1 < this.widthRangeeList.Count)
                    {
                        if (this.listInfoMaille[i][pos + 1].height.rangeeStab)
                        {
                            iMaille.isStabilisateur = true;
                        }
                        else if (this.listInfoMaille[i][pos + 1].width.rangeeStab)
                        {
                            iMaille.isVide = true;
                        }
                        else
                        {
                            iMaille.isPlancher = true;
                        }
                    }

                    // For a user insert between two columns, only this block sets a role. Example:
                    // if row i is a stab row and the right neighbour is not isVide, the cell
                    // becomes isStabilisateur. If one neighbouring column is a stab column and the
                    // opposite neighbour is isVide, it becomes isVide. Otherwise it becomes
                    // isPlancher.
                    if (pos > 0 && pos < this.widthRangeeList.Count - 1 && ajoutUser)
                    {
                        if (this.listInfoMaille[i][pos - 1].height.rangeeStab && !this.listInfoMaille[i][pos + 1].isVide)
                        {
                            iMaille.isStabilisateur = true;
                        }
                        else if ((this.listInfoMaille[i][pos - 1].width.rangeeStab && this.listInfoMaille[i][pos + 1].isVide)
                            || (this.listInfoMaille[i][pos + 1].width.rangeeStab && this.listInfoMaille[i][pos - 1].isVide))
                        {
                            iMaille.isVide = true;
                        }
                        else
                        {
                            iMaille.isPlancher = true;
                        }
                    }

                    // mailles d'escalier ou de rampe 10p acier
                    bool isBackEscalier = iMailleBack != null && iMailleBack.isEscalier
                        && iMailleNext != null && (iMailleNext.isMailleCoteEsc || iMailleNext.isMailleEntreeEsc);
                    bool isNextEscalier = iMailleNext != null && iMailleNext.isEscalier
                        && iMailleBack != null && (iMailleBack.isMailleCoteEsc || iMailleBack.isMailleEntreeEsc);

                    // As for rows, a stair cell on one side and its side or entry cell on the
                    // other hands that flag to the new cell. This keeps the flag adjacent to the
                    // stair after the column shift.
                    if (isBackEscalier)
                    {
                        if (iMailleNext.isMailleEntreeEsc)
                        {
                            iMailleNext.isMailleEntreeEsc = false;
                            iMaille.isMailleEntreeEsc = true;
                        }
                        if (iMailleNext.isMailleCoteEsc)
                        {
                            iMailleNext.isMailleCoteEsc = false;
                            iMaille.isMailleCoteEsc = true;
                        }
                    }
                    else if (isNextEscalier)
                    {
                        if (iMailleBack.isMailleEntreeEsc)
                        {
                            iMailleBack.isMailleEntreeEsc = false;
                            iMaille.isMailleEntreeEsc = true;
                        }
                        if (iMailleBack.isMailleCoteEsc)
                        {
                            iMailleBack.isMailleCoteEsc = false;
                            iMaille.isMailleCoteEsc = true;
                        }
                    }


                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }
        /// <summary>
        /// Creates the InfoRangee and label for a new column with a child "less" button, and
        /// inserts it into widthRangeeList at index.
        /// </summary>
        private void insertWidthLabelMaille(int index, int value)
        {
            InfoRangee infoRangee = new InfoRangee(value, FM_Volume.cmMailleSizes, FM_Volume.strMailleSizes);
            Control control = infoRangee.createLabelRangee();
            control.Click += new EventHandler(labelMailleWidth_Click);

            // This must come before insertWidthControlM, which reads widthRangeeList[pos] for
            // every new cell.
            this.widthRangeeList.Insert(index, infoRangee);
            this.panelStruct.Controls.Add(control);

            PictureBox pb = createPictureBoxLess(infoRangee);
            pb.Click += new EventHandler(bt_lessPanelWidth_Click);
            control.Controls.Add(pb);

            // rm degag mux
            if (index > 0 && index < this.widthRangeeList.Count - 1)
            {
                // The new column now sits between its old neighbours. If both are isDegagement,
                // the one before it loses that state through rmDegagement.
                InfoRangee infoRangeeOld = this.widthRangeeList[index - 1];
                InfoRangee infoRangeeNew = this.widthRangeeList[index + 1];

                if (infoRangeeOld.isDegagement && infoRangeeNew.isDegagement)
                {
                    infoRangeeOld.rmDegagement();
                }
            }
        }
        /// <summary>
        /// Appends a column more-button. Its position in widthPbMore is what
        /// bt_morePanelWidth_Click uses as the insertion index.
        /// </summary>
        private void insertWidthPbMore(int index)
        {
            PictureBox pb = createPictureBoxMore();
            pb.Click += new EventHandler(bt_morePanelWidth_Click);
            this.widthPbMore.Insert(index, pb);
            this.panelStruct.Controls.Add(pb);
        }
        /// <summary>
        /// Removes column index: its label and InfoRangee, the last more-button, and the cell at
        /// that column in every row, then refreshes the panel.
        /// </summary>
        private void rmWidthControls(int index)
        {
            InfoRangee infoRange = this.widthRangeeList[index];
            infoRange.rmControlRangee();
            this.widthRangeeList.Remove(infoRange);
            // The last button is dropped, since buttons stand for positions; one fewer column
            // needs one fewer slot.
            PictureBox pb = widthPbMore.Last();
            this.panelStruct.Controls.Remove(pb);
            this.widthPbMore.Remove(pb);
            pb.Dispose();

            // Each row loses its cell at index after its stair link, if any, is cleared. Only the
            // first matching flag, in the order stair, side, entry, is handled.
            for (int i = 0; i < this.heightRangeeList.Count; i++)
            {
                InfoMaille im = this.listInfoMaille[i][index];
                if (im.isEscalier)
                {
                    im.suprEscalier();
                }
                else if (im.isMailleCoteEsc)
                {
                    im.suprEscalierMailleCote();
                }
                else if (im.isMailleEntreeEsc)
                {
                    im.suprEscalierMailleEntree();
                }
                // Removing by reference shifts every cell to the right of index one column left in
                // that row.
                im.rmControlMaille();
                this.listInfoMaille[i].Remove(im);
            }
            this.updatePanel();
        }

        /// <summary>
        /// Inserts a column at the position of the clicked more-button. The new column copies a
        /// dimension id: from the default combo when there are no columns, from the last column
        /// when the end button is clicked, or else from the column currently at that position.
        /// Example: with 3 columns and 4 buttons, button 3 copies column 2's id, and button 1
        /// copies column 1's id before that column shifts right.
        /// </summary>
        private void bt_morePanelWidth_Click(object sender, EventArgs e)
        {
            // IndexOf returns -1 for a button that is not in widthPbMore, and nothing is inserted
            // in that case.
            int index = this.widthPbMore.IndexOf((PictureBox)sender);
            int mailleIndex = 0;
            if (index >= 0)
            {
                if (this.widthRangeeList.Count == 0)
                {
                    // The combo's selected index plus one is used as the dimension id passed to
                    // InfoRangee.
                    mailleIndex = this.cbb_MailleDefaut.SelectedIndex + 1;
                }
                else
                {
                    if (index >= this.widthRangeeList.Count)
                    {
                        mailleIndex = (this.widthRangeeList[this.widthRangeeList.Count - 1]).idDimension;
                    }
                    else
                    {
                        mailleIndex = (this.widthRangeeList[index]).idDimension;
                    }
                }

                // The order matters: the label must be inserted before the cells, which read
                // widthRangeeList[index]. The button comes last and is appended at the end.
                this.insertWidthLabelMaille(index, mailleIndex);
                this.insertWidthControlM(index, true);
                this.insertWidthPbMore(this.widthPbMore.Count);
                this.updatePanel();
            }
        }
        /// <summary>
        /// The "less" button carries its column's InfoRangee in Tag. The column's current index is
        /// looked up so earlier insertions or removals are accounted for.
        /// </summary>
        private void bt_lessPanelWidth_Click(object sender, EventArgs e)
        {
            InfoRangee rangee = (InfoRangee)((PictureBox)sender).Tag;
            int index = this.widthRangeeList.IndexOf(rangee);
            if (index >= 0)
            {
                this.rmWidthControls(index);
            }
        }

        private void labelMailleWidth_Click(object sender, EventArgs e)
        {
            // The label's Tag holds its column's InfoRangee. Both left and right clicks open the
            // dimension menu for it.
            InfoRangee rangee = (InfoRangee)((Control)sender).Tag;

            if (((MouseEventArgs)e).Button == MouseButtons.Left || ((MouseEventArgs)e).Button == MouseButtons.Right)
            {
                this.showContextMenuDimensionWidth(rangee);
            }
        }

        /// <summary>
        /// Row version of bt_morePanelWidth_Click, with the same rules for choosing the dimension
        /// id and the same label, cells, button order.
        /// </summary>
        private void bt_morePanelHeight_Click(object sender, EventArgs e)
        {
            int index = this.heightPbMore.IndexOf((PictureBox)sender);
            int mailleIndex = 0;

            if (index >= 0)
            {
                if (this.heightRangeeList.Count == 0)
                {
                    mailleIndex = this.cbb_MailleDefaut.SelectedIndex + 1;
                }
                else
                {
                    if (index >= this.heightRangeeList.Count)
                    {
                        mailleIndex = (this.heightRangeeList[this.heightRangeeList.Count - 1]).idDimension;
                    }
                    else
                    {
                        mailleIndex = (this.heightRangeeList[index]).idDimension;
                    }
                }

                this.insertHeightLabelMaille(index, mailleIndex);
                this.insertHeightControlM(index, true);
                this.insertHeightPbMore(this.heightPbMore.Count);
                this.updatePanel();
            }
        }
        /// <summary>
        /// Finds the row from the InfoRangee in the button's Tag; -1 means it is no longer in the
        /// list and nothing happens.
        /// </summary>
        private void bt_lessPanelHeight_Click(object sender, EventArgs e)
        {
            InfoRangee rangee = (InfoRangee)((PictureBox)sender).Tag;

            int index = this.heightRangeeList.IndexOf(rangee);
            if (index >= 0)
            {
                this.rmHeightControls(index);
            }
        }

        /// <summary>
        /// Both left and right clicks on a row label open the dimension menu for the row whose
        /// InfoRangee is in the label's Tag.
        /// </summary>
        private void labelMailleHeight_Click(object sender, EventArgs e)
        {
            InfoRangee rangee = (InfoRangee)((Control)sender).Tag;

            if (((MouseEventArgs)e).Button == MouseButtons.Left || ((MouseEventArgs)e).Button == MouseButtons.Right)
            {
                this.showContextMenuDimensionHeight(rangee);
            }
        }

        /// <summary>
        /// Identifie l'item du menu en fonction de la maille en cours et son environnement
        /// </summary>
        public void initMenuMaille()
        {
            // Requires currentMaille to be set; panel_Click sets it just before calling this
            // method. Row and column positions are found by looking up the cell's InfoRangee
            // objects in the two lists.
            InfoRangee infoRangee = currentMaille.width;
            InfoRangee infoRangeeHeight = currentMaille.height;

            int posrangeeId = widthRangeeList.IndexOf(infoRangee);
            int posrangeeIdHeight = heightRangeeList.IndexOf(infoRangeeHeight);

            // The stabiliser-row item is enabled only for a cell in the first or last row, and the
            // column item only for the first or last column. Example: with 4 rows, cells in rows 0
            // and 3 enable it and rows 1 and 2 do not.
            if (posrangeeIdHeight == 0 || posrangeeIdHeight == this.heightRangeeList.Count - 1)
            {
                ligneDeStabilisateursToolStripMenuItem.Enabled = true;
            }
            else
            {
                ligneDeStabilisateursToolStripMenuItem.Enabled = false;
            }
            if (posrangeeId == 0 || posrangeeId == this.widthRangeeList.Count - 1)
            {
                colonneDeStabilisateursToolStripMenuItem.Enabled = true;
            }
            else
            {
                colonneDeStabilisateursToolStripMenuItem.Enabled = false;
            }

            // A cell in a stab row or stab column cannot take a floor rotation, an empty
            // structure, a wall, a stair or the alsazo item, so those five items are disabled.
            if (currentMaille.height.rangeeStab || currentMaille.width.rangeeStab)
            {
                rotationPlancherToolStripMenuItem.Enabled = false;
                ajouterStructureVideToolStripMenuItem.Enabled = false;
                ajouterMurToolStripMenuItem.Enabled = false;
                escallierToolStripMenuItem.Enabled = false;
                ajouterAlsazoToolStripMenuItem.Enabled = false;
            }
            else
            {
                rotationPlancherToolStripMenuItem.Enabled = true;
                ajouterStructureVideToolStripMenuItem.Enabled = true;
                ajouterMurToolStripMenuItem.Enabled = true;
                escallierToolStripMenuItem.Enabled = true;
                ajouterAlsazoToolStripMenuItem.Enabled = true;
            }
        }

        /// <summary>
        /// Événement clic sur les contrôles maille
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void panel_Click(object sender, EventArgs e)
        {
            // The cell control's Tag holds its InfoMaille.
            InfoMaille iMaille = (InfoMaille)((Control)sender).Tag;

            // A right click records the cell as currentMaille, which the menu item handlers read
            // later. It then sets the item states and the empty-structure item's text.
            if (((MouseEventArgs)e).Button == MouseButtons.Right)
            {
                contextMenuStripMaille.Show(Control.MousePosition.X, Control.MousePosition.Y);
                currentMaille = iMaille;
                initMenuMaille();
                string msg = maRM.GetString("AjouterStructureVide");
                // The item reads "remove" when the cell already has isStructureVide, because its
                // handler toggles that flag.
                if (iMaille.isStructureVide)
                {
                    msg = maRM.GetString("SupprimerStructureVide");
                }
                this.ajouterStructureVideToolStripMenuItem.Text = msg;
            }

            else if (((MouseEventArgs)e).Button == MouseButtons.Left)
            {
                // A left click toggles access only on a floor cell with no stair role. The trap
                // type comes from the selected index of cbb_TrappeAcces.
                if (iMaille.isPlancher && !iMaille.isEscalier && !iMaille.isMailleCoteEsc && !iMaille.isMailleEntreeEsc)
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
        }

        /// <summary>
        /// Événement double clic sur les contrôles maille
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void panel_DoubleClick(object sender, EventArgs e)
        {
            // WinForms raises MouseClick for the first click of a double click before
            // MouseDoubleClick. panel_Click may therefore already have toggled access on this
            // cell.
            InfoMaille iMaille = (InfoMaille)((Control)sender).Tag;

            if (((MouseEventArgs)e).Button == MouseButtons.Left)
            {
                // Toggling the wall flag also changes the neighbours: becoming a wall turns
                // neighbouring stabilisers empty through suppStab, and leaving wall state restores
                // stabilisers in stab rows or columns through ajoutStab.
                iMaille.isMur = !iMaille.isMur;

                if (iMaille.isMur)
                {
                    suppStab(iMaille);
                }
                else
                {
                    ajoutStab(iMaille);
                }

                // Clears any access, including one that the first click of this double click may
                // have just added.
                if (iMaille.isAcces)
                {
                    iMaille.rmAcces();
                }
                iMaille.majControl();
                this.updatePanel();
            }
        }

        /// <summary>
        /// Any manual diagonal edit turns off automatic diagonals and shows the reset button.
        /// </summary>
        private void diag_Click(object sender, EventArgs e)
        {
            uneStructure.isDiagoAuto = false;
            this.bt_resetDiagoAuto.Visible = true;


            InfoDiag infoDiag = (InfoDiag)((Control)sender).Tag;

            InfoMaille iMaille = infoDiag.iMaille;

            // With rb_ContrevPalee checked, only the clicked diagonal is toggled, and addDiago
            // receives true.
            if (this.rb_ContrevPalee.Checked)
            {
                if (infoDiag.isDiag)
                {
                    infoDiag.rmDiago();
                }
                else
                {
                    infoDiag.addDiago(this.rb_ContrevPalee.Checked);
                }
            }
            else
            {
                // Finds the clicked diagonal's cell by scanning every row. If the cell is not
                // found, both indexes stay 0.
                int idWidth = 0;
                int idHeight = 0;
                for (int y = 0; y < this.listInfoMaille.Count; y++)
                {
                    int x = this.listInfoMaille[y].IndexOf(iMaille);

                    if (x >= 0)
                    {
                        idHeight = y;
                        idWidth = x;
                        break;
                    }
                }

                // Otherwise the whole line is changed. Top and Bottom act on every column of the
                // cell's row, and Left and Right act on every row of its column. The clicked
                // diagonal's state decides whether all of them are removed or added. In this
                // branch rb_ContrevPalee is unchecked, so addDiago receives false.
                switch (infoDiag.pos)
                {
                    case DiagPos.Top:
                        {
                            if (infoDiag.isDiag)
                            {
                                // The column count is read from row 0, since every row holds one
                                // cell per column.
                                for (int i = 0; i < this.listInfoMaille[0].Count; i++)
                                {
                                    InfoDiag iDiag = this.getDiagoTop(idHeight, i);

                                    if (iDiag != null)
                                    {
                                        iDiag.rmDiago();
                                    }
                                }
                            }
                            else
                            {
                                for (int i = 0; i < this.listInfoMaille[0].Count; i++)
                                {
                                    InfoDiag iDiag = getDiagoTop(idHeight, i);

                                    if (iDiag != null)
                                    {
                                        iDiag.addDiago(this.rb_ContrevPalee.Checked);
                                    }
                                }
                            }
                            break;
                        }
                    case DiagPos.Bottom:
                        {
                            if (infoDiag.isDiag)
                            {
                                for (int i = 0; i < this.listInfoMaille[0].Count; i++)
                                {
                                    InfoDiag iDiag = this.getDiagoBottom(idHeight, i);

                                    if (iDiag != null)
                                    {
                                        iDiag.rmDiago();
                                    }
                                }
                            }
                            else
                            {
                                for (int i = 0; i < this.listInfoMaille[0].Count; i++)
                                {
                                    InfoDiag iDiag = getDiagoBottom(idHeight, i);

                                    if (iDiag != null)
                                    {
                                        iDiag.addDiago(this.rb_ContrevPalee.Checked);
                                    }
                                }
                            }
                            break;
                        }
                    case DiagPos.Left:
                        {
                            if (infoDiag.isDiag)
                            {
                                for (int i = 0; i < this.listInfoMaille.Count; i++)
                                {
                                    InfoDiag iDiag = this.getDiagoLeft(i, idWidth);

                                    if (iDiag != null)
                                    {
                                        iDiag.rmDiago();
                                    }
                                }
                            }
                            else
                            {
                                for (int i = 0; i < this.listInfoMaille.Count; i++)
                                {
                                    InfoDiag iDiag = this.getDiagoLeft(i, idWidth);

                                    if (iDiag != null)
                                    {
                                        iDiag.addDiago(this.rb_ContrevPalee.Checked);
                                    }
                                }
                            }
                            break;
                        }
                    case DiagPos.Right:
                        {
                            if (infoDiag.isDiag)
                            {
                                for (int i = 0; i < this.listInfoMaille.Count; i++)
                                {
                                    InfoDiag iDiag = this.getDiagoRight(i, idWidth);

                                    if (iDiag != null)
                                    {
                                        iDiag.rmDiago();
                                    }
                                }
                            }
                            else
                            {
                                for (int i = 0; i < this.listInfoMaille.Count; i++)
                                {
                                    InfoDiag iDiag = this.getDiagoRight(i, idWidth);

                                    if (iDiag != null)
                                    {
                                        iDiag.addDiago(this.rb_ContrevPalee.Checked);
                                    }
                                }
                            }
                            break;
                        }
                }
            }
        }
        /// <summary>
        /// Returns the diagonal on the top edge of cell (y, i). A top edge can be held by the
        /// cell's own diagTop or by the diagBottom of the cell above; the cell's own diagonal is
        /// preferred. Example: cell (2, i) has no control for diagTop, so cell (1, i)'s diagBottom
        /// is used if it has one. The result is null if neither has a control, or if y is 0 with no
        /// own control.
        /// </summary>
        private InfoDiag getDiagoTop(int y, int i)
        {
            InfoDiag iDiag = null;
            InfoMaille iMaille = this.listInfoMaille[y][i];

            // check le diag au dessus
            if (iMaille.diagTop.controlDiag == null)
            {
                if (y > 0)
                {
                    iMaille = this.listInfoMaille[y - 1][i];
                    if (iMaille.diagBottom.controlDiag != null)
                    {
                        iDiag = iMaille.diagBottom;
                    }
                }
            }
            else
            {
                iDiag = iMaille.diagTop;
            }

            return iDiag;
        }
        /// <summary>
        /// Mirror of getDiagoTop: returns the cell's own diagBottom, or else the diagTop of the
        /// cell below if it has a control. The result is null on the last row when the cell has
        /// none of its own.
        /// </summary>
        private InfoDiag getDiagoBottom(int y, int i)
        {
            InfoDiag iDiag = null;
            InfoMaille iMaille = this.listInfoMaille[y][i];

            // check le diag au dessous
            if (iMaille.diagBottom.controlDiag == null)
            {
                if (y < this.listInfoMaille.Count - 1)
                {
                    iMaille = this.listInfoMaille[y + 1][i];

                    if (iMaille.diagTop.controlDiag != null)
                    {
                        iDiag = iMaille.diagTop;
                    }
                }
            }
            else
            {
                iDiag = iMaille.diagBottom;
            }

            return iDiag;
        }
        /// <summary>
        /// Returns the cell's own diagLeft when it has a control, or else the diagRight of the cell
        /// to its left. The result is null at column 0 or when neither has a control.
        /// </summary>
        private InfoDiag getDiagoLeft(int i, int x)
        {
            InfoDiag iDiag = null;
            InfoMaille iMaille = this.listInfoMaille[i][x];

            // check le diag à gauche
            if (iMaille.diagLeft.controlDiag == null)
            {
                if (x > 0)
                {
                    iMaille = this.listInfoMaille[i][x - 1];
                    if (iMaille.diagRight.controlDiag != null)
                    {
                        iDiag = iMaille.diagRight;
                    }
                }
            }
            else
            {
                iDiag = iMaille.diagLeft;
            }

            return iDiag;
        }
        /// <summary>
        /// Returns the cell's own diagRight, or else the diagLeft of the next cell in the row. The
        /// last column index is taken from row 0's length.
        /// </summary>
        private InfoDiag getDiagoRight(int i, int x)
        {
            InfoDiag iDiag = null;
            InfoMaille iMaille = this.listInfoMaille[i][x];

            // check le diag à droite
            if (iMaille.diagRight.controlDiag == null)
            {
                if (x < this.listInfoMaille[0].Count - 1)
                {
                    iMaille = this.listInfoMaille[i][x + 1];

                    if (iMaille.diagLeft.controlDiag != null)
                    {
                        iDiag = iMaille.diagLeft;
                    }
                }
            }
            else
            {
                iDiag = iMaille.diagRight;
            }

            return iDiag;
        }

        /// <summary>
        /// Builds the structure automatically from the start button.
        /// </summary>
        private void bt_start_Click(object sender, EventArgs e)
        {
            this.construireStructureAuto();
        }
        /// <summary>
        /// Pressing Enter in the width field has the same effect as the start button.
        /// </summary>
        private void numeric_width_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode.Equals(Keys.Enter))
                this.construireStructureAuto();
        }

        private void numeric_Enter(object sender, EventArgs e)
        {
            // Selects all of the text when the field is entered, so typing replaces the old value.
            NumericUpDown ctrl = (NumericUpDown)sender;
            ctrl.Select(0, ctrl.Text.Length);
        }

        /// <summary>
        /// A typed '.' is replaced by ',' before the control handles the key, so both keys give the
        /// same separator.
        /// </summary>
        private void numericWidth_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '.')
            {
                e.KeyChar = ',';
            }
        }
        /// <summary>
        /// Same '.' to ',' replacement for the height field.
        /// </summary>
        private void numericHeight_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '.')
            {
                e.KeyChar = ',';
            }
        }
        private void rotationPlancherToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // A manual floor rotation turns off automatic floors and shows their reset button. The
            // rotation is then toggled on currentMaille, the cell the context menu was opened on.
            uneStructure.isPlancherAuto = false;
            this.bt_resetPlanchersAuto.Visible = true;
            InfoMaille iMaille = currentMaille;
            iMaille.isRotationPlancher = !iMaille.isRotationPlancher;

            iMaille.majControl();
        }

        /// <summary>
        /// Toggles isStructureVide on the menu's cell. If the cell is a floor, its neighbouring
        /// stabilisers are first set empty through suppStab, whichever way the flag is toggled.
        /// </summary>
        private void ajouterStructureVideToolStripMenuItem_Click(object sender, EventArgs e)
        {
            InfoMaille iMaille = currentMaille;
            if (iMaille.isPlancher)
            {
                suppStab(iMaille);
            }
            iMaille.isStructureVide = !iMaille.isStructureVide;

            this.updatePanel();
        }
        /// <summary>
        /// Restores stabilisers on neighbours in stab rows or columns, then marks the cell as a
        /// floor.
        /// </summary>
        private void ajouterAlsazoToolStripMenuItem_Click(object sender, EventArgs e)
        {
            InfoMaille iMaille = currentMaille;
            ajoutStab(iMaille);
            iMaille.isPlancher = true;
            this.updatePanel();
        }

        /// <summary>
        /// Sets isVide on the menu's cell; unlike the empty-structure item, it does not toggle. A
        /// floor cell first has its neighbouring stabilisers set empty.
        /// </summary>
        private void ajouterVideToolStripMenuItem_Click(object sender, EventArgs e)
        {
            InfoMaille iMaille = currentMaille;
            if (iMaille.isPlancher)
            {
                suppStab(iMaille);
            }
            iMaille.isVide = true;
            this.updatePanel();
        }

        /// <summary>
        /// Sets isMur on the menu's cell. As with the other items, a floor cell first clears its
        /// neighbouring stabilisers.
        /// </summary>
        private void ajouterMurToolStripMenuItem_Click(object sender, EventArgs e)
        {
            InfoMaille iMaille = currentMaille;
            if (iMaille.isPlancher)
            {
                suppStab(iMaille);
            }
            iMaille.isMur = true;
            this.updatePanel();
        }

        /// <summary>
        /// Looks at entries 1, 3, 5 and 7 of tMaille. A null entry is skipped, and each neighbour
        /// flagged isStabilisateur gets isVide set.
        /// </summary>
        public void suppStab(InfoMaille iMaille)
        {
            if (iMaille.tMaille[1] != null && iMaille.tMaille[1].isStabilisateur)
            {
                iMaille.tMaille[1].isVide = true;
            }
            if (iMaille.tMaille[3] != null && iMaille.tMaille[3].isStabilisateur)
            {
                iMaille.tMaille[3].isVide = true;
            }
            if (iMaille.tMaille[5] != null && iMaille.tMaille[5].isStabilisateur)
            {
                iMaille.tMaille[5].isVide = true;
            }
            if (iMaille.tMaille[7] != null && iMaille.tMaille[7].isStabilisateur)
            {
                iMaille.tMaille[7].isVide = true;
            }
        }
        /// <summary>
        /// For entries 1, 3, 5 and 7 of tMaille, each non-null neighbour lying in a stab row or
        /// stab column gets isStabilisateur set. Other neighbours are left unchanged.
        /// </summary>
        public void ajoutStab(InfoMaille iMaille)
        {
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
        /// Places a stair on the menu's cell after the height check from choixHauteurEscalier. The
        /// allowed sizes depend on the stair type. With radioButton10pAcier checked, a cell of 200
        /// height by 250 width uses neighbours 7 (side) and 3 (entry), and 250 by 200 uses 1 (side)
        /// and 5 (entry). Both neighbours must pass the placement check and must not already belong
        /// to another stair.
        /// </summary>
        private void ajouterEscalierToolStripMenuItem_Click(object sender, EventArgs e)
        {
            InfoMaille iMaille = currentMaille;
            bool insertionOk = true;

            // When the height check fails, the method stops before any flag changes or
            // updatePanel.
            if (!choixHauteurEscalier())
            {
                MessageBox.Show("Impossible de placer un escalier, hauteur incorrect", maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }

            if (this.radioButton10pAcier.Checked)
            {
                // cmDimension is compared with exact values, so a cell whose height and width are
                // swapped takes the other branch.
                if (iMaille.height.cmDimension == 200 && iMaille.width.cmDimension == 250)
                {
                    if (placerMailleCoteDroiteGauche10p(iMaille))
                    {
                        // Each neighbour that will take the side or entry role is checked with
                        // isDeuxEscalier10pNext. Only when both pass are the stair, side and entry
                        // flags set together.
                        if (!iMaille.isDeuxEscalier10pNext(iMaille.tMaille[7]) && !iMaille.isDeuxEscalier10pNext(iMaille.tMaille[3]))
                        {
                            iMaille.isEscalier = true;
                            iMaille.tMaille[7].isMailleCoteEsc = true;
                            iMaille.tMaille[3].isMailleEntreeEsc = true;
                        }
                        else
                        {
                            MessageBox.Show("Insertion impossible, il y à deja un autre escalier", "Erreur insertion éscalier", MessageBoxButtons.OK, MessageBoxIcon.Information);
                        }
                    }
                    else
                    {
                        MessageBox.Show("Insertion impossible, mailles insuffisantes à proximité de l'escalier", "Erreur insertion éscalier", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    }
                }
                else if (iMaille.height.cmDimension == 250 && iMaille.width.cmDimension == 200)
                {
                    if (placerMailleCoteHautBas10p(iMaille))
                    {
                        if (!iMaille.isDeuxEscalier10pNext(iMaille.tMaille[1]) && !iMaille.isDeuxEscalier10pNext(iMaille.tMaille[5]))
                        {
                            iMaille.isEscalier = true;
                            iMaille.tMaille[1].isMailleCoteEsc = true;
                            iMaille.tMaille[5].isMailleEntreeEsc = true;
                        }
                        else
                        {
                            MessageBox.Show("Insertion impossible, Deja un autre escalier", "Erreur insertion éscalier", MessageBoxButtons.OK, MessageBoxIcon.Information);
                            insertionOk = false;
                        }
                    }
                    else
                    {
                        MessageBox.Show("Insertion impossible, mailles insuffisantes à proximité de l'escalier", "Erreur insertion éscalier", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    }
                }
                else
                {
                    MessageBox.Show("Insertion impossible, Longueur/largeur maille incorrect", "Erreur insertion éscalier", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    insertionOk = false;
                }
            }
            else if ((iMaille.height.cmDimension == 150 && iMaille.width.cmDimension == 250)
                || (iMaille.height.cmDimension == 250 && iMaille.width.cmDimension == 150))
            {
                // For the other stair type, a cell of 150 by 250, in either direction, toggles
                // isEscalier. A second click on the same cell removes the stair without needing
                // neighbour cells.
                iMaille.isEscalier = !iMaille.isEscalier;
            }
            else
            {
                MessageBox.Show("Insertion impossible, Longueur/largeur maille incorrect", "Erreur insertion éscalier", MessageBoxButtons.OK, MessageBoxIcon.Information);
                insertionOk = false;
            }

            // typeEscalier is written only when the cell ends up flagged isEscalier and
            // insertionOk is still true. It records the radio button choice.
            if (iMaille.isEscalier && insertionOk)
            {
                if (this.radioButton10pAcier.Checked)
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
    }
    #endregion
}
