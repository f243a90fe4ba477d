/*
 * Drives the automatic layout of the structure grid and keeps its row dimensions and cell flags
 * consistent. The grid is held in widthRangeeList (columns), heightRangeeList (rows),
 * listInfoMaille indexed [row][column] and listInfoPoteau for posts. Automatic builds clear the
 * panel with removeAllPan, put back any wall controls still held in fields, then append rows and
 * columns, each followed by its post and cell insertions. Dimension context menus and the
 * paramModif* methods rewrite the cells of one row or column from the flags of its neighbours.
 * Most handlers end with updatePanel, which redraws from this shared state.
 */
#region

using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Resources;
using System.Windows.Forms;
using Belsalix.Metier.PDF;
using Belsalix.Presentation.Abstracts;
using Belsalix.Presentation.Utilitaires;
using Belsalix.Utils;
using Belsalix.Utils.Exceptions;
using Belsalix.Utils.Logging;
using Belsalix.Utilitaires;
using Belsalix.Metier;
using Belsalix.Metier.DXF;
using Belsalix.Metier.Outil;
using HorizontalAlignment = System.Windows.Forms.HorizontalAlignment;
using Belsalix.Reference.Volume;
using Belsalix.Presentation.TaldaNor.Explorer.Tools;

#endregion


namespace Belsalix.Presentation.TaldaNor;

public partial class FM_TaldaNor : Form {

        #region gestion automatique  
        /// <summary>
        /// Pressing Enter inside the automatic group box builds from the numeric width and height
        /// through the validating overload. Any other key does nothing here.
        /// </summary>
        private void groupBoxAuto_KeyDown(object sender, KeyEventArgs e) {
            if (e.KeyCode == Keys.Enter) {
                construireStructureAuto();
            }
        }

        /// <summary>
        /// Selectionne tout le texte d'un numeric quand on clic dessus.
        /// </summary>
        private void numeric_Enter(object sender, EventArgs e) {
            // The cast requires every control wired to this handler to be a NumericUpDown, or it
            // throws InvalidCastException. Selecting from 0 to Text.Length highlights the whole
            // value, so the next keystroke replaces it instead of being appended.
            var numeric = (NumericUpDown)sender;
            numeric.Select(0, numeric.Text.Length);
        }

        /// <summary>
        /// Routine permettant l'entré des décimal avec virgule.
        /// </summary>
        private void numericWidth_KeyPress(object sender, KeyPressEventArgs e) {
            // Only '.' is rewritten to ','. Any other key passes through unchanged, so the comma
            // is the decimal separator the user ends up typing.
            if (e.KeyChar == '.') {
                e.KeyChar = ',';
            }
        }

        /// <summary>
        /// Routine permettant l'entré des décimal avec virgule.
        /// </summary>
        private void numericHeight_KeyPress(object sender, KeyPressEventArgs e) {
            // Same substitution as the width handler, applied to the height numeric.
            if (e.KeyChar == '.') {
                e.KeyChar = ',';
            }
        }

        #endregion

        #region gestion pour la liaison
        /// <summary>
        /// Modifie la source de données des hauteurs décoffragées en fonction du platelage choisi.
        /// </summary>
        private void cb_platelage_CheckedChanged(object sender, EventArgs e) {
            // The TypeGC combo can only be chosen while decking is checked.
            cbb_TypeGC.Enabled = cb_Platelage.Checked;
            // Decking needs a stripped height of at least 2. The first two entries (0 m and 1 m)
            // are removed from the source, which assumes they sit at its start. Unchecking puts
            // them back at the front, and the value goes back to 0 if it was 2.
            bool zeroPresent = ((KeyValuePair<string, int>)bsDecHaut[0]).Value == 0;
            if (cb_Platelage.Checked && zeroPresent) {
                // The selection is raised before the removals so it never points at a removed
                // entry. Example: value 1 becomes 2, then 0 m and 1 m are removed.
                if ((int)cbb_DecHautLiaison.SelectedValue < 2) {
                    cbb_DecHautLiaison.SelectedValue = 2;
                }
                // Each RemoveAt(0) shifts the list, so two calls drop the first two entries (0 m,
                // then 1 m).
                bsDecHaut.RemoveAt(0);
                bsDecHaut.RemoveAt(0);
            }
            else if (!cb_Platelage.Checked && !zeroPresent) {
                // The old value is kept because inserting at the front can move the current
                // selection. Inserting 1 and then 0 at index 0 restores the order 0 m, 1 m, ...
                // Example: a stored 2, which is the value forced when decking was checked, maps
                // back to 0. A stored 3 stays 3.
                int ancienneValeur = (int)cbb_DecHautLiaison.SelectedValue;
                bsDecHaut.Insert(0, new KeyValuePair<string, int>((1).ToString() + " m", 1));
                bsDecHaut.Insert(0, new KeyValuePair<string, int>((0).ToString() + " m", 0));
                cbb_DecHautLiaison.SelectedValue = ancienneValeur == 2 ? 0 : ancienneValeur;
            }
            // After the list changes, every cell's floor flag is recomputed for the new decking
            // state, then all panels are redrawn.
            majPlancherLiaison();
            updatePanel(true);
        }

        /// <summary>
        /// Redessine les panels quand le plancher automatique est choisi.
        /// </summary>
        private void rb_plancher_CheckedChanged(object sender, System.EventArgs e) {
            // CheckedChanged fires on both check and uncheck. A redraw happens only when the
            // automatic floor option ends up checked.
            if (rb_plancherAuto.Checked ) {
                updatePanel(true);
            }
        }


        /// <summary>
        /// Quand on modifie la hauteur décoffrée modifie la struct
        /// </summary>
        private void cbb_DecHautLiaison_SelectedIndexChanged(object sender, EventArgs e) {
            // When iLiaison is null the selection is not stored anywhere. DecHaut takes the bound
            // value, not the index.
            if (iLiaison != null) {
                iLiaison.DecHaut = (int)cbb_DecHautLiaison.SelectedValue;
            }
        }

        /// <summary>
        /// Quand on modifie la hauteur modifie la struct
        /// </summary>
        private void cbb_HauteurLiaison_SelectedIndexChanged(object sender, EventArgs e) {
            if (iLiaison != null) {
                // Height stores SelectedIndex rather than SelectedValue, so the stored number
                // depends on the order of the items in the combo.
                iLiaison.Height = cbb_HauteurLiaison.SelectedIndex;
            }
        }

        /// <summary>
        /// Quand on modifie la pitch modifie la struct
        /// </summary>
        private void cbb_PitchLiaison_SelectedIndexChanged(object sender, EventArgs e) {
            if (iLiaison != null) {
                // Pitch stores the bound value, which must be an int for the cast to succeed.
                iLiaison.Pitch = (int)cbb_PitchLiaison.SelectedValue;
            }
        }

        /// <summary>
        /// Definit que la liaison sera en bas si check est vrai
        /// </summary>
        private void cb_liaisonInf_CheckedChanged(object sender, EventArgs e) {
            // The flag is stored only when iLiaison exists, but the panel is redrawn in every
            // case, because the position of the liaison changes the drawing.
            if (iLiaison != null) {
                iLiaison.IsLiaisonInf = cb_liaisonInf.Checked;
            }
            updatePanel(true);
        }

        #endregion

        #region hauteur
        void uC_HauteurFF_HauteurChanged(object sender, EventArgs e) { 
            
            // Permet d'actualiser le panel après un timer, ainsi la mise à jour n'est pas systématiquement
            // réalisé pour chaque augmentation ou diminution de valeur de la hauteur, car long en traitement

            timerHauteur.Stop();
            // Stop followed by Start resets the elapsed interval. A fast sequence of height
            // changes therefore produces a single tick after the last one.
            timerHauteur.Start(); 
        }

        void timerHauteur_Tick(object sender, EventArgs e) {
            // Stopping first makes each burst run this handler once. Otherwise the timer would
            // keep firing at its interval.
            timerHauteur.Stop();

            // Mini-tower settings are applied before the new height is computed.
            if (uneStructure.isMiniTour) {
                setMiniTour();
            }

            // The control's height is copied into iHauteur, and calculerHauteur derives nbNiv and
            // the other level data from it.
            iHauteur.hauteurFF = uC_HauteurFF.Hauteur;
            iHauteur.calculerHauteur();
            // The control's level count is compared with the computed nbNiv. If the control shows
            // 4 but fewer levels are computed, decking is turned off. If it shows 3 but more are
            // computed, decking is turned on. Other counts leave decking unchanged.
            if (uC_HauteurFF.NbNiv == 4 && iHauteur.nbNiv < uC_HauteurFF.NbNiv) {
                cb_Platelage.Checked = false;
            }
            else if (uC_HauteurFF.NbNiv == 3 && iHauteur.nbNiv > uC_HauteurFF.NbNiv) {
                cb_Platelage.Checked = true;
            }
            // Trapdoor floor visibility depends on NbNiv and isNiv50, both of which may have just
            // changed.
            modifyCB_PlancherTrappe();
            // The height is computed again after the decking checkbox and trapdoor visibility are
            // updated, so the liaison group box and the redraw read current values.
            iHauteur.calculerHauteur();
            majGroupBoxLiaison();
            updatePanel(false);
        }

        #endregion

        /// <summary>
        /// Visualisation du cb 'plancher trappe' uniquement sur les rentrées 0.5 et 1.0.
        /// </summary>
        private void modifyCB_PlancherTrappe() {
            // Visible only for at most one level and when isNiv50 is false. Example: NbNiv 1 with
            // isNiv50 false shows it; NbNiv 2 hides it whatever isNiv50 is.
            cb_plancherTrappe.Visible = uC_HauteurFF.NbNiv <= 1 && !iHauteur.isNiv50;
        }

        #region events panel

        /// <summary>
        /// Affiche une fenetre d'information liaison.
        /// </summary>
        private void pb_infoLiaison_Click(object sender, EventArgs e) {
            // A new non-modal window is created on each click, so several can be open at once.
            FM_InfoLiaison fInfoLiaison = new FM_InfoLiaison();
            fInfoLiaison.Show();
        }

        /// <summary>
        /// Redessine les panels.
        /// </summary>
        private void rb_Console_CheckedChanged(object sender, System.EventArgs e) {
            // Any change of the console option triggers a full redraw.
            updatePanel(true);
        }

        /// <summary>
        /// Traitement du clique sur mur haut.
        /// </summary>
        private void pictureBoxMurHaut_Click(object sender, System.EventArgs e) {
            // Each click toggles the top wall. With no control, addControlMur creates one and the
            // field keeps it. Otherwise the control is removed from panelStruct and the field
            // cleared. The null state of this field is what the automatic builders check when they
            // re-add walls after removeAllPan.
            if (controlMurTop == null) {
                controlMurTop = addControlMur();
            }
            else {
                panelStruct.Controls.Remove(controlMurTop);
                controlMurTop = null;
            }
            updatePanel(false);
        }

        /// <summary>
        /// Traitement du click sur mur bas.
        /// </summary>
        private void pictureBoxMurBas_Click(object sender, System.EventArgs e) {
            // Same toggle as the top wall, using controlMurBottom.
            if (controlMurBottom == null) {
                controlMurBottom = addControlMur();
            }
            else {
                panelStruct.Controls.Remove(controlMurBottom);
                controlMurBottom = null;
            }
            updatePanel(false);
        }

        /// <summary>
        /// Traitement du click sur mur gauche.
        /// </summary>
        private void pictureBoxMurGauche_Click(object sender, System.EventArgs e) {
            // Same toggle as the top wall, using controlMurLeft.
            if (controlMurLeft == null) {
                controlMurLeft = addControlMur();
            }
            else {
                panelStruct.Controls.Remove(controlMurLeft);
                controlMurLeft = null;
            }
            updatePanel(false);
        }

        /// <summary>
        /// Traitement du clique sur mur droit.
        /// </summary>
        private void pictureBoxMurDroite_Click(object sender, System.EventArgs e) {
            // Same toggle as the top wall, using controlMurRight.
            if (controlMurRight == null) {
                controlMurRight = addControlMur();
            }
            else {
                panelStruct.Controls.Remove(controlMurRight);
                controlMurRight = null;
            }
            updatePanel(false);
        }
        #endregion

        #region AUTOMATIC STRUCTURES CREATION

        /// <summary>
        /// 0p : dimensions Paire sans Console
        /// </summary>
        private void uC_Clavetage_Auto0pClick(object sender, EventArgs e) {
            // A fixed 1.5 m by 1.5 m build goes straight to the public overload, skipping the 0 to
            // 150 range check of the numeric inputs.
            construireStructureAuto(1.5m, 1.5m);
        }

        /// <summary>
        /// 2p : dimensions Paire avec Console
        /// </summary>
        private void uC_Clavetage_Auto2pClick(object sender, EventArgs e) {
            // removeAllPan clears the panel, including wall controls. Walls still held in their
            // fields are added back so they survive the rebuild.
            removeAllPan();
            if (controlMurTop != null) {
                panelStruct.Controls.Add(controlMurTop);
            }
            if (controlMurBottom != null) {
                panelStruct.Controls.Add(controlMurBottom);
            }
            if (controlMurLeft != null) {
                panelStruct.Controls.Add(controlMurLeft);
            }
            if (controlMurRight != null) {
                panelStruct.Controls.Add(controlMurRight);
            }
            try { 
                // dimension en largeur de la structure
                addWidthControls(150);
                insertWidthControlPoteau(widthRangeeList.Count-1);
                insertWidthControlMaille(widthRangeeList.Count-1);
                addWidthControls(70);
                insertWidthControlPoteau(widthRangeeList.Count-1);
                insertWidthControlMaille(widthRangeeList.Count-1);
                addWidthControls(150);
                insertWidthControlPoteau(widthRangeeList.Count-1);
                insertWidthControlMaille(widthRangeeList.Count-1);

                // dimensions en hauteur de la structure
                addHeightControls(0, 150);
                insertHeightControlPoteau(0);
                insertHeightControlMaille(0);
                insertHeightControlPoteau(0);

                // In every row, the middle 70 cm column (index 1) is marked as both beam and post.
                for (int i = 0; i < heightRangeeList.Count; i++) {
                    listInfoMaille[i][1].isPoutre = true;
                    listInfoMaille[i][1].isPoteau = true;
                }
            }
            catch (Exception ex) {
                BelsalixError err = new BelsalixError(maRM.GetString("Erreur"),
                    "\nBelsalix.Presentation.FM_Volume.addPanelAuto()", ex.Message);
                err.ShowError();
                err.PushError();
                throw ex;
            }
            updatePanel(true);
        }

        /// <summary>
        /// 4p : dimensions Paire avec Console en haut
        /// </summary>
        private void uC_Clavetage_Auto4pClick(object sender, EventArgs e) {
            // Walls are restored after the panel is cleared, as in the 2p build.
            removeAllPan();
            if (controlMurTop != null) {
                panelStruct.Controls.Add(controlMurTop);
            }
            if (controlMurBottom != null) {
                panelStruct.Controls.Add(controlMurBottom);
            }
            if (controlMurLeft != null) {
                panelStruct.Controls.Add(controlMurLeft);
            }
            if (controlMurRight != null) {
                panelStruct.Controls.Add(controlMurRight);
            }
            try {
                // dimension en largeur de la structure
                addWidthControls(150);
                insertWidthControlPoteau(widthRangeeList.Count-1);
                insertWidthControlMaille(widthRangeeList.Count-1);
                addWidthControls(70);
                insertWidthControlPoteau(widthRangeeList.Count-1);
                insertWidthControlMaille(widthRangeeList.Count-1);
                addWidthControls(150);
                insertWidthControlPoteau(widthRangeeList.Count-1);
                insertWidthControlMaille(widthRangeeList.Count-1);

                // dimensions en hauteur de la structure
                addHeightControls(0, 150);
                insertHeightControlPoteau(0);
                insertHeightControlMaille(0);
                addHeightControls(0, 70);
                insertHeightControlPoteau(0);
                insertHeightControlMaille(0);
                addHeightControls(0, 150);
                insertHeightControlPoteau(0);
                insertHeightControlMaille(0);
                insertHeightControlPoteau(0);

                // on rajoute les bordures basHaut
                for (int i = 0; i < heightRangeeList.Count; i++) {
                    listInfoMaille[i][1].isPoutre = true;
                }
                for (int j = 0; j < widthRangeeList.Count; j++) {
                    listInfoMaille[1][j].isPoutre = true;
                }
                listInfoMaille[1][1].isPoteau = true;
                listInfoMaille[1][1].isPoutre = false;
            }
            catch (Exception ex) {
                BelsalixError err = new BelsalixError(maRM.GetString("Erreur"),
                    "\nBelsalix.Presentation.FM_Volume.addPanelAuto()", ex.Message);
                err.ShowError();
                err.PushError();
                throw ex;
            }
            updatePanel(true);
        }

        /// <summary>
        /// roulant 4p : dimensions Paire sans Console
        /// </summary>
        private void uC_Roulant_Auto4pClick(object sender, EventArgs e) {
            construireStructureAuto(1.5m, 1.5m);
        }

        /// <summary>
        /// roulant 6p : dimensions Paire sans Console
        /// </summary>
        private void uC_Roulant_Auto6pClick(object sender, EventArgs e) {
            construireStructureAuto(3m, 1.5m);
        }

        /// <summary>
        /// The numeric values are metres. Zero or negative values show InfoVolumeInf, and values
        /// above 150 show InfoVolumeSup. In either case no build takes place. Example: 2.5 by 0
        /// stops at the first check.
        /// </summary>
        private void construireStructureAuto() {
            decimal largeur = numericWidth.Value;
            decimal hauteur = numericHeight.Value;
            if (largeur <= 0 || hauteur <= 0) {
                MessageBox.Show(maRM.GetString("InfoVolumeInf"));
                return;
            }
            if (largeur > 150 || hauteur > 150) {
                MessageBox.Show(maRM.GetString("InfoVolumeSup"));
                return;
            }
            construireStructureAuto(largeur, hauteur);
        }

        /// <summary>
        /// The current wall controls are kept across the rebuild by adding them back to panelStruct
        /// after removeAllPan.
        /// </summary>
        public void construireStructureAuto(decimal width, decimal height) {
            removeAllPan();
            if (controlMurTop != null) {
                panelStruct.Controls.Add(controlMurTop);
            }
            if (controlMurBottom != null) {
                panelStruct.Controls.Add(controlMurBottom);
            }
            if (controlMurLeft != null) {
                panelStruct.Controls.Add(controlMurLeft);
            }
            if (controlMurRight != null) {
                panelStruct.Controls.Add(controlMurRight);
            }

            // Metres are turned into whole centimetres by truncation. Example: 1.5 gives 150, and
            // 2.345 gives 234. Width uses the length settings (LongueurTec, LongueurLiaison);
            // height uses the width settings (LargeurTec, LargeurLiaison).
            int largeurCm = (int)(width * 100);
            var widthList = repTec(largeurCm, (int)cbb_LongueurTec.SelectedValue, (int)cbb_LongueurLiaison.SelectedValue);
            int hauteurCm = (int)(height * 100);
            var heightList = repTec(hauteurCm, (int)cbb_LargeurTec.SelectedValue, (int)cbb_LargeurLiaison.SelectedValue);

            // Each list entry becomes one column or row, and its bool tells addPanelAuto whether
            // that column or row is a liaison.
            addPanelAuto(widthList, heightList);
        }

        /// <summary>
        /// Calcule une structure automatique en fonction du standard en memoire.
        /// Liaisons gere automatiquement.
        /// </summary>
        private List<Tuple<bool, int>> repTec(decimal length, int cmDefTec, int cmDefLiais) {
            // The result alternates tower (true) and liaison (false) entries with their sizes in
            // cm. Its first entry is always a tower, whatever the length.
            List<Tuple<bool, int>> typeList = new List<Tuple<bool, int>>();

            int dimCalc = 0;
            // A tower plus liaison pair is appended as long as, after one more pair, there is
            // still room for two towers. Example: length 700, tower 150, liaison 70: 700 - 0 - 220
            // = 480 is at least 300, so a pair is added (dimCalc 220). Then 700 - 220 - 220 = 260
            // is below 300, so the loop stops.
            while ( (length - dimCalc - (cmDefTec + cmDefLiais)) >= (cmDefTec * 2) ) {
                typeList.Add(Tuple.Create(true, cmDefTec));
                dimCalc += cmDefTec;
                typeList.Add(Tuple.Create(false, cmDefLiais));
                dimCalc += cmDefLiais;
            }

            // temp is the length still to fill. In the 700 cm example it is 480.
            var temp = length - dimCalc;
            // With room for two towers plus at least 35 cm, a liaison size is picked from
            // cmLiaisonSizes. The code takes the entry just before the first size greater than
            // temp minus two towers (180 in the example). If no size is greater, the liaison stays
            // at 35.
            if (temp >= cmDefTec * 2 + 35) {
                int liaison = 35;
                for (int i = 0; i < InfoStructureTec.cmLiaisonSizes.Length; i++) {
                    if (InfoStructureTec.cmLiaisonSizes[i] > temp - (cmDefTec * 2)) {
                        liaison = InfoStructureTec.cmLiaisonSizes[i - 1];
                        break;
                    }
                }
                // The leftover is closed with tower, chosen liaison, tower. Example: 700 cm gives
                // T150, L70, T150, L(picked), T150.
                typeList.Add(Tuple.Create(true, cmDefTec));

                dimCalc += cmDefTec;
                if (liaison >= 0) {
                    typeList.Add(Tuple.Create(false, liaison));
                    dimCalc += cmDefLiais;
                }
                typeList.Add(Tuple.Create(true, cmDefTec));
                dimCalc += cmDefTec;

            } else if (temp >= cmDefTec * 2) {
                typeList.Add(Tuple.Create(true, cmDefTec));
                typeList.Add(Tuple.Create(true, cmDefTec));
            } else {
                // Less than two towers' worth left gives a single tower. Example: 200 cm gives
                // T150.
                typeList.Add(Tuple.Create(true, cmDefTec));
            }
            return typeList;
        }

        /// <summary>
        /// Column and row indexes of the grid follow the list order, because each entry adds
        /// exactly one column or row.
        /// </summary>
        private void addPanelAuto(List<Tuple<bool, int>> width, List<Tuple<bool, int>> height) {
            try {
                for (int i = 0; i < width.Count; i++) {
                    int temp = width[i].Item2;
                    // Each column is appended, then its post line and cell column are inserted at
                    // the new last index.
                    addWidthControls(temp);
                    insertWidthControlPoteau(widthRangeeList.Count - 1);
                    insertWidthControlMaille(widthRangeeList.Count - 1);
                }
                for (int i = 0; i < height.Count; i++) {
                    int temp = height[i].Item2;
                    addHeightControls(temp);
                    insertHeightControlPoteau(heightRangeeList.Count - 1);
                    insertHeightControlMaille(heightRangeeList.Count - 1);
                    // After the last row, one extra post line is inserted at Count, closing the
                    // bottom edge of the grid.
                    if (i == height.Count - 1) {
                        insertHeightControlPoteau(heightRangeeList.Count);
                    }
                }

                // For each liaison column (Item1 false), every cell in that column becomes a
                // liaison. Its floor follows the decking checkbox. Example: for T150, L70, T150,
                // all cells of column 1 are flagged.
                for (int j = 0; j < width.Count; j++) {
                    if (!width[j].Item1) {
                        for (int i = 0; i < heightRangeeList.Count; i++) {
                            listInfoMaille[i][j].isLiaison = true;
                            listInfoMaille[i][j].isPlancher = cb_Platelage.Checked;
                        }
                    }
                }
                // Same for liaison rows: here j is the row and i the column, so
                // listInfoMaille[j][i] walks across row j.
                for (int j = 0; j < height.Count; j++) {
                    if (!height[j].Item1) {
                        for (int i = 0; i < widthRangeeList.Count; i++) {
                            listInfoMaille[j][i].isLiaison = true;
                            listInfoMaille[j][i].isPlancher = cb_Platelage.Checked;
                        }
                    }
                }

            } catch (Exception ex) {
                BelsalixError err = new BelsalixError(maRM.GetString("Erreur"),
                    "\nBelsalix.Presentation.FM_Volume.addPanelAuto()", ex.Message);
                err.ShowError();
                err.PushError();
                throw ex;
            }
            updatePanel(true);
        }

        #endregion

        #region dimensions extension
        /// <summary>
        /// Parametre la contextMenu pour une hauteur puis l'affiche a la position souris.
        /// </summary>
        private void showContextMenuDimensionHeight(InfoRangee iRangee) {
            // A row that is not in heightRangeeList gives -1, and no menu is shown.
            int indexInHeightRangeeList = heightRangeeList.IndexOf(iRangee);
            if (indexInHeightRangeeList >= 0) {
                // The allowed size starts at 35 to 300 cm and is narrowed by the first matching
                // case. Extension rows allow 35 to 70, console rows 35 to 150, tower or frame rows
                // 100 to 150. A row that is none of these and not a liaison allows 35 to 300 and
                // is marked as a mini-tower dimension. Because the first match wins, an extension
                // row gets 35 to 70 even if it is also a tower row.
                int MiDim = 35;
                int MaDim = 300;
                bool isMiniTourDim = false;
                
                if (iRangee.isExtension) {
                    MiDim = 35;
                    MaDim = 70;
                }
                else if (iRangee.isConsole) {
                    MiDim = 35;
                    MaDim = 150;
                }
                else if (isTecHeight(indexInHeightRangeeList)) {
                    MiDim = 100;
                    MaDim = 150;
                }
                else if (isCadreLeftRight(indexInHeightRangeeList)) {
                    MiDim = 100;
                    MaDim = 150;
                }
                else if (!isLiaisonHeight(indexInHeightRangeeList)) {
                    isMiniTourDim = true;
                }
                majContextMenuDimension(iRangee.cmDimension, MiDim, MaDim, isMiniTourDim);

                // currentRangee and currentRangeeIsWidth record which row or column the menu acts
                // on; false means a height row.
                contextMenuStripRangee.Show(MousePosition.X, MousePosition.Y);
                currentRangee = iRangee;
                currentRangeeIsWidth = false;
            }
        }

        /// <summary>
        /// Parametre la contextMenu pour une largeur puis l'affiche a la position souris.
        /// </summary>
        private void showContextMenuDimensionWidth(InfoRangee iRangee) {
            // Mirror of the height menu for columns, using the width tests, and it sets
            // currentRangeeIsWidth to true.
            int indexInWidthRangeeList = widthRangeeList.IndexOf(iRangee);
            if (indexInWidthRangeeList >= 0) {
                int MiDim = 35;
                int MaDim = 300;
                bool isMiniTourDim = false;

                if (iRangee.isExtension) {
                    MiDim = 35;
                    MaDim = 70;
                }
                else if (iRangee.isConsole) {
                    MiDim = 35;
                    MaDim = 150;
                }
                else if (isTecWidth(indexInWidthRangeeList)) {
                    MiDim = 100;
                    MaDim = 150;
                }
                else if (isCadreTopBottom(indexInWidthRangeeList)) {
                    MiDim = 100;
                    MaDim = 150;
                }
                else if (!isLiaisonWidth(indexInWidthRangeeList)) {
                    isMiniTourDim = true;
                }

                majContextMenuDimension(iRangee.cmDimension, MiDim, MaDim, isMiniTourDim);
                contextMenuStripRangee.Show(MousePosition.X, MousePosition.Y);
                currentRangee = iRangee;
                currentRangeeIsWidth = true;
            }
        }        

        /// <summary>
        /// Parametre les mailles correspondantes en extension en hauteur.
        /// </summary>
        private void paramModifExtHeight(InfoRangee iRangee, bool isDiag) {
            // iRangee must be a row of heightRangeeList, since its index is used directly in
            // listInfoMaille.
            int iRange = heightRangeeList.IndexOf(iRangee);
            for (int j = 0; j < widthRangeeList.Count; j++) {
                InfoMaille iMaille = listInfoMaille[iRange][j];
                InfoMaille temp = null;
                // A cell already in extension keeps that state, and only its diagonal flag is
                // updated. Otherwise: a cell in a console column becomes empty, and a tower cell
                // becomes an extension. A cell in another row becomes an extension if the cell
                // above or below belongs to a tower structure, with only the existing neighbour
                // checked on the first and last rows. Everything else becomes empty.
                if (!iMaille.isExtension) {
                    if (widthRangeeList[j].isConsole) {
                        iMaille.isVide = true;
                        continue;
                    }
                    else if (iMaille.isTec) {
                        iMaille.isExtension = true;
                        iMaille.isDiagoExtension = isDiag;
                        continue;
                    }
                    else if (iRange > 0 && iRange < heightRangeeList.Count - 1) {
                        InfoMaille mailleup = listInfoMaille[iRange - 1][j];
                        temp = listInfoMaille[iRange + 1][j];
                        if (mailleup.isStructureTec || temp.isStructureTec) {
                            iMaille.isExtension = true;
                            iMaille.isDiagoExtension = isDiag;
                            continue;
                        }
                    }
                    else if (iRange == 0 && iRange < heightRangeeList.Count - 1) {
                        temp = listInfoMaille[iRange + 1][j];
                        if (temp.isStructureTec) {
                            iMaille.isExtension = true;
                            iMaille.isDiagoExtension = isDiag;
                            continue;
                        }
                    }
                    else if (iRange > 0 && iRange == heightRangeeList.Count - 1) {
                        InfoMaille mailleup = listInfoMaille[iRange - 1][j];
                        if (mailleup.isStructureTec) {
                            iMaille.isExtension = true;
                            iMaille.isDiagoExtension = isDiag;
                            continue;
                        }
                    }
                    iMaille.isVide = true;
                }
                else {
                    iMaille.isDiagoExtension = isDiag; // changement du type d'extension lors d'un deuxieme appel
                }
            }
            updatePanel(true);
        }

        /// <summary>
        /// Parametre les mailles correspondantes en extension en largeur.
        /// </summary>
        private void paramModifExtWidth(InfoRangee iRangee, bool isDiag) {
            // Mirror of the row version for a column, where the neighbours tested are left and
            // right instead of above and below.
            int iRange = widthRangeeList.IndexOf(iRangee);
            for (int j = 0; j < heightRangeeList.Count; j++) {
                InfoMaille iMaille = listInfoMaille[j][iRange];
                InfoMaille temp = null;
                if (!iMaille.isExtension) {
                    if (heightRangeeList[j].isConsole) {
                        iMaille.isVide = true;
                        continue;
                    }
                    else if (iMaille.isTec) {
                        iMaille.isExtension = true;
                        iMaille.isDiagoExtension = isDiag;
                        continue;
                    }
                    else if (iRange > 0 && iRange < widthRangeeList.Count - 1) {
                        InfoMaille mailleleft = listInfoMaille[j][iRange - 1];
                        temp = listInfoMaille[j][iRange + 1];
                        if (mailleleft.isStructureTec || temp.isStructureTec) {
                            iMaille.isExtension = true;
                            iMaille.isDiagoExtension = isDiag;
                            continue;
                        }
                    }
                    else if (iRange == 0 && iRange < widthRangeeList.Count - 1) {
                        temp = listInfoMaille[j][iRange + 1];
                        if (temp.isStructureTec) {
                            iMaille.isExtension = true;
                            iMaille.isDiagoExtension = isDiag;
                            continue;
                        }
                    }
                    else if (iRange > 0 && iRange == widthRangeeList.Count - 1) {
                        InfoMaille mailleleft = listInfoMaille[j][iRange - 1];
                        if (mailleleft.isStructureTec) {
                            iMaille.isExtension = true;
                            iMaille.isDiagoExtension = isDiag;
                            continue;
                        }
                    }
                    iMaille.isVide = true;
                }
                else {
                    iMaille.isDiagoExtension = isDiag; // changement du type d'extension lors d'un deuxieme appel
                }
            }
            updatePanel(true);
        }

        #endregion

        #region dimensions tec

        /// <summary>
        /// Parametre les mailles correspondants a la taille du tec en hauteur.
        /// </summary>
        private void paramModifTecHeight(InfoRangee iRangee) {
            // An extension or console row turned into a tower row takes the default tower width
            // from cbb_LargeurTec, and both flags are cleared.
            if (iRangee.isExtension || iRangee.isConsole) {
                iRangee.cmDimension = (int)cbb_LargeurTec.SelectedValue;
                iRangee.isExtension = false;
                iRangee.isConsole = false;
            }
            // Only dimensions accepted by isTecPosible are applied. Otherwise the dimension
            // message is shown and no cell changes.
            if (InfoStructureTec.isTecPosible(iRangee.cmDimension)) {
                int iRange = heightRangeeList.IndexOf(iRangee);
                for (int j = 0; j < widthRangeeList.Count; j++) {
                    InfoMaille iMaille = listInfoMaille[iRange][j];
                    InfoMaille maille1 = null;
                    InfoMaille maille2 = null;
                    // Only columns of exactly 100 or 150 cm are updated; cells in columns of other
                    // sizes keep their flags.
                    if (widthRangeeList[j].cmDimension == 100 || widthRangeeList[j].cmDimension == 150) { 
                        // A cell that is already a tower stays one, and its liaison flag is
                        // cleared.
                        if (iMaille.isTec) {
                            iMaille.isTec = true;
                            iMaille.isLiaison = false;
                        }
                        else if (widthRangeeList[j].isExtension) {
                            iMaille.isExtension = true;
                            iMaille.isDiagoExtension = widthRangeeList[j].isDiagExtension;
                        }
                        else if (widthRangeeList[j].isConsole) {
                            if ((iRange > 0 && heightRangeeList[iRange - 1].isConsole)
                                || (iRange < heightRangeeList.Count - 1 && heightRangeeList[iRange + 1].isConsole)) {
                                iMaille.isVide = true;
                            }
                            else {
                                iMaille.isConsole = true;
                            }
                        }
                        else if (iRange > 0 && iRange < heightRangeeList.Count - 1) {
                            maille1 = listInfoMaille[iRange - 1][j];
                            maille2 = listInfoMaille[iRange + 1][j];
                            iMaille.paramModifTecMaille(maille1, maille2);
                        }
                        else if (iRange == 0 && iRange < heightRangeeList.Count - 2) {
                            maille1 = listInfoMaille[iRange + 1][j];
                            maille2 = listInfoMaille[iRange + 2][j];
                            iMaille.paramModifTecMaille(maille1, maille2);
                        }
                        else if (iRange > 1 && iRange == heightRangeeList.Count - 1) {
                            maille1 = listInfoMaille[iRange - 1][j];
                            maille2 = listInfoMaille[iRange - 2][j];
                            iMaille.paramModifTecMaille(maille1, maille2);
                        }
                        else {
                            if (iMaille.isTecPossible()) {
                                iMaille.isTec = true;
                                iMaille.isLiaison = false;
                            }
                            else {
                                iMaille.isVide = true;
                            }
                        }
                    }
                }
                updatePanel(true);
            }
            else {
                showMsgDimTec();
            }
        }

        /// <summary>
        /// Parametre les mailles correspondants a la taille du tec en largeur.
        /// </summary>
        private void paramModifTecWidth(InfoRangee iRangee) {
            // Mirror of the row version for a column, using the default tower length from
            // cbb_LongueurTec and left and right neighbours.
            if (iRangee.isExtension || iRangee.isConsole) {
                iRangee.cmDimension = (int)cbb_LongueurTec.SelectedValue;
                iRangee.isExtension = false;
                iRangee.isConsole = false;
            }
            if (InfoStructureTec.isTecPosible(iRangee.cmDimension)) {
                int iRange = widthRangeeList.IndexOf(iRangee);
                for (int j = 0; j < heightRangeeList.Count; j++) {
                    InfoMaille iMaille = listInfoMaille[j][iRange];
                    InfoMaille maille1 = null;
                    InfoMaille maille2 = null;
                    if (heightRangeeList[j].cmDimension == 100 || heightRangeeList[j].cmDimension == 150) {
                        if (iMaille.isTec) {
                            iMaille.isTec = true;
                            iMaille.isLiaison = false;
                        }
                        else if (heightRangeeList[j].isExtension) {
                            iMaille.isExtension = true;
                            iMaille.isDiagoExtension = heightRangeeList[j].isDiagExtension;
                        }
                        else if (heightRangeeList[j].isConsole) {
                            if ((iRange > 0 && widthRangeeList[iRange - 1].isConsole)
                                || (iRange < widthRangeeList.Count - 1 && widthRangeeList[iRange + 1].isConsole)) {
                                iMaille.isVide = true;
                            }
                            else {
                                iMaille.isConsole = true;
                            }
                        }
                        else if (iRange > 0 && iRange < widthRangeeList.Count - 1) {
                            maille1 = listInfoMaille[j][iRange - 1];
                            maille2 = listInfoMaille[j][iRange + 1];
                            iMaille.paramModifTecMaille(maille1, maille2);
                        }
                        else if (iRange == 0 && iRange < widthRangeeList.Count - 2) {
                            maille1 = listInfoMaille[j][iRange + 1];
                            maille2 = listInfoMaille[j][iRange + 2];
                            iMaille.paramModifTecMaille(maille1, maille2);
                        }
                        else if (iRange > 1 && iRange == widthRangeeList.Count - 1) {
                            maille1 = listInfoMaille[j][iRange - 1];
                            maille2 = listInfoMaille[j][iRange - 2];
                            iMaille.paramModifTecMaille(maille1, maille2);
                        }
                        else {
                            if (iMaille.isTecPossible()) {
                                iMaille.isTec = true;
                                iMaille.isLiaison = false;
                            }
                            else {
                                iMaille.isVide = true;
                            }
                        }
                    }
                }
                updatePanel(true);
            }
            else {
                showMsgDimTec();
            }
        }

        #endregion

        #region dimensions console

        /// <summary>
        /// Parametre les mailles correspondantes en console en hauteur.
        /// </summary>
        private void paramModifConsoleHeight(InfoRangee iRangee, ref int nbConsoles) {
            // Each cell of the row is tested in order: top-left corner, bottom-left, top-right,
            // bottom-right, then a normal console. The first test that matches makes it a console.
            // If none matches, the cell becomes empty unless it is a tower cell, which is left
            // unchanged. This row version passes (false, true) to the tests.
            int iRange = heightRangeeList.IndexOf(iRangee);
            for (int j = 0; j < widthRangeeList.Count; j++) {
                InfoMaille iMaille = listInfoMaille[iRange][j];
                if (iRange > 0 || iRange < widthRangeeList.Count - 1) {
                    if (iMaille.isConsoleCoinHautGauche(false, true)) {
                        iMaille.isConsole = true;
                    }
                    else if (iMaille.isConsoleCoinBasGauche(false, true)) {
                        iMaille.isConsole = true;
                    }
                    else if (iMaille.isConsoleCoinHautDroite(false, true)) {
                        iMaille.isConsole = true;
                    }
                    else if (iMaille.isConsoleCoinBasDroite(false, true)) {
                        iMaille.isConsole = true;
                    }
                    else if (iMaille.isConsoleNormalePossible(false, true)) {
                        iMaille.isConsole = true;
                    }
                    else if (!iMaille.isTec) {
                        iMaille.isVide = true;
                    }
                }
                // Every cell that is a console after the tests, including one that already was,
                // loses its floor and adds one to the caller's nbConsoles. Example: three console
                // cells in the row add 3.
                if (iMaille.isConsole) {
                    iMaille.isPlancher = false;
                    nbConsoles++;
                }
            }
        }

        /// <summary>
        /// Parametre les mailles correspondantes en console en largeur.
        /// </summary>
        private void paramModifConsoleWidth(InfoRangee iRangee, ref int nbConsoles) {
            // Mirror of the row version for a column. It passes (true, false) to the console tests
            // and adds to nbConsoles in the same way.
            int iRange = widthRangeeList.IndexOf(iRangee);
            for (int j = 0; j < heightRangeeList.Count; j++) {
                InfoMaille iMaille = listInfoMaille[j][iRange];
                if (iRange > 0 || iRange < widthRangeeList.Count - 1) {
                    if (iMaille.isConsoleCoinHautGauche(true, false)) {
                        iMaille.isConsole = true;
                    }
                    else if (iMaille.isConsoleCoinBasGauche(true, false)) {
                        iMaille.isConsole = true;
                    }
                    else if (iMaille.isConsoleCoinHautDroite(true, false)) {
                        iMaille.isConsole = true;
                    }
                    else if (iMaille.isConsoleCoinBasDroite(true, false)) {
                        iMaille.isConsole = true;
                    }
                    else if (iMaille.isConsoleNormalePossible(true, false)) {
                        iMaille.isConsole = true;
                    }
                    else if (!iMaille.isTec) {
                        iMaille.isVide = true;
                    }
                }
                if (iMaille.isConsole) {
                    nbConsoles++;
                    iMaille.isPlancher = false;
                }
            }
        }

        #endregion

        #region methode pour calcul

        /// <summary>
        /// The eight neighbours of cell (i, j) are returned clockwise from top-left: 0 up-left, 1
        /// up, 2 up-right, 3 right, 4 down-right, 5 down, 6 down-left, 7 left. i is a row, checked
        /// against maxJ, and j is a column, checked against maxI. Neighbours outside the grid stay
        /// null. Example: corner (0, 0) gets only entries 3, 4 and 5.
        /// </summary>
        private InfoMaille[] getMailleVoisine(int i, int j) {
            int maxJ = heightRangeeList.Count - 1;
            int maxI = widthRangeeList.Count - 1;
            InfoMaille[] mailleVoisine = new InfoMaille[8];
            // les huits directions possibles
            if (i > 0 && j > 0) {
                mailleVoisine[0] = listInfoMaille[i - 1][j - 1];
            }
            if (i > 0) {
                mailleVoisine[1] = listInfoMaille[i - 1][j];
            }
            if (i > 0 && j < maxI) {
                mailleVoisine[2] = listInfoMaille[i - 1][j + 1];
            }
            if (j < maxI) {
                mailleVoisine[3] = listInfoMaille[i][j + 1];
            }
            if (i < maxJ && j < maxI) {
                mailleVoisine[4] = listInfoMaille[i + 1][j + 1];
            }
            if (i < maxJ) {
                mailleVoisine[5] = listInfoMaille[i + 1][j];
            }
            if (i < maxJ && j > 0) {
                mailleVoisine[6] = listInfoMaille[i + 1][j - 1];
            }
            if (j > 0) {
                mailleVoisine[7] = listInfoMaille[i][j - 1];
            }

            return mailleVoisine;
        }

        /// <summary>
        /// The four corner posts of cell (i, j) are returned in the order top-left, top-right,
        /// bottom-right, bottom-left. listInfoPoteau must have an entry at i + 1 and j + 1, which
        /// needs one more post line than there are cells in each direction.
        /// </summary>
        private InfoPoteau[] getPoteauMaille(int i, int j) {
            InfoPoteau[] result = new InfoPoteau[]{
                listInfoPoteau[i][j], listInfoPoteau[i][j + 1],
                listInfoPoteau[i + 1][j + 1], listInfoPoteau[i + 1][j]
            };
            return result;
        }
        #endregion

        #region methode pour les automatismes de structure

        /// <summary>
        /// Remplit la matrice des mailles avec ou sans plancher
        /// </summary>
        private void majPlancherLiaison() {
            // With decking checked, every cell gets a floor. Without it, liaison and extension
            // cells lose their floor and all other cells get one.
            for (int i = 0; i < listInfoMaille.Count; i++) {
                for (int j = 0; j < listInfoMaille[i].Count; j++) {
                    InfoMaille iMaille = listInfoMaille[i][j];
                    if (!cb_Platelage.Checked) {
                        if (iMaille.isLiaison || iMaille.isExtension) {
                            iMaille.isPlancher = false;
                            continue;
                        }
                    }
                    iMaille.isPlancher = true;
                }
            }
        }

        /// <summary>
        /// Nettoie toutes les mailles qui peuvent rester bloquees si la structure tec n'appartient 
        /// pas a une serie de structures tec
        /// </summary>
        private void majMailleTourIsolee(bool majPlancher) {
            // A single loop walks the grid row by row: j goes across the columns and wraps to 0 as
            // i moves to the next row. Example: 3 rows and 2 columns visit (0,0), (0,1), (1,0),
            // (1,1), (2,0), (2,1), then stop at i = 3. An empty grid visits nothing.
            int i = 0, j = 0;
            while (i < heightRangeeList.Count && j < widthRangeeList.Count) {
                InfoMaille iMaille = listInfoMaille[i][j];
                // Every tower cell (4, 6 or 9 posts) loses its borders on all four sides and all
                // low and high entry flags. It then gets its own four corner posts again, clearing
                // anything left over from a neighbouring structure.
                if (iMaille.isTour4P || iMaille.isTour6P || iMaille.isTour9P) {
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
                    iMaille.tPoteau = getPoteauMaille(i, j);
                }
                if (j < widthRangeeList.Count - 1) {
                    j++;
                }
                else {
                    j = 0;
                    i++;
                }
            }

            // Floor rotation is recomputed only when automatic floor is selected, the rotation is
            // not yet validated and majPlancher is true. For 6P and 9P towers only the first cell
            // carries the rotation. Every cell of each tower is then updated with level 1 and a
            // flag that is true when the liaison is at the bottom or there are more than three
            // levels.
            foreach (Tour4P t4p in listTour4P) {
                InfoMaille iMaille = t4p.iMaille;
                if (rb_plancherAuto.Checked && !iMaille.isRotationPlancherValidée && majPlancher) {
                    iMaille.majRotationPlancherTour4P();
                }
                iMaille.majAutoMaille(1, iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3);
            }
            foreach (Tour6P t6p in listTour6P) {
                if (rb_plancherAuto.Checked && !t6p.listIMaille[0].isRotationPlancherValidée && majPlancher) {
                    t6p.listIMaille[0].majRotationPlancherTour6P();
                }
                foreach (InfoMaille iMaille in t6p.listIMaille) {
                    iMaille.majAutoMaille(1, iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3);
                }
            }
            foreach (Tour9P t9p in listTour9P) {
                if (rb_plancherAuto.Checked && !t9p.listIMaille[0].isRotationPlancherValidée && majPlancher) {
                    t9p.listIMaille[0].majRotationPlancherTour9P();
                }
                foreach (InfoMaille iMaille in t9p.listIMaille) {
                    iMaille.majAutoMaille(1, iLiaison.IsLiaisonInf || iHauteur.nbNiv > 3);
                }
            }
        }

        #endregion
    }
