/*
 * Edits a scaffold volume laid out as a grid of cells (listInfoMaille, indexed [row][column])
 * whose row and column descriptors sit in heightRangeeList and widthRangeeList. It places bracing
 * diagonals along the outer edges, sets the floor-panel orientation of each cell, rebuilds and
 * clears the panel controls, and finds neighbouring cells. It also runs the height dialogs,
 * updates the dimension labels, records the stair type, marks stabiliser rows and columns, and
 * opens the load-descent dialog on a copy of the structure. Every method reads or changes the
 * shared grid, so the grid and the two descriptor lists must stay the same size.
 */
using Noemi.Metier.Volume;
using Noemi.Utilitaires;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Resources;
using System.Windows.Forms;

namespace Noemi.Presentation.Volume
{
    public partial class FM_Volume : Form
    {
        #region Programme Principal

        /// <summary>
        /// Adds diagonals to the outer edge of the grid. If an edge cell that should get one is a
        /// wall or is empty, it is skipped and the user is warned. The argument passed to addDiago
        /// is true in the first branch and false in the else branch, because it is the state of
        /// rb_ContrevPalee.
        /// </summary>
        private void diagAuto()
        {
            try
            {

                bool isHoleInDiag = false;

                // An empty grid throws here; the catch block below reports it through NoemiError.
                int nbMailleDansRangee = listInfoMaille[0].Count;
                int nbRangee = listInfoMaille.Count;

                // In this branch only some cells spaced along each edge get a diagonal. In the
                // else branch every edge cell gets one.
                if (rb_ContrevPalee.Checked)
                {
                    //***************TOP & BOTTOM*****************
                    //sur la première et dernière rangée
                    int numDiagChevronT = nbMailleDansRangee / 4 + 1;
                    // numDiagChevronT is always at least 1, so the first and last rows always get
                    // a top and a bottom diagonal on column 0.
                    if (numDiagChevronT > 0)
                    {
                        if (listInfoMaille[0][0].isMur || listInfoMaille[0][0].isVide)
                        {
                            isHoleInDiag = true;
                        }
                        else
                        {
                            listInfoMaille[0][0].diagTop.addDiago(rb_ContrevPalee.Checked);
                        }

                        if (listInfoMaille[nbRangee - 1][0].isMur || listInfoMaille[nbRangee - 1][0].isVide)
                        {
                            isHoleInDiag = true;
                        }
                        else
                        {
                            listInfoMaille[nbRangee - 1][0].diagBottom.addDiago(rb_ContrevPalee.Checked);
                        }
                    }

                    // The loop runs only when numDiagChevronT >= 2, so the divisor is never zero.
                    // Example: 9 cells per row gives 9/4+1 = 3, and i = 1 and 2 pick columns 1*8/2
                    // = 4 and 2*8/2 = 8, so columns 0, 4 and 8 are braced. With 3 cells or fewer,
                    // only column 0 is braced.
                    for (int i = 1; i < numDiagChevronT; i++)
                    {
                        if (listInfoMaille[0][i * (nbMailleDansRangee - 1) / (numDiagChevronT - 1)].isMur ||
                            listInfoMaille[0][i * (nbMailleDansRangee - 1) / (numDiagChevronT - 1)].isVide)
                        {
                            isHoleInDiag = true;
                        }
                        else
                        {
                            listInfoMaille[0][i * (nbMailleDansRangee - 1) / (numDiagChevronT - 1)].diagTop
                                .addDiago(rb_ContrevPalee.Checked);
                        }

                        if (listInfoMaille[nbRangee - 1][i * (nbMailleDansRangee - 1) / (numDiagChevronT - 1)].isMur ||
                            listInfoMaille[nbRangee - 1][i * (nbMailleDansRangee - 1) / (numDiagChevronT - 1)].isVide)
                        {
                            isHoleInDiag = true;
                        }
                        else
                        {
                            listInfoMaille[nbRangee - 1][i * (nbMailleDansRangee - 1) / (numDiagChevronT - 1)].
                                diagBottom.addDiago(rb_ContrevPalee.Checked);
                        }
                    }

                    //***************LEFT & RIGHT*****************
                    //Sur la première et dernière maille de la rangée
                    int numDiagChevronLR = nbRangee / 4 + 1;
                    // Cell [0][0] is checked a second time here, this time for its left side, so a
                    // wall in that corner sets the flag from both passes.
                    if (numDiagChevronLR > 0)
                    {
                        if (listInfoMaille[0][0].isMur || listInfoMaille[0][0].isVide)
                        {
                            isHoleInDiag = true;
                        }
                        else
                        {
                            listInfoMaille[0][0].diagLeft.addDiago(rb_ContrevPalee.Checked);
                        }

                        if (listInfoMaille[0][nbMailleDansRangee - 1].isMur ||
                            listInfoMaille[0][nbMailleDansRangee - 1].isVide)
                        {
                            isHoleInDiag = true;
                        }
                        else
                        {
                            listInfoMaille[0][nbMailleDansRangee - 1].diagRight.addDiago(rb_ContrevPalee.Checked);
                        }
                    }

                    // Same spacing applied to rows on the left and right columns. Example: 5 rows
                    // gives 5/4+1 = 2, so i = 1 picks row 1*4/1 = 4, and rows 0 and 4 are braced.
                    for (int i = 1; i < numDiagChevronLR; i++)
                    {
                        if (listInfoMaille[i * (nbRangee - 1) / (numDiagChevronLR - 1)][0].isMur ||
                            listInfoMaille[i * (nbRangee - 1) / (numDiagChevronLR - 1)][0].isVide)
                        {
                            isHoleInDiag = true;
                        }
                        else
                        {
                            listInfoMaille[i * (nbRangee - 1) / (numDiagChevronLR - 1)][0].
                                diagLeft.addDiago(rb_ContrevPalee.Checked);
                        }

                        if (listInfoMaille[i * (nbRangee - 1) / (numDiagChevronLR - 1)][nbMailleDansRangee - 1].isMur ||
                            listInfoMaille[i * (nbRangee - 1) / (numDiagChevronLR - 1)][nbMailleDansRangee - 1].isVide)
                        {
                            isHoleInDiag = true;
                        }
                        else
                        {
                            listInfoMaille[i * (nbRangee - 1) / (numDiagChevronLR - 1)][nbMailleDansRangee - 1].
                                diagRight.addDiago(rb_ContrevPalee.Checked);
                        }
                    }
                }

                else
                {
                    // Top and bottom sides of every cell in the first and last rows.
                    for (int j = 0; j < nbMailleDansRangee; j++)
                    {
                        if (listInfoMaille[0][j].isMur || listInfoMaille[0][j].isVide)
                        {
                            isHoleInDiag = true;
                        }
                        else
                        {
                            listInfoMaille[0][j].diagTop.addDiago(rb_ContrevPalee.Checked);
                        }

                        if (listInfoMaille[nbRangee - 1][j].isMur || listInfoMaille[nbRangee - 1][j].isVide)
                        {
                            isHoleInDiag = true;
                        }
                        else
                        {
                            listInfoMaille[nbRangee - 1][j].diagBottom.addDiago(rb_ContrevPalee.Checked);
                        }
                    }

                    // Left and right sides of every cell in the first and last columns.
                    for (int i = 0; i < nbRangee; i++)
                    {
                        if (listInfoMaille[i][0].isMur || listInfoMaille[i][0].isVide)
                        {
                            isHoleInDiag = true;
                        }
                        else
                        {
                            listInfoMaille[i][0].diagLeft.addDiago(rb_ContrevPalee.Checked);
                        }

                        if (listInfoMaille[i][nbMailleDansRangee - 1].isMur ||
                            listInfoMaille[i][nbMailleDansRangee - 1].isVide)
                        {
                            isHoleInDiag = true;
                        }
                        else
                        {
                            listInfoMaille[i][nbMailleDansRangee - 1].diagRight.addDiago(rb_ContrevPalee.Checked);
                        }
                    }
                }


                // One missing cell is enough to clear isDiagoAuto and show the reset button. A
                // complete edge sets isDiagoAuto and hides the button.
                if (isHoleInDiag)
                {
                    MessageBox.Show(maRM.GetString("InfoDiago"), maRM.GetString("Info"),
                                    MessageBoxButtons.OK, MessageBoxIcon.Information);
                    uneStructure.isDiagoAuto = false;
                    bt_resetDiagoAuto.Visible = true;
                }
                else
                {
                    uneStructure.isDiagoAuto = true;
                    bt_resetDiagoAuto.Visible = false;
                }
            }
            catch (Exception ex)
            {
                NoemiError error = new NoemiError("Error diagAuto",
                                                 "\nNoemi.Presentation.FM_Volume.diagAuto()",
                                                 ex.Message);
                error.ShowError();
                error.PushError();
            }
        }

        /// <summary>
        /// Removes every diagonal from the grid. Only the sides that have one are changed and
        /// refreshed: isDiag is cleared, isPalee is set, then the control is redrawn.
        /// </summary>
        private void removeAllDiag()
        {
            for (int i = 0; i < listInfoMaille.Count; i++)
            {
                for (int j = 0; j < listInfoMaille[i].Count; j++)
                {
                    InfoMaille maille = listInfoMaille[i][j];

                    if (maille.diagLeft.isDiag)
                    {
                        maille.diagLeft.isDiag = false;
                        maille.diagLeft.isPalee = true;
                        maille.diagLeft.majControlDiag();
                    }

                    if (maille.diagTop.isDiag)
                    {
                        maille.diagTop.isDiag = false;
                        maille.diagTop.isPalee = true;
                        maille.diagTop.majControlDiag();
                    }

                    if (maille.diagRight.isDiag)
                    {
                        maille.diagRight.isDiag = false;
                        maille.diagRight.isPalee = true;
                        maille.diagRight.majControlDiag();
                    }

                    if (maille.diagBottom.isDiag)
                    {
                        maille.diagBottom.isDiag = false;
                        maille.diagBottom.isPalee = true;
                        maille.diagBottom.majControlDiag();
                    }
                }
            }
        }

        /// <summary>
        /// Sets the floor orientation of every cell, then refreshes its control so the display
        /// matches.
        /// </summary>
        private void plAuto()
        {
            for (int i = 0; i < listInfoMaille.Count; i++)
            {
                for (int j = 0; j < listInfoMaille[i].Count; j++)
                {
                    InfoMaille maille = listInfoMaille[i][j];
                    majPl(maille, i, j);
                    maille.majControl();
                }
            }
        }

        /// <summary>
        /// Sets isRotationPlancher for a cell at row i, column j, using cm dimensions taken from
        /// its row and column descriptors. Cells next to a stair take priority over checkerboard
        /// mode, which takes priority over the default rule.
        /// </summary>
        private void majPl(InfoMaille iMaille, int i, int j)
        {
            int height = iMaille.height.cmDimension;
            int width = iMaille.width.cmDimension;

            // In the layout built by getMailleVoisine, index 1 is above, 3 right, 5 below and 7
            // left. The first neighbour that is a stair decides: a stair above or below gives
            // false, a stair on the right or left gives true. If no neighbour is a stair, the
            // current value is kept.
            if (iMaille.isMailleCoteEsc || iMaille.isMailleEntreeEsc)
            {
                if (iMaille.tMaille[1] != null && iMaille.tMaille[1].isEscalier)
                {
                    iMaille.isRotationPlancher = false;
                }
                else if (iMaille.tMaille[3] != null && iMaille.tMaille[3].isEscalier)
                {
                    iMaille.isRotationPlancher = true;
                }
                else if (iMaille.tMaille[5] != null && iMaille.tMaille[5].isEscalier)
                {
                    iMaille.isRotationPlancher = false;
                }
                else if (iMaille.tMaille[7] != null && iMaille.tMaille[7].isEscalier)
                {
                    iMaille.isRotationPlancher = true;
                }
            }
            else if (rb_plancherDamier.Checked)
            {
                // Checkerboard applies only when both sides are over 100 cm. The operands of ^ are
                // the two parity tests, so cells whose row and column parities match get true.
                // Example: (0,0) and (1,1) give true, while (0,1) gives false.
                if (Math.Min(height, width) > 100)
                {
                    if ((i % 2 == 0 ^ j % 2 == 0))
                    {
                        iMaille.isRotationPlancher = false;
                    }
                    else
                    {
                        iMaille.isRotationPlancher = true;
                    }
                }
                else
                {
                    // Narrow cells follow the longer side even in checkerboard mode. A square cell
                    // gives false.
                    if (height > width)
                    {
                        iMaille.isRotationPlancher = true;
                    }
                    else
                    {
                        iMaille.isRotationPlancher = false;
                    }
                }
            }
            else if (height > width)
            {
                iMaille.isRotationPlancher = true;
            }
            else
            {
                iMaille.isRotationPlancher = false;
            }

            // Adds the hatch chosen in cbb_TrappeAcces, whichever orientation was set above.
            if (iMaille.isAcces)
            {
                iMaille.addAcces(cbb_TrappeAcces.SelectedIndex);
            }
        }

        /// <summary>
        /// Redraws the four diagonal controls of every cell. Any failure stops the pass and is
        /// shown, then pushed, through NoemiError.
        /// </summary>
        private void majControlDiag()
        {
            try
            {
                for (int i = 0; i < listInfoMaille.Count; i++)
                {
                    for (int j = 0; j < listInfoMaille[i].Count; j++)
                    {
                        InfoMaille maille = listInfoMaille[i][j];
                        maille.diagLeft.majControlDiag();
                        maille.diagTop.majControlDiag();
                        maille.diagRight.majControlDiag();
                        maille.diagBottom.majControlDiag();
                    }
                }
            }
            catch (Exception ex)
            {
                NoemiError error = new NoemiError("Error majControlDiag",
                                                 "\nNoemi.Presentation.FM_Volume.majControlDiag()",
                                                 ex.Message);
                error.ShowError();
                error.PushError();
            }
        }

        /// <summary>
        /// Spreads diagonals that are not palée across the grid. A top or bottom diagonal on a cell
        /// in row i is added on every column k of that row through getDiagoTop or getDiagoBottom. A
        /// left or right diagonal in column j is added on every row k through getDiagoLeft or
        /// getDiagoRight. Results that are null are skipped.
        /// </summary>
        private void majDiagDEnsemble()
        {
            for (int i = 0; i < listInfoMaille.Count; i++)
            {
                for (int j = 0; j < listInfoMaille[i].Count; j++)
                {
                    InfoMaille maille = listInfoMaille[i][j];

                    for (int k = 0; k < listInfoMaille[i].Count; k++)
                    {
                        // The flags are read again for each k, so an addDiago call made earlier in
                        // the loop on this same cell is taken into account.
                        if (maille.diagTop.isDiag == true && maille.diagTop.isPalee == false)
                        {
                            InfoDiag id = getDiagoTop(i, k);

                            if (id != null)
                            {
                                id.addDiago(false);
                            }
                        }

                        if (maille.diagBottom.isDiag && maille.diagBottom.isPalee == false)
                        {
                            InfoDiag id = getDiagoBottom(i, k);

                            if (id != null)
                            {
                                id.addDiago(false);
                            }
                        }
                    }

                    for (int k = 0; k < listInfoMaille.Count; k++)
                    {
                        if (maille.diagLeft.isDiag == true && maille.diagLeft.isPalee == false)
                        {
                            InfoDiag id = getDiagoLeft(k, j);

                            if (id != null)
                            {
                                id.addDiago(false);
                            }
                        }

                        if (maille.diagRight.isDiag == true && maille.diagRight.isPalee == false)
                        {
                            InfoDiag id = getDiagoRight(k, j);

                            if (id != null)
                            {
                                id.addDiago(false);
                            }
                        }
                    }
                }
            }
        }
        #endregion

        #region Pour les controles
        /// <summary>
        /// Tears down the whole grid before it is rebuilt. Controls.Clear only takes the controls
        /// off the panel, so the row labels and the plus and minus picture boxes are disposed of
        /// explicitly before their lists are cleared.
        /// </summary>
        private void removeAllPan()
        {
            panelStruct.Controls.Clear();

            foreach (InfoRangee ir in widthRangeeList)
            {
                ir.labelRangee.Dispose();
                ir.pbLess.Dispose();
            }
            foreach (InfoRangee ir in heightRangeeList)
            {
                ir.labelRangee.Dispose();
                ir.pbLess.Dispose();
            }
            foreach (PictureBox pb in widthPbMore)
            {
                pb.Dispose();
            }

            foreach (PictureBox pb in heightPbMore)
            {
                pb.Dispose();
            }

            widthRangeeList.Clear();
            heightRangeeList.Clear();
            widthPbMore.Clear();
            heightPbMore.Clear();

            // Each cell removes its own controls before its row and then the outer grid list are
            // emptied.
            foreach (List<InfoMaille> lmi in listInfoMaille)
            {
                foreach (InfoMaille maille in lmi)
                {
                    maille.rmControlMaille();
                }
                lmi.Clear();
            }
            listInfoMaille.Clear();
        }

        /// <summary>
        /// The cell's row is the position of its height descriptor in heightRangeeList, and its
        /// column is the position of its width descriptor in widthRangeeList. Returns null when the
        /// neighbour would fall outside the grid, for example when the cell is in column 0.
        /// </summary>
        private InfoMaille getMailleLeft(InfoMaille iMaille)
        {
            int y = heightRangeeList.IndexOf(iMaille.height);
            int x = widthRangeeList.IndexOf(iMaille.width) - 1;
            if (y >= 0 && y < heightRangeeList.Count && x >= 0 && x < widthRangeeList.Count)
            {
                return listInfoMaille[y][x];
            }
            return null;
        }

        /// <summary>
        /// Same lookup, one row up. Returns null for cells in the first row.
        /// </summary>
        private InfoMaille getMailleTop(InfoMaille iMaille)
        {
            int y = heightRangeeList.IndexOf(iMaille.height) - 1;
            int x = widthRangeeList.IndexOf(iMaille.width);
            if (y >= 0 && y < heightRangeeList.Count && x >= 0 && x < widthRangeeList.Count)
            {
                return listInfoMaille[y][x];
            }
            return null;
        }

        /// <summary>
        /// Same lookup, one column to the right. Returns null for cells in the last column.
        /// </summary>
        private InfoMaille getMailleRigth(InfoMaille iMaille)
        {
            int y = heightRangeeList.IndexOf(iMaille.height);
            int x = widthRangeeList.IndexOf(iMaille.width) + 1;
            if (y >= 0 && y < heightRangeeList.Count && x >= 0 && x < widthRangeeList.Count)
            {
                return listInfoMaille[y][x];
            }
            return null;
        }

        /// <summary>
        /// Same lookup, one row down. Returns null for cells in the last row.
        /// </summary>
        private InfoMaille getMailleBottom(InfoMaille iMaille)
        {
            int y = heightRangeeList.IndexOf(iMaille.height) + 1;
            int x = widthRangeeList.IndexOf(iMaille.width);

            if (y >= 0 && y < heightRangeeList.Count && x >= 0 && x < widthRangeeList.Count)
            {
                return listInfoMaille[y][x];
            }
            return null;
        }
        #endregion
        #region Pour les mur
        /// <summary>
        /// Creates a gray control and adds it to panelStruct. The caller must size and place it.
        /// </summary>
        private Control addMur()
        {
            Control noWear = new Control();

            noWear.BackColor = Color.Gray;
            panelStruct.Controls.Add(noWear);
            return noWear;
        }
        #endregion

        #region Hauteur
        /// <summary>
        /// Returns false only when the user cancels the dialog. Any height other than the two
        /// bounds rounded to two decimals opens ENT_Hauteur_Roues, which offers those bounds. OK
        /// takes the chosen height and re-enables bt_Valider, while Cancel disables it.
        /// </summary>
        private bool choixHauteurRoues()
        {
            bool res = true;

            decimal h = hauteur;

            if (h != Math.Round(hauteurInf, 2) && h != Math.Round(hauteurSup, 2))
            {
                ENT_Hauteur_Roues e = new ENT_Hauteur_Roues(hauteurInf, hauteurSup);

                if (e.ShowDialog() == DialogResult.OK)
                {
                    bt_Valider.Enabled = true;
                    hauteur = e.hauteur;
                    afficherHauteur();
                }
                else
                {
                    bt_Valider.Enabled = false;
                    res = false;
                }
            }
            else
            {
                if (bt_Valider.Enabled == false)
                {
                    bt_Valider.Enabled = true;
                }
            }

            return res;
        }

        /// <summary>
        /// Counts how many whole 2 m steps fit in the height, and asks for a new height when the
        /// remainder is over 0.5. Example: 5.0 leaves 1.0 after two steps, so the dialog offers 4.3
        /// and 6.3. A height of 4.3 leaves about 0.3, so no dialog opens.
        /// </summary>
        private bool choixHauteurEscalier()
        {
            string NumDecSep = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;

            float hInf = (float)hauteur;
            float hSup = (float)hauteur;
            bool res = true;

            int multInf = 0;
            float reste = (float)hauteur;
            // The test is strictly greater than 2, so an exact multiple keeps a remainder of 2.
            // Example: 4.0 stops at multInf 1 with 2 left, which opens the dialog with 2.3 and
            // 4.3.
            while (reste > 2)
            {
                reste = reste - 2;
                multInf++;
            }

            if (reste > 0.5f)
            {
                hInf = multInf * 2 + 0.3f;
                hSup = multInf * 2 + 2.3f;

                ENT_Hauteur_Roues e = new ENT_Hauteur_Roues(new decimal(hInf), new decimal(hSup));

                if (e.ShowDialog() == DialogResult.OK)
                {
                    bt_Valider.Enabled = true;
                    hauteur = e.hauteur;
                    afficherHauteur();
                }
                else
                {
                    bt_Valider.Enabled = false;
                    res = false;
                }
            }
            else
            {
                if (bt_Valider.Enabled == false)
                {
                    bt_Valider.Enabled = true;
                }
            }

            return res;
        }

        /// <summary>
        /// Writes the height to the text box and the derived labels, then recalculates through
        /// calcul_SortieSR.
        /// </summary>
        private void afficherHauteur()
        {
            // The handler is detached while the text is set, so this programmatic change does not
            // run tb_Hauteur_TextChanged again.
            tb_Hauteur.TextChanged -= tb_Hauteur_TextChanged;

            tb_Hauteur.Text = hauteur.ToString("0.00");

            tb_Hauteur.TextChanged += tb_Hauteur_TextChanged;

            // The scaffold label shows the height plus 1 m and the working label the height plus 2
            // m. Example: 6.00 shows 7 m and 8 m.
            lb_HauteurEchafau.Text = Math.Round(hauteur + 1, 2).ToString() + " m";
            lb_HauteurTravail.Text = Math.Round(hauteur + 2, 2).ToString() + " m";
            calcul_SortieSR();
        }

        /// <summary>
        /// Sets the clearance height on each descriptor flagged isDegagement. Type 1 gives the
        /// height minus 0.5 m and any other type gives minus 2.5 m; for example, 6.00 gives 5.50 or
        /// 3.50.
        /// </summary>
        private void majHauteurDeg(List<InfoRangee> rangeeList)
        {
            foreach (InfoRangee ir in rangeeList)
            {
                if (ir.isDegagement)
                {
                    if (ir.idTypeDegagement == 1)
                    {
                        ir.hauteurDegagement = hauteur - 0.5m;
                    }
                    else
                    {
                        ir.hauteurDegagement = hauteur - 2.5m;
                    }
                }
            }

        }
        #endregion

        #region Lbl informations
        /// <summary>
        /// Working length and width are shown 1 m above the scaffold values. The scaffold surface
        /// comes from getSurface, rounded to two decimals, and no working surface is computed.
        /// </summary>
        public void majLl(float longueur, float largeur)
        {
            lb_LongueurEchafau.Text = longueur + " m";
            lb_LongueurTravail.Text = (longueur + 1) + " m";

            lb_LargeurEchafau.Text = largeur + " m";
            lb_LargeurTravail.Text = (largeur + 1) + " m";

            lb_SurfaceEchafau.Text = Math.Round(getSurface(), 2) + " m²";
            lb_SurfaceTravail.Text = "---------";
        }

        /// <summary>
        /// Adds the area in m² of each floored cell by converting its cm dimensions to metres.
        /// Example: a 250 × 73 cm cell adds 2.5 × 0.73 = 1.825 m².
        /// </summary>
        private float getSurface()
        {
            float surface = 0;

            foreach (List<InfoMaille> lim in listInfoMaille)
            {
                foreach (InfoMaille im in lim)
                {
                    if (im.isPlancher)
                    {
                        surface += ((float)im.width.cmDimension / (float)100) * ((float)im.height.cmDimension / (float)100);
                    }
                }
            }

            return surface;
        }
        #endregion

        #region Outillages

        /// <summary>
        /// The "'4pVoleeAlu" literal, including its leading apostrophe, is compared in
        /// checkTypeEscalier and set in radioButton10pAcier_CheckedChanged, so all three must stay
        /// identical.
        /// </summary>
        private void chooseChooseTypeEscalier(MailleVolume maille)
        {
            if (radioButtonIsEscalu4p.Checked == true)
            {
                maille.typEscalier = "'4pVoleeAlu";
            }
            else
            {
                maille.typEscalier = "10pVoleeAcier";
            }
        }

        /// <summary>
        /// Any value other than the aluminium literal unchecks radioButtonIsEscalu4p.
        /// </summary>
        private void checkTypeEscalier(Metier.om_Volume volume)
        {
            radioButtonIsEscalu4p.Checked = volume.typEscalier == "'4pVoleeAlu";
        }

        /// <summary>
        /// The exit options in groupBoxSortieEscalu are enabled only for the aluminium stair type.
        /// </summary>
        private void radioButton10pAcier_CheckedChanged(object sender, EventArgs e)
        {
            if (radioButton10pAcier.Checked)
            {
                uneStructure.typEscalier = "10pVoleeAcier";
                groupBoxSortieEscalu.Enabled = false;
            }
            else if(radioButtonIsEscalu4p.Checked)
            {
                uneStructure.typEscalier = "'4pVoleeAlu";
                groupBoxSortieEscalu.Enabled = true;
            }
        }

        /// <summary>
        /// True only when the cells on both the left (7) and the right (3) exist and pass
        /// isVolMaille.
        /// </summary>
        private bool placerMailleCoteDroiteGauche10p(InfoMaille iMaille)
        {
            return iMaille.tMaille[7] != null && iMaille.tMaille[7].isVolMaille()
                && iMaille.tMaille[3] != null && iMaille.tMaille[3].isVolMaille();
        }

        /// <summary>
        /// True only when the cells both below (5) and above (1) exist and pass isVolMaille.
        /// </summary>
        private bool placerMailleCoteHautBas10p(InfoMaille iMaille) 
        {
            return iMaille.tMaille[5] != null && iMaille.tMaille[5].isVolMaille()
                && iMaille.tMaille[1] != null && iMaille.tMaille[1].isVolMaille();
        }

        /// <summary>
        /// Returns the 8 neighbours of cell (row i, column j), going clockwise from the top-left.
        /// Index 0 is top-left, 1 top, 2 top-right, 3 right, 4 bottom-right, 5 bottom, 6
        /// bottom-left and 7 left. Slots outside the grid stay null; for cell (0,0) only 3, 4 and 5
        /// are filled.
        /// </summary>
        private InfoMaille[] getMailleVoisine(int i, int j)
        {
            // The limits come from the descriptor lists, so they must match the size of
            // listInfoMaille.
            int max_y = heightRangeeList.Count - 1;
            int max_x = widthRangeeList.Count - 1;
            InfoMaille[] tMaille = new InfoMaille[8];

            if (i > 0 && j > 0)
            {
                tMaille[0] = listInfoMaille[i - 1][j - 1];
            }

            if (i > 0)
            {
                tMaille[1] = listInfoMaille[i - 1][j];
            }

            if (i > 0 && j < max_x)
            {
                tMaille[2] = listInfoMaille[i - 1][j + 1];
            }

            if (j < max_x)
            {
                tMaille[3] = listInfoMaille[i][j + 1];
            }

            if (i < max_y && j < max_x)
            {
                tMaille[4] = listInfoMaille[i + 1][j + 1];
            }

            if (i < max_y)
            {
                tMaille[5] = listInfoMaille[i + 1][j];
            }

            if (i < max_y && j > 0)
            {
                tMaille[6] = listInfoMaille[i + 1][j - 1];
            }

            if (j > 0)
            {
                tMaille[7] = listInfoMaille[i][j - 1];
            }

            return tMaille;
        }

        /// <summary>
        /// Keeps exactly one of the two exit check boxes checked. Setting the other box fires its
        /// handler, which writes back the value this box already has, so the chain stops there.
        /// </summary>
        private void checkBoxSortieEscaluAvant_CheckedChanged(object sender, EventArgs e)
        {
            if(checkBoxSortieEscaluAvant.Checked)
            {
                checkBoxSortieEscaluCote.Checked = false;
            }
            else
            {
                checkBoxSortieEscaluCote.Checked = true;
            }
        }

        private void checkBoxSortieEscaluCote_CheckedChanged(object sender, EventArgs e)
        {
            if (checkBoxSortieEscaluCote.Checked)
            {
                checkBoxSortieEscaluAvant.Checked = false;
            }
            else
            {
               checkBoxSortieEscaluAvant.Checked = true;
            }
        }

        #region Stabilisateur

        /// <summary>
        /// Marks the row or column under the context menu as a stabiliser line, fills it in, then
        /// reapplies the stabiliser diagonals and redraws the panel.
        /// </summary>
        private void stabilisateurToolStripMenuItem1_Click(object sender, EventArgs e)
        {
            if (currentRangeeIsWidth)
            {
                currentRangee.rangeeStab = true;
                int x = widthRangeeList.IndexOf(currentRangee);
                ajouterColonneStab(x);
            }
            else
            {
                currentRangee.rangeeStab = true;
                int y = heightRangeeList.IndexOf(currentRangee);
                ajouterLigneStab(y);
            }

            setDiagStab();
            updatePanel();
        }

        /// <summary>
        /// Toggles a single cell, then applies the same diagonal update and redraw as the line
        /// commands.
        /// </summary>
        private void stabilisateurToolStripMenuItem_Click(object sender, EventArgs e)
        {
            currentMaille.isStabilisateur = !currentMaille.isStabilisateur;
            setDiagStab();
            updatePanel();
        }

        /// <summary>
        /// Makes the row of the current cell a stabiliser row.
        /// </summary>
        private void ligneDeStabilisateursToolStripMenuItem_Click(object sender, EventArgs e)
        {
            InfoRangee iRangee = currentMaille.height;
            iRangee.rangeeStab = true;
            int index = heightRangeeList.IndexOf(iRangee);
            ajouterLigneStab(index);
            setDiagStab();
            updatePanel();
        }

        /// <summary>
        /// Makes the column of the current cell a stabiliser column.
        /// </summary>
        private void colonneDeStabilisateursToolStripMenuItem_Click(object sender, EventArgs e)
        {
            InfoRangee iRangee = currentMaille.width;
            iRangee.rangeeStab = true;
            int index = widthRangeeList.IndexOf(iRangee);
            ajouterColonneStab(index);
            setDiagStab();
            updatePanel();
        }

        /// <summary>
        /// Goes down column index. Cells matched by the four patterns are emptied instead of
        /// becoming stabilisers. Each pattern requires no left (7) or no right (3) neighbour, no
        /// cell above (1) or below (5), and a rangeeStab row descriptor on the remaining side
        /// neighbour.
        /// </summary>
        private void ajouterColonneStab(int index)
        {
            for (int i = 0; i < heightRangeeList.Count; i++)
            {
                InfoMaille im = listInfoMaille[i][index];

                bool g_2 = (im.tMaille[7] == null && im.tMaille[1] == null && im.tMaille[3] != null && im.tMaille[3].height.rangeeStab);
                bool g_2Report = (im.tMaille[3] == null && im.tMaille[1] == null && im.tMaille[7] != null && im.tMaille[7].height.rangeeStab);

                bool g_3 = (im.tMaille[7] == null && im.tMaille[5] == null && im.tMaille[3] != null && im.tMaille[3].height.rangeeStab);
                bool g_3D = (im.tMaille[3] == null && im.tMaille[5] == null && im.tMaille[7] != null && im.tMaille[7].height.rangeeStab);

                // Example: at row 0 of column 0 there is no left and no above cell, so if the
                // right neighbour's row is flagged, g_2 is true and the cell becomes empty.
                if (g_3 || g_3D || g_2 || g_2Report)
                {
                    im.isVide = true;
                }
                else if ((im.tMaille[7] != null && !im.tMaille[7].isVide) || (im.tMaille[3] != null && !im.tMaille[3].isVide))
                {
                    im.isStabilisateur = true;
                }
            }
        }

        /// <summary>
        /// Goes across row index, the same way as ajouterColonneStab with the axes swapped. Each
        /// pattern requires no left or no right neighbour, no cell above or below, and a rangeeStab
        /// column descriptor on the remaining vertical neighbour.
        /// </summary>
        private void ajouterLigneStab(int index)
        {
            for (int i = 0; i < widthRangeeList.Count; i++)
            {
                InfoMaille im = listInfoMaille[index][i];

                bool d_2 = (im.tMaille[7] == null && im.tMaille[1] == null && im.tMaille[5] != null && im.tMaille[5].width.rangeeStab);
                bool d_2Report = (im.tMaille[3] == null && im.tMaille[1] == null && im.tMaille[5] != null && im.tMaille[5].width.rangeeStab);

                bool d_3 = (im.tMaille[7] == null && im.tMaille[5] == null && im.tMaille[1] != null && im.tMaille[1].width.rangeeStab);
                bool d_3D = (im.tMaille[3] == null && im.tMaille[5] == null && im.tMaille[1] != null && im.tMaille[1].width.rangeeStab);

                if (d_3 || d_3D || d_2 || d_2Report)
                {
                    im.isVide = true;
                }
                else if ((im.tMaille[1] != null && !im.tMaille[1].isVide) || (im.tMaille[5] != null && !im.tMaille[5].isVide))
                {
                    im.isStabilisateur = true;
                }
            }
        }
        #endregion

        /// <summary>
        /// Works on the object returned by copier, so the dialog is given that copy and this form.
        /// After the modal dialog closes, nombreAuto is reset to 0 on every part counter of the
        /// copy.
        /// </summary>
        private void buttonDescenteDeCharge_Click(object sender, EventArgs e)
        {
            Metier.om_Volume structure = (Metier.om_Volume)uneStructure.copier();
            saveAvantDescenteDeCharge(structure);
            ENT_DescenteVolume uneDescente = new ENT_DescenteVolume(structure, this);
            uneDescente.ShowDialog();

            foreach (Metier.om_Structure.CompteurPiece compteur in structure.mesCompteursPiece)
            {
                compteur.nombreAuto = 0;
            }
        }
        #endregion

        /// <summary>
        /// Disposes of the designer components when called from Dispose, then hands off to the base
        /// form.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
