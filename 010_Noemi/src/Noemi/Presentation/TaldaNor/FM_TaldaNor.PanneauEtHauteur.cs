/*
 * Builds and redraws the editor's grid of cells (InfoMaille) and posts (InfoPoteau), and converts
 * that grid into the technical structure model. updatePanel is the central redraw. It scales the
 * grid to panelStruct and places the wall bars and pens. It then positions every cell and post,
 * refreshes each cell's neighbour array tMaille, runs the tower, console, floor and bracing
 * passes, and finally moves the row labels and add buttons. EnregistrementMailles reads those
 * neighbour arrays and post flags to fill a new StructureTec for uneStructure. The height-row
 * helpers insert or remove a row across the parallel lists heightRangeeList, listInfoMaille,
 * listInfoPoteau and heightPbMore, which must stay in step; the predicates decide whether a row
 * may be removed or take a console.
 */
using Noemi.Metier;
using Noemi.Metier.TaldaNor;
using Noemi.Metier.TaldaNor.AutoConfPlancher;
using Noemi.Presentation.TaldaNor.Graph;
using Noemi.Presentation.Utilitaires;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Windows.Forms;

namespace Noemi.Presentation.TaldaNor
{
    public partial class FM_TaldaNor : Form
    {
        /// <summary>
        /// Replaces uneStructure.structure with a new StructureTec filled from the form controls,
        /// the wall controls and every cell's flags. Only isSol is carried over from the previous
        /// structure. Centimetre dimensions are divided by 100, so largeur, longueur, X1 and Y1 are
        /// in metres while the cm fields keep the raw values.
        /// </summary>
        protected void EnregistrementMailles()
        {
            // The loops below append to these four index lists, so they are emptied first.
            uneStructure.indexConsoleWidth.Clear();
            uneStructure.indexConsoleHeight.Clear();
            uneStructure.indexExtensionWidth.Clear();
            uneStructure.indexExtensionHeight.Clear();

            // isSol is read before the replacement on the next line, because the new StructureTec
            // would otherwise lose it.
            bool isSol = uneStructure.structure.isSol;
            uneStructure.structure = new StructureTec();
            // isGC is true only when the second entry of cbb_TypeGC is selected.
            uneStructure.structure.isGC = this.cbb_TypeGC.SelectedIndex == 1;
            uneStructure.idTypeConsole = 1;

            uneStructure.structure.liaisonDecHaut = this.iLiaison.DecHaut;
            uneStructure.structure.liaisonIdHeight = this.iLiaison.Height;
            uneStructure.structure.liaisonPitch = this.iLiaison.Pitch;
            uneStructure.structure.isLiaisonInf = this.iLiaison.IsLiaisonInf;

            uneStructure.structure.isSol = isSol;
            // Each wall flag is true exactly when the matching wall control exists; updatePanel
            // sizes and places those controls.
            uneStructure.structure.isMurTop = (controlMurTop != null);
            uneStructure.structure.isMurBottom = (controlMurBottom != null);
            uneStructure.structure.isMurLeft = (controlMurLeft != null);
            uneStructure.structure.isMurRight = (controlMurRight != null);
            float largMaille = 0;
            float Y = 0;
            int numRow = 0;
            // Rows are read from last to first. updatePanel draws row index h downward, so the
            // bottom row on screen gets Y1 = 0 and Y grows upward. Example: heights 200 cm then
            // 300 cm in list order give a first structure row of largeur 3 at Y1 = 0, then largeur
            // 2 at Y1 = 3.
            for (int iRow = heightRangeeList.Count - 1; iRow >= 0; iRow--)
            {
                InfoRangee iHeight = heightRangeeList[iRow];
                // X restarts at 0 for every row.
                largMaille = 0;
                if (iHeight.isConsole)
                {
                    uneStructure.indexConsoleHeight.Add(iRow);
                }
                if (iHeight.isExtension)
                {
                    uneStructure.indexExtensionHeight.Add(iRow);
                }
                StructureRowTec iRowStruct = new StructureRowTec();
                uneStructure.structure.rows.Add(iRowStruct);
                iRowStruct.largeur = iHeight.cmDimension / 100f;
                iRowStruct.Y1 = Y;
                iRowStruct.cmLargeurMaille = iHeight.cmDimension;
                // X1 is the running sum of the earlier cells' lengths in this row. Example: widths
                // 250 and 300 cm give X1 = 0 and X1 = 2.5.
                for (int iCol = 0; iCol < widthRangeeList.Count; iCol++)
                {
                    InfoRangee iWidth = widthRangeeList[iCol];
                    if (iWidth.isConsole)
                    {
                        uneStructure.indexConsoleWidth.Add(iCol);
                    }
                    if (iWidth.isExtension)
                    {
                        uneStructure.indexExtensionWidth.Add(iCol);
                    }
                    InfoMaille maille = listInfoMaille[iRow][iCol];
                    // getPoteauMaille supplies the cell's posts. Indexes 0, 1, 2 and 3 feed IntG,
                    // IntD, ExtD and ExtG in that order, the same mapping the corner-console
                    // branch uses with the cell's own tPoteau.
                    InfoPoteau[] tPoteau = getPoteauMaille(iRow, iCol);
                    MailleVolumeTec iMaille = new MailleVolumeTec();

                    iRowStruct.mailles.Add(iMaille);
                    iMaille.longueur = iWidth.cmDimension / 100f;
                    iMaille.X1 = largMaille;
                    iMaille.cmLongeurMaille = iWidth.cmDimension;

                    // Side flags map Top to Int, Bottom to Ext, Left to G and Right to D. isTec
                    // becomes isAcces, and isRotationPlancher becomes isPorteeX.
                    iMaille.isAcces = maille.isTec;
                    iMaille.isPlancher = maille.isPlancher;
                    iMaille.isPorteeX = maille.isRotationPlancher;
                    iMaille.isMur = maille.isMur;
                    iMaille.isPoutre = maille.isPoutre;
                    iMaille.isPoteau = maille.isPoteau;
                    iMaille.isVide = maille.isVide;
                    iMaille.isLiaison = maille.isLiaison;
                    iMaille.isExtension = maille.isExtension;
                    iMaille.isConsole = maille.isConsole;
                    iMaille.isCadreInt = maille.IsCadreTop;
                    iMaille.isCadreExt = maille.IsCadreBottom;
                    iMaille.isCadreG = maille.IsCadreLeft;
                    iMaille.isCadreD = maille.IsCadreRight;
                    iMaille.isEntreeBasInt = maille.IsEntreeBasTop;
                    iMaille.isEntreeBasExt = maille.IsEntreeBasBottom;
                    iMaille.isEntreeBasG = maille.IsEntreeBasLeft;
                    iMaille.isEntreeBasD = maille.IsEntreeBasRight;
                    iMaille.isEntreeHautInt = maille.IsEntreeHautTop;
                    iMaille.isEntreeHautExt = maille.IsEntreeHautBottom;
                    iMaille.isEntreeHautG = maille.IsEntreeHautLeft;
                    iMaille.isEntreeHautD = maille.IsEntreeHautRight;
                    iMaille.isMDInt = maille.IsMDTop;
                    iMaille.isMDExt = maille.IsMDBottom;
                    iMaille.isMDG = maille.IsMDLeft;
                    iMaille.isMDD = maille.IsMDRight;

                    iMaille.isGcInt = maille.isGcTop;
                    iMaille.isGcExt = maille.isGcBottom;
                    iMaille.isGcG = maille.isGcLeft;
                    iMaille.isGcD = maille.isGcRight;

                    iMaille.isLiaisonInt = maille.IsLiaisonTop;
                    iMaille.isLiaisonExt = maille.IsLiaisonBottom;
                    iMaille.isLiaisonG = maille.IsLiaisonLeft;
                    iMaille.isLiaisonD = maille.IsLiaisonRight;

                    iMaille.isExtensionInt = maille.IsExtensionTop;
                    iMaille.isExtensionExt = maille.IsExtensionBottom;
                    iMaille.isExtensionG = maille.IsExtensionLeft;
                    iMaille.isExtensionD = maille.IsExtensionRight;

                    iMaille.isReversCadreMDInt = maille.IsDiagoReversTop;
                    iMaille.isReversCadreMDExt = maille.IsDiagoReversBottom;
                    iMaille.isReversCadreMDG = maille.IsDiagoReversLeft;
                    iMaille.isReversCadreMDD = maille.IsDiagoReversRight;

                    iMaille.isIntMDInt = maille.IsDiagoIntTop;
                    iMaille.isIntMDExt = maille.IsDiagoIntBottom;
                    iMaille.isIntMDG = maille.IsDiagoIntLeft;
                    iMaille.isIntMDD = maille.IsDiagoIntRight;

                    // For an extension cell, a simple post is kept only where the neighbours
                    // sharing that corner are not extensions. tMaille indexes, as the coordinates
                    // in setRotationPlancherCasParticulierLiaison show, are 0 north-west, 1 north,
                    // 2 north-east, 3 east, 4 south-east, 5 south, 6 south-west and 7 west. Post 0
                    // needs no neighbour test; post 1 also needs the east cell not to be an
                    // extension.
                    if (maille.isExtension)
                    {
                        if (tPoteau[0] != null && tPoteau[0].IsPoteauSimple)
                        {
                            iMaille.isPoteauSimpleIntG = true;
                        }
                        if (tPoteau[1] != null && tPoteau[1].IsPoteauSimple && InfoMaille.MailleIsNotExtension(maille.tMaille[3]))
                        {
                            iMaille.isPoteauSimpleIntD = true;
                        }
                        // Post 2 needs the south cell not to be an extension. It also needs the
                        // cell east of south, or the cell south of east, not to be an extension,
                        // or both south and east to be absent.
                        if (tPoteau[2] != null && tPoteau[2].IsPoteauSimple)
                        {
                            bool is31 = InfoMaille.MailleIsNotExtension(maille.tMaille[5]);
                            bool is32 = ((maille.tMaille[5] != null && InfoMaille.MailleIsNotExtension(maille.tMaille[5].tMaille[3])) ||
                                          (maille.tMaille[3] != null && InfoMaille.MailleIsNotExtension(maille.tMaille[3].tMaille[5])) || (maille.tMaille[5] == null && maille.tMaille[3] == null));
                            if (is31 && is32)
                            {
                                iMaille.isPoteauSimpleExtD = true;
                            }
                        }
                        // Post 3 needs both south and west not to be extensions, plus the same
                        // diagonal test routed through south and west.
                        if (tPoteau[3] != null && tPoteau[3].IsPoteauSimple)
                        {
                            bool is21 = InfoMaille.MailleIsNotExtension(maille.tMaille[5]);
                            bool is22 = InfoMaille.MailleIsNotExtension(maille.tMaille[7]);
                            bool is23 = ((maille.tMaille[5] != null && InfoMaille.MailleIsNotExtension(maille.tMaille[5].tMaille[7])) ||
                                          (maille.tMaille[7] != null && InfoMaille.MailleIsNotExtension(maille.tMaille[7].tMaille[5])) || (maille.tMaille[5] == null && maille.tMaille[7] == null));
                            if (is21 && is22 && is23)
                            {
                                iMaille.isPoteauSimpleExtG = true;
                            }
                        }
                    }
                    if (maille.isConsole)
                    {
                        // A console that is not a corner takes its post flags from Tec side
                        // neighbours. Each flag is blocked when a particular neighbour is a corner
                        // console. East sets ExtG unless south is a bottom-left corner. West sets
                        // IntD unless north is a top-right corner. North sets ExtD unless east is
                        // a bottom-right corner. South sets IntG unless west is a top-left corner.
                        if (!(maille.isConsoleCoinHautGauche() || maille.isConsoleCoinHautDroite() || maille.isConsoleCoinBasGauche() || maille.isConsoleCoinBasDroite()))
                        {
                            if (InfoMaille.MailleIsTec(maille.tMaille[3]) && !(maille.tMaille[5] != null && maille.tMaille[5].isConsoleCoinBasGauche()))
                            {
                                iMaille.isPoteauSimpleExtG = true;
                            }
                            if (InfoMaille.MailleIsTec(maille.tMaille[7]) && !(maille.tMaille[1] != null && maille.tMaille[1].isConsoleCoinHautDroite()))
                            {
                                iMaille.isPoteauSimpleIntD = true;
                            }
                            if (InfoMaille.MailleIsTec(maille.tMaille[1]) && !(maille.tMaille[3] != null && maille.tMaille[3].isConsoleCoinBasDroite()))
                            {
                                iMaille.isPoteauSimpleExtD = true;
                            }
                            if (InfoMaille.MailleIsTec(maille.tMaille[5]) && !(maille.tMaille[7] != null && maille.tMaille[7].isConsoleCoinHautGauche()))
                            {
                                iMaille.isPoteauSimpleIntG = true;
                            }
                        }
                        else
                        {
                            // Corner consoles copy the simple-post state from the cell's own
                            // tPoteau array instead of from getPoteauMaille.
                            iMaille.isPoteauSimpleIntG = (maille.tPoteau[0] != null && maille.tPoteau[0].IsPoteauSimple);
                            iMaille.isPoteauSimpleIntD = (maille.tPoteau[1] != null && maille.tPoteau[1].IsPoteauSimple);
                            iMaille.isPoteauSimpleExtG = (maille.tPoteau[3] != null && maille.tPoteau[3].IsPoteauSimple);
                            iMaille.isPoteauSimpleExtD = (maille.tPoteau[2] != null && maille.tPoteau[2].IsPoteauSimple);
                        }
                    }
                    largMaille += iMaille.longueur;
                }
                // Y advances by the row height only after every cell of the row has been stored.
                Y += iRowStruct.largeur;
                numRow += 1;
            }
        }

        /// <summary>
        /// Full redraw and recheck of the grid. majPlancher set to true also reruns the
        /// floor-orientation chain; with false, the current orientations are kept but are still
        /// checked.
        /// </summary>
        private void updatePanel(bool majPlancher)
        {
            // The early return happens before lGraphControl is cleared, so the previous graph list
            // stays in place while the window is minimized.
            if (WindowState == FormWindowState.Minimized)
            {
                return;
            }
            lGraphControl.Clear();
            // With no rows or no columns, nothing is drawn, lGraphControl stays empty and
            // validation is disabled.
            if (heightRangeeList.Count == 0 || widthRangeeList.Count == 0)
            {
                bt_Valider.Enabled = false;
                return;
            }
            // The validate button is enabled only while uneStructure is not locked.
            bt_Valider.Enabled = !uneStructure.isLock;
            panelStruct.SuspendLayout();
            decimal largeurStruct = widthRangeeList.Sum(iRangee => iRangee.cmDimension);
            decimal hauteurStruct = heightRangeeList.Sum(iRangee => iRangee.cmDimension);
            // The numeric boxes show the total grid size in metres.
            this.numericWidth.Value = largeurStruct / 100;
            this.numericHeight.Value = hauteurStruct / 100;

            // Each total includes a 30 cm margin for the row labels.
            decimal largeurStructTotal = largeurStruct + 30; //(+30: pour les labelRange gauche et droit    )
            decimal hauteurStructTotal = hauteurStruct + 30; //(+30: pour les labelRange haut et bas       )
            // The drawing is fitted into the area acW × acH: the panel size minus 55 px on the
            // left and top, and 15 px on the right and bottom.
            int minLeft = 55;
            int minTop = 55;
            int marge = 15;
            int marge2 = 15;
            int acW = panelStruct.Width - minLeft - marge;
            int acH = panelStruct.Height - minTop - marge2;
            decimal rapportXsurY;
            int posY;
            int posX;
            int margeLabels;
            // Picks the limiting axis so the whole grid fits the panel. rapportXsurY is
            // centimetres per pixel. Example: with acW = 800, acH = 400, a width of 600 and a
            // height of 300, 800/630 ≈ 1.27 is greater than 400/330 ≈ 1.21. Height limits, so
            // rapportXsurY = 330/400 = 0.825 and margeLabels = round(15/0.825) = 18. The drawing is
            // centred horizontally.
            if (((decimal)acW / largeurStructTotal) > ((decimal)acH / hauteurStructTotal))
            {
                rapportXsurY = hauteurStructTotal / acH;
                // margeLabels is the pixel size of the 15 cm label margin. The grid origin is
                // shifted by it so labels fit above and to the left.
                margeLabels = (int)Math.Round(15 / rapportXsurY);
                posY = (int)minLeft + margeLabels;
                posX = (int)((decimal)acW / 2 - largeurStructTotal / (rapportXsurY * 2)) + minTop + margeLabels;
            }
            else
            {
                rapportXsurY = largeurStructTotal / acW;
                margeLabels = (int)Math.Round(15 / rapportXsurY);
                posY = (int)((decimal)acH / 2 - hauteurStructTotal / (rapportXsurY * 2)) + minLeft + margeLabels;
                posX = (int)minTop + margeLabels;
            }

            // Wall bars are 5 px thick and run along the outer frame of the drawing, which extends
            // margeLabels beyond the grid on each side. The bottom and right bars are pulled back
            // 5 px so they stay inside that frame.
            if (controlMurTop != null)
            {
                controlMurTop.Top = posY - margeLabels;
                controlMurTop.Left = posX - margeLabels;
                controlMurTop.Width = (int)(largeurStructTotal / rapportXsurY);
                controlMurTop.Height = 5;
            }
            if (controlMurBottom != null)
            {
                controlMurBottom.Top = posY + (int)(hauteurStructTotal / rapportXsurY) - margeLabels - 5;
                controlMurBottom.Left = posX - margeLabels;
                controlMurBottom.Width = (int)(largeurStructTotal / rapportXsurY);
                controlMurBottom.Height = 5;
            }
            if (controlMurLeft != null)
            {
                controlMurLeft.Top = posY - margeLabels;
                controlMurLeft.Left = posX - margeLabels;
                controlMurLeft.Width = 5;
                controlMurLeft.Height = (int)(hauteurStructTotal / rapportXsurY);
            }
            if (controlMurRight != null)
            {
                controlMurRight.Top = posY - margeLabels;
                controlMurRight.Left = posX + (int)(largeurStructTotal / rapportXsurY) - margeLabels - 5;
                controlMurRight.Width = 5;
                controlMurRight.Height = (int)(hauteurStructTotal / rapportXsurY);
            }

            // Pens are disposed and rebuilt on every redraw because their width follows the scale.
            // PenWidth = 2 / rapportXsurY, which is 2 cm in pixels; rapportXsurY = 0.825 gives
            // about 2.42 px. The floor, access and error pens are twice as wide.
            Graph.PENS.DisposePens();
            float PenWidth = 1
                / (0.5f * (float)(float)rapportXsurY);
            PENS.pMaille = new Pen(Brushes.Black, PenWidth);
            PENS.pPlancher = new Pen(Brushes.LightSteelBlue, PenWidth * 2);
            PENS.pAcces = new Pen(Brushes.PaleVioletRed, PenWidth * 2);
            PENS.pLiaison1 = new Pen(Brushes.Black, PenWidth); // tiret
            PENS.pLiaison1.DashStyle = DashStyle.Dash;
            PENS.pLiaison2 = new Pen(Brushes.Black, PenWidth);
            PENS.pMD = new Pen(Brushes.Red, PenWidth);
            PENS.pConsole = new Pen(Brushes.ForestGreen, PenWidth);
            PENS.pMoisePlancher = new Pen(Brushes.LightSteelBlue, PenWidth);
            PENS.pEntree = new Pen(Brushes.Red, PenWidth);
            PENS.pGc = new Pen(Brushes.Violet, PenWidth);
            PENS.Erreur = new Pen(Brushes.Red, PenWidth * 2);
            // The floor and bracing error flags are reset before the checks below, so only this
            // pass can set them; majLabelBoutonErreur reads them at the end.
            configPlancher.reinitErreurPlancher();
            configPlancher.reinitErreurMoise();
            // Cells are placed left to right and top to bottom, each sized by its own Rectangle
            // once majGraph has run. Each cell's neighbour array is refreshed first.
            // listInfoPoteau[h][w] is the post at a cell's top-left corner. The extra bottom row
            // and right column of posts are placed only on the last row or column, so the post
            // grid must be one larger than the cell grid in each direction.
            int currentY = posY;
            for (int h = 0; h < heightRangeeList.Count; h++)
            {
                int currentX = posX;
                for (int w = 0; w < widthRangeeList.Count; w++)
                {
                    InfoMaille iMaille = listInfoMaille[h][w];
                    iMaille.tMaille = getMailleVoisine(h, w);
                    iMaille.majGraph(currentX, currentY, rapportXsurY);
                    lGraphControl.Add(iMaille);

                    InfoPoteau iPoteau = listInfoPoteau[h][w];
                    iPoteau.majGraph(currentX, currentY, rapportXsurY);
                    lGraphControl.Add(iPoteau);
                    // On the last row, the matching post in the bottom post row goes to the lower
                    // edge of this cell.
                    if (heightRangeeList.Count.Equals(h + 1))
                    {
                        InfoPoteau iPoteauToMaj = listInfoPoteau[listInfoPoteau.Count - 1][w];
                        iPoteauToMaj.majGraph(currentX, currentY + iMaille.Rectangle.Height, rapportXsurY);
                        lGraphControl.Add(iPoteauToMaj);
                    }

                    currentX = currentX + iMaille.Rectangle.Width;

                    // On the last column, the row's right-edge post is placed, plus the
                    // bottom-right corner post on the last row. currentY advances here, once per
                    // row, by that row's height.
                    if (widthRangeeList.Count.Equals(w + 1))
                    {
                        InfoPoteau iPoteau2 = listInfoPoteau[h][listInfoPoteau[h].Count - 1];
                        iPoteau2.majGraph(currentX, currentY, rapportXsurY);
                        lGraphControl.Add(iPoteau2);

                        if (heightRangeeList.Count.Equals(h + 1))
                        {
                            InfoPoteau iPoteauToMaj2 = listInfoPoteau[listInfoPoteau.Count - 1][listInfoPoteau[h].Count - 1];
                            iPoteauToMaj2.majGraph(currentX, currentY + iMaille.Rectangle.Height, rapportXsurY);
                            lGraphControl.Add(iPoteauToMaj2);
                        }
                        currentY = currentY + iMaille.Rectangle.Height;
                    }
                }
            }
            // These passes run only after the loop above has set every cell's tMaille;
            // suppConsoleImpossible, for one, reads those neighbours.
            majListTypeTour();
            suppConsoleImpossible();
            majMaille();
            majMailleTourIsolee(majPlancher);

            // The orientation chain runs only when majPlancher is true. The validation reset and
            // the checks after majCadreEntree run on every redraw.
            if (majPlancher)
            {
                configPlancher.setRotationPlancherCasParticulierLiaison();
                configPlancher.majRotationPlancher();
                configPlancher.majRotationPlancherConsole();
                configPlancher.majRotationPlancherLiaison();
                configPlancher.optimisationPlancherLiaison();
                configPlancher.verifFinalePlancher(); //doit etre la dernier modif plancher                    
            }
            majCadreEntree();
            configPlancher.reinitValidationRotationPlancher();
            configPlancher.verifSensPlancher();
            // The bracing check receives true when the lower liaison is selected or the height has
            // more than three levels.
            configPlancher.verifMoise(iLiaison.IsLiaisonInf || (iHauteur.nbNiv > 3));

            // Labels and add buttons are placed from the cell rectangles just computed: width
            // buttons at y = 3 px and height buttons at x = 2 px.
            updateControlWidth(3);
            updateControlHeight(2);

            majLabelChargePlancher();
            majLabelBoutonErreur();
            // majLl receives the total width and height in metres.
            majLl(Convert.ToSingle(largeurStruct / 100), Convert.ToSingle(hauteurStruct / 100));
            panelStruct.ResumeLayout();
            panelStruct.Refresh();
        }

        /// <summary>
        /// For every 4-, 6- and 9-post tower, the bottom entry frame is set, then the top one.
        /// </summary>
        private void majCadreEntree()
        {
            foreach (Tour4P iTour in listTour4P)
            {
                iTour.setCadreEntreeBas();
                iTour.setCadreEntreeHaut();
            }
            foreach (Tour6P iTour in listTour6P)
            {
                iTour.setCadreEntreeBas();
                iTour.setCadreEntreeHaut();
            }
            foreach (Tour9P iTour in listTour9P)
            {
                iTour.setCadreEntreeBas();
                iTour.setCadreEntreeHaut();
            }
        }

        /// <summary>
        /// Shows the combined message when both errors are present, otherwise the single error
        /// found. The auto-config button is visible whenever any error is shown. The button is
        /// moved 5 px below the label at the same width even while hidden.
        /// </summary>
        private void majLabelBoutonErreur()
        {
            if (configPlancher.isErreurMoise && configPlancher.isErreurPlancher)
            {
                labelErreur.Visible = true;
                labelErreur.Text = this.maRM.GetString("ErreurMoisePlancher");
                btConfigAuto.Visible = true;
            }
            else if (configPlancher.isErreurMoise)
            {
                labelErreur.Visible = true;
                labelErreur.Text = this.maRM.GetString("ErreurMoise");
                btConfigAuto.Visible = true;
            }
            else if (configPlancher.isErreurPlancher)
            {
                labelErreur.Visible = true;
                labelErreur.Text = this.maRM.GetString("ErreurPlancher");
                btConfigAuto.Visible = true;
            }
            else
            {
                labelErreur.Visible = false;
                btConfigAuto.Visible = false;
            }
            btConfigAuto.Location = new System.Drawing.Point(labelErreur.Left, (labelErreur.Bottom + 5));
            btConfigAuto.Width = labelErreur.Width;
        }

        private void majLabelChargePlancher()
        {
            // The displayed floor load is 150 kg/m² when at least one 300 × 300 cm liaison exists,
            // and 200 kg/m² otherwise.
            if (isLiaison3X3())
            {
                this.labelCharge.Text = this.maRM.GetString("chargeRepartie") + " : 150 kg/m²";
            }
            else
            {
                this.labelCharge.Text = this.maRM.GetString("chargeRepartie") + " : 200 kg/m²";
            }
        }

        /// <summary>
        /// determine si au moins une liaison 3X3 existe
        /// </summary>
        private bool isLiaison3X3()
        {
            // Returns on the first liaison cell measuring 300 cm in both directions; an empty grid
            // gives false.
            for (int h = 0; h < heightRangeeList.Count; h++)
            {
                for (int w = 0; w < widthRangeeList.Count; w++)
                {
                    InfoMaille maille = listInfoMaille[h][w];
                    if (maille.isLiaison && maille.rHeight.cmDimension == 300 && maille.rWidth.cmDimension == 300)
                    {
                        return true;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Clears every validation flag. Then, for each 300 × 300 cm liaison cell, it applies
        /// setRotationPlancherDamier to the cell, to each existing diagonal neighbour, and to that
        /// neighbour's outer diagonal and two outer side cells. That covers the centre plus a 2 × 2
        /// block at each corner of the surrounding 5 × 5 area; the centre's four side neighbours
        /// are not touched. Every call gets the row and column of the cell it targets.
        /// </summary>
        private void setRotationPlancherCasParticulierLiaison()
        {
            suppValidationPlancher();
            for (int h = 0; h < heightRangeeList.Count; h++)
            {
                for (int w = 0; w < widthRangeeList.Count; w++)
                {
                    InfoMaille maille = listInfoMaille[h][w];
                    if (maille.isLiaison && maille.rHeight.cmDimension == 300 && maille.rWidth.cmDimension == 300)
                    {
                        //le centre
                        maille.setRotationPlancherDamier(h, w);

                        //NO
                        if (maille.tMaille[0] != null)
                        {
                            InfoMaille NO = maille.tMaille[0];
                            // This is the 2 × 2 north-west block at rows h−2..h−1 and columns
                            // w−2..w−1; missing cells at the grid edge are skipped by the null
                            // checks.
                            NO.setRotationPlancherDamier(h - 1, w - 1);
                            if (NO.tMaille[0] != null) { NO.tMaille[0].setRotationPlancherDamier(h - 2, w - 2); }
                            if (NO.tMaille[1] != null) { NO.tMaille[1].setRotationPlancherDamier(h - 2, w - 1); }
                            if (NO.tMaille[7] != null) { NO.tMaille[7].setRotationPlancherDamier(h - 1, w - 2); }

                        }
                        //NE
                        if (maille.tMaille[2] != null)
                        {
                            InfoMaille NE = maille.tMaille[2];
                            NE.setRotationPlancherDamier(h - 1, w + 1);
                            if (NE.tMaille[1] != null) { NE.tMaille[1].setRotationPlancherDamier(h - 2, w + 1); }
                            if (NE.tMaille[2] != null) { NE.tMaille[2].setRotationPlancherDamier(h - 2, w + 2); }
                            if (NE.tMaille[3] != null) { NE.tMaille[3].setRotationPlancherDamier(h - 1, w + 2); }
                        }
                        //SE
                        if (maille.tMaille[4] != null)
                        {
                            InfoMaille SE = maille.tMaille[4];
                            SE.setRotationPlancherDamier(h + 1, w + 1);
                            if (SE.tMaille[3] != null) { SE.tMaille[3].setRotationPlancherDamier(h + 1, w + 2); }
                            if (SE.tMaille[4] != null) { SE.tMaille[4].setRotationPlancherDamier(h + 2, w + 2); }
                            if (SE.tMaille[5] != null) { SE.tMaille[5].setRotationPlancherDamier(h + 2, w + 1); }
                        }
                        //SO
                        if (maille.tMaille[6] != null)
                        {
                            InfoMaille SO = maille.tMaille[6];
                            SO.setRotationPlancherDamier(h + 1, w - 1);
                            if (SO.tMaille[5] != null) { SO.tMaille[5].setRotationPlancherDamier(h + 2, w - 1); }
                            if (SO.tMaille[6] != null) { SO.tMaille[6].setRotationPlancherDamier(h + 2, w - 2); }
                            if (SO.tMaille[7] != null) { SO.tMaille[7].setRotationPlancherDamier(h + 1, w - 2); }
                        }
                    }
                }
            }
        }

        private void suppValidationPlancher()
        {
            for (int h = 0; h < heightRangeeList.Count; h++)
            {
                for (int w = 0; w < widthRangeeList.Count; w++)
                {
                    // Applies to every cell, so setRotationPlancherCasParticulierLiaison starts
                    // with no orientation marked as validated.
                    listInfoMaille[h][w].isRotationPlancherValidée = false;
                }
            }
        }

        /// <summary>
        /// supprime les consoles flottantes, ex Liaison4P ,l'allimentation est fermer
        /// </summary>
        private void suppConsoleImpossible()
        {
            // A console that is not a corner and has no Tec cell to its north, east, south or west
            // is turned into an empty cell. Corner consoles are left as they are. It reads
            // tMaille, so it depends on neighbours refreshed by updatePanel.
            for (int h = 0; h < heightRangeeList.Count; h++)
            {
                for (int w = 0; w < widthRangeeList.Count; w++)
                {
                    InfoMaille maille = listInfoMaille[h][w];
                    if (maille.isConsole)
                    {
                        if (!maille.isConsoleCoinHautGauche() && !maille.isConsoleCoinHautDroite() && !maille.isConsoleCoinBasGauche() && !maille.isConsoleCoinBasDroite()
                            && InfoMaille.MailleIsNotTec(maille.tMaille[1]) && InfoMaille.MailleIsNotTec(maille.tMaille[3]) && InfoMaille.MailleIsNotTec(maille.tMaille[5]) && InfoMaille.MailleIsNotTec(maille.tMaille[7]))
                        {
                            maille.isVide = true;
                            continue;
                        }
                    }
                }
            }
        }

        private void updateControlWidth(int y)
        {
            // Centres each column label over its first-row cell and puts a "more" button on the
            // left edge of each column, plus one extra on the right edge of the last column.
            // widthPbMore must therefore hold one entry more than there are columns. The buttons
            // show only in volume mode.
            for (int iWidth = 0; iWidth < widthRangeeList.Count; iWidth++)
            {
                if (listInfoMaille.Count > 0)
                {
                    System.Drawing.Rectangle rec = listInfoMaille[0][iWidth].Rectangle;
                    int center = rec.Left + (rec.Width / 2);
                    widthRangeeList[iWidth].labelRangee.Left = center - widthRangeeList[iWidth].labelRangee.Width / 2;
                    widthPbMore[iWidth].Location = new System.Drawing.Point(rec.Left - widthPbMore[iWidth].Width / 2, y);
                    widthPbMore[iWidth].Visible = rb_ModeVolume.Checked;

                    if (iWidth == widthRangeeList.Count - 1)
                    {
                        widthPbMore[iWidth + 1].Location = new System.Drawing.Point(rec.Right - widthPbMore[iWidth].Width / 2, y);
                        widthPbMore[iWidth + 1].Visible = rb_ModeVolume.Checked;
                    }
                }
            }
        }

        private void updateControlHeight(int x)
        {
            // Mirror of updateControlWidth for rows: each label is centred on its first-column
            // cell. heightPbMore needs one entry more than there are rows, the last one sitting on
            // the bottom edge.
            for (int iHeight = 0; iHeight < heightRangeeList.Count; iHeight++)
            {
                if (listInfoMaille[0].Count > 0)
                {
                    System.Drawing.Rectangle rec = listInfoMaille[iHeight][0].Rectangle;
                    int center = rec.Top + (rec.Height / 2);
                    heightRangeeList[iHeight].labelRangee.Top = center - heightRangeeList[iHeight].labelRangee.Height / 2;
                    heightPbMore[iHeight].Location = new System.Drawing.Point(x, rec.Top - heightPbMore[iHeight].Height / 2);
                    heightPbMore[iHeight].Visible = rb_ModeVolume.Checked;

                    if (iHeight == heightRangeeList.Count - 1)
                    {
                        heightPbMore[iHeight + 1].Location = new System.Drawing.Point(x, rec.Bottom - heightPbMore[iHeight].Height / 2);
                        heightPbMore[iHeight + 1].Visible = rb_ModeVolume.Checked;
                    }
                }
            }
        }

        private void addHeightControls(int value)
        {
            // Appends the new row after the last one.
            this.addHeightControls(heightRangeeList.Count, value);
        }

        /// <summary>
        /// The label goes in at index, but the "more" button is appended at the end, because
        /// updateControlHeight matches buttons to row edges by position only. Adding the very first
        /// row appends a second button, so heightPbMore stays one longer than heightRangeeList.
        /// </summary>
        private void addHeightControls(int index, int value)
        {
            insertHeightLabelMaille(index, value);
            insertHeightPbMore(heightPbMore.Count);
            if (heightRangeeList.Count == 1)
            {
                insertHeightPbMore(heightPbMore.Count);
            }
        }

        /// <summary>
        /// Inserts a cell row at pos with one cell per column. Each cell pairs its column's rangee
        /// with heightRangeeList[pos], so the height rangee must already be inserted at pos.
        /// </summary>
        private void insertHeightControlMaille(int pos)
        {
            try
            {
                listInfoMaille.Insert(pos, new List<InfoMaille>());
                for (int i = 0, size = widthRangeeList.Count; i < size; i++)
                {
                    InfoRangee iWidth = this.widthRangeeList[i];
                    InfoRangee iHeight = this.heightRangeeList[pos];
                    InfoMaille iMaille = new InfoMaille(iWidth, iHeight, uneStructure);
                    listInfoMaille[pos].Add(iMaille);
                }
            }
            catch (Exception e)
            {                
                 throw e;
            }
        }

        /// <summary>
        /// Inserts a post row at pos with one post more than there are columns, or no posts when
        /// there are no columns.
        /// </summary>
        private void insertHeightControlPoteau(int pos)
        {
            try
            {
                listInfoPoteau.Insert(pos, new List<InfoPoteau>());
                int size = 0;
                if (widthRangeeList.Count > 0)
                {
                    size = widthRangeeList.Count + 1;
                }
                for (int i = 0; i < size; i++)
                {
                    InfoPoteau iPoteau = new InfoPoteau();
                    listInfoPoteau[pos].Add(iPoteau);
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        private void insertHeightLabelMaille(int index, int value)
        {
            // Creates the row's rangee and its clickable label. The minus button is added as a
            // child of the label, so it moves with it when updateControlHeight repositions the
            // label.
            InfoRangee iRangee = new InfoRangee(value, false, false);
            Control label = iRangee.createLabelRangee(false);
            label.Click += new System.EventHandler(this.labelMailleHeight_Click);
            heightRangeeList.Insert(index, iRangee);
            panelStruct.Controls.Add(label);

            Control bt_lessPanelHeight = iStructureTec.createPictureBoxLess(iRangee);
            bt_lessPanelHeight.Click += new System.EventHandler(this.bt_lessPanelHeight_Click);
            label.Controls.Add(bt_lessPanelHeight);
        }

        private void insertHeightPbMore(int index)
        {
            Control bt_morePanelHeight = iStructureTec.createPictureBoxMore();
            bt_morePanelHeight.Click += new System.EventHandler(bt_morePanelHeight_Click);
            heightPbMore.Insert(index, bt_morePanelHeight);
            panelStruct.Controls.Add(bt_morePanelHeight);
        }

        /// <summary>
        /// The row is removed only when neither the liaison nor the console attachment test
        /// matches; otherwise a message is shown and nothing changes.
        /// </summary>
        private void verifiedRmHeightControls(int index)
        {
            if (isAttLiaisonHeight(index))
            {
                this.showMsgIsLiaison();
            }
            else if (isConsoleHeight(index))
            {
                this.showMsgIsConsole();
            }
            else
            {
                rmHeightControls(index);
            }
        }

        private bool isAttLiaisonHeight(int index)
        {
            // True when some Tec or extension cell in the row has a liaison on one vertical side,
            // north or south, and no technical structure on the opposite side. It reads tMaille,
            // so it reflects the state left by the last updatePanel.
            bool isAttLiaison = false;

            for (int w = 0; w < widthRangeeList.Count; w++)
            {
                InfoMaille maille = listInfoMaille[index][w];
                if (maille.isTec || maille.isExtension)
                {
                    bool att31 = InfoMaille.MailleIsNotStructTec(maille.tMaille[1]) && InfoMaille.MailleIsLiaison(maille.tMaille[5]);
                    bool att32 = InfoMaille.MailleIsNotStructTec(maille.tMaille[5]) && InfoMaille.MailleIsLiaison(maille.tMaille[1]);
                    if (att31 || att32)
                    {
                        isAttLiaison = true;
                        break;
                    }
                }
            }
            return isAttLiaison;
        }

        private bool isAttNotLiaisonHeight(int index)
        {
            // The result is inverted: true when no Tec cell in the row has a liaison directly
            // above or below it. The index checks skip the missing neighbour on the first and last
            // rows. It reads listInfoMaille directly rather than tMaille.
            bool isAtt = false;

            for (int w = 0; w < widthRangeeList.Count; w++)
            {
                bool att1 = listInfoMaille[index][w].isTec;
                bool att2 = ((index != 0) && listInfoMaille[index - 1][w].isLiaison);
                bool att3 = ((index != (heightRangeeList.Count - 1)) && listInfoMaille[index + 1][w].isLiaison);

                if (att1 && (att2 || att3))
                {
                    isAtt = true;
                    break;
                }
            }
            return !isAtt;
        }

        private bool isLiaisonPossibleHeight(int index)
        {
            bool isOk = false;

            // True as soon as one cell of the row allows a liaison; false for a grid with no
            // columns.
            for (int w = 0; w < widthRangeeList.Count; w++)
            {
                if (listInfoMaille[index][w].isLiaisonPossible())
                {
                    isOk = true;
                    break;
                }
            }
            return isOk;
        }

        private void rmHeightControls(int index)
        {
            // Removes row index from every parallel list. The button removed is the last one,
            // because buttons are matched to edges by position. listInfoPoteau[index] is the post
            // row at the top of the removed cells, so the bottom post row remains. The redraw
            // passes true, so floor orientations are recomputed.
            InfoRangee tmp = this.heightRangeeList[index];
            tmp.rmControlRangee();
            heightRangeeList.Remove(tmp);
            Control pbTmp = this.heightPbMore.Last();
            panelStruct.Controls.Remove(pbTmp);
            heightPbMore.Remove(pbTmp);
            pbTmp.Dispose();
            List<InfoMaille> tMailleTmp = listInfoMaille[index];
            tMailleTmp.Clear();
            listInfoMaille.Remove(tMailleTmp);
            List<InfoPoteau> tPoteauTmp = listInfoPoteau[index];
            tPoteauTmp.Clear();
            listInfoPoteau.Remove(tPoteauTmp);
            updatePanel(true);
        }

        private bool isTecHeight(int index)
        {
            bool isTec = false;

            // Any-of scan: returns on the first Tec cell of the row.
            for (int i = 0; i < widthRangeeList.Count; i++)
            {
                if (listInfoMaille[index][i].isTec)
                {
                    isTec = true;
                    break;
                }
            }
            return isTec;
        }

        private bool isCadreLeftRight(int index)
        {
            bool isCadreCoté = false;

            // True when any cell of the row has a left or right frame.
            for (int i = 0; i < widthRangeeList.Count; i++)
            {
                if (listInfoMaille[index][i].IsCadreLeft || listInfoMaille[index][i].IsCadreRight)
                {
                    isCadreCoté = true;
                    break;
                }
            }
            return isCadreCoté;
        }

        private bool isLiaisonHeight(int index)
        {
            bool isLiaison = false;

            // True when any cell of the row is a liaison.
            for (int i = 0; i < widthRangeeList.Count; i++)
            {
                if (listInfoMaille[index][i].isLiaison)
                {
                    isLiaison = true;
                    break;
                }
            }
            return isLiaison;
        }

        private bool isConsoleHeight(int index)
        {
            // Same test as isAttLiaisonHeight, with a console in place of the liaison on the
            // opposite vertical side.
            bool isAttConsole = false;
            for (int w = 0; w < widthRangeeList.Count; w++)
            {
                InfoMaille maille = listInfoMaille[index][w];
                if (maille.isTec || maille.isExtension)
                {
                    bool att31 = InfoMaille.MailleIsNotStructTec(maille.tMaille[1]) && InfoMaille.MailleIsConsole(maille.tMaille[5]);
                    bool att32 = InfoMaille.MailleIsNotStructTec(maille.tMaille[5]) && InfoMaille.MailleIsConsole(maille.tMaille[1]);
                    if (att31 || att32)
                    {
                        isAttConsole = true;
                        break;
                    }
                }
            }
            return isAttConsole;
        }

        private bool isConsolePossibleHeight(int index)
        {
            bool isOk = true;
            // The first and last rows accept a console without any test.
            if (index == 0 || index == heightRangeeList.Count - 1)
            {
                isOk = true;
            }
            else
            {
                bool isVideBefore = true;
                bool isVideAfter = true;
                // A neighbouring row counts as empty when every cell in it is empty or a wall. The
                // inner row is accepted only when exactly one of the rows above and below is
                // empty. Example: an empty row above and a row with a Tec cell below give true;
                // both empty, or neither empty, gives false.
                for (int i = 0; i < widthRangeeList.Count; i++)
                {
                    if (!listInfoMaille[index - 1][i].isVide && !listInfoMaille[index - 1][i].isMur)
                    {
                        isVideBefore = false;
                        break;
                    }
                }
                for (int i = 0; i < widthRangeeList.Count; i++)
                {
                    if (!listInfoMaille[index + 1][i].isVide && !listInfoMaille[index + 1][i].isMur)
                    {
                        isVideAfter = false;
                        break;
                    }
                }
                isOk = (isVideBefore ^ isVideAfter); //Vraie si l'un des deux est vrai     
            }
            return isOk;
        }
    }
}
