/*
 * Automatic layout and upkeep of the Belrirel bay grid, where listInfoMaille holds one list of
 * InfoMaille per row, indexed [row][bay], and heightRangeeList and widthRangeeList hold the
 * matching row and column sizes. diagAuto places braces on the grid's outer faces, removeAllDiag
 * clears them, and majDiagDEnsemble and majDiagColision spread braces along rows and columns and
 * stagger them. plAuto sets each bay's deck orientation through majPl and then refreshes that
 * bay's control. The height controls change the shared hauteur value by half metres and show it
 * through afficherHauteur. construireStructureAuto rebuilds the grid from a width and a depth,
 * which repartition splits into bay sizes.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using Noemi.Metier;
using Noemi.Utilitaires;

namespace Noemi.Presentation.Volume
{
    /// <summary>
    /// The Belrirel form's members that its designer and code call and that it shares with the
    /// Volume form (FM_Volume, FM_Volume_DossierTec_Actuel): automatic bracing and decks, the
    /// grid's neighbours, walls, the height controls and the departure choices, taken over from
    /// the Volume form for the Belrirel sizes.
    /// </summary>
    public partial class FM_BelrirelVolume : Form
    {
        /// <summary>
        /// Belrirel bay sizes in cm by size id (0 unused); strMailleSizes[id - 1] is the label.
        /// The same sizes as the Belrirel ledger blocks (Constante.BlocMoiseBelrirel).
        /// </summary>
        public static readonly int[] cmMailleSizes = new int[] { 0, 35, 65, 100, 150, 200, 250, 300 };
        /// <summary>
        /// Seven labels for ids 1 to 7; for example, id 4 is 150 cm and its label is
        /// strMailleSizes[3], "1,50".
        /// </summary>
        public static readonly string[] strMailleSizes = new string[] { "0,35", "0,65", "1,00", "1,50", "2,00", "2,50", "3,00" };

        /// <summary>
        /// The Belrirel form has no bracing choice: braces are placed as the Volume form places
        /// them "en palée".
        /// </summary>
        private bool contreventementPalee => true;

        /// <summary>
        /// Places braces on the outer faces of the grid. In palée mode it places nb / 4 + 1 braces
        /// along each face, spread evenly from the first bay to the last. Any chosen position that
        /// is a wall or an empty bay is skipped and flagged. If any position was skipped, the user
        /// is told and isDiagoAuto is set to false. The braces at the other positions are kept
        /// either way.
        /// </summary>
        private void diagAuto()
        {
            // Any exception, including one from indexing an empty grid, is reported through
            // NoemiError, which both shows it and pushes it.
            try
            {

                // This flag only ever goes from false to true, so a single wall or empty bay at
                // any chosen position is enough to mark the whole automatic bracing as incomplete.
                bool isHoleInDiag = false;

                // Every row is taken to have the same number of bays as row 0.
                int nbMailleDansRangee = listInfoMaille[0].Count;
                int nbRangee = listInfoMaille.Count;

                if (contreventementPalee)
                {
                    //***************TOP & BOTTOM*****************
                    //sur la première et dernière rangée
                    int numDiagChevronT = nbMailleDansRangee / 4 + 1;
                    if (numDiagChevronT > 0)
                    {
                        // Position 0 is handled here because the loop below starts at i = 1. The
                        // corner bay [0][0] gets the top brace and the first bay of the last row
                        // gets the bottom brace.
                        if (listInfoMaille[0][0].isMur || listInfoMaille[0][0].isVide)
                        {
                            isHoleInDiag = true;
                        }
                        else
                        {
                            listInfoMaille[0][0].diagTop.addDiago(contreventementPalee);
                        }

                        if (listInfoMaille[nbRangee - 1][0].isMur || listInfoMaille[nbRangee - 1][0].isVide)
                        {
                            isHoleInDiag = true;
                        }
                        else
                        {
                            listInfoMaille[nbRangee - 1][0].diagBottom.addDiago(contreventementPalee);
                        }
                    }

                    // Bay index i * (n - 1) / (count - 1) spreads the braces from the first bay to
                    // the last. For 9 bays, count = 9 / 4 + 1 = 3, so the positions are 0, 8 / 2 =
                    // 4 and 8. With fewer than 4 bays, count is 1, so the loop does not run and
                    // there is no division by zero.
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
                                .addDiago(contreventementPalee);
                        }

                        if (listInfoMaille[nbRangee - 1][i * (nbMailleDansRangee - 1) / (numDiagChevronT - 1)].isMur ||
                            listInfoMaille[nbRangee - 1][i * (nbMailleDansRangee - 1) / (numDiagChevronT - 1)].isVide)
                        {
                            isHoleInDiag = true;
                        }
                        else
                        {
                            listInfoMaille[nbRangee - 1][i * (nbMailleDansRangee - 1) / (numDiagChevronT - 1)].
                                diagBottom.addDiago(contreventementPalee);
                        }
                    }

                    //***************LEFT & RIGHT*****************
                    //Sur la première et dernière maille de la rangée
                    int numDiagChevronLR = nbRangee / 4 + 1;
                    // Same spreading down the columns: the first bay of each chosen row takes a
                    // left brace and the last bay takes a right brace. For 5 rows, count = 5 / 4 +
                    // 1 = 2, so rows 0 and 4 are chosen.
                    if (numDiagChevronLR > 0)
                    {
                        if (listInfoMaille[0][0].isMur || listInfoMaille[0][0].isVide)
                        {
                            isHoleInDiag = true;
                        }
                        else
                        {
                            listInfoMaille[0][0].diagLeft.addDiago(contreventementPalee);
                        }

                        if (listInfoMaille[0][nbMailleDansRangee - 1].isMur ||
                            listInfoMaille[0][nbMailleDansRangee - 1].isVide)
                        {
                            isHoleInDiag = true;
                        }
                        else
                        {
                            listInfoMaille[0][nbMailleDansRangee - 1].diagRight.addDiago(contreventementPalee);
                        }
                    }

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
                                diagLeft.addDiago(contreventementPalee);
                        }

                        if (listInfoMaille[i * (nbRangee - 1) / (numDiagChevronLR - 1)][nbMailleDansRangee - 1].isMur ||
                            listInfoMaille[i * (nbRangee - 1) / (numDiagChevronLR - 1)][nbMailleDansRangee - 1].isVide)
                        {
                            isHoleInDiag = true;
                        }
                        else
                        {
                            listInfoMaille[i * (nbRangee - 1) / (numDiagChevronLR - 1)][nbMailleDansRangee - 1].
                                diagRight.addDiago(contreventementPalee);
                        }
                    }
                }

                else
                {
                    // Full perimeter: every bay of the first and last rows gets a top or bottom
                    // brace, and every row's first and last bay gets a left or right brace.
                    for (int j = 0; j < nbMailleDansRangee; j++)
                    {
                        if (listInfoMaille[0][j].isMur || listInfoMaille[0][j].isVide)
                        {
                            isHoleInDiag = true;
                        }
                        else
                        {
                            listInfoMaille[0][j].diagTop.addDiago(contreventementPalee);
                        }

                        if (listInfoMaille[nbRangee - 1][j].isMur || listInfoMaille[nbRangee - 1][j].isVide)
                        {
                            isHoleInDiag = true;
                        }
                        else
                        {
                            listInfoMaille[nbRangee - 1][j].diagBottom.addDiago(contreventementPalee);
                        }
                    }

                    for (int i = 0; i < nbRangee; i++)
                    {
                        if (listInfoMaille[i][0].isMur || listInfoMaille[i][0].isVide)
                        {
                            isHoleInDiag = true;
                        }
                        else
                        {
                            listInfoMaille[i][0].diagLeft.addDiago(contreventementPalee);
                        }

                        if (listInfoMaille[i][nbMailleDansRangee - 1].isMur ||
                            listInfoMaille[i][nbMailleDansRangee - 1].isVide)
                        {
                            isHoleInDiag = true;
                        }
                        else
                        {
                            listInfoMaille[i][nbMailleDansRangee - 1].diagRight.addDiago(contreventementPalee);
                        }
                    }
                }


                // Positions that could be braced keep their braces whatever the outcome; only the
                // message and the flag depend on a hole.
                if (isHoleInDiag)
                {
                    MessageBox.Show(maRM.GetString("InfoDiago"), maRM.GetString("Info"),
                                    MessageBoxButtons.OK, MessageBoxIcon.Information);
                    uneStructure.isDiagoAuto = false;
                }
                else
                {
                    uneStructure.isDiagoAuto = true;
                }
            }
            catch (Exception ex)
            {
                NoemiError error = new NoemiError("Error diagAuto",
                                                 "\nNoemi.Presentation.FM_BelrirelVolume.diagAuto()",
                                                 ex.Message);
                error.ShowError();
                error.PushError();
            }
        }

        /// <summary>
        /// Removes every brace in the grid. Each face that had a brace is set back to palée and its
        /// control is refreshed. Faces without a brace are not touched, so their isPalee value is
        /// kept.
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
        /// Goes through the rows in order and each row's bays in order. It passes the row index i
        /// and bay index j so that majPl can alternate decks like a checkerboard, then refreshes
        /// the bay's control with the new orientation.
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
        /// Chooses isRotationPlancher for one bay. Stair-side and stair-entrance bays follow their
        /// stair neighbour. In checkerboard mode, bays wider than 100 cm on both sides alternate.
        /// Otherwise the long side decides.
        /// </summary>
        private void majPl(InfoMaille iMaille, int i, int j)
        {
            int height = iMaille.height.cmDimension;
            int width = iMaille.width.cmDimension;

            if (iMaille.isMailleCoteEsc || iMaille.isMailleEntreeEsc)
            {
                // tMaille positions 1, 3, 5 and 7 are the top, right, bottom and left neighbours
                // (see eloc). The first stair neighbour found wins. A stair above or below gives
                // no rotation, and a stair to the right or left gives rotation. With no stair
                // neighbour, the bay's current orientation is left unchanged.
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
                // Only when both sides exceed 100 cm does the bay alternate. For example, 150 by
                // 200 alternates, but 100 by 250 falls back to the long-side rule and is rotated
                // because its height is greater than its width.
                if (Math.Min(height, width) > 100)
                {
                    // The XOR is true when the row and bay parities differ. So (0,1) and (1,0) are
                    // not rotated, while (0,0) and (1,1) are rotated.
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

            // The access trap is added after the orientation is chosen, using the trap type
            // currently selected in cbb_TrappeAcces.
            if (iMaille.isAcces)
            {
                iMaille.addAcces(cbb_TrappeAcces.SelectedIndex);
            }
        }

        /// <summary>
        /// Refreshes all four brace controls of every bay, for example after braces have been
        /// changed in bulk. Errors are reported like those in diagAuto.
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
                                                 "\nNoemi.Presentation.FM_BelrirelVolume.majControlDiag()",
                                                 ex.Message);
                error.ShowError();
                error.PushError();
            }
        }

        /// <summary>
        /// For each bay with a non-palée top or bottom brace, it asks getDiagoTop or getDiagoBottom
        /// for every index k of that bay's row and adds a non-palée brace to each result that is
        /// not null. Left and right braces are spread the same way down the bay's column, using
        /// every row index k. The work grows with rows × bays × (rows + bays).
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

        /// <summary>
        /// Finds the bay's row and column by looking up its height and width sizes in the two size
        /// lists, then steps one column left. It returns null on the first column.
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
        /// Steps one row up; returns null on the first row.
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
        /// Steps one column right; returns null on the last column.
        /// </summary>
        private InfoMaille getMailleRight(InfoMaille iMaille)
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
        /// Steps one row down; returns null on the last row.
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

        /// <summary>
        /// Adds a gray placeholder control for a wall to panelStruct. No position or size is set
        /// here, so the caller must place it using the returned control.
        /// </summary>
        private Control addMur()
        {
            Control noWear = new Control();

            noWear.BackColor = Color.Gray;
            panelStruct.Controls.Add(noWear);
            return noWear;
        }

        /// <summary>
        /// Checks hauteur against the two allowed wheel heights, each rounded to two decimals. If
        /// it matches neither, ENT_Hauteur_Roues asks for one. OK takes the chosen height,
        /// re-enables Valider and displays it. Cancel disables Valider and returns false. In every
        /// other case the method returns true.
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
        /// The TextChanged handler is unhooked while the text is written, so that this update does
        /// not re-enter tb_Hauteur_TextChanged.
        /// </summary>
        private void afficherHauteur()
        {
            tb_Hauteur.TextChanged -= tb_Hauteur_TextChanged;

            tb_Hauteur.Text = hauteur.ToString("0.00");

            tb_Hauteur.TextChanged += tb_Hauteur_TextChanged;

            // The scaffold height is one metre above the deck and the working height is two metres
            // above it; for example, a deck at 4.5 shows 5.5 m and 6.5 m. After that,
            // calcul_SortieSR recalculates from the new height.
            lb_HauteurEchafau.Text = Math.Round(hauteur + 1, 2).ToString() + " m";
            lb_HauteurTravail.Text = Math.Round(hauteur + 2, 2).ToString() + " m";
            calcul_SortieSR();
        }

        /// <summary>
        /// The working length and width add one metre to the scaffold sizes. The surface counts
        /// only deck bays, through getSurface, and the working surface is shown as dashes.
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
        /// The label's Tag holds the cbb_Calage index to select. A facade-departure label also
        /// forces departure choice 0.
        /// </summary>
        private void lb_DepFac_Click(object sender, System.EventArgs e)
        {
            this.cbb_Calage.SelectedIndex = Convert.ToInt32(((Label)sender).Tag);
            this.cbb_ChoixDepFacade.SelectedIndex = 0;
        }

        /// <summary>
        /// A base label moves the departure choice off 0 to 1, but it keeps choice 2 if that is
        /// already selected.
        /// </summary>
        private void lb_Base_Click(object sender, System.EventArgs e)
        {
            this.cbb_Calage.SelectedIndex = Convert.ToInt32(((Label)sender).Tag);
            if(this.cbb_ChoixDepFacade.SelectedIndex == 0)
                this.cbb_ChoixDepFacade.SelectedIndex = 1;
        }

        /// <summary>
        /// Recalculates the output first. For cbb_ChoixSR indexes 5 and above, it then checks the
        /// wheel height against the new wedging.
        /// </summary>
        private void cbb_Calage_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            this.calcul_SortieSR();
            if (this.cbb_ChoixSR.SelectedIndex >= 5)
            {
                this.choixHauteurRoues();
            }
        }

        private void cbb_AmarrageBache_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            // Choices 0 and 1 show the tie-down warning. The fitting combo is disabled only for 0,
            // and num_amarrage is enabled only for 1.
            int index = ((ComboBox)sender).SelectedIndex;
            if(index == 0 || index == 1)
            {
                MessageBox.Show(maRM.GetString("InfoAmarrage"), maRM.GetString("InfoAmarrageHeader"), 
                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            this.cbb_AmarrageRaccord.Enabled = index == 0 ? false : true;
            if(index == 1)
                this.num_amarrage.Enabled = true;
            else
                this.num_amarrage.Enabled = false;
        }

        /// <summary>
        /// The Up and Down arrow keys step hauteur by 0.5, with the same limits as the buttons: at
        /// most 50 and always above 0. Unlike the buttons, they do not run the stair check.
        /// </summary>
        private void tb_Hauteur_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
        {
            int keyPressValue = int.Parse(e.KeyValue.ToString());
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
                if(this.hauteur - 0.5m > decimal.Zero)
                {
                    this.hauteur -= 0.5m;
                    this.afficherHauteur();
                }
            }
        }

        /// <summary>
        /// The three InfoPlancher resource lines are joined with line breaks into a single message.
        /// </summary>
        private void pb_InfoPlancher_Click(object sender, System.EventArgs e)
        {
            MessageBox.Show(maRM.GetString("InfoPlancher1") + "\n"
                + maRM.GetString("InfoPlancher2") + "\n"
                + maRM.GetString("InfoPlancher3")
                , maRM.GetString("InfoPlancherHaut"), MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        /// <summary>
        /// Opens a new non-modal FM_InfoMurGC window on each click.
        /// </summary>
        private void pb_InfoGC_Click(object sender, System.EventArgs e)
        {
            new FM_InfoMurGC().Show();
        }

        private void cbb_ChoixSR_SelectedIndexChanged(object sender, System.EventArgs e)
        {

        }

        private void cbb_ChoixDepFacade_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            this.calcul_SortieSR();
        }

        /// <summary>
        /// Lifting forces pin choice 2 and locks the combo. Unchecking unlocks the combo but keeps
        /// the current choice.
        /// </summary>
        private void cb_Levage_CheckedChanged(object sender, System.EventArgs e)
        {
            if(this.cb_Levage.Checked)
            {
                this.cbb_Goupilles.Enabled = false;
                this.cbb_Goupilles.SelectedIndex = 2;
            }
            else
                this.cbb_Goupilles.Enabled = true;
        }

        /// <summary>
        /// hauteur is raised before the stair check. When stairs exist and choixHauteurEscalier
        /// refuses, the user is warned and the method returns without calling afficherHauteur.
        /// </summary>
        private void bt_hauteurUp_Click(object sender, System.EventArgs e)
        {
            if(this.hauteur + 0.5m <= new decimal(50))
            {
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
        /// Same as the up button, half a metre down, with the lower limit kept strictly above zero.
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

        /// <summary>
        /// Each array is indexed by a current choice. Departure facade 0 gives val_DP, 1 gives
        /// val_base and 2 gives -0.25. Departure choices 0 to 3 give 0.5, 1, 2 and 3 m. Finish id 0
        /// gives -1.0 and id 1 gives -0.5 and marks an end cap. Each index must fall inside its
        /// array; a SelectedIndex of -1 throws.
        /// </summary>
        private void bt_AffichCompoMont_Click(object sender, System.EventArgs e)
        {
            ENT_CompoMontant fm = new ENT_CompoMontant(Convert.ToSingle(this.hauteur));
            fm.hautBase = new float[] { FM_BelrirelVolume.val_DP, FM_BelrirelVolume.val_base, Convert.ToSingle(-0.25) }[this.cbb_ChoixDepFacade.SelectedIndex];
            fm.hautDepExt = new float[] { Convert.ToSingle(0.5), Convert.ToSingle(1.0), Convert.ToSingle(2.0), Convert.ToSingle(3.0) }[this.cbb_DepartExt.SelectedIndex];
            fm.hautDepInt = new float[] { Convert.ToSingle(0.5), Convert.ToSingle(1.0), Convert.ToSingle(2.0), Convert.ToSingle(3.0) }[this.cbb_DepartInt.SelectedIndex];
            fm.hautFinExt = new float[] { Convert.ToSingle(-1.0), Convert.ToSingle(-0.5) }[this.uneStructure.idFinitionExt];
            fm.hautFinInt = new float[] { Convert.ToSingle(-1.0), Convert.ToSingle(-0.5) }[this.uneStructure.idFinitionInt];
            fm.isEmboutExt = this.uneStructure.idFinitionExt == 1;
            fm.isEmboutInt = this.uneStructure.idFinitionInt == 1;
            fm.isGardeCorpsInt = false;
            fm.ShowDialog();
        }

        /// <summary>
        /// Reads the width and depth in metres and accepts only values above 0 and at most 150.
        /// Out-of-range values show a message and leave the grid unchanged.
        /// </summary>
        private void construireStructureAuto()
        {
            decimal dWidth = this.numericWidth.Value;
            decimal dHeight = this.numericHeight.Value;

            if(dWidth <= 0 || dHeight <= 0)
            {
                MessageBox.Show(maRM.GetString("InfoVolumeInf"));
                return;
            }
            if(dWidth > 150 || dHeight > 150)
            {
                MessageBox.Show(maRM.GetString("InfoVolumeSup"));
                return;
            }
            this.construireStructureAuto(dWidth, dHeight);
        }


        /// <summary>
        /// The handler unhooks itself so that resetting SelectedIndex here does not fire it again.
        /// Heights below 1.63 allow choices up to 1; heights from 1.63 up to 2.13 allow choices up
        /// to 2; heights from 2.13 up to 3.13 turn choice 4 into 3. For example, hauteur 2.0 with
        /// choice 3 is reset to 2.
        /// </summary>
        private void cbb_DepartExt_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Same height limits as the inner departure post (cbb_DepartInt_SelectedIndexChanged).
            cbb_DepartExt.SelectedIndexChanged -= cbb_DepartExt_SelectedIndexChanged;
            if ((float)hauteur < 1.63 && cbb_DepartExt.SelectedIndex >= 2)
            {
                MessageBox.Show("Le poteau de depart ne peut pas depasser la hauteur plancher", "Erreur hauteur départ", MessageBoxButtons.OK, MessageBoxIcon.Information);
                cbb_DepartExt.SelectedIndex = 1;
            }
            else if ((float)hauteur >= 1.63 && (float)hauteur < 2.13 && cbb_DepartExt.SelectedIndex >= 3)
            {
                MessageBox.Show("Le poteau de depart ne peut pas depasser la hauteur plancher", "Erreur hauteur départ", MessageBoxButtons.OK, MessageBoxIcon.Information);
                cbb_DepartExt.SelectedIndex = 2;
            }
            else if ((float)hauteur >= 2.13 && (float)hauteur < 3.13 && cbb_DepartExt.SelectedIndex == 4)
            {
                MessageBox.Show("Le poteau de depart ne peut pas depasser la hauteur plancher", "Erreur hauteur départ", MessageBoxButtons.OK, MessageBoxIcon.Information);
                cbb_DepartExt.SelectedIndex = 3;
            }
            cbb_DepartExt.SelectedIndexChanged += cbb_DepartExt_SelectedIndexChanged;
        }

        /// <summary>
        /// Two braces on the same face of neighbouring bays would meet on their shared post: along
        /// each row (top and bottom faces) and each column (left and right faces), the second of
        /// two such braces is moved up by half a metre.
        /// </summary>
        private void majDiagColision()
        {
            for (int i = 0; i < listInfoMaille.Count; i++)
            {
                for (int j = 0; j < listInfoMaille[i].Count; j++)
                {
                    InfoMaille im = listInfoMaille[i][j];
                    InfoMaille gauche = j > 0 ? listInfoMaille[i][j - 1] : null;
                    InfoMaille haut = i > 0 ? listInfoMaille[i - 1][j] : null;
                    // Bays are visited row by row, so the left or upper neighbour has already been
                    // set in this pass. A run of braced faces therefore alternates: three
                    // neighbouring top braces get 0, 0.5 and 0. Every face is rewritten on each
                    // call, so a face without a brace returns to 0.
                    im.diagTop.decalageDiag = (gauche != null && gauche.diagTop.isDiag && im.diagTop.isDiag && gauche.diagTop.decalageDiag == 0) ? 0.5f : 0f;
                    im.diagBottom.decalageDiag = (gauche != null && gauche.diagBottom.isDiag && im.diagBottom.isDiag && gauche.diagBottom.decalageDiag == 0) ? 0.5f : 0f;
                    im.diagLeft.decalageDiag = (haut != null && haut.diagLeft.isDiag && im.diagLeft.isDiag && haut.diagLeft.decalageDiag == 0) ? 0.5f : 0f;
                    im.diagRight.decalageDiag = (haut != null && haut.diagRight.isDiag && im.diagRight.isDiag && haut.diagRight.decalageDiag == 0) ? 0.5f : 0f;
                }
            }
        }

        /// <summary>
        /// Opens the row menu (sizes, bay types) for a column; the chosen item acts on
        /// currentRangee.
        /// </summary>
        private void showContextMenuDimensionWidth(InfoRangee iRangee)
        {
            // currentRangee and currentRangeeIsWidth stay set after the menu opens, so the item
            // handlers know which size and which list to act on.
            currentRangee = iRangee;
            currentRangeeIsWidth = true;
            menuDeg.majToolStripMenuDegagement(iRangee, widthRangeeList, hauteur);
            contextMenuStripRangee.Show(Control.MousePosition.X, Control.MousePosition.Y);
        }

        /// <summary>
        /// Same menu for a row, built from the height list, with currentRangeeIsWidth set to false.
        /// </summary>
        private void showContextMenuDimensionHeight(InfoRangee iRangee)
        {
            currentRangee = iRangee;
            currentRangeeIsWidth = false;
            menuDeg.majToolStripMenuDegagement(iRangee, heightRangeeList, hauteur);
            contextMenuStripRangee.Show(Control.MousePosition.X, Control.MousePosition.Y);
        }

        /// <summary>
        /// Rebuilds the grid for a width and a depth in metres, as FM_Volume does: whole bays of
        /// the default size, then the largest size that fits in the rest.
        /// </summary>
        private void construireStructureAuto(decimal width, decimal height)
        {
            // Always removes index 0 until the list is empty, so rmWidthControls must shrink
            // widthRangeeList or this loop never ends.
            while (widthRangeeList.Count > 0)
            {
                rmWidthControls(0);
            }
            while (heightRangeeList.Count > 0)
            {
                rmHeightControls(0);
            }
            // Combo index 0 maps to size id 1 (35 cm), because cmMailleSizes index 0 is unused.
            int idDefaut = cbb_MailleDefaut.SelectedIndex + 1;
            // The metres are rounded to centimetres, so 4.75 becomes 475. Each new size gets its
            // label at the end, its control at the new last index and one more expand button.
            // updatePanel redraws once after both directions are built.
            foreach (int idDimension in repartition((int)Math.Round(width * 100), idDefaut))
            {
                insertWidthLabelMaille(widthRangeeList.Count, idDimension);
                insertWidthControlM(widthRangeeList.Count - 1);
                insertWidthPbMore(widthPbMore.Count);
            }
            foreach (int idDimension in repartition((int)Math.Round(height * 100), idDefaut))
            {
                insertHeightLabelMaille(heightRangeeList.Count, idDimension);
                insertHeightControlM(heightRangeeList.Count - 1);
                insertHeightPbMore(heightPbMore.Count);
            }
            updatePanel();
        }

        /// <summary>
        /// Fills the length with as many default-size bays as fit, then adds the largest single
        /// size from 65 to 300 cm that fits in the rest. For example, 520 cm with a 200 cm default
        /// gives 200, 200 and then 100 for the remaining 120 cm. With a 150 cm default, 475 cm
        /// gives three bays of 150, because the 25 cm left over is smaller than any remainder size.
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
            // The search stops above id 1, so the 35 cm size is used only as the default and never
            // as a remainder.
            for (int id = cmMailleSizes.Length - 1; id > 1; id--)
            {
                if (cmMailleSizes[id] <= reste)
                {
                    ids.Add(id);
                    break;
                }
            }
            // A length shorter than both the default size and 65 cm would give no bay at all, so a
            // single 65 cm bay is used instead; 50 cm with a 150 cm default gives [2].
            if (ids.Count == 0)
            {
                ids.Add(2);
            }
            return ids;
        }

        /// <summary>
        /// Adds up width × depth in square metres for each deck bay; a 150 by 200 cm bay adds 1.5 ×
        /// 2 = 3 m².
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
        /// <summary>
        /// Stops at the first stair bay it finds. The inner break leaves the row, and the outer
        /// check then leaves the grid.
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

    }
}
