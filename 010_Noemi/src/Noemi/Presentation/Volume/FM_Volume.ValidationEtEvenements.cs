/*
 * Handles the events of the volume form: menu actions on a selected row or column of bays, the
 * four side-wall toggles, height entry, option combos and the final validation. Bays live in
 * listInfoMaille, indexed [line][column], where lines follow heightRangeeList and columns follow
 * widthRangeeList, and each bay reaches its neighbours through tMaille. Most handlers change bay
 * flags or form fields and then call updatePanel to redraw. Validation, and
 * saveAvantDescenteDeCharge, first compute the level count, then stabiliser heights from it, then
 * bracing diagonals, and only after that write the structure out through EnregistrementStructure.
 * Typed heights wait for timerHauteur before they are parsed and checked.
 */
using System;
using Noemi.Metier;
using Noemi.Presentation.Volume;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Resources;
using Noemi.Utilitaires;
using IOPath = System.IO.Path;
using System.Drawing;
using System.Data;
using System.Globalization;

namespace Noemi.Presentation.Volume
{
    public partial class FM_Volume : System.Windows.Forms.Form
    {
        // Suppression des tubes escaliers dans certains cas
        private void suprEscalier(InfoMaille iMaille)
        {
            // An aluminium stair of this type is removed outright with no further checks.
            if(iMaille.isEscalier && iMaille.typeEscalier == "'4pVoleeAlu")
            {
                // Only the stair flag is dropped here, and the neighbouring bays are not touched,
                // unlike in the two size cases below.
                iMaille.isEscalier = false;
            }
            else if(iMaille.height.cmDimension == 200 && iMaille.width.cmDimension == 250) 
            {
                // A bay 250 wide and 200 high is changed only when placerMailleCoteDroiteGauche10p
                // returns true. The size branches do not test isEscalier themselves, so they run
                // for any bay of these sizes that is not the aluminium stair type above.
                if(placerMailleCoteDroiteGauche10p(iMaille))
                {
                    iMaille.isEscalier = false;
                    // Neighbours 7 and 3 are read without a null check, so a bay of this size must
                    // have both. When isDeuxEscalier10pNext is true for either, they keep their
                    // stair side and entry flags. Otherwise both flags are cleared.
                    if(iMaille.isDeuxEscalier10pNext(iMaille.tMaille[7]) || iMaille.isDeuxEscalier10pNext(iMaille.tMaille[3]))
                    {
                        iMaille.isEscalier = false;
                    }
                    else
                    {
                        iMaille.tMaille[7].isMailleCoteEsc = false;
                        iMaille.tMaille[3].isMailleEntreeEsc = false;
                    }
                }
            }
            else if(iMaille.height.cmDimension == 250 && iMaille.width.cmDimension == 200)
            {
                // The 200 wide by 250 high case works like the one above, with
                // placerMailleCoteHautBas10p and with neighbours 1 and 5 in place of 7 and 3.
                if(placerMailleCoteHautBas10p(iMaille))
                {
                    iMaille.isEscalier = false;
                    if(iMaille.isDeuxEscalier10pNext(iMaille.tMaille[1]) || iMaille.isDeuxEscalier10pNext(iMaille.tMaille[5]))
                    {
                        iMaille.isEscalier = false;
                    }
                    else
                    {
                        iMaille.tMaille[1].isMailleCoteEsc = false;
                        iMaille.tMaille[5].isMailleEntreeEsc = false;
                    }
                }
            }
        }

        /// <summary>
        /// Changes the dimension of the selected row or column, and refuses the change when any bay
        /// across it holds a stair.
        /// </summary>
        private void dimensionToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            // The menu item's Tag holds the new dimension id. It is applied first and put back if
            // the row or column holds a stair.
            int nDim = (int)((System.Windows.Forms.ToolStripMenuItem)sender).Tag;
            // The previous id is kept so the change can be undone below if a stair is found.
            int lastDim = this.currentRangee.idDimension;
            this.currentRangee.idDimension = nDim;

            bool isError = false;
            if(this.currentRangeeIsWidth)
            {
                // For a width row, the cells are indexed as listInfoMaille[line][nIndex]. For a
                // height row, they are indexed as listInfoMaille[nIndex][column].
                int nIndex = this.widthRangeeList.IndexOf(this.currentRangee);
                // IndexOf returns -1 when currentRangee is not in widthRangeeList, and the indexer
                // then throws, so the selected row must belong to the list that
                // currentRangeeIsWidth names. The scan stops at the first stair.
                for(int i = 0; i < this.heightRangeeList.Count; ++i)
                {
                    if(this.listInfoMaille[i][nIndex].isEscalier)
                    {
                        isError = true;
                        break;
                    }
                }
            }
            else
            {
                // For a height row, the same scan walks its whole line, listInfoMaille[nIndex],
                // across every column.
                int nIndex = this.heightRangeeList.IndexOf(this.currentRangee);
                for(int i = 0; i < this.widthRangeeList.Count; ++i)
                {
                    if(this.listInfoMaille[nIndex][i].isEscalier)
                    {
                        isError = true;
                        break;
                    }
                }
            }
            
            if(isError)
            {
                // The message text is written inline in French, while the title is loaded from
                // maRM.
                System.Windows.Forms.MessageBox.Show("Impossible de changer de longueur car un escalier est present dans une maille de la ligne ou colonne.", 
                                                    maRM.GetString("Avertissement"), 
                                                    System.Windows.Forms.MessageBoxButtons.OK, 
                                                    System.Windows.Forms.MessageBoxIcon.Information);
                // Only the dimension id is put back, because nothing else was changed before the
                // check.
                this.currentRangee.idDimension = lastDim;
            }

            // The panel is redrawn whether or not the change was accepted.
            this.updatePanel();
        }
        
        /// <summary>
        /// Turns every bay of the selected row or column into a floor with stabilisers, except the
        /// bays where it crosses a stabiliser row.
        /// </summary>
        private void ajouterAlsazoRangeeToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            // The selected row stops being a stabiliser row before its bays are changed. The loop
            // reads only the flags of the crossing rows, so this does not change which bays are
            // skipped.
            this.currentRangee.rangeeStab = false;
            if(this.currentRangeeIsWidth)
            {
                int nIndex = this.widthRangeeList.IndexOf(this.currentRangee);
                // Cells whose crossing row is a stabiliser row are left alone. Each of the other
                // cells becomes a floor and gets stabilisers.
                for(int i = 0; i < this.heightRangeeList.Count; ++i)
                    if(!this.listInfoMaille[i][nIndex].height.rangeeStab)
                    {
                        this.listInfoMaille[i][nIndex].isPlancher = true;
                        // ajoutStab is called on every bay that is not skipped, even one that was
                        // already a floor, so repeating the action runs it again on those bays.
                        this.ajoutStab(this.listInfoMaille[i][nIndex]);
                    }
            }
            else
            {
                int nIndex = this.heightRangeeList.IndexOf(this.currentRangee);
                for(int i = 0; i < this.widthRangeeList.Count; ++i)
                    if(!this.listInfoMaille[nIndex][i].width.rangeeStab)
                    {
                        this.listInfoMaille[nIndex][i].isPlancher = true;
                        this.ajoutStab(this.listInfoMaille[nIndex][i]);
                    }
            }
            // The panel is redrawn once, after the whole row has been changed.
            this.updatePanel();
        }

        /// <summary>
        /// Empties the selected row or column, and skips the bays that cross a stabiliser row, as
        /// the floor action does.
        /// </summary>
        private void ajouterVideRangeeToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            this.currentRangee.rangeeStab = false;
            if(this.currentRangeeIsWidth)
            {
                int nIndex = this.widthRangeeList.IndexOf(this.currentRangee);
                for(int i = 0; i < this.heightRangeeList.Count; ++i)
                    if(!this.listInfoMaille[i][nIndex].height.rangeeStab)
                    {
                        // Stabilisers are removed from floor bays before the bay is emptied, so
                        // none are left behind.
                        if(this.listInfoMaille[i][nIndex].isPlancher)
                        {
                            suppStab(this.listInfoMaille[i][nIndex]);
                        }
                        this.listInfoMaille[i][nIndex].isVide = true;
                    }
            }
            else
            {
                int nIndex = this.heightRangeeList.IndexOf(this.currentRangee);
                for(int i = 0; i < this.widthRangeeList.Count; ++i)
                    if(!this.listInfoMaille[nIndex][i].width.rangeeStab)
                    {
                        if(this.listInfoMaille[nIndex][i].isPlancher)
                        {
                            suppStab(this.listInfoMaille[nIndex][i]);
                        }
                        this.listInfoMaille[nIndex][i].isVide = true;
                    }
            }
            this.updatePanel();
        }

        /// <summary>
        /// Turns the selected row or column into wall bays, and skips bays that cross a stabiliser
        /// row, as the other row actions do.
        /// </summary>
        private void ajouterMurRangeeToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            this.currentRangee.rangeeStab = false;
            if(this.currentRangeeIsWidth)
            {
                int nIndex = this.widthRangeeList.IndexOf(this.currentRangee);
                for(int i = 0; i < this.heightRangeeList.Count; ++i)
                    if(!this.listInfoMaille[i][nIndex].height.rangeeStab)
                    {
                        // The same clean-up is done before the bay becomes a wall.
                        if(this.listInfoMaille[i][nIndex].isPlancher)
                        {
                            suppStab(this.listInfoMaille[i][nIndex]);
                        }
                        this.listInfoMaille[i][nIndex].isMur = true;
                    }
            }
            else
            {
                int nIndex = this.heightRangeeList.IndexOf(this.currentRangee);
                for(int i = 0; i < this.widthRangeeList.Count; ++i)
                    if(!this.listInfoMaille[nIndex][i].width.rangeeStab)
                    {
                        if(this.listInfoMaille[nIndex][i].isPlancher)
                        {
                            suppStab(this.listInfoMaille[nIndex][i]);
                        }
                        this.listInfoMaille[nIndex][i].isMur = true;
                    }
            }
            this.updatePanel();
        }

        /// <summary>
        /// Redraws the panel first, then tests the selected row's clearance flag, so the note
        /// appears only when that row is a clearance row once the menu has done its work.
        /// </summary>
        private void toolStripMenuDegagement_End(object sender, System.EventArgs e)
        {
            this.updatePanel();
            // This note is shown only once per form, the first time a clearance row is set.
            if(!isMsgDeg && currentRangee.isDegagement)
            {
                MessageBox.Show(maRM.GetString("InfoVolumeDeg"), maRM.GetString("Info"),
                    MessageBoxButtons.OK, MessageBoxIcon.Information);
                isMsgDeg = true;
            }
        }

        /// <summary>
        /// Toggles the top side wall. controlMurTop also serves as the on/off state, with null
        /// meaning there is no wall.
        /// </summary>
        private void pictureBoxMurHaut_Click(object sender, System.EventArgs e)
        {
            // Each side wall works as a toggle: the first click adds the control and the next
            // click removes it.
            if(this.controlMurTop == null)
            {
                this.controlMurTop = addMur();
            }
            else
            {
                panelStruct.Controls.Remove(this.controlMurTop);
                this.controlMurTop = null;
            }
            this.updatePanel();
        }

        /// <summary>
        /// The bottom, left and right walls use the same toggle, each with its own field, so the
        /// four sides can be switched on their own.
        /// </summary>
        private void pictureBoxMurBas_Click(object sender, System.EventArgs e)
        {
            if(this.controlMurBottom == null)
            {
                this.controlMurBottom = addMur();
            }
            else
            {
                panelStruct.Controls.Remove(this.controlMurBottom);
                this.controlMurBottom = null;
            }
            this.updatePanel();
        }

        private void pictureBoxMurGauche_Click(object sender, System.EventArgs e)
        {
            if(this.controlMurLeft == null)
            {
                this.controlMurLeft = addMur();
            }
            else
            {
                panelStruct.Controls.Remove(this.controlMurLeft);
                this.controlMurLeft = null;
            }
            this.updatePanel();
        }

        private void pictureBoxMurDroite_Click(object sender, System.EventArgs e)
        {
            if(this.controlMurRight == null)
            {
                this.controlMurRight = addMur();
            }
            else
            {
                panelStruct.Controls.Remove(this.controlMurRight);
                this.controlMurRight = null;
            }
            this.updatePanel();
        }

        private void FM_Volume_Resize(object sender, System.EventArgs e)
        {
            // The resize starts a timer so that the redraw happens once the timer fires, rather
            // than on every resize event.
            this.timerResize.Start();
        }

        private void timerResize_Tick(object sender, System.EventArgs e)
        {
            // Stopping the timer first means a burst of resize events gives one redraw. Without
            // it, the panel would be redrawn again on every interval.
            timerResize.Stop();

            this.updatePanel();
        }

        public int getNbNiveau()
        {
            int nNiveau = 0;
            // Subtracts 0.3 before counting, then counts 2.0 m steps while more than 0.5 remains.
            // Example: 4.5 gives 4.2, 2.2, 0.2, so 2 levels. A height of 0.8 or less gives 0
            // levels.
            float fHauteur = Convert.ToSingle(this.hauteur) - 0.3f;
            // The loop stops at exactly 0.5: 2.8 gives 2.5, then 0.5, so 1 level. 2.9 gives 2.6,
            // then 0.6, then -1.4, so 2 levels.
            while(fHauteur > 0.5f)
            {
                fHauteur -= 2.0f;
                nNiveau++;
            }
            return nNiveau;
        }

        /// <summary>
        /// Counts stabiliser bays over the whole grid. Each row is walked with its own Count, so
        /// rows of different lengths are all counted. An empty grid gives 0.
        /// </summary>
        public int getNbStab()
        {
            int nStab = 0;
            for(int i = 0; i < this.listInfoMaille.Count; ++i)
                for(int j = 0; j < this.listInfoMaille[i].Count; ++j)
                    if(this.listInfoMaille[i][j].isStabilisateur)
                        nStab++;

            return nStab;
        }

        public void setHauteurMaillesStab(int nbStab)
        {
            // The loop stops once nbStab stabilisers have been given a level count, or once a pass
            // changes nothing.
            HashSet<InfoMaille> comptees = new HashSet<InfoMaille>();
            // nbStab is the number of bays that still need a height. It comes from getNbStab, so
            // with no stabilisers the loop never runs.
            while (nbStab > 0)
            {
                bool isPasse = false;
                // Bays are visited line by line, then column by column. A height set earlier in a
                // pass is already seen by the bays visited later in that same pass.
                for (int iLigne = 0; iLigne < this.listInfoMaille.Count; iLigne++)
                {
                    for (int iColonne = 0; iColonne < this.listInfoMaille[iLigne].Count; iColonne++)
                    {
                        // A stabiliser next to a floor or stair bay in directions 1, 3, 5 or 7
                        // goes one level below the full structure.
                        if (this.listInfoMaille[iLigne][iColonne].isStabilisateur)
                        {
                            // Neighbour slots can be null at the edge of the grid, so each slot is
                            // tested before it is read. A floor neighbour is checked before a
                            // stair neighbour.
                            if ((this.listInfoMaille[iLigne][iColonne].tMaille[1] != null && this.listInfoMaille[iLigne][iColonne].tMaille[1].isPlancher)
                                || (this.listInfoMaille[iLigne][iColonne].tMaille[3] != null && this.listInfoMaille[iLigne][iColonne].tMaille[3].isPlancher)
                                || (this.listInfoMaille[iLigne][iColonne].tMaille[5] != null && this.listInfoMaille[iLigne][iColonne].tMaille[5].isPlancher)
                                || (this.listInfoMaille[iLigne][iColonne].tMaille[7] != null && this.listInfoMaille[iLigne][iColonne].tMaille[7].isPlancher))
                            {
                                // On every later pass this branch matches the same bay again, but
                                // the bay is counted only once.
                                this.listInfoMaille[iLigne][iColonne].nbNiveaux = this.nombreNiveaux - 1;
                                // Example: with nombreNiveaux at 4, such a bay gets 3.
                                if (comptees.Add(this.listInfoMaille[iLigne][iColonne]))
                                {
                                    nbStab--;
                                    isPasse = true;
                                }
                            }
                            else if ((this.listInfoMaille[iLigne][iColonne].tMaille[1] != null && this.listInfoMaille[iLigne][iColonne].tMaille[1].isEscalier)
                                || (this.listInfoMaille[iLigne][iColonne].tMaille[3] != null && this.listInfoMaille[iLigne][iColonne].tMaille[3].isEscalier)
                                || (this.listInfoMaille[iLigne][iColonne].tMaille[5] != null && this.listInfoMaille[iLigne][iColonne].tMaille[5].isEscalier)
                                || (this.listInfoMaille[iLigne][iColonne].tMaille[7] != null && this.listInfoMaille[iLigne][iColonne].tMaille[7].isEscalier))
                            {
                                this.listInfoMaille[iLigne][iColonne].nbNiveaux = this.nombreNiveaux - 1;
                                if (comptees.Add(this.listInfoMaille[iLigne][iColonne]))
                                {
                                    nbStab--;
                                    isPasse = true;
                                }
                            }
                            else
                            {
                                // With no floor or stair beside it, the stabiliser takes one level
                                // less than the tallest stabiliser next to it. This runs only when
                                // the gap is more than one level, so a chain of stabilisers steps
                                // down one level per bay.
                                if (this.listInfoMaille[iLigne][iColonne].tMaille[1] != null && this.listInfoMaille[iLigne][iColonne].tMaille[1].isStabilisateur
                                    && this.listInfoMaille[iLigne][iColonne].tMaille[1].nbNiveaux > this.listInfoMaille[iLigne][iColonne].nbNiveaux + 1)
                                {
                                    // Example with nombreNiveaux at 4 and bays A, B, C in a line,
                                    // where B and C start at 0 and only A is beside a floor. A
                                    // gets 3. B sees 3 > 0 + 1 and gets 2. C sees 2 > 1 and gets
                                    // 1. A bay D beside C that starts at 0 sees 1 > 1 as false, so
                                    // it stays at 0 and is never counted.
                                    this.listInfoMaille[iLigne][iColonne].nbNiveaux = this.listInfoMaille[iLigne][iColonne].tMaille[1].nbNiveaux - 1;
                                    // The set stops one bay from being counted more than once
                                    // when several neighbours or passes raise it.
                                    if (comptees.Add(this.listInfoMaille[iLigne][iColonne]))
                                        nbStab--;
                                    // Here isPasse is set even when the bay was already counted,
                                    // because its level did change. Each such change raises the
                                    // level, and never to or above a neighbour's level, so the
                                    // passes do come to an end.
                                    isPasse = true;
                                }
                                if (this.listInfoMaille[iLigne][iColonne].tMaille[3] != null && this.listInfoMaille[iLigne][iColonne].tMaille[3].isStabilisateur
                                    && this.listInfoMaille[iLigne][iColonne].tMaille[3].nbNiveaux > this.listInfoMaille[iLigne][iColonne].nbNiveaux + 1)
                                {
                                    this.listInfoMaille[iLigne][iColonne].nbNiveaux = this.listInfoMaille[iLigne][iColonne].tMaille[3].nbNiveaux - 1;
                                    if (comptees.Add(this.listInfoMaille[iLigne][iColonne]))
                                        nbStab--;
                                    isPasse = true;
                                }
                                if (this.listInfoMaille[iLigne][iColonne].tMaille[5] != null && this.listInfoMaille[iLigne][iColonne].tMaille[5].isStabilisateur
                                    && this.listInfoMaille[iLigne][iColonne].tMaille[5].nbNiveaux > this.listInfoMaille[iLigne][iColonne].nbNiveaux + 1)
                                {
                                    this.listInfoMaille[iLigne][iColonne].nbNiveaux = this.listInfoMaille[iLigne][iColonne].tMaille[5].nbNiveaux - 1;
                                    if (comptees.Add(this.listInfoMaille[iLigne][iColonne]))
                                        nbStab--;
                                    isPasse = true;
                                }
                                if (this.listInfoMaille[iLigne][iColonne].tMaille[7] != null && this.listInfoMaille[iLigne][iColonne].tMaille[7].isStabilisateur
                                    && this.listInfoMaille[iLigne][iColonne].tMaille[7].nbNiveaux > this.listInfoMaille[iLigne][iColonne].nbNiveaux + 1)
                                {
                                    this.listInfoMaille[iLigne][iColonne].nbNiveaux = this.listInfoMaille[iLigne][iColonne].tMaille[7].nbNiveaux - 1;
                                    if (comptees.Add(this.listInfoMaille[iLigne][iColonne]))
                                        nbStab--;
                                    isPasse = true;
                                }
                            }
                        }
                    }
                }
                // A pass with no new count and no raised level means nothing more can change. The
                // loop then ends even if some stabilisers were never reached, such as ones with no
                // floor, stair or higher stabiliser beside them.
                if (!isPasse)
                    break;
            }
        }

        /// <summary>
        /// Diagonal flags are only ever set to true here and never cleared. Running this again, as
        /// each validation does, keeps the diagonals set by earlier runs.
        /// </summary>
        private void setDiagStab()
        {
            // Bracing is set only on stabiliser bays. A side gets a diagonal when the bay beside
            // it is a floor, a stair or a stair side or entry bay.
            for(int iLigne = 0; iLigne < this.listInfoMaille.Count; iLigne++)
                for(int iColonne = 0; iColonne < this.listInfoMaille[iLigne].Count; iColonne++)
                    if(this.listInfoMaille[iLigne][iColonne].isStabilisateur)
                    {
                        // Neighbours 1 and 5 both set the right diagonal, and also the left one
                        // unless neighbour 7 is a stabiliser. Neighbours 3 and 7 do the same for
                        // the top and bottom diagonals, checking neighbour 5.
                        if(this.listInfoMaille[iLigne][iColonne].tMaille[1] != null)
                        {
                            if(this.listInfoMaille[iLigne][iColonne].tMaille[1].isPlancher || this.listInfoMaille[iLigne][iColonne].tMaille[1].isEscalier
                                || this.listInfoMaille[iLigne][iColonne].tMaille[1].isMailleCoteEsc || this.listInfoMaille[iLigne][iColonne].tMaille[1].isMailleEntreeEsc)
                            {
                                this.listInfoMaille[iLigne][iColonne].diagRight.isDiag = true;
                                // The opposite diagonal is added as well, unless the bay on that
                                // side is itself a stabiliser and so braces the joint.
                                if(this.listInfoMaille[iLigne][iColonne].tMaille[7] == null || !this.listInfoMaille[iLigne][iColonne].tMaille[7].isStabilisateur)
                                    this.listInfoMaille[iLigne][iColonne].diagLeft.isDiag = true;
                            }
                        }

                        if(this.listInfoMaille[iLigne][iColonne].tMaille[3] != null)
                        {
                            if(this.listInfoMaille[iLigne][iColonne].tMaille[3].isPlancher || this.listInfoMaille[iLigne][iColonne].tMaille[3].isEscalier
                                || this.listInfoMaille[iLigne][iColonne].tMaille[3].isMailleCoteEsc || this.listInfoMaille[iLigne][iColonne].tMaille[3].isMailleEntreeEsc)
                            {
                                this.listInfoMaille[iLigne][iColonne].diagTop.isDiag = true;
                                if(this.listInfoMaille[iLigne][iColonne].tMaille[5] == null || !this.listInfoMaille[iLigne][iColonne].tMaille[5].isStabilisateur)
                                    this.listInfoMaille[iLigne][iColonne].diagBottom.isDiag = true;
                            }
                        }

                        if(this.listInfoMaille[iLigne][iColonne].tMaille[5] != null)
                        {
                            if(this.listInfoMaille[iLigne][iColonne].tMaille[5].isPlancher || this.listInfoMaille[iLigne][iColonne].tMaille[5].isEscalier 
                                || this.listInfoMaille[iLigne][iColonne].tMaille[5].isMailleCoteEsc || this.listInfoMaille[iLigne][iColonne].tMaille[5].isMailleEntreeEsc)
                            {
                                this.listInfoMaille[iLigne][iColonne].diagRight.isDiag = true;
                                if(this.listInfoMaille[iLigne][iColonne].tMaille[7] == null || !this.listInfoMaille[iLigne][iColonne].tMaille[7].isStabilisateur)
                                    this.listInfoMaille[iLigne][iColonne].diagLeft.isDiag = true;
                            }
                        }

                        if(this.listInfoMaille[iLigne][iColonne].tMaille[7] != null)
                        {
                            if(this.listInfoMaille[iLigne][iColonne].tMaille[7].isPlancher || this.listInfoMaille[iLigne][iColonne].tMaille[7].isEscalier
                                || this.listInfoMaille[iLigne][iColonne].tMaille[7].isMailleCoteEsc || this.listInfoMaille[iLigne][iColonne].tMaille[7].isMailleEntreeEsc)
                            {
                                this.listInfoMaille[iLigne][iColonne].diagTop.isDiag = true;
                                if(this.listInfoMaille[iLigne][iColonne].tMaille[5] == null || !this.listInfoMaille[iLigne][iColonne].tMaille[5].isStabilisateur)
                                    this.listInfoMaille[iLigne][iColonne].diagBottom.isDiag = true;
                            }
                        }
                    }
        }

        /// <summary>
        /// Validates the form: it works out the structure data, checks the inputs, saves, and
        /// closes with OK.
        /// </summary>
        private void bt_Valider_Click(object sender, System.EventArgs e)
        {
            // When isVolume is false the button does nothing: no check, no save and no
            // DialogResult.
            if(!this.isVolume)
                return;

            // The level count has to be set before setHauteurMaillesStab, which uses nombreNiveaux
            // as the base height for stabilisers. Diagonals are set after that.
            this.nombreNiveaux = this.getNbNiveau();
            // Stabiliser levels and diagonals are written into the bays before the input checks
            // below, so a validation that is refused still leaves them changed.
            int nbStab = this.getNbStab();
            this.setHauteurMaillesStab(nbStab);
            this.setDiagStab();

            // Vérification de la hauteur saisie
            if(this.hauteur <= 0.5m)
            {
                // A height of 0.5 m or less is refused, and the box text is selected so the value
                // can be typed again at once.
                MessageBox.Show(maRM.GetString("HauteurPlancherMini"),
                    maRM.GetString("Info"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                this.tb_Hauteur.Focus();
                this.tb_Hauteur.SelectAll();
                return;
            }
            // Vérification SR
            if (this.pb_Exclamation.Visible)
            {
                // Only the exclamation icon's visibility is tested here, and nothing is worked out
                // again before it is read.
                MessageBox.Show(maRM.GetString("SortieSRImpossible"),
                    maRM.GetString("Erreur"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                this.grpb_DepFacade.ForeColor = Color.Red;
                return;
            }
            // Vérification protection couvreur
            if(this.cbb_ProtecCouvreur.SelectedIndex > 0 && MessageBox.Show("La hauteur du garde-corps de la protection couvreur respecte-t-elle les dispositions constructives du référentiel de certification NF 096 de l'AFNOR ?",
                "Protection couvreur", MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
            {
                // Any answer other than Yes shows the protection information dialog and leaves
                // without saving. Index 0 of the combo skips the question.
                this.pb_infosCouvr_Click(sender, e);
                return;
            }
            // The previous structure is cleared first, so saving does not add elements to what was
            // stored last time.
            if(this.uneStructure.structure != null)
            {
                this.uneStructure.structure.clear();
            }
            
            this.EnregistrementStructure(this.uneStructure);
            // The lengths are reset to zero after saving, so later calculations can work them out
            // again from the saved structure.
            this.uneStructure.LongueurStructure = 0.0f;
            this.uneStructure.LargeurStructure = 0.0f;

            // Setting DialogResult on a form shown with ShowDialog closes it and returns OK to the
            // caller.
            this.DialogResult = System.Windows.Forms.DialogResult.OK;
        }

        /// <summary>
        /// Runs the same preparation and save as validation, but without the input checks, so the
        /// structure can be used for load calculations. The catalogue is copied across after
        /// saving.
        /// </summary>
        public void saveAvantDescenteDeCharge(om_StructureVolume structure)
        {
            // Uses the same order as validation: levels, then stabiliser heights, then diagonals,
            // and only then the clear and the save.
            this.nombreNiveaux = this.getNbNiveau();
            int nbStab = this.getNbStab();
            this.setHauteurMaillesStab(nbStab);
            this.setDiagStab();
            if(structure.structure != null)
            {
                structure.structure.clear();
            }

            this.EnregistrementStructure(structure);
            // This assumes EnregistrementStructure has set structure.structure; if it is still
            // null, this line throws.
            structure.structure.catalogue = structure.cataloguePiece;
            structure.LongueurStructure = 0.0f;
            structure.LargeurStructure = 0.0f;
        }
        
        private void bt_Annuler_Click(object sender, System.EventArgs e)
        {
        }
        
        /// <summary>
        /// Any change of floor level unticks and disables cb_Moise1m. It also refills cbb_TypeGC
        /// with four resource strings when the combo holds fewer than four items; with four or
        /// more, the combo is left as it is.
        /// </summary>
        private void cbb_NiveauPlancher_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            this.cb_Moise1m.Enabled = false;
            this.cb_Moise1m.Checked = false;
            if(this.cbb_TypeGC.Items.Count < 4)
                this.cbb_TypeGC.DataSource = new string[] {maRM.GetString("GCMoiseGCMontage"),
                                                                  maRM.GetString("GCMoiseEPI"),
                                                                  maRM.GetString("GCPresto"),
                                                          maRM.GetString("GCMDS")};
        }
        
        private void rb_plancher_CheckedChanged(object sender, System.EventArgs e)
        {
            // The button is shown on every CheckedChanged of rb_plancher, whether it is being
            // checked or unchecked.
            this.bt_resetPlanchersAuto.Visible = true;
        }

        private void bt_resetPlanchersAuto_Click(object sender, System.EventArgs e)
        {
            // plAuto lays the floors out automatically again. The flag on uneStructure records
            // this, and the button stays hidden until the next change of rb_plancher.
            this.plAuto();
            this.uneStructure.isPlancherAuto = true;
            this.bt_resetPlanchersAuto.Visible = false;
        }

        private void cbb_TypeGC_SelectedIndexChanged(object sender, System.EventArgs e)
        {
        }
        
        private void tb_Hauteur_TextChanged(object sender, System.EventArgs e)
        {
            // Stopping and starting again resets the delay, so the text is parsed only after
            // typing pauses.
            this.timerHauteur.Stop();
            this.timerHauteur.Start();            
        }

        private void timerHauteur_Tick(object sender, System.EventArgs e)
        {
            // The timer is stopped at once so that each pause in typing gives only one tick.
            this.timerHauteur.Stop();

            try
            {
                // The whole body sits in a try, so a FormatException from the text handling
                // outside the inner parse also puts back the last valid height.
                if(this.tb_Hauteur.Text != "")
                {
                    string sep = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
                    // A leading separator gets a 0 in front, and the caret goes back to the end of
                    // the text.
                    if(this.tb_Hauteur.Text.ToString().StartsWith(".") || this.tb_Hauteur.Text.ToString().StartsWith(","))
                    {
                        // Example: '.5' becomes '0.5'. Writing Text raises TextChanged again,
                        // which restarts the timer, so the value is parsed a second time on the
                        // next tick.
                        this.tb_Hauteur.Text = "0" + this.tb_Hauteur.Text.ToString();
                        this.tb_Hauteur.SelectionStart = this.tb_Hauteur.Text.Length;
                    }

                    // Example: in a culture whose separator is ',', '2.5' becomes '2,5' and parses
                    // to 2.5. In a '.' culture, '2,5' becomes '2.5'. A text with two separators,
                    // such as '1.2,3', fails and goes to the FormatException handler.
                    try
                    {
                        // Both '.' and ',' are changed to the current culture's separator, so
                        // either can be typed.
                        this.hauteur = decimal.Parse(this.tb_Hauteur.Text.Replace(".", sep).Replace(",", sep));
                        // If a stair is present and no stair height fits, only a warning is shown.
                        // The parsed height is kept all the same.
                        if(this.findEscalier() && !this.choixHauteurEscalier())
                        {
                            // When this warning shows, the height labels and the exit calculation
                            // are not refreshed for this value.
                            MessageBox.Show("Hauteur escalier impossible", 
                                            maRM.GetString("Avertissement"), 
                                            System.Windows.Forms.MessageBoxButtons.OK, 
                                            System.Windows.Forms.MessageBoxIcon.Information);
                        }
                        else
                        {
                            // Heights are capped at 50. The handler is detached while the box is
                            // rewritten so that the change does not start the timer again.
                            if(hauteur > new decimal(50))
                            {

                                // The limit of 50 is passed into the resource string's format. It
                                // is applied by setting both the field and the box text to 50.00.
                                MessageBox.Show(string.Format(maRM.GetString("SF_HauteurLimite"), 50) + "\n" +
                                    maRM.GetString("HauteurLimite1"), maRM.GetString("Avertissement"), MessageBoxButtons.OK, MessageBoxIcon.Information);
                                hauteur = new decimal(50);
                                this.tb_Hauteur.TextChanged -= new System.EventHandler(this.tb_Hauteur_TextChanged);
                                this.tb_Hauteur.Text = hauteur.ToString("0.00");
                                this.tb_Hauteur.TextChanged += new System.EventHandler(this.tb_Hauteur_TextChanged);
                            }

                            // Each label adds a fixed margin to the height. Example: 10 gives
                            // 11.00 m and 12.00 m.
                            this.lb_HauteurEchafau.Text = Math.Round(hauteur + decimal.One, 2).ToString() + " m";
                            this.lb_HauteurTravail.Text = Math.Round(hauteur + new decimal(2), 2).ToString() + " m";
                            // calcul_SortieSR runs again after every height that is accepted, and
                            // after the cap, so it never sees more than 50 from this path.
                            this.calcul_SortieSR();
                        }

                        // Only wheel choices from index 5 onward need the wheel height worked out
                        // again.
                        if (this.cbb_ChoixSR.SelectedIndex >= 5)
                        {
                            // This runs after either branch above, including when the stair
                            // warning was shown.
                            this.choixHauteurRoues();
                        }
                    }
                    catch(FormatException)
                    {
                        MessageBox.Show(maRM.GetString("ErreurSaisieNumerique"), maRM.GetString("ErreurSaisie"),
                            MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        // The box is reset to the last value that parsed. This write raises
                        // TextChanged and starts the timer again, and the reset text then parses
                        // without error.
                        this.tb_Hauteur.Text = this.hauteur.ToString("0.00");
                    }
                    catch(Exception ex)
                    {
                        // Any other failure, such as an OverflowException for a number too large
                        // for decimal or an error from the stair or exit calculations, is shown
                        // through NoemiError and passed to PushError.
                        NoemiError error = new NoemiError(maRM.GetString("ErreurSaisie"),
                                                          "\nNoemi.Ent_Automatique.tb_Hauteur_TextChanged()", ex.Message);
                        error.ShowError();
                        error.PushError();
                    }
                }
                else
                {
                    // Clearing the box sets the height to zero instead of showing an error.
                    this.hauteur = decimal.Zero;
                    this.afficherHauteur();
                }
            }
            catch(FormatException)
            {
                MessageBox.Show(maRM.GetString("ErreurSaisieNumerique"), maRM.GetString("ErreurSaisie"),
                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
                this.tb_Hauteur.Text = this.hauteur.ToString("0.00");
            }
        }

        /// <summary>
        /// Stops at the first stair found, and an empty grid gives false. The height handlers call
        /// it first, so choixHauteurEscalier runs only when a stair exists.
        /// </summary>
        public bool findEscalier()
        {
            bool isEsc = false;
            foreach(List<InfoMaille> lsIm in this.listInfoMaille)
            {
                foreach(InfoMaille im in lsIm)
                {
                    if(im.isEscalier)
                    {
                        isEsc = true;
                        break;
                    }
                }

                if(isEsc)
                    break;
            }
            return isEsc;
        }

        private void tb_Hauteur_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            int res = 0;
            string stKeyChar = e.KeyChar.ToString();
            // Digits are always let through. A separator is let through only if the text has none
            // yet, and backspace is always let through.
            e.Handled = !int.TryParse(e.KeyChar.ToString(), out res);
            // sender is cast to TextBox, so this handler suits text boxes only.
            TextBox tb = (TextBox)sender;
            string text = tb.Text;
            // Example: with '2.5' already typed, ',' is refused, because both characters count as
            // separators; with '25', either one is accepted. The count covers the whole text,
            // including any selected part that the key would replace.
            int nbSep = 0;
            for(int i = 0; i < text.Length; ++i)
            {
                char k = text[i];
                if(k.ToString().Equals(".") || k.ToString().Equals(","))
                    nbSep++;
            }            

            if(e.Handled && nbSep == 0)
            {
                e.Handled = !stKeyChar.Equals(".");
                if(e.Handled)
                    e.Handled = !stKeyChar.Equals(",");
            }

            if(e.Handled)
            {
                // Backspace is checked last, so it gets through whatever the separator count.
                e.Handled = !(e.KeyChar.ToString().Equals("\b"));
            }
        }

        private void tb_Hauteur_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
        {
            // Keys.Up.GetHashCode() returns the enum's numeric value, which is the same kind of
            // code KeyValue holds, so these lines compare key codes. Unlike the buttons, the arrow
            // keys do not run the stair height check.
            int keyPressValue = int.Parse(e.KeyValue.ToString());
            // The arrow keys step the height by 0.5 m, between just above 0 and at most 50, the
            // same range as the up and down buttons.
            if(keyPressValue == Keys.Up.GetHashCode())
            {
                if(this.hauteur + 0.5m <= new decimal(50))
                {
                    this.hauteur += 0.5m;
                    this.afficherHauteur();
                }
            }
            else
                if(keyPressValue == Keys.Down.GetHashCode())
            {
                // Example: from 1.0 the Down key goes to 0.5, then stops there, because 0.0 is not
                // above zero. From 0.3 it does nothing.
                if(this.hauteur - 0.5m > decimal.Zero)
                {
                    this.hauteur -= 0.5m;
                    this.afficherHauteur();
                }
            }
        }

        /// <summary>
        /// Example: from 49.5 the step reaches 50, and from 50 it is refused.
        /// </summary>
        private void bt_hauteurUp_Click(object sender, System.EventArgs e)
        {
            if(this.hauteur + 0.5m <= new decimal(50))
            {
                // The new height is kept even when the stair check fails. Only the redraw is
                // skipped.
                this.hauteur += 0.5m;
                if(this.findEscalier() && !this.choixHauteurEscalier())
                {
                    MessageBox.Show("Hauteur escalier impossible", 
                                    maRM.GetString("Avertissement"), 
                                    System.Windows.Forms.MessageBoxButtons.OK, 
                                    System.Windows.Forms.MessageBoxIcon.Information);
                    return;
                }
                this.afficherHauteur();
            }
        }

        /// <summary>
        /// Works like the up button: the step is taken only if the result stays above zero, and the
        /// lowered height is kept even when the stair check fails.
        /// </summary>
        private void bt_hauteurDown_Click(object sender, System.EventArgs e)
        {
            if(this.hauteur - 0.5m > decimal.Zero)
            {
                this.hauteur -= 0.5m;
                if(this.findEscalier() && !this.choixHauteurEscalier())
                {
                    MessageBox.Show("Hauteur escalier impossible", 
                                    maRM.GetString("Avertissement"), 
                                    System.Windows.Forms.MessageBoxButtons.OK, 
                                    System.Windows.Forms.MessageBoxIcon.Information);
                    return;
                }
                this.afficherHauteur();
            }
        }
        
        private void pb_infosCouvr_Click(object sender, System.EventArgs e)
        {
            try
            {
                // ShowDialog blocks until the dialog closes. Any error from creating or showing it
                // is reported through NoemiError rather than left to escape the handler.
                ENT_InfosCouvreur fic = new ENT_InfosCouvreur();
                fic.ShowDialog();
                fic.Close();
            }
            catch(Exception ex)
            {
                NoemiError er = new NoemiError(maRM.GetString("ErreurInfoCouvreurs"),
                                               "\nNoemi_Teltarix.Ent_Automatique.pb_infosCouvr_Click()",ex.Message);
                er.ShowError();
                er.PushError();
            }
        }
        
        private void pb_InfoPlancher_Click(object sender, System.EventArgs e)
        {
            // The three information lines are joined with line breaks into one message.
            MessageBox.Show(maRM.GetString("InfoPlancher1") + "\n"
                + maRM.GetString("InfoPlancher2") + "\n"
                + maRM.GetString("InfoPlancher3")
                , maRM.GetString("InfoPlancherHaut"), MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        private void pb_InfoGC_Click(object sender, System.EventArgs e)
        {
            // The form is shown modeless, so the volume form stays usable, and each click opens a
            // new window.
            new FM_InfoMurGC().Show();
        }


        private void bt_AffichCompoMont_Click(object sender, System.EventArgs e)
        {
            // The height is passed as a float, and the offsets below are picked from arrays by the
            // current selections.
            ENT_CompoMontant fm = new ENT_CompoMontant(Convert.ToSingle(this.hauteur));
            // Each array is indexed by its combo box's selection, so the array's length has to
            // match the combo's number of items.
            fm.hautBase = new float[] { FM_Volume.val_DP, FM_Volume.val_base, Convert.ToSingle(-0.25) }[this.cbb_ChoixDepFacade.SelectedIndex];
            // A SelectedIndex of -1, or one past the end of an array, throws
            // IndexOutOfRangeException here. Example: index 2 of cbb_DepartExt gives 2.0.
            fm.hautDepExt = new float[] { Convert.ToSingle(0.5), Convert.ToSingle(1.0), Convert.ToSingle(2.0), Convert.ToSingle(3.0) }[this.cbb_DepartExt.SelectedIndex];
            fm.hautDepInt = new float[] { Convert.ToSingle(0.5), Convert.ToSingle(1.0), Convert.ToSingle(2.0), Convert.ToSingle(3.0) }[this.cbb_DepartInt.SelectedIndex];
            fm.hautFinExt = new float[] { Convert.ToSingle(-1.0), Convert.ToSingle(-0.5) }[this.cbb_FinitionExt.SelectedIndex];
            fm.hautFinInt = new float[] { Convert.ToSingle(-1.0), Convert.ToSingle(-0.5) }[this.cbb_FinitionInt.SelectedIndex];
            // Finishing index 1 stands for the end-cap option and the -0.5 offset.
            fm.isEmboutExt = this.cbb_FinitionExt.SelectedIndex == 1;
            fm.isEmboutInt = this.cbb_FinitionInt.SelectedIndex == 1;
            // isGardeCorpsInt is always false from this button.
            fm.isGardeCorpsInt = false;
            fm.ShowDialog();
        }

        private void cbb_ChoixDepFacade_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            // A change of facade start choice only runs the exit check again.
            this.calcul_SortieSR();
        }

        private void cbb_ChoixSR_SelectedIndexChanged(object sender, System.EventArgs e)
        {

        }
        
        private void cbb_Calage_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            // Besides the exit check, wheel choices from index 5 onward get their height worked
            // out again, as after a height change.
            this.calcul_SortieSR();
            if (this.cbb_ChoixSR.SelectedIndex >= 5)
            {
                this.choixHauteurRoues();
            }
        }
        
        private void lb_DepFac_Click(object sender, System.EventArgs e)
        {
            // The label's Tag holds the wedging index to select.
            this.cbb_Calage.SelectedIndex = Convert.ToInt32(((Label)sender).Tag);
            // Clicking the label sets the wedging, then forces the facade choice to index 0. Each
            // change of selection raises that combo's handler, which runs calcul_SortieSR again.
            this.cbb_ChoixDepFacade.SelectedIndex = 0;
        }

        private void lb_Base_Click(object sender, System.EventArgs e)
        {
            this.cbb_Calage.SelectedIndex = Convert.ToInt32(((Label)sender).Tag);
            // Index 0 is moved to 1, while an existing choice of 1 or 2 is kept.
            if(this.cbb_ChoixDepFacade.SelectedIndex == 0)
                this.cbb_ChoixDepFacade.SelectedIndex = 1;
        }

        private void cbb_AmarrageBache_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            // Example: index 0 shows the warning and disables both the fitting combo and the
            // count. Index 1 shows the warning and enables both. Index 2 or higher shows no
            // warning, enables the fitting combo and disables the count.
            int index = ((ComboBox)sender).SelectedIndex;
            if(index == 0 || index == 1)
            {
                MessageBox.Show(maRM.GetString("InfoAmarrage"), maRM.GetString("InfoAmarrageHeader"), 
                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            // Index 0 turns off the fitting choice, and only index 1 turns on the mooring count.
            this.cbb_AmarrageRaccord.Enabled = index == 0 ? false : true;
            if(index == 1)
                this.num_amarrage.Enabled = true;
            else
                this.num_amarrage.Enabled = false;
        }

        private void rb_ContrevPalee_CheckedChanged(object sender, System.EventArgs e)
        {
            // Only checking shows the reset button; unchecking leaves it as it was.
            if(this.rb_ContrevPalee.Checked)
                this.bt_resetDiagoAuto.Visible = true;
        }

        private void rb_DEnsemble_CheckedChanged(object sender, System.EventArgs e)
        {
            if(this.rb_DEnsemble.Checked)
                this.bt_resetDiagoAuto.Visible = true;
        }

        private void bt_resetDiagoAuto_Click(object sender, System.EventArgs e)
        {
            // Existing diagonals are removed first, so diagAuto starts from none rather than
            // adding to diagonals placed by hand.
            this.removeAllDiag();
            this.diagAuto();
        }

        private void nup_LongPasMont_ValueChanged(object sender, System.EventArgs e)
        {
            // The diagonal pitch can never be set below the upright pitch.
            this.nup_LongPasDiago.Minimum = this.nup_LongPasMont.Value;
        }

        private void nup_LargPasMont_ValueChanged(object sender, System.EventArgs e)
        {
            // The same rule applies to the width pitch. NumericUpDown raises its Value to the new
            // Minimum when Value is below it, so the diagonal pitch goes up along with the upright
            // pitch.
            this.nup_LargPasDiago.Minimum = this.nup_LargPasMont.Value;
        }
        
        private void cb_Levage_CheckedChanged(object sender, System.EventArgs e)
        {
            if(this.cb_Levage.Checked)
            {
                // The combo is disabled so the forced choice cannot be changed while lifting is
                // on. Unticking enables the combo again but keeps index 2 selected.
                this.cbb_Goupilles.Enabled = false;
                // When lifting is checked, the pin type is locked to index 2.
                this.cbb_Goupilles.SelectedIndex = 2;
            }
            else
                this.cbb_Goupilles.Enabled = true;
        }

        /// <summary>
        /// Reads the two numeric boxes and builds the structure only when both sides are in range.
        /// </summary>
        private void construireStructureAuto()
        {
            decimal dWidth = this.numericWidth.Value;
            decimal dHeight = this.numericHeight.Value;

            // Each side has to be greater than 0 and no more than 150. Otherwise a message is
            // shown and nothing is built.
            if(dWidth <= 0 || dHeight <= 0)
            {
                // Example: 0 by 10 shows InfoVolumeInf, 150 by 150 is accepted, and 150.5 by 10
                // shows InfoVolumeSup.
                MessageBox.Show(maRM.GetString("InfoVolumeInf"));
                return;
            }
            if(dWidth > 150 || dHeight > 150)
            {
                MessageBox.Show(maRM.GetString("InfoVolumeSup"));
                return;
            }
            // The overload that takes the two values does the actual building.
            this.construireStructureAuto(dWidth, dHeight);
        }
    }
}
