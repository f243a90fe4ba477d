using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Resources;
using System.Windows.Forms;
using System.Globalization;
using Noemi.Utilitaires;


namespace Noemi.Presentation.Volume
{
    /// <summary>
    /// Formulaire de recherche de volume pour le modèle de structure BELRIREL
    /// </summary>
    public partial class FM_BelrirelVolume : Form
    {

        /// <summary>
        /// Modifie, à un index spécifié, les contrôles de chaque piece, puis ajoute le nouveau piece
        /// </summary>
        /// <param name="pos">L'index où insérer le nouveau piece.</param>
        private void insertWidthControlM(int pos)
        {
            try
            {
                // Each row of listInfoMaille gets one new cell at column pos. The rows are indexed
                // the same way as heightRangeeList.
                int count = heightRangeeList.Count;
                for (int i = 0; i < count; i++)
                {
                    // widthRangee at pos is the label that insertWidthLabelMaille has just
                    // inserted. That is why this method has to run after it.
                    InfoRangee widthRangee = widthRangeeList[pos];
                    InfoRangee heightRangee = heightRangeeList[i];

                    int oldPos = pos;
                    // When inserting at the last column, oldPos points at the previous column.
                    // Cells have not been inserted yet, so the row is one shorter than
                    // widthRangeeList and pos itself would be out of range.
                    if (pos == widthRangeeList.Count - 1) { oldPos--; }

                    InfoMaille iMaille = new InfoMailleBelrirel(widthRangee, heightRangee);

                    if (listInfoMaille[i].Count > 0)
                    {
                        // Only an insert at either edge moves braces to the new cell, and only
                        // when there are more than two rows.
                        if (pos == 0 || pos == widthRangeeList.Count - 1)
                        {
                            if (heightRangeeList.Count - 1 > 1)
                            {
                                InfoMaille oldMaille = listInfoMaille[i][oldPos];
                                transfertDiag(oldMaille, iMaille);
                            }
                        }
                    }

                    // With two rows or fewer, braces always move to the new cell. The diagonal on
                    // the side facing the other cell stays on the old cell, and stair cells lose
                    // their top and bottom braces.
                    if (listInfoMaille[i].Count > 0 && heightRangeeList.Count - 1 <= 1)
                    {
                        InfoMaille oldMaille = listInfoMaille[i][oldPos];
                        transfertDiag(oldMaille, iMaille);

                        if (pos == 0)
                        { iMaille.diagRight.isDiag = false; oldMaille.diagRight.isDiag = true; }
                        else if (pos == 1)
                        { iMaille.diagLeft.isDiag = false; oldMaille.diagLeft.isDiag = true; }

                        if (oldMaille.isEscalier)
                        { iMaille.diagBottom.isDiag = false; iMaille.diagTop.isDiag = false; }
                    }

                    Control control = iMaille.createControlMaille();
                    control.MouseClick += new MouseEventHandler(panel_Click);
                    control.MouseDoubleClick += new MouseEventHandler(panel_DoubleClick);

                    // The cell is inserted at pos after its braces are set up, so the row length
                    // matches widthRangeeList again.
                    listInfoMaille[i].Insert(pos, iMaille);
                    panelStruct.Controls.Add(control);
                }

            }
            catch (Exception e)
            {
                // Rethrowing with "throw e" resets the exception's stack trace to this point.
                throw e;
            }
        }

        /// <summary>
        /// Insère, à un index spécifié, un piece.
        /// </summary>
        /// <param name="index">L'index où insérer le nouveau piece</param>
        /// <param name="value">La valeur de choix de la dimension du nouveau piece</param>
        private void insertWidthLabelMaille(int index, int value)
        {
            InfoRangee widthRangee = new InfoRangee(value, cmMailleSizes, strMailleSizes);
            Control control = widthRangee.createLabelRangee();

            control.Click += new System.EventHandler(labelMailleWidth_Click);

            widthRangeeList.Insert(index, widthRangee);
            panelStruct.Controls.Add(control);

            PictureBox pb_less = createPictureBoxLess(widthRangee);
            pb_less.Click += new System.EventHandler(bt_lessPanelWidth_Click);
            control.Controls.Add(pb_less);

            // When a new column is placed between two dégagement columns, the previous one loses
            // its dégagement. This keeps two dégagements from sitting on each side of one column.
            if (index > 0 && index < widthRangeeList.Count - 1)
            {

                InfoRangee rangeePrev = widthRangeeList[index - 1];
                InfoRangee rangeeNext = widthRangeeList[index + 1];

                if (rangeePrev.isDegagement && rangeeNext.isDegagement)
                {
                    rangeePrev.rmDegagement();
                }

            }
        }

        /// <summary>
        /// Insère, à un index spécifié, un piece  d'ajout.
        /// </summary>
        /// <param name="index">L'index où insérer le nouveau piece d'ajout.</param>
        private void insertWidthPbMore(int index)
        {
            PictureBox pb_plus = createPictureBoxMore();

            pb_plus.Click += new System.EventHandler(bt_morePanelWidth_Click);

            widthPbMore.Insert(index, pb_plus);
            panelStruct.Controls.Add(pb_plus);
        }

        /// <summary>
        /// Supprime, à un index spécifié, les contrôles des pieces de la structures, ainsi que leur collection respective .
        /// </summary>
        /// <param name="index"> L'index auquel supprimer les contrôles</param>
        private void rmWidthControls(int index)
        {
            InfoRangee iRangee = widthRangeeList[index];

            iRangee.rmControlRangee();
            widthRangeeList.Remove(iRangee);

            // The last "+" picture box is always the one removed, whatever the index. All "+"
            // boxes look the same, so only their count has to stay one more than the column count.
            PictureBox iPictureBox = widthPbMore.Last();
            panelStruct.Controls.Remove(iPictureBox);
            widthPbMore.Remove(iPictureBox);
            iPictureBox.Dispose();

            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                InfoMaille iMaille = listInfoMaille[i][index];
                iMaille.rmControlMaille();
                // Each row loses its cell at index so every row stays the same length as
                // widthRangeeList.
                listInfoMaille[i].Remove(iMaille);
            }
            updatePanel();
        }


        /// <summary>
        /// Appelle les méthodes nécessaires à l'ajout de nouveau contrôles concernant les pieces,
        /// lors du clic sur un piece d'ajout.
        /// </summary>
        private void bt_morePanelWidth_Click(object sender, System.EventArgs e)
        {
            int index = widthPbMore.IndexOf((PictureBox)sender);
            int value = 0;

            if (index < 0) { return; }

            // In an empty grid the default size comes from the combo, whose index is offset by 1
            // from idDimension. Otherwise the new column copies the column at index, or the last
            // one when it is added at the end.
            if (widthRangeeList.Count == 0)
            { value = cbb_MailleDefaut.SelectedIndex + 1; }
            else
            {
                if (index >= widthRangeeList.Count)
                {
                    value = widthRangeeList[widthRangeeList.Count - 1].idDimension;
                }
                else
                {
                    value = widthRangeeList[index].idDimension;
                }
            }
            insertWidthLabelMaille(index, value);
            insertWidthControlM(index);
            // The new "+" box is always appended at the end, because the boxes are positioned by
            // index in updatePanel.
            insertWidthPbMore(widthPbMore.Count);

            updatePanel();
        }

        /// <summary>
        /// Appelle les méthodes nécessaires à la suppression des contrôles concernant les pieces,
        /// lors du clic sur un trait : "moins".
        /// </summary>
        private void bt_lessPanelWidth_Click(object sender, System.EventArgs e)
        {
            PictureBox pb_less = (PictureBox)sender;
            InfoRangee widthRangee = (InfoRangee)pb_less.Tag;

            int index = widthRangeeList.IndexOf(widthRangee);
            if (index != -1)
            {
                rmWidthControls(index);
            }
        }

        /// <summary>
        /// Appelle les méthodes de création du menu contextuel du piece cliqué,
        /// lors du clic sur un piece du panel,
        /// ou du "moins" d'un piece.
        /// </summary>
        private void labelMailleWidth_Click(object sender, System.EventArgs e)
        {
            InfoRangee widthRangee = (InfoRangee)((Control)sender).Tag;

            if (((MouseEventArgs)e).Button == MouseButtons.Left
                || ((MouseEventArgs)e).Button == MouseButtons.Right)
            {
                showContextMenuDimensionWidth(widthRangee);
            }
        }



        /// <summary>
        /// Appelle les méthodes nécessaires à l'ajout de nouveau contrôles concernant les niveaux
        /// lors du clic sur un niveau d'ajout.
        /// </summary>
        private void bt_morePanelHeight_Click(object sender, System.EventArgs e)
        {
            int index = heightPbMore.IndexOf((PictureBox)sender);
            int value = 0;

            if (index < 0) { return; }

            if (heightRangeeList.Count == 0)
            { value = cbb_MailleDefaut.SelectedIndex + 1; }
            else
            {
                if (index >= heightRangeeList.Count)
                {
                    value = heightRangeeList[heightRangeeList.Count - 1].idDimension;
                }
                else
                {
                    value = heightRangeeList[index].idDimension;
                }
            }
            insertHeightLabelMaille(index, value);
            insertHeightControlM(index);
            insertHeightPbMore(heightPbMore.Count);

            updatePanel();
        }

        /// <summary>
        /// Appelle les méthodes nécessaires à la suppression des contrôles concernant les niveaux,
        /// lors du clic sur un trait : "moins".
        /// </summary>
        private void bt_lessPanelHeight_Click(object sender, System.EventArgs e)
        {
            PictureBox pb_less = (PictureBox)sender;
            InfoRangee heightRangee = (InfoRangee)pb_less.Tag;

            int index = heightRangeeList.IndexOf(heightRangee);
            if (index != -1)
            {
                rmHeightControls(index);
            }
        }

        /// <summary>
        /// Appelle les méthodes de création du menu contextuel du niveau cliqué,
        /// lors du clic sur un niveau du panel,
        /// ou du "moins" d'un niveau.
        /// </summary>
        private void labelMailleHeight_Click(object sender, System.EventArgs e)
        {
            InfoRangee heightRangee = (InfoRangee)((Control)sender).Tag;

            if (((MouseEventArgs)e).Button == MouseButtons.Left
                || ((MouseEventArgs)e).Button == MouseButtons.Right)
            {
                showContextMenuDimensionHeight(heightRangee);
            }
        }

        /// <summary>
        /// Gère le clic sur une maille, appelle la création du menu contextuel des mailles
        /// ou appelle la méthode d'ajout d'un accès.
        /// Bouton gauche : trappe d'accès
        /// Bouton droit : menu contextuel
        /// </summary>
        private void panel_Click(object sender, System.EventArgs e)
        {
            InfoMaille iMaille = (InfoMaille)((Control)sender).Tag;
            if (((MouseEventArgs)e).Button == MouseButtons.Right)
            {
                contextMenuStripMaille.Show(MousePosition.X, MousePosition.Y);
                // currentMaille must be set here, because the context-menu handlers act on it when
                // a menu item is chosen.
                currentMaille = iMaille;

                string lastMail = maRM.GetString("AjouterStructureVide");
                if (iMaille.isStructureVide)
                    lastMail = maRM.GetString("SupprimerStructureVide");

                ajouterStructureVideToolStripMenuItem.Text = lastMail;
            }
            else if (((MouseEventArgs)e).Button == MouseButtons.Left)
            {
                if (iMaille.isPlancher)
                {
                    if (iMaille.isAcces)
                    {
                        iMaille.rmAcces();
                    }
                    else
                    {
                        iMaille.addAcces(cbb_TrappeAcces.SelectedIndex);
                    }
                    iMaille.majControl();
                }
            }
        }

        /// <summary>
        /// Défini si la maille est un mur, lors d'un double clic gauche.
        /// </summary>
        private void panel_DoubleClick(object sender, System.EventArgs e)
        {
            InfoMaille iMaille = (InfoMaille)((Control)sender).Tag;
            if (((MouseEventArgs)e).Button == MouseButtons.Left)
            {
                // Toggling a wall removes any access hatch, so a hatch never stays on a wall cell.
                iMaille.isMur = !iMaille.isMur;
                if (iMaille.isAcces)
                {
                    iMaille.rmAcces();
                }

                iMaille.majControl();
                updatePanel();
            }
        }

        /// <summary>
        /// Vérifie si les pans peuvent être ajoutés puis défini si les pans doivent être ajoutés.
        /// </summary>
        private void diag_Click(object sender, System.EventArgs e)
        {
            // Any manual brace edit switches the structure out of automatic bracing.
            uneStructure.isDiagoAuto = false;
            InfoDiag id = (InfoDiag)((Control)sender).Tag;
            InfoMaille iMaille = id.iMaille;
            bool isPossible = true;

            if (id.pos == DiagPos.Left)
            {
                InfoMaille mailleTop = null;
                InfoMaille mailleBottom = null;
                InfoMaille mill = getMailleLeft(iMaille);

                if (mill != null)
                {
                    mailleTop = getMailleTop(mill);
                    mailleBottom = getMailleBottom(mill);
                }
                else
                {
                    InfoMaille milmt = getMailleTop(iMaille);
                    if (milmt != null)
                    { mailleTop = getMailleLeft(milmt); }

                    InfoMaille milmb = getMailleBottom(iMaille);
                    if (milmb != null)
                    { mailleBottom = getMailleLeft(milmb); }
                }

                // A left brace is refused when the cell to the left, or the cells above or below
                // it, is a floor or a stair. When there is no left neighbour, the diagonal
                // neighbours are looked up through the top and bottom cells instead.
                isPossible &= !(mill != null && mill.isPlancher) && !(mailleTop != null && mailleTop.isPlancher) && !(mailleBottom != null && mailleBottom.isPlancher);
                isPossible &= !(mill != null && mill.isEscalier) && !(mailleTop != null && mailleTop.isEscalier) && !(mailleBottom != null && mailleBottom.isEscalier);
            }

            if (id.pos == DiagPos.Right)
            {
                InfoMaille mr = getMailleRight(iMaille);
                InfoMaille mrmt = null;
                InfoMaille mrmb = null;
                if (mr != null)
                {
                    mrmt = getMailleTop(mr);
                    mrmb = getMailleBottom(mr);
                }
                else
                {
                    InfoMaille mmt = getMailleTop(iMaille);
                    if (mmt != null)
                    { mrmt = getMailleRight(mmt); }

                    InfoMaille mmb = getMailleBottom(iMaille);
                    if (mmb != null)
                    { mrmb = getMailleRight(mmb); }
                }

                isPossible &= !(mr != null && mr.isPlancher) && !(mrmt != null && mrmt.isPlancher) && !(mrmb != null && mrmb.isPlancher);
                isPossible &= !(mr != null && mr.isEscalier) && !(mrmt != null && mrmt.isEscalier) && !(mrmb != null && mrmb.isEscalier);
            }

            if (id.pos == DiagPos.Top)
            {
                InfoMaille mailleTop = getMailleTop(iMaille);
                InfoMaille mailleLeft = null;
                InfoMaille mailleRight = null;
                if (mailleTop != null)
                {
                    mailleLeft = getMailleLeft(mailleTop);
                    mailleRight = getMailleRight(mailleTop);
                }
                else
                {
                    InfoMaille mclm = getMailleLeft(iMaille);
                    if (mclm != null)
                    { mailleLeft = getMailleTop(mclm); }
                    InfoMaille mmr = getMailleRight(iMaille);
                    if (mmr != null)
                    { mailleRight = getMailleTop(mmr); }
                }

                isPossible &= !(mailleTop != null && mailleTop.isPlancher) && !(mailleLeft != null && mailleLeft.isPlancher) && !(mailleRight != null && mailleRight.isPlancher);
                isPossible &= !(mailleTop != null && mailleTop.isEscalier) && !(mailleLeft != null && mailleLeft.isEscalier) && !(mailleRight != null && mailleRight.isEscalier);
            }

            if (id.pos == DiagPos.Bottom)
            {
                InfoMaille mb = getMailleBottom(iMaille);
                InfoMaille ml = null;
                InfoMaille mr = null;
                if (mb != null)
                {
                    ml = getMailleLeft(mb);
                    mr = getMailleRight(mb);
                }
                else
                {
                    InfoMaille mmc = getMailleLeft(iMaille);
                    if (mmc != null)
                    { ml = getMailleBottom(mmc); }

                    InfoMaille mmr = getMailleRight(iMaille);
                    if (mmr != null)
                    { mr = getMailleBottom(mmr); }
                }

                isPossible &= !(mb != null && mb.isPlancher) && !(ml != null && ml.isPlancher) && !(mr != null && mr.isPlancher);
                isPossible &= !(mb != null && mb.isEscalier) && !(ml != null && ml.isEscalier) && !(mr != null && mr.isEscalier);
            }

            // Removing a brace is always allowed. Only adding one depends on isPossible.
            if (id.isDiag)
            {
                id.rmDiago();
            }
            else
            {
                if (isPossible)
                {
                    id.addDiago();
                }
            }

            // Collisions are re-checked after every toggle, including after a refused add.
            majDiagColision();
        }

        /// <summary>
        /// Transfère les données de pan d'une ancienne maille dans une nouvelle maille.
        /// </summary>
        /// <param name="oldMaille">La maille d'où proviennent les pans.</param>
        /// <param name="iMaille">La maille qui reçoit les pans.</param>
        private void transfertDiag(InfoMaille oldMaille, InfoMaille iMaille)
        {
            // The braces are moved, not copied: the old cell is cleared, so a brace is never shown
            // on both cells.
            iMaille.diagRight.isDiag = oldMaille.diagRight.isDiag;
            iMaille.diagLeft.isDiag = oldMaille.diagLeft.isDiag;
            iMaille.diagTop.isDiag = oldMaille.diagTop.isDiag;
            iMaille.diagBottom.isDiag = oldMaille.diagBottom.isDiag;

            oldMaille.diagRight.isDiag = false;
            oldMaille.diagLeft.isDiag = false;
            oldMaille.diagTop.isDiag = false;
            oldMaille.diagBottom.isDiag = false;
        }

        /// <summary>
        /// Vérifie si la maille en haut a des pans et retourne le résultat.
        /// </summary>
        /// <param name="y">La ligne de la maille à vérifier.</param>
        /// <param name="i">La colonne de la maille à vérifier.</param>
        /// <returns>Le résultat de la vérification: les pans risquent de se superposer.</returns>
        private InfoDiag getDiagoTop(int y, int i)
        {
            InfoDiag id = null;
            InfoMaille iMaille = listInfoMaille[y][i];
            // A cell edge can be drawn by either of the two neighbouring cells. If this cell has
            // no top brace control, the bottom brace of the cell above is returned instead. The
            // result is null when neither has one or when y is the first row.
            if (iMaille.diagTop.controlDiag == null)
            {
                if (y > 0)
                {
                    iMaille = listInfoMaille[y - 1][i];
                    if (iMaille.diagBottom.controlDiag != null)
                    {
                        id = iMaille.diagBottom;
                    }
                }
            }
            else
            {
                id = iMaille.diagTop;
            }
            return id;
        }

        /// <summary>
        /// Vérifie si la maille en bas a des pans et retourne le résultat.
        /// </summary>
        /// <param name="y">La ligne de la maille à vérifier.</param>
        /// <param name="i">La colonne de la maille à vérifier.</param>
        /// <returns>Le résultat de la vérification: les pans risquent de se superposer.</returns>
        private InfoDiag getDiagoBottom(int y, int i)
        {
            InfoDiag id = null;
            InfoMaille iMaille = listInfoMaille[y][i];
            if (iMaille.diagBottom.controlDiag == null)
            {
                if (y < listInfoMaille.Count - 1)
                {
                    iMaille = listInfoMaille[y + 1][i];
                    if (iMaille.diagTop.controlDiag != null)
                    {
                        id = iMaille.diagTop;
                    }
                }
            }
            else
            {
                id = iMaille.diagBottom;
            }
            return id;
        }

        /// <summary>
        /// Vérifie si la maille àgauche a des pans et retourne le résultat.
        /// </summary>
        /// <param name="i">La ligne de la maille à vérifier.</param>
        /// <param name="x">La colonne de la maille à vérifier.</param>
        /// <returns>Le résultat de la vérification: les pans risquent de se superposer.</returns>
        private InfoDiag getDiagoLeft(int i, int x)
        {
            InfoDiag id = null;
            InfoMaille iMaille = listInfoMaille[i][x];
            if (iMaille.diagLeft.controlDiag == null)
            {
                if (x > 0)
                {
                    iMaille = listInfoMaille[i][x - 1];
                    if (iMaille.diagRight.controlDiag != null)
                    {
                        id = iMaille.diagRight;
                    }
                }
            }
            else
            {
                id = iMaille.diagLeft;
            }

            return id;
        }

        /// <summary>
        /// Vérifie si la maille en à droite a des pans et retourne le résultat.
        /// </summary>
        /// <param name="i">La ligne de la maille à vérifier.</param>
        /// <param name="x">La colonne de la maille à vérifier.</param>
        /// <returns>Le résultat de la vérification: les pans risquent de se superposer.</returns>
        private InfoDiag getDiagoRight(int i, int x)
        {
            InfoDiag id = null;
            InfoMaille iMaille = listInfoMaille[i][x];
            if (iMaille.diagRight.controlDiag == null)
            {
                // The width of row 0 is used as the column count, which relies on all rows having
                // the same length.
                if (x < listInfoMaille[0].Count - 1)
                {
                    iMaille = listInfoMaille[i][x + 1];
                    if (iMaille.diagLeft.controlDiag != null)
                    {
                        id = iMaille.diagLeft;
                    }
                }
            }
            else
            {
                id = iMaille.diagRight;
            }
            return id;
        }

        #region Evenements FM_Ent_Automatique
        /// <summary>
        /// Lance la création de la structure.
        /// </summary>
        private void bt_start_Click(object sender, EventArgs e)
        {
            construireStructureAuto();
        }

        /// <summary>
        /// Lance la création de la structure si on appui sur <c>Entrée</c>.
        /// </summary>
        private void numeric_width_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode.Equals(Keys.Enter))
            {
                construireStructureAuto();
            }
        }

        /// <summary>
        /// Sélectionne le contenu d'un Numerique.
        /// </summary>
        private void numeric_Enter(object sender, System.EventArgs e)
        {
            NumericUpDown n = (NumericUpDown)sender;
            n.Select(0, n.Text.Length);
        }

        /// <summary>
        /// Remplace les '.' par des ',' dans un Numerique.
        /// </summary>
        private void numericWidth_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Code 46 is '.' and 44 is ','. This only swaps the character typed, so a ','
            // separator is assumed.
            if (e.KeyChar == 46)
                e.KeyChar = (char)44;
        }

        /// <summary>
        /// Remplace les '.' par des ',' dans un Numerique.
        /// </summary>
        private void numericHeight_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == 46)
                e.KeyChar = (char)44;
        }

        /// <summary>
        /// Effectue la rotation du plancher de la maille.
        /// </summary>
        private void rotationPlancherToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            uneStructure.isPlancherAuto = false;
            bt_resetPlanchersAuto.Visible = true;

            InfoMaille iMaille = currentMaille;
            iMaille.isRotationPlancher = !iMaille.isRotationPlancher;
            // Rotating a floor changes where the hatch can go, so addAcces is called again with
            // the current hatch type.
            if (iMaille.isAcces)
            {
                iMaille.addAcces((cbb_TrappeAcces.SelectedIndex));
            }
            iMaille.majControl();
        }

        private void ajouterStructureVideToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            InfoMaille iMaille = currentMaille;
            iMaille.isStructureVide = !iMaille.isStructureVide;

            updatePanel();
        }

        /// <summary>
        /// Défini la maille en cours comme un plancher.
        /// </summary>
        private void ajouterAlsazoToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            currentMaille.isPlancher = true;
            updatePanel();
        }

        /// <summary>
        /// Défini la maille en cours comme un espace vide.
        /// </summary>
        private void ajouterVideToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            currentMaille.isVide = true;
            updatePanel();
        }

        /// <summary>
        /// Défini la maille en cours comme un mur.
        /// </summary>
        private void ajouterMurToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            currentMaille.isMur = true;
            updatePanel();
        }

        /// <summary>
        /// Change la longueur d'un piece à partir du menu contextuel,
        /// si un escalier est présent dans les mailles du piece,
        /// annule le changement.
        /// </summary>
        private void dimensionToolStripMenuItem_Click(object sender, EventArgs e)
        {
            int value = (int)((ToolStripMenuItem)sender).Tag;
            int tmpIndex = currentRangee.idDimension;
            currentRangee.idDimension = value;
            // The new size is applied first, so the checks can test it. tmpIndex keeps the old
            // size so the change can be undone.
            bool containsErr = false;
            bool containsErrAcces = false;

            if (currentRangeeIsWidth)
            {
                int index = widthRangeeList.IndexOf(currentRangee);
                for (int i = 0; i < heightRangeeList.Count; i++)
                {
                    if (listInfoMaille[i][index].isEscalier)
                    {
                        //MONTEE de marches => descendant
                        if ((tmpIndex == 4 && value == 5) || (tmpIndex == 5 && value == 4))
                            continue;
                        containsErr = true;
                        break;
                    }
                    else if (listInfoMaille[i][index].isAcces &&
                        !listInfoMaille[i][index].isAccesPosible(cbb_TrappeAcces.SelectedIndex))
                    {
                        containsErrAcces = true;
                        break;
                    }
                }
            }
            else
            {
                int index = heightRangeeList.IndexOf(currentRangee);
                for (int i = 0; i < widthRangeeList.Count; i++)
                {
                    if (listInfoMaille[index][i].isEscalier)
                    {
                        //MONTEE de marches => descendant
                        if ((tmpIndex == 4 && value == 5) || (tmpIndex == 5 && value == 4))
                            continue;

                        containsErr = true;
                        break;
                    }
                    else if (listInfoMaille[index][i].isAcces &&
                        !listInfoMaille[index][i].isAccesPosible(cbb_TrappeAcces.SelectedIndex))
                    {
                        containsErrAcces = true;
                        break;
                    }
                }
            }
            if (containsErr)
            {
                MessageBox.Show("Impossible de changer de longueur car un escalier est present dans une maille de la ligne ou colonne.", maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                currentRangee.idDimension = tmpIndex;
            }
            else if (containsErrAcces)
            {
                MessageBox.Show("Impossible de changer de longueur car un accès est present dans une maille de la ligne ou colonne.", maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                currentRangee.idDimension = tmpIndex;
            }

            updatePanel();
        }

        /// <summary>
        /// Défini les mailles de la ligne ou la colonne comme des planchers.
        /// </summary>
        private void ajouterAlsazoRangeeToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            if (currentRangeeIsWidth)
            {
                int index = widthRangeeList.IndexOf(currentRangee);
                for (int i = 0; i < heightRangeeList.Count; i++)
                {
                    listInfoMaille[i][index].isPlancher = true;
                }
            }
            else
            {
                int index = heightRangeeList.IndexOf(currentRangee);
                for (int i = 0; i < widthRangeeList.Count; i++)
                {
                    listInfoMaille[index][i].isPlancher = true;
                }
            }
            updatePanel();
        }

        /// <summary>
        /// Défini les mailles de la ligne ou la colonne comme des emplacements vides.
        /// </summary>
        private void ajouterVideRangeeToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            if (currentRangeeIsWidth)
            {
                int index = widthRangeeList.IndexOf(currentRangee);
                for (int i = 0; i < heightRangeeList.Count; i++)
                {
                    listInfoMaille[i][index].isVide = true;
                }
            }
            else
            {
                int index = heightRangeeList.IndexOf(currentRangee);
                for (int i = 0; i < widthRangeeList.Count; i++)
                {
                    listInfoMaille[index][i].isVide = true;
                }
            }
            updatePanel();
        }

        /// <summary>
        /// Défini les mailles de la ligne ou la colonne comme des murs.
        /// </summary>
        private void ajouterMurRangeeToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            if (currentRangeeIsWidth)
            {
                int index = widthRangeeList.IndexOf(currentRangee);
                for (int i = 0; i < heightRangeeList.Count; i++)
                {
                    listInfoMaille[i][index].isMur = true;
                }
            }
            else
            {
                int index = heightRangeeList.IndexOf(currentRangee);
                for (int i = 0; i < widthRangeeList.Count; i++)
                {
                    listInfoMaille[index][i].isMur = true;
                }
            }
            updatePanel();
        }
        #endregion Evenements FM_Ent_Automatique

        #region Evenements FM_Volume
        /// <summary>
        /// Affiche une alerte lors du premier cochage d'un dégagement.
        /// </summary>
        private void toolStripMenuDegagement_End(object sender, EventArgs e)
        {
            updatePanel();
            // The dégagement information message is shown only once for the life of the form, the
            // first time a dégagement is turned on.
            if (!isMsgDeg && currentRangee.isDegagement)
            {
                MessageBox.Show(maRM.GetString("InfoVolumeDeg"), maRM.GetString("Info"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                isMsgDeg = true;
            }
        }

        /// <summary>
        /// Ajoute ou retire un mur en haut de la structure lors du clic sur l'icône.
        /// </summary>
        private void pictureBoxMurHaut_Click(object sender, EventArgs e)
        {
            if (controlMurTop == null)
                controlMurTop = addMur();
            else
            {
                panelStruct.Controls.Remove(controlMurTop);
                controlMurTop = null;
            }
            updatePanel();
        }

        /// <summary>
        /// Ajoute ou retire un mur en bas de la structure lors du clic sur l'icône.
        /// </summary>
        private void pictureBoxMurBas_Click(object sender, EventArgs e)
        {
            if (controlMurBottom == null)
                controlMurBottom = addMur();
            else
            {
                panelStruct.Controls.Remove(controlMurBottom);
                controlMurBottom = null;
            }
            updatePanel();
        }

        /// <summary>
        /// Ajoute ou retire un mur à gauche de la structure lors du clic sur l'icône.
        /// </summary>
        private void pictureBoxMurGauche_Click(object sender, EventArgs e)
        {
            if (controlMurLeft == null)
                controlMurLeft = addMur();
            else
            {
                panelStruct.Controls.Remove(controlMurLeft);
                controlMurLeft = null;
            }
            updatePanel();
        }

        /// <summary>
        /// Ajoute ou retire un mur à droite de la structure lors du clic sur l'icône.
        /// </summary>
        private void pictureBoxMurDroite_Click(object sender, EventArgs e)
        {
            if (controlMurRight == null)
                controlMurRight = addMur();
            else
            {
                panelStruct.Controls.Remove(controlMurRight);
                controlMurRight = null;
            }
            updatePanel();
        }

        /// <summary>
        /// Lance le redessin de la recherche de volume dès lors que la fenêtre change de dimension.
        /// </summary>
        private void FM_Volume_Resize(object sender, EventArgs e)
        {
            // Each resize restarts nothing, because Start on a running timer has no effect. The
            // redraw happens one interval after the first resize event.
            timerResize.Start();
        }

        /// <summary>
        /// Redessine la recherche de volume à l'échéance du minuteur de redimensionnement.
        /// </summary>
        private void timerResize_Tick(object sender, EventArgs e)
        {
            timerResize.Stop();
            updatePanel();
        }

        /// <summary>
        /// Sauvegarde la valeur de la hauteur lors de la validation du formulaire.
        /// </summary>
        private void bt_Valider_Click(object sender, EventArgs e)
        {
            // The minimum accepted height is 0.5 m, and the user is sent back to the box to fix
            // it.
            if (hauteur < 0.5M)
            {
                MessageBox.Show(maRM.GetString("HauteurPlancherMini"), maRM.GetString("Info"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                tb_Hauteur.Focus();
                tb_Hauteur.SelectAll();
                return;
            }

            // The warning icon shows that calcul_SortieSR found no workable SR exit, so validation
            // is blocked until that is resolved.
            if (pb_Exclamation.Visible == true)
            {
                MessageBox.Show(maRM.GetString("SortieSRImpossible"), maRM.GetString("Erreur"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                grpb_DepFacade.ForeColor = Color.Red;
                return;
            }

            if (uneStructure.structure != null)
            {
                // The old structure is cleared before EnregistrementStructure rebuilds it, so
                // elements from an earlier save are not kept.
                uneStructure.structure.clear();
            }

            EnregistrementStructure();

            //Valeurs non utilisées et non alimentées : remises à zéro
            uneStructure.LongueurStructure = 0;
            uneStructure.LargeurStructure = 0;
            DialogResult = DialogResult.OK;
        }

        private void bt_Annuler_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Désactive le CheckBox appelé Moise 1m si le type de plancher n'est pas Plancher alsazo hauteur 1m.
        /// </summary>
        private void cbb_NiveauPlancher_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The Moise 1m option is only available for floor level index 1. Any other level turns
            // it off and unchecks it.
            if (cbb_NiveauPlancher.SelectedIndex == 1)
            {
                cb_Moise1m.Enabled = true;
            }
            else
            {
                cb_Moise1m.Enabled = false;
                cb_Moise1m.Checked = false;
            }
        }

        private void rb_plancher_CheckedChanged(object sender, EventArgs e)
        {
            bt_resetPlanchersAuto.Visible = true;
        }

        /// <summary>
        /// Réajuste les planchers crabs en modes automatiques.
        /// </summary>
        private void bt_resetPlanchersAuto_Click(object sender, EventArgs e)
        {
            // plAuto recomputes the floors before the automatic flag is set again.
            plAuto();
            uneStructure.isPlancherAuto = true;
            bt_resetPlanchersAuto.Visible = false;
        }

        private void cbb_TypeGC_SelectedIndexChanged(object sender, EventArgs e)
        {

        }
        #endregion Evenements FM_Volume

        #region evenements FM_AnnexeAtecFacile
        /// <summary>
        /// Lance le compte à rebours avant le calcul de la structure et l'affichage.
        /// </summary>
        private void tb_Hauteur_TextChanged(object sender, EventArgs e)
        {
            // Stop and then Start restarts the countdown on every keystroke. The heavy update runs
            // only after typing pauses.
            timerHauteur.Stop();
            timerHauteur.Start();
        }

        /// <summary>
        /// Change les hauteurs affichées, les configurations de coins et les montants.
        /// </summary>
        private void timerHauteur_Tick(object sender, EventArgs e)
        {
            timerHauteur.Stop();

            try
            {
                if (tb_Hauteur.Text != "")
                {
                    string seperateur = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
                    // A leading separator gets a "0" in front so the parse and the display see
                    // "0.5" instead of ".5". The caret is moved to the end because setting Text
                    // puts it back at the start.
                    if (tb_Hauteur.Text.ToString().StartsWith(".") || tb_Hauteur.Text.ToString().StartsWith(","))
                    {
                        tb_Hauteur.Text = "0" + tb_Hauteur.Text.ToString();
                        tb_Hauteur.SelectionStart = tb_Hauteur.Text.Length;
                    }

                    try
                    {
                        // Both '.' and ',' are mapped to the current culture's decimal separator,
                        // so "2.5" and "2,5" parse the same whatever the Windows locale.
                        hauteur = decimal.Parse(tb_Hauteur.Text.Replace(".", seperateur).Replace(",", seperateur));
                        // This runs before the clamp to 50, so for a height above 50 the plancher
                        // bas check uses the unclamped value.
                        griserCBBPlancherBas(possibilitePlancherBas());
                        if (hauteur > 50)
                        {
                            MessageBox.Show(String.Format(maRM.GetString("SF_HauteurLimite"), "50") + "\n" + maRM.GetString("HauteurLimite1"), maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                            hauteur = 50;
                            // The handler is detached while the clamped value is written back.
                            // Otherwise the write would restart timerHauteur and the same 50 m
                            // warning would appear again.
                            tb_Hauteur.TextChanged -= new EventHandler(tb_Hauteur_TextChanged);
                            tb_Hauteur.Text = hauteur.ToString("0.00");
                            tb_Hauteur.TextChanged += new EventHandler(tb_Hauteur_TextChanged);
                        }

                        // Displayed heights are fixed offsets from the entered height. Example:
                        // 3.25 shows 4.25 m for the scaffold and 5.25 m for the working height.
                        lb_HauteurEchafau.Text = Math.Round(hauteur + 1, 2).ToString() + " m";
                        lb_HauteurTravail.Text = Math.Round(hauteur + 2, 2).ToString() + " m";

                        calcul_SortieSR();
                        //Placement automatique des roues par rapport à la hauteur
                        if (cbb_ChoixSR.SelectedIndex >= 1)
                        {
                            choixHauteurRoues();
                        }

                        // Below 2.5 m roofer protection is turned off and reset to its first
                        // option. At 2.5 m or more it becomes available again, but the previous
                        // selection is not restored.
                        if ((float)hauteur < 2.5f)
                        {
                            grpb_ProtecCouvreur.Enabled = false;
                            cbb_ProtecCouvreur.SelectedIndex = 0;
                        }
                        else
                        {
                            grpb_ProtecCouvreur.Enabled = true;
                        }
                    }
                    catch (FormatException)
                    {
                        // On a parse failure the box goes back to the last valid hauteur. Setting
                        // Text fires TextChanged, so the timer runs once more with that value.
                        MessageBox.Show(maRM.GetString("ErreurSaisieNumerique"), maRM.GetString("ErreurSaisie"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        tb_Hauteur.Text = hauteur.ToString("0.00");
                    }
                    catch (Exception ex)
                    {
                        NoemiError errorMessage = new NoemiError(maRM.GetString("ErreurSaisie"), "\nNoemi.Ent_Automatique.tb_Hauteur_TextChanged()", ex.Message);
                        errorMessage.ShowError();
                        errorMessage.PushError();
                    }
                }
                else
                {
                    // An empty box counts as height 0. bt_Valider_Click then refuses it, because
                    // anything below 0.5 is rejected.
                    hauteur = 0;
                    afficherHauteur();
                }
            }
            catch (FormatException)
            {
                MessageBox.Show(maRM.GetString("ErreurSaisieNumerique"), maRM.GetString("ErreurSaisie"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                tb_Hauteur.Text = hauteur.ToString("0.00");
            }
        }

        /// <summary>
        /// Test si le plancher bas ajouté rendra impossible la construction en rouages de sortie de reserve.
        /// </summary>
        /// <returns>Vrai si le plancher bas s'ajoute sans provoquer l'impossibilité de construire en rouages de sortie de reserve.</returns>
        private bool possibilitePlancherBas()
        {
            float tmpHauteur = (float)hauteur;
            float z = 0;
            // The test works on the height left after hauteurApresVerin; z is returned by that
            // call but not used here.
            tmpHauteur = hauteurApresVerin(tmpHauteur, out z);

            // The fractional part is reduced to below 0.5 so that part2 is the height rounded down
            // to a multiple of 0.5. Example: 3.8 gives mod 0.8, then 0.3, so part2 is 3.5.
            float mod = (float)Math.Round((tmpHauteur % 1.0f), 4);
            // The loop has no body; all the work is in the decrement, and it stops once mod is
            // below 0.5.
            for (; mod >= 0.5f; mod -= 0.5f) ;

            float part2 = (float)Math.Round(tmpHauteur - mod, 2);
            // With façade choice index 2 the count starts half a metre higher, which moves the
            // multiple-of-2 m test by one step.
            if (cbb_ChoixDepFacade.SelectedIndex == 2) { part2 += 0.5f; }

            // Plancher bas is allowed only when part2 is a whole multiple of 2 m (four steps of
            // 0.5). Example: part2 3.5 gives 7 steps, 7 % 4 is 3, so false; 4.0 gives 8 steps, so
            // true.
            return ((float)Math.Round(part2 / 0.5f, 0)) % 4f == 0f;
        }

        /// <summary>
        /// Grise le CheckBox de plancher bas si la hauteur empêche une sortie rouages avant sur roue soudée au moins.
        /// Retire la coche si elle est rendue indisponible.
        /// </summary>
        private void griserCBBPlancherBas(bool isPlancherBasPossible)
        {
            cbb_Plancher_Bas_Partout.Enabled = isPlancherBasPossible;
            if (!isPlancherBasPossible)
            {
                cbb_Plancher_Bas_Partout.Checked = false;
            }
        }

        /// <summary>
        /// Accepte uniquement les nombres décimaux pour la hauteur de travail.
        /// </summary>
        private void tb_Hauteur_KeyPress(object sender, KeyPressEventArgs e)
        {
            int x = 0;
            string str = e.KeyChar.ToString();
            TextBox t = (TextBox)sender;
            int nbSep = 0;

            //valeur non entiere
            e.Handled = !int.TryParse(e.KeyChar.ToString(), out x);

            //compteur de séparateur decimal dans la chaine
            for (int i = 0; i < t.Text.Length; i++)
            {
                char c = t.Text[i];
                if (c.ToString().Equals(".") || c.ToString().Equals(","))
                {
                    nbSep++;
                }
            }

            //Ajout d'un sépérateur decimal si aucun det present
            if (e.Handled && nbSep == 0)
            {
                // Only one separator is allowed, and either '.' or ',' can be it. Once the text
                // holds one, a second is refused.
                e.Handled = !str.Equals(".");
                if (e.Handled)
                    e.Handled = !str.Equals(",");
            }

            //Touche retour arrière
            if (e.Handled)
            {
                // Backspace is always let through so the user can still delete.
                e.Handled = !e.KeyChar.ToString().Equals("\b");
            }
        }
        #endregion
    }
}
