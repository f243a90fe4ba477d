/*
 * Edits the bays of a multi-row structure in response to UI events and keeps their X1 positions
 * and the right end piece in line. Adding or deleting a bay applies the same change at the same
 * index in the rows, and changing a bay's length shifts every later bay in each row. A crossing is
 * built by turning a bay's levels below a clicked level into NiveauVide, the clicked level into a
 * degagement level and the levels above into NiveauCrab; it is undone by rebuilding the bays from
 * NiveauDepartCrab and NiveauCrab. Mouse-over handlers set isSurbrillance on the levels an action
 * would touch, and other handlers clear it. The methods share structureMulti, paramDegagement,
 * maRM and fenetre, and the editing handlers end their main path with fenetre.refresh(), the hover
 * handlers with refreshCanva().
 */
using Noemi.Metier;
using Noemi.Metier.Volume;
using Noemi.Views.Alsazo;
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace Noemi.Controleur
{
    public partial class AlsazoControleur
    {
        /// <summary>
        /// Handler whose sender's DataContext is the clicked bay; inserts a copy at the same index
        /// in every row, so the rows are expected to hold the same number of bays. Which bay is
        /// copied, and whether the copy goes before or after that index, depends on whether the
        /// clicked bay has an empty franchissement level and on its neighbours in the clicked row.
        /// </summary>
        private void clickAdd(object sender, EventArgs e)
        {
            // The sender can be any FrameworkElement whose DataContext is a MailleVolume; any
            // other DataContext makes the cast throw.
            Metier.Volume.MailleVolume targetMaille = (Metier.Volume.MailleVolume)(((FrameworkElement)sender).DataContext);
            // This index from the clicked row is reused in every row.
            int index = targetMaille.myFile.mailles.IndexOf(targetMaille);
            int place = 0;
            // Falls back to the clicked bay's length and is overwritten with the copy's real
            // length when the clicked bay's own row is processed.
            float longueurCopie = targetMaille.longueur;
            //On parcourt la liste des rows
            foreach (Metier.Volume.StructureRow row in targetMaille.myFile.myStructure.rows)
            {
                // The bay in this row that lines up with the clicked one; by default it is the one
                // copied.
                MailleVolume mailleToAdd = row.mailles[index];
                MailleVolume copieMaille = mailleToAdd.copier();
                // decalage switches on once the walk reaches the insertion point, so that bay and
                // every later one move right by the copy's length; it stays false when nothing
                // should shift.
                bool decalage = false;
                // 0 inserts the copy before the aligned bay, 1 inserts it after.
                place = 0; // position de la maille ajoutée
                foreach (Metier.Volume.MailleVolume m in row.mailles)
                {
                    // Set only when the copy goes after the aligned bay, so that bay keeps its X1
                    // while the later bays move.
                    bool decale = false;
                    if (m == mailleToAdd)
                    {
                        // Copying a bay that has an empty franchissement level would duplicate
                        // half of a crossing, so a full neighbour is copied instead. The choice
                        // uses the clicked row's neighbours, but the copy is taken from m's
                        // neighbour in this row. If both neighbours are missing or empty, nothing
                        // shifts and a plain copy of the aligned bay is inserted at its index.
                        if (targetMaille.contientNivVideFranchissement())
                        {
                            // check if left and right neighboors are empty
                            MailleVolume leftNeighboor = targetMaille.myFile.getPrevMaille(targetMaille);
                            MailleVolume rightNeighboor = targetMaille.myFile.getNextMaille(targetMaille);

                            // Right neighbour is full: copy it and insert after the aligned bay.
                            // Example with length-2 bays at X1 0, 2, 4 and the middle one clicked:
                            // the bay at 2 stays, the copy goes to index 2, and the bay at 4 moves
                            // to 6.
                            if (rightNeighboor != null && !rightNeighboor.contientNivVideFranchissement())
                            {
                                copieMaille = m.myFile.getNextMaille(m).copier();
                                decale = true;
                                place = 1;
                                decalage = true;
                            }
                            else if (leftNeighboor != null && !leftNeighboor.contientNivVideFranchissement())
                            {
                                // Left neighbour is full: its copy is moved just past its source
                                // by adding its own length and is inserted before the aligned bay.
                                // The aligned bay and all later bays then move right.
                                copieMaille = m.myFile.getPrevMaille(m).copier();
                                place = 0;
                                copieMaille.X1 = copieMaille.X1 + copieMaille.longueur;
                                decalage = true;
                            }
                        }
                        else
                        {
                            // A full clicked bay is duplicated in place. The copy takes its index,
                            // and the aligned bay and all later bays move right by the copy's
                            // length. For example, with length-2 bays at 0, 2, 4 and the middle
                            // one clicked, the original middle bay ends at 4 and the last bay at
                            // 6.
                            place = 0;
                            decalage = true;
                        }
                    }
                    // Holds for the insertion point and every bay after it; decale exempts only
                    // the aligned bay, and only when the copy goes after it.
                    if (decalage && !decale)
                    {
                        m.X1 = m.X1 + copieMaille.longueur;
                        decale = false;
                    }
                }
                // These checks use the clicked row's neighbours and run once per row, always on
                // the clicked bay and on this row's copy.
                MailleVolume mailleG = targetMaille.myFile.getPrevMaille(targetMaille);
                MailleVolume mailleD = targetMaille.myFile.getNextMaille(targetMaille);

                // With no full bay on its left, the clicked bay loses the diagonals on both sides
                // of each of its levels.
                if (mailleG == null || mailleG.contientNivVide())
                {
                    foreach (IMultidirectionnel niv in targetMaille.niveaux)
                    {
                        niv.rmDiagoG();
                        niv.rmDiagoD();
                    }
                }
                // Likewise, the copy loses its diagonals when there is no full bay to the right of
                // the clicked bay.
                if (mailleD == null || mailleD.contientNivVide())
                {
                    foreach (IMultidirectionnel niv in copieMaille.niveaux)
                    {
                        niv.rmDiagoG();
                        niv.rmDiagoD();
                    }
                }
                // Insertion waits until the walk over the row is done, because changing a List
                // inside its foreach throws.
                mailleToAdd.myFile.mailles.Insert(index + place, copieMaille);
                // Rows may copy different bays, so the length is taken from the clicked row only.
                if (row == targetMaille.myFile)
                {
                    longueurCopie = copieMaille.longueur;
                }
            }
            // The right end piece moves by the length of the copy inserted in the clicked bay's
            // row.
            structureMulti.structure.extremiteDroite.X1 = structureMulti.structure.extremiteDroite.X1 + longueurCopie;
            fenetre.refresh();
        }
        /// <summary>
        /// Removes the bay at the clicked index from each row that holds more than one bay and
        /// moves the later bays left. When the clicked bay has an empty level, a neighbour that
        /// also has one is removed with it, so a crossing is not left half built; the right
        /// neighbour takes precedence over the left.
        /// </summary>
        private void clickDelete(object sender, EventArgs e)
        {
            Metier.Volume.MailleVolume targetMaille = (Metier.Volume.MailleVolume)(((FrameworkElement)sender).DataContext);
            // index is applied to every row, so a row with fewer bays would throw at the lookup
            // below.
            int index = targetMaille.myFile.mailles.IndexOf(targetMaille);
            MailleVolume mailleG = targetMaille.myFile.getPrevMaille(targetMaille);
            // wipeLeft and wipeRight mark a neighbour that shares the clicked bay's empty level
            // and must go with it; both flags need the clicked bay itself to hold an empty level.
            bool wipeLeft = targetMaille.contientNivVide()&& mailleG != null && mailleG.contientNivVide();
            MailleVolume mailleD = targetMaille.myFile.getNextMaille(targetMaille);
            bool wipeRight = targetMaille.contientNivVide() && mailleD != null && mailleD.contientNivVide();
            // A full bay between two bays with empty levels cannot be deleted. Only a message is
            // shown and no row changes.
            if (!targetMaille.contientNivVide() && mailleD!=null && mailleD.contientNivVide() && mailleG!= null && mailleG.contientNivVide())
            {
                System.Windows.MessageBox.Show(maRM.GetString("AlsazoMB_supImpossibleDegagement"));
            }
            else
            {
                foreach (Metier.Volume.StructureRow row in targetMaille.myFile.myStructure.rows)
                {
                    // A row with a single bay is left untouched, so no row is emptied.
                    if (row.mailles.Count > 1)
                    {
                        Metier.Volume.MailleVolume mailleToRemove = row.mailles[index];
                        Metier.Volume.MailleVolume mailletoReduceRight = null;
                        // Neighbours are looked up by index in this row and are null at the row's
                        // ends; they are read only when the matching wipe flag is set.
                        if (index < row.mailles.Count-1)
                        {
                             mailletoReduceRight = row.mailles[index + 1];
                        }
                        Metier.Volume.MailleVolume mailletoReduceLeft = null;
                        if (index > 0)
                        {
                            mailletoReduceLeft = row.mailles[index - 1];
                        }
                        // decalageToRemove is the removed bay's own length. decalageRight adds the
                        // paired neighbour's length and is the distance every later bay moves.
                        float decalageRight = mailleToRemove.longueur;
                        float decalageToRemove = mailleToRemove.longueur;

                        if (wipeRight)
                        {
                            decalageRight = decalageRight + mailletoReduceRight.longueur;
                        }
                        else if (wipeLeft) {
                            decalageRight = decalageRight + mailletoReduceLeft.longueur;
                        }
                        bool reached = false;
                        bool first = false;
                        // Walks from the removed bay to the end of the row; a bay whose rounded X1
                        // is below the removed bay's length is not moved. Example with length-2
                        // bays at X1 0, 2, 4, 6 and index 1 removed: the removed bay drops from 2
                        // to 0, and the bays at 4 and 6 move to 2 and 4. With index 0 removed, the
                        // bay at 0 stays and the bay at 2 moves to 0.
                        foreach (Metier.Volume.MailleVolume m in row.mailles)
                            {
                                if (m == mailleToRemove)
                                {
                                    reached = true;
                                    first = true;
                                }
                                if (reached)
                                {
                                    if (Math.Round(m.X1, 2) >= mailleToRemove.longueur && first)
                                    {
                                        m.X1 = m.X1 - decalageToRemove;
                                        first = false;
                                    }
                                    // Each bay from the removed one onward that is still at or
                                    // past the removed bay's length moves left by decalageRight.
                                    // When a paired neighbour goes too, both gaps close in one
                                    // step.
                                    if (Math.Round(m.X1, 2) >= mailleToRemove.longueur)
                                    {
                                        m.X1 = m.X1 - decalageRight;
                                    }
                                }
                            }
                         // Removal happens after the walk, so the list is not changed while the
                         // foreach runs over it.
                         if(targetMaille.contientNivVide()) {
                            mailleToRemove.myFile.mailles.Remove(mailleToRemove);
                            if (wipeRight)
                            {
                                mailletoReduceRight.myFile.mailles.Remove(mailletoReduceRight);
                            }
                            else if (wipeLeft) {
                                mailletoReduceLeft.myFile.mailles.Remove(mailletoReduceLeft);
                            }
                         }else {
                            mailleToRemove.myFile.mailles.Remove(mailleToRemove);
                         }
                    }
                }
                // The right end piece moves back by the clicked bay's length, plus that of a
                // paired neighbour removed with it.
                structureMulti.structure.extremiteDroite.X1 = structureMulti.structure.extremiteDroite.X1 - targetMaille.longueur - (wipeRight ? mailleD.longueur : (wipeLeft ? mailleG.longueur : 0));
            }
            // Runs even when the deletion was refused and recomputes the diagonals when automatic
            // diagonals are on.
            if (structureMulti.isDiagoAuto)
            {
                structureMulti.majDiag();
            }
            fenetre.refresh();
        }
        /// <summary>
        /// SelectionChanged handler for a bay's length combo box. The selected value is a length in
        /// centimetres, which modifLongueurMaille stores as metres. Short lengths may require
        /// dropping access on the bay. A bay with a poutre degagement (idTypeDegagement 1) accepts
        /// only 200, 250 or 300 and resizes its paired bays too.
        /// </summary>
        private void changerLongueurMaille(object sender, SelectionChangedEventArgs e)
        {
            Metier.Volume.MailleVolume targetMaille = (Metier.Volume.MailleVolume)(((FrameworkElement)sender).DataContext);
            ComboBox targetGrid = (ComboBox)sender;
            // With no selection there is nothing to apply.
            if (targetGrid.SelectedValue == null)
            {
                return;
            }
            // Int32.Parse throws if the selected value is not an integer string.
            int longm =Int32.Parse( targetGrid.SelectedValue.ToString());

            MailleVolume mailleG = targetMaille.myFile.getPrevMaille(targetMaille);
            bool wipeLeft = targetMaille.contientNivVide() && mailleG != null && mailleG.contientNivVide();
            MailleVolume mailleD = targetMaille.myFile.getNextMaille(targetMaille);
            bool wipeRight = targetMaille.contientNivVide() && mailleD != null && mailleD.contientNivVide();
            bool isChangedPossible = true;
            // For 35, 50, 70 and 180 cm, any level with access triggers a question about removing
            // it; declining cancels the change.
            switch (longm)
            {
                case 35:
                case 50:
                case 70:
                case 180:
                    bool unWithAcces = false;
                    foreach (Metier.Volume.INiveau niv in targetMaille.niveaux) {
                        if (niv.isAcces)
                        {
                            unWithAcces = true;
                            break;
                    }
                    }
                    if (unWithAcces)
                {
                    MessageBoxResult result = MessageBox.Show(maRM.GetString("AlsazoMB_SupprAcces"), "", MessageBoxButton.YesNo);
                    if (result == MessageBoxResult.Yes)
                    {
                        // Accepting clears the floor's access flag on every level and drops the
                        // floor of a NiveauDepartCrab entirely.
                        foreach (Metier.Volume.INiveau niv in targetMaille.niveaux)
                        {
                            if (niv.plancher != null)
                            {
                                niv.plancher.isAcces = false;
                            }
                            if (niv is NiveauDepartCrab)
                            {
                                niv.plancher = null;
                            }
                        }
                    }else {
                        isChangedPossible = false;
                    }
                }
                break;
                default:
                break;
            }
            if (isChangedPossible)
            {
                // A bay without a degagement, or with a degagement of a type other than 1, takes
                // any length.
                if (targetMaille.isDegagement == false || (targetMaille.isDegagementX && targetMaille.degagementX.idTypeDegagement != 1)) {
                    modifLongueurMaille(targetMaille, longm, targetGrid.SelectedIndex);
                }else  if (targetMaille.isDegagementX && targetMaille.degagementX.idTypeDegagement == 1)
                {
                    // Both bays of a poutre pair get the same length, so their total stays at 4, 5
                    // or 6 m, the sums creerFranchissementDroite accepts for a poutre; for
                    // example, 250 gives 2.5 + 2.5 = 5.
                    switch (longm) {
                        case 200:
                        case 250:
                        case 300:
                            modifLongueurMaille(targetMaille, longm, targetGrid.SelectedIndex);
                            if (wipeRight) {
                                modifLongueurMaille(mailleD, longm, targetGrid.SelectedIndex);
                            } if (wipeLeft) {
                              modifLongueurMaille(mailleG, longm, targetGrid.SelectedIndex);
                            }
                            break;
                        default:
                            MessageBox.Show(maRM.GetString("AlsazoMB_LongueurPoutre"));
                            break;
                    }
                }
                else
                {
                    // Reached when isDegagement is set but isDegagementX is not.
                    MessageBox.Show(maRM.GetString("AlsazoMB_LongueurPoutre"));
                }
                fenetre.refresh();
            }
            else {
                // Restores the previous item from RemovedItems, or clears the selection when there
                // was none. Setting SelectedItem raises SelectionChanged again, and a cleared box
                // then stops at the null check above.
                ComboBox comboBox = e.OriginalSource as ComboBox;
                comboBox.SelectedItem = ((e.RemovedItems.Count>0)? e.RemovedItems[0] : null);
            }
        }
        /// <summary>
        /// Sets the bay at the same index in each non-empty row to longm centimetres and slides all
        /// later bays in that row by the difference. Example: a 2.0 m bay set to 250 gives an
        /// offset of 0.5, so every bay after it moves 0.5 to the right.
        /// </summary>
        private void modifLongueurMaille(MailleVolume targetMaille, float longm, int idLongueurMaille)
        {
            Metier.Volume.Structure targetStructure = targetMaille.myFile.myStructure;
            // IndexOf gives -1 when the bay is not in its own row's list; that case is handled
            // below.
            int indexOfmaille = targetMaille.myFile.mailles.IndexOf(targetMaille);
            float decalage = 0;
            foreach (Metier.Volume.StructureRow row in targetStructure.rows)
            {
                if (row.mailles.Count >= 1)
                {
                    Metier.Volume.MailleVolume mailleToModif = null;
                    // A bay missing from its row is resized directly on every row pass. After the
                    // first pass its length is already updated, so later passes compute an offset
                    // of 0.
                    if (indexOfmaille < 0)
                    {
                        mailleToModif = targetMaille;
                    }
                    else
                    {
                        mailleToModif = row.mailles[indexOfmaille];
                    }
                    // Offset in metres: the new length minus the current one, taken before the
                    // length is overwritten below.
                    decalage = (float)(longm) / 100 - mailleToModif.longueur;
                    bool reached = false;
                    foreach (Metier.Volume.MailleVolume m in row.mailles)
                    {
                        // reached is set only after this check, so the resized bay keeps its X1
                        // and only the bays after it move.
                        if (reached)
                        {
                            m.X1 = m.X1 + decalage;
                        }
                        if (m == mailleToModif)
                        {
                            reached = true;
                            // Console levels of the resized bay are re-parameterised with their
                            // width and the new length in centimetres.
                            foreach (Metier.Volume.INiveau niv in m.niveaux)
                            {
                                if (niv is NiveauConsole)
                                {
                                    ((NiveauConsole)niv).paramLongueurConsole(niv.largeurNiv, (int)longm);
                                }
                            }
                        }
                    }
                    mailleToModif.longueur = (float)(longm) / 100;
                    mailleToModif.idLongeurMaille = structureMulti.getIdLongueurMaille((int)longm);
                }
            }
            // decalage still holds the offset of the last row processed, and the end piece moves
            // by it once, not once per row.
            structureMulti.structure.extremiteDroite.X1 += decalage;
        }
        /// <summary>
        /// Maps a length in centimetres to its position in the length list: 35 to 300 map to 0
        /// through 8, and any other value also gives 0.
        /// </summary>
        public int getIndexLongueur(float longueurM)
        {
            int idx = 0;
            switch (longueurM)
            {
                case 35:
                    idx = 0;
                    break;
                case 50:
                    idx = 1;
                    break;
                case 70:
                    idx = 2;
                    break;
                case 100:
                    idx = 3;
                    break;
                case 150:
                    idx = 4;
                    break;
                case 180:
                    idx = 5;
                    break;
                case 200:
                    idx = 6;
                    break;
                case 250:
                    idx = 7;
                    break;
                case 300:
                    idx = 8;
                    break;

            }
            return idx;
        }
        /// <summary>
        /// Same mapping for widths, with 0 first so that 35 to 300 map to 1 through 9; an unlisted
        /// value gives 0, the same as a width of 0.
        /// </summary>
        public int getIndexLargeur(float largeurM)
        {
            int idx = 0;
            switch (largeurM)
            {
                case 0:
                    idx = 0;
                    break;
                case 35:
                    idx = 1;
                    break;
                case 50:
                    idx = 2;
                    break;
                case 70:
                    idx = 3;
                    break;
                case 100:
                    idx = 4;
                    break;
                case 150:
                    idx = 5;
                    break;
                case 180:
                    idx = 6;
                    break;
                case 200:
                    idx = 7;
                    break;
                case 250:
                    idx = 8;
                    break;
                case 300:
                    idx = 9;
                    break;

            }
            return idx;
        }       
        /// <summary>
        /// When the pedestrian passage flag is on, its levels are created. Otherwise the structure
        /// is rebuilt at its current length, with 250 as the first argument, and the GC position is
        /// reapplied with the same key getPositionGC produces.
        /// </summary>
        public void majPassagePieton()
        {
            if (structureMulti.structure.isPassagePieton)
            {
                structureMulti.createNiveauPassagePieton();
            }
            else
            {
                refaireStructure(250, structureMulti.structure.getLongueurStructure());
                string str = "ext";
                if (structureMulti.structure.isGCInt) {
                    str = "int_ext";
                }
                setPositionGC(str);
            }
        }
        /// <summary>
        /// Turns a single bay into a crossing at the clicked level. Levels below it become
        /// NiveauVide, the clicked level becomes a moise-diag degagement linked to neither
        /// neighbour, and levels above become NiveauCrab; the last entry of the list is never
        /// replaced. Refused while a pedestrian passage exists, for the first or last bay of the
        /// row, and next to a bay that already has an empty franchissement level.
        /// </summary>
        public void creerFranchissementUnique(IMultidirectionnel niv) {
            if (structureMulti.structure.isPassagePieton)
            {
                // Answering Yes switches the tool pane to the pedestrian passage page and
                // highlights its button; either answer leaves the structure unchanged.
                MessageBoxResult result = MessageBox.Show(maRM.GetString("AjoutFranchissementImpossible"), "", MessageBoxButton.YesNo);
                if (result == MessageBoxResult.Yes)
                {
                    fenetre.pageOutil.Content = new Views.Alsazo.Pages_Outils.PagePassagePieton(this);
                    fenetre.colorierButton();
                    fenetre.passagePietonPage.Background = System.Windows.Media.Brushes.LightSteelBlue;
                }
                return;
            }
            MailleVolume targetMaille = niv.myMaille;
            int indexLvl = targetMaille.niveaux.IndexOf(niv);
            int index = targetMaille.myFile.mailles.IndexOf(targetMaille);
            if (targetMaille != null)
            {
                // index 0 is tested first, so getPrevMaille is only dereferenced when a previous
                // bay exists.
                if (index == 0 || targetMaille.myFile.getPrevMaille(targetMaille).contientNivVideFranchissement()) {
                    System.Windows.MessageBox.Show(maRM.GetString("AlsazoMB_NiveauVideGauche"));
                    fenetre.refresh();
                    return;
                }
            }
            if (targetMaille != null)
            {
                if (index == targetMaille.myFile.mailles.Count - 1 || targetMaille.myFile.getNextMaille(targetMaille).contientNivVideFranchissement())
                {
                    System.Windows.MessageBox.Show(maRM.GetString("AlsazoMB_NiveauVideDroite"));
                    fenetre.refresh();
                    return;
                }
            }
            // A clicked NiveauDepartCrab is ignored without a message.
            if (niv is NiveauDepartCrab)
            {
                return;
            }
            int idx = 0;
            // Each replaced level wraps a copy of the old level, not the old level itself.
            while (idx < indexLvl) {
                IMultidirectionnel cloneNiv = (IMultidirectionnel)niv.myMaille.niveaux[idx].copier();
                niv.myMaille.niveaux[idx] = new NiveauVide(cloneNiv);
                idx++;
            }
            // creerNIvDegagementMoiseDiag also gives the bay a fresh Degagement. suivant and
            // precedent are set false because this crossing has no paired bay, and the diagonals
            // are added with false, as for the right-hand half of a pair in
            // creerFranchissementDroite.
            NiveauDegagementMoiseDiagCrab diag = creerNIvDegagementMoiseDiag(niv);
            diag.myMaille.degagementX.suivant = false;
            diag.myMaille.degagementX.precedent = false;
            diag.addDiagoExt(false);
            diag.addDiagoInt(false);
            targetMaille.niveaux[idx] = diag;
            idx++;

            // Stops before the last entry, so the top level keeps its type; when the clicked level
            // is second from the top, no level is converted here.
            while (idx < targetMaille.niveaux.Count-1)
            {
                IMultidirectionnel cloneNiv = (IMultidirectionnel)targetMaille.niveaux[idx].copier();
                targetMaille.niveaux[idx] = new NiveauCrab(cloneNiv);

                idx++;
            }
            fenetre.refresh();
        }
        /// <summary>
        /// Builds a two-bay crossing at the clicked level, from the clicked bay and the bay that
        /// holds the next level to its right. Depending on paramDegagement.action, the clicked
        /// level becomes a pair of NiveauPoutreCrab or a pair of moise-diag degagement levels.
        /// Levels below become NiveauVide and levels above become NiveauCrab in both bays.
        /// </summary>
        public void creerFranchissementDroite(IMultidirectionnel niv) {
            if (structureMulti.structure.isPassagePieton)
            {
                MessageBoxResult result = MessageBox.Show(maRM.GetString("AjoutFranchissementImpossible"), "", MessageBoxButton.YesNo);
                if (result == MessageBoxResult.Yes)
                {
                    fenetre.pageOutil.Content = new Views.Alsazo.Pages_Outils.PagePassagePieton(this);
                    fenetre.colorierButton();
                    fenetre.passagePietonPage.Background = System.Windows.Media.Brushes.LightSteelBlue;
                }
                return;
            }
            MailleVolume targetMaille = niv.myMaille;
            int indexLvl= targetMaille.niveaux.IndexOf(niv);
            int index = targetMaille.myFile.mailles.IndexOf(targetMaille);
            // Needs a level to the right and refuses the left end piece; otherwise the extremity
            // message is shown.
            if (niv.myMaille.getNextNiveau(niv) != null && targetMaille != targetMaille.myFile.myStructure.extremiteGauche)
            {
                IMultidirectionnel nivMailleDroite = (IMultidirectionnel)niv.myMaille.getNextNiveau(niv);
                MailleVolume nextTargetMaille = nivMailleDroite.myMaille;
                int index2 = nextTargetMaille.myFile.mailles.IndexOf(nextTargetMaille);
                // A poutre spans both bays, so their lengths in metres must add up to exactly 4, 5
                // or 6. For example, 2.0 + 2.5 = 4.5 is refused, while 2.5 + 2.5 passes.
                bool poutreAllowed = nextTargetMaille != null && (nextTargetMaille.longueur+targetMaille.longueur== 4|| nextTargetMaille.longueur + targetMaille.longueur == 5||nextTargetMaille.longueur + targetMaille.longueur == 6);
                if (targetMaille != null)
                {
                    // The left bay must not be first in its row and must not follow a bay with an
                    // empty franchissement level.
                    if (index == 0 || targetMaille.myFile.getPrevMaille(targetMaille).contientNivVideFranchissement()) {
                        System.Windows.MessageBox.Show(maRM.GetString("AlsazoMB_FranchImpossible"));
                        fenetre.refresh();
                        return;
                    }
                }
                // The right bay must not be the last bay or the right end piece, and the bay after
                // it must not have an empty franchissement level, so each crossing keeps a full
                // bay on both sides.
                if ((index2 == nextTargetMaille.myFile.mailles.Count - 1 || nextTargetMaille == nextTargetMaille.myFile.myStructure.extremiteDroite|| nextTargetMaille.myFile.getNextMaille(nextTargetMaille).contientNivVideFranchissement()))
                {
                    System.Windows.MessageBox.Show(maRM.GetString("AlsazoMB_FranchImpossible"));
                }else if(paramDegagement.action == ParamDegagement.Action.Poutre && !poutreAllowed)
                {
                    System.Windows.MessageBox.Show(maRM.GetString("AlsazoMB_LongueurPoutre"));
                }
                else {
                    int idx = 0;
                    while (idx < indexLvl)
                    {
                        //Traitement maille Gauche
                        IMultidirectionnel cloneNiv = (IMultidirectionnel)niv.myMaille.niveaux[idx].copier();
                        niv.myMaille.niveaux[idx] = new NiveauVide(cloneNiv);
                        //Traitement maille Droite
                        IMultidirectionnel cloneNiv2 = (IMultidirectionnel)nivMailleDroite.myMaille.niveaux[idx].copier();
                        nivMailleDroite.myMaille.niveaux[idx] = new NiveauVide(cloneNiv2);
                        idx++;
                    }
                    // suivant marks the left bay as linked to the next one, and precedent marks
                    // the right bay as linked to the previous one; idPoutreX is 1 on the left half
                    // and 0 on the right.
                    if (paramDegagement.action == ParamDegagement.Action.Poutre)
                    {
                        NiveauPoutreCrab niveauPoutre = creerNIvDegagementPoutre(niv);
                        niveauPoutre.myMaille.degagementX.suivant = true;
                        niveauPoutre.myMaille.degagementX.precedent = false;
                        niveauPoutre.idPoutreX = 1;
                        targetMaille.niveaux[idx] = niveauPoutre;

                        NiveauPoutreCrab niveauPoutre2 = creerNIvDegagementPoutre(nivMailleDroite);
                        niveauPoutre2.myMaille.degagementX.suivant = false;
                        niveauPoutre2.myMaille.degagementX.precedent = true;
                        niveauPoutre2.idPoutreX = 0;
                        nextTargetMaille.niveaux[idx] = niveauPoutre2;

                    }
                    else {
                        // In a moise-diag pair, only the left half gets its diagonals added with
                        // true.
                        NiveauDegagementMoiseDiagCrab diag = creerNIvDegagementMoiseDiag(niv);
                        diag.addDiagoExt(true);
                        diag.addDiagoInt(true);
                        diag.myMaille.degagementX.suivant = true;
                        diag.myMaille.degagementX.precedent = false;
                        targetMaille.niveaux[idx] = diag;

                        NiveauDegagementMoiseDiagCrab diag2 = creerNIvDegagementMoiseDiag(nivMailleDroite);
                        diag2.myMaille.degagementX.suivant = false;
                        diag2.myMaille.degagementX.precedent = true;
                        diag2.addDiagoExt(false);
                        diag2.addDiagoInt(false);
                        nextTargetMaille.niveaux[idx] = diag2;

                    }
                    // The first level above the crossing loses floor access in both bays; higher
                    // levels take each bay's own isAcces.
                    bool firstReached = false;
                    idx++;
                    while (idx < targetMaille.niveaux.Count - 1)
                    {
                        IMultidirectionnel cloneNiv = (IMultidirectionnel)targetMaille.niveaux[idx].copier();
                        targetMaille.niveaux[idx] = new NiveauCrab(cloneNiv);
                        IMultidirectionnel cloneNiv2 = (IMultidirectionnel)nextTargetMaille.niveaux[idx].copier();
                        nextTargetMaille.niveaux[idx] = new NiveauCrab(cloneNiv2);
                        if (!firstReached) {
                            targetMaille.niveaux[idx].plancher.isAcces = false;
                            nextTargetMaille.niveaux[idx].plancher.isAcces = false;
                            firstReached = true;
                        } else {
                            targetMaille.niveaux[idx].plancher.isAcces = targetMaille.isAcces;
                            nextTargetMaille.niveaux[idx].plancher.isAcces = nextTargetMaille.isAcces;
                        }
                        idx++;
                    }
                    // idx now points at the top entry, which the loop skipped. It gets no access
                    // when it sits directly above the crossing level, and the bay's access
                    // otherwise.
                    if (!firstReached)
                    {
                        targetMaille.niveaux[idx].plancher.isAcces = false;
                        nextTargetMaille.niveaux[idx].plancher.isAcces = false;
                        firstReached = true;
                    }
                    else {
                        targetMaille.niveaux[idx].plancher.isAcces = targetMaille.isAcces;
                        nextTargetMaille.niveaux[idx].plancher.isAcces = nextTargetMaille.isAcces;
                    }
                }
            }
            else
            {
                System.Windows.MessageBox.Show(maRM.GetString("AlsazoMB_FranchExtremite"));
            }
            fenetre.refresh();
        }
        /// <summary>
        /// Undoes a crossing through a bay that has an empty level. That bay, and any neighbour
        /// that also has an empty level, are rebuilt with NiveauDepartCrab at index 0 and
        /// NiveauCrab up to the second-to-last entry, with floors taking each bay's isAcces. Bays
        /// without an empty level are left unchanged.
        /// </summary>
        public void supprFranchissement(IMultidirectionnel niv) {
            MailleVolume targetMaille = niv.myMaille;
            int index = targetMaille.myFile.mailles.IndexOf(targetMaille);
            MailleVolume nextTargetMaille = targetMaille.myFile.getNextMaille(targetMaille);
            MailleVolume prevTargetMaille = targetMaille.myFile.getPrevMaille(targetMaille);
            if (targetMaille.contientNivVide())
            {
                // A two-bay crossing may pair this bay with its left or its right neighbour, so
                // both sides are examined.
                if (targetMaille != null && targetMaille.myFile.mailles.IndexOf(targetMaille) != 0)
                {
                    if (index == 0 || (prevTargetMaille != null && prevTargetMaille.contientNivVide()))
                    {
                        int idx = 0;
                        IMultidirectionnel cloneNiv0 = (IMultidirectionnel)prevTargetMaille.niveaux[idx].copier();
                        prevTargetMaille.niveaux[idx] = new NiveauDepartCrab(cloneNiv0);
                        idx++;
                        // The loop bound comes from the clicked bay's level count, so the
                        // neighbour is expected to have as many levels.
                        while (idx < targetMaille.niveaux.Count - 1)
                        {
                            IMultidirectionnel cloneNiv = (IMultidirectionnel)prevTargetMaille.niveaux[idx].copier();
                            prevTargetMaille.niveaux[idx] = new NiveauCrab(cloneNiv);
                            prevTargetMaille.niveaux[idx].plancher.isAcces = prevTargetMaille.isAcces;
                            idx++;
                        }
                    }
                }
                if (targetMaille != null &&  targetMaille.myFile.mailles.IndexOf(targetMaille) != targetMaille.myFile.mailles.Count-1)
                {
                    if (index == 0 || (nextTargetMaille != null && nextTargetMaille.contientNivVide()))
                    {
                        int idx = 0;
                        IMultidirectionnel cloneNiv0 = (IMultidirectionnel)nextTargetMaille.niveaux[idx].copier();
                        nextTargetMaille.niveaux[idx] = new NiveauDepartCrab(cloneNiv0);
                        idx++;
                        while (idx < targetMaille.niveaux.Count - 1)
                        {
                            IMultidirectionnel cloneNiv = (IMultidirectionnel)nextTargetMaille.niveaux[idx].copier();
                            nextTargetMaille.niveaux[idx] = new NiveauCrab(cloneNiv);
                            nextTargetMaille.niveaux[idx].plancher.isAcces = nextTargetMaille.isAcces;
                            idx++;
                        }
                    }
                }
                // The clicked bay is rebuilt last in the same way, including when it was a
                // single-bay crossing with full neighbours.
                int indexx = 0;
                IMultidirectionnel cloneNiv1 = (IMultidirectionnel)targetMaille.niveaux[indexx].copier();
                targetMaille.niveaux[indexx] = new NiveauDepartCrab(cloneNiv1);
                indexx++;

                while (indexx < targetMaille.niveaux.Count - 1)
                {
                    IMultidirectionnel cloneNiv = (IMultidirectionnel)targetMaille.niveaux[indexx].copier();
                    targetMaille.niveaux[indexx] = new NiveauCrab(cloneNiv);
                    targetMaille.niveaux[indexx].plancher.isAcces =targetMaille.isAcces;
                    indexx++;
                }
            }
            fenetre.refresh();
        }
        /// <summary>
        /// Wraps the level in a moise-diag degagement on the same bay, replaces the bay's
        /// degagementX with a new one of type 0, and adds a floor carrying the level's access and
        /// isPorteeX.
        /// </summary>
        public NiveauDegagementMoiseDiagCrab creerNIvDegagementMoiseDiag(IMultidirectionnel niv) {
            NiveauDegagementMoiseDiagCrab diag = new NiveauDegagementMoiseDiagCrab(niv);
            diag.myMaille = niv.myMaille;
            diag.myMaille.degagementX = new Degagement();
            diag.myMaille.degagementX.idTypeDegagement = 0;
            diag.addPlancher(niv.isAcces, niv.isPorteeX);
            return diag;
        }
        /// <summary>
        /// Wraps the level in a poutre level on the same bay and gives the bay a new degagementX of
        /// type 1, the type changerLongueurMaille restricts to 200, 250 and 300 cm. The floor is
        /// removed, and decalagePoutreX takes the poutre level's own height.
        /// </summary>
        public NiveauPoutreCrab creerNIvDegagementPoutre(IMultidirectionnel niv)
        {
            NiveauPoutreCrab poutre = new NiveauPoutreCrab(niv);
            poutre.myMaille = niv.myMaille;
            poutre.myMaille.degagementX = new Degagement();
            poutre.myMaille.degagementX.idTypeDegagement = 1;
            poutre.rmPlancher();
            float decalage = poutre.hauteur;
            poutre.decalagePoutreX = decalage;
            return poutre;
        }
        #region mouseover
        /// <summary>
        /// Mouse-enter preview of what the current action would change. For MoiseDiag or Poutre, it
        /// highlights the clicked level and those below it, in this bay and in the bay of the next
        /// level. For Suppr, it highlights every empty, poutre or moise-diag level of this bay and
        /// of both neighbours, up to the second-to-last entry. Otherwise it highlights the clicked
        /// level and those below it in this bay only.
        /// </summary>
        public void colorierColone2D(IMultidirectionnel niv,Object sender, MouseEventArgs e) {
            MailleVolume targetMaille = niv.myMaille;
            int indexLvl = targetMaille.niveaux.IndexOf(niv);

            if (paramDegagement.action == ParamDegagement.Action.MoiseDiag ||paramDegagement.action == ParamDegagement.Action.Poutre)
            {
                IMultidirectionnel targetMailleNext = (IMultidirectionnel)niv.myMaille.getNextNiveau(niv);
                int idx = 0;
                while (idx < indexLvl)
                {
                    niv.myMaille.niveaux[idx].isSurbrillance = true;
                    // There may be no next level at the row's end, so that bay is highlighted only
                    // when one is found.
                    if (targetMailleNext != null) targetMailleNext.myMaille.niveaux[idx].isSurbrillance = true;
                    idx++;
                }
                niv.isSurbrillance = true;
                if (targetMailleNext != null) targetMailleNext.isSurbrillance = true;
                idx++;
            }
            else if (paramDegagement.action == ParamDegagement.Action.Suppr) {
                     if (targetMaille.contientNivVide())
                        {
                            IMultidirectionnel targetMailleNext = (IMultidirectionnel)niv.myMaille.getNextNiveau(niv);
                            IMultidirectionnel targetMailleprev = (IMultidirectionnel)niv.myMaille.getPrevNiveau(niv);
                            for (int idx = 0; idx < niv.myMaille.niveaux.Count-1; idx++) {
                                if (niv.myMaille.niveaux[idx] is NiveauVide || niv.myMaille.niveaux[idx] is NiveauPoutreCrab || niv.myMaille.niveaux[idx] is NiveauDegagementMoiseDiagCrab) {
                                    niv.myMaille.niveaux[idx].isSurbrillance = true;
                                }
                                if (targetMailleNext.myMaille.niveaux[idx] is NiveauVide || targetMailleNext.myMaille.niveaux[idx] is NiveauPoutreCrab || targetMailleNext.myMaille.niveaux[idx] is NiveauDegagementMoiseDiagCrab)
                                {
                                    targetMailleNext.myMaille.niveaux[idx].isSurbrillance = true;
                                }
                                if (targetMailleprev.myMaille.niveaux[idx] is NiveauVide || targetMailleprev.myMaille.niveaux[idx] is NiveauPoutreCrab || targetMailleprev.myMaille.niveaux[idx] is NiveauDegagementMoiseDiagCrab)
                                {
                                    targetMailleprev.myMaille.niveaux[idx].isSurbrillance = true;
                                }
                            }
                        }
                }
            else
            {
                int idx = 0;
                while (idx < indexLvl)
                {
                    niv.myMaille.niveaux[idx].isSurbrillance = true;
                    idx++;
                }
                niv.isSurbrillance = true;
                idx++;
            }

            refreshCanva();
        }

        /// <summary>
        /// Mouse-leave counterpart that clears isSurbrillance on the same set of levels
        /// colorierColone2D set; both must see the same paramDegagement.action for the sets to
        /// match.
        /// </summary>
        public void blanchirColone2D(IMultidirectionnel niv, Object sender, MouseEventArgs e)
        {
            int indexLvl = niv.myMaille.niveaux.IndexOf(niv);
            if (paramDegagement.action == ParamDegagement.Action.MoiseDiag || paramDegagement.action == ParamDegagement.Action.Poutre)
            {
                IMultidirectionnel targetMailleNext = (IMultidirectionnel)niv.myMaille.getNextNiveau(niv);
                int idx = 0;
                while (idx < indexLvl)
                {
                    niv.myMaille.niveaux[idx].isSurbrillance = false;
                    if (targetMailleNext != null) targetMailleNext.myMaille.niveaux[idx].isSurbrillance = false;
                    idx++;
                }
                niv.isSurbrillance = false;
                if (targetMailleNext != null) targetMailleNext.isSurbrillance = false;
                idx++;
            }
            else if (paramDegagement.action == ParamDegagement.Action.Suppr)
            {
                if (niv.myMaille.contientNivVide())
                {
                IMultidirectionnel targetMailleNext = (IMultidirectionnel)niv.myMaille.getNextNiveau(niv);
                IMultidirectionnel targetMailleprev = (IMultidirectionnel)niv.myMaille.getPrevNiveau(niv);
                for (int idx = 0; idx < niv.myMaille.niveaux.Count-1; idx++)
                {
                    if (niv.myMaille.niveaux[idx] is NiveauVide || niv.myMaille.niveaux[idx] is NiveauPoutreCrab || niv.myMaille.niveaux[idx] is NiveauDegagementMoiseDiagCrab)
                    {
                        niv.myMaille.niveaux[idx].isSurbrillance = false;
                    }
                    if (targetMailleNext.myMaille.niveaux[idx] is NiveauVide || targetMailleNext.myMaille.niveaux[idx] is NiveauPoutreCrab || targetMailleNext.myMaille.niveaux[idx] is NiveauDegagementMoiseDiagCrab)
                    {
                        targetMailleNext.myMaille.niveaux[idx].isSurbrillance = false;
                    }
                    if (targetMailleprev.myMaille.niveaux[idx] is NiveauVide || targetMailleprev.myMaille.niveaux[idx] is NiveauPoutreCrab || targetMailleprev.myMaille.niveaux[idx] is NiveauDegagementMoiseDiagCrab)
                    {
                        targetMailleprev.myMaille.niveaux[idx].isSurbrillance = false;
                    }
                }
                }
            }
            else
            {
                int idx = 0;
                while (idx < indexLvl)
                {
                    niv.myMaille.niveaux[idx].isSurbrillance = false;
                    idx++;
                }
                niv.isSurbrillance = false;
                idx++;
            }

            refreshCanva();
        }

        /// <summary>
        /// For each given level in rows 0 and 2 only, highlights that level and those below it and
        /// clears the ones above it, except the last entry.
        /// </summary>
        public void colorierExtremiteCote(List<IMultidirectionnel> listNiv, Object sender, MouseEventArgs e)
        {
            foreach (IMultidirectionnel niv in listNiv)
            {
                Metier.Volume.StructureRow row = niv.myMaille.myFile;
                if (row != null)
                {
                    if (row == niv.myMaille.myFile.myStructure.rows[0] || row == niv.myMaille.myFile.myStructure.rows[2])
                    {
                        int idx = 0;
                        while (idx <= niv.myMaille.niveaux.IndexOf(niv))
                        {
                            niv.myMaille.niveaux[idx].isSurbrillance = true;
                            idx++;
                        }
                        while (idx < niv.myMaille.niveaux.Count-1)
                        {
                            niv.myMaille.niveaux[idx].isSurbrillance = false;
                            idx++;
                        }
                    }
                }
            }
            refreshCanva();
        }
        /// <summary>
        /// Same highlight for a level of the left or right end piece. Other bays are ignored, and
        /// refreshCanva is only called when something changed.
        /// </summary>
        public void colorierColoneExtremite(IMultidirectionnel niv, Object sender, MouseEventArgs e)
        {
            MailleVolume targetMaille = niv.myMaille;
            if (targetMaille != null)
            {
                if (targetMaille == targetMaille.myFile.myStructure.extremiteDroite || targetMaille == targetMaille.myFile.myStructure.extremiteGauche)
                {
                    int idx = 0;
                    while (idx <= niv.myMaille.niveaux.IndexOf(niv))
                    {
                        niv.myMaille.niveaux[idx].isSurbrillance = true;
                        idx++;
                    }
                    while (idx < niv.myMaille.niveaux.Count-1)
                    {
                        niv.myMaille.niveaux[idx].isSurbrillance = false;
                        idx++;
                    }
                    refreshCanva();
                }
            }
        }

        /// <summary>
        /// Clears the highlight on every level of both end pieces, whichever level the mouse left.
        /// </summary>
        public void griserMailleExtremite(IMultidirectionnel niv, Object sender, MouseEventArgs e)
        {
            Metier.Volume.Structure structure = niv.myMaille.myFile.myStructure;
            foreach (INiveau niv2 in structure.extremiteDroite.niveaux)
            {
                niv2.isSurbrillance = false;
            }
            foreach (INiveau niv2 in structure.extremiteGauche.niveaux)
            {
                niv2.isSurbrillance = false;
            }
            refreshCanva();
        }
        /// <summary>
        /// Clears the highlight on every level of each bay that holds one of the given levels,
        /// including the last entry.
        /// </summary>
        public void griserMailleCote(List<IMultidirectionnel> listNiv, Object sender, MouseEventArgs e) 
        {
            foreach(IMultidirectionnel mNiv in listNiv)
            {
                foreach (INiveau niv2 in mNiv.myMaille.niveaux)
                {
                    niv2.isSurbrillance = false;
                }
               
            }
            refreshCanva();
        }

        #endregion

        /// <summary>
        /// Returns the key "int_ext" when the flag is set and "ext" otherwise, the same pair
        /// majPassagePieton passes to setPositionGC.
        /// </summary>
        public object getPositionGC(Boolean isGCInt)
        {
            var str = "ext";
            if (isGCInt)
            {
                str = "int_ext";
            }
            return str;
        }
        /// <summary>
        /// Same "ext" / "int_ext" choice for the diagonal position.
        /// </summary>
        public object getPositionDiag(Boolean isDIagInt)
        {
            var str = "ext";
            if (isDIagInt)
            {
                str = "int_ext";
            }
            return str;
        }
        /// <summary>
        /// Returns "palee" when isPalee is set and "contreventement" otherwise.
        /// </summary>
        public object getEmplacementDiag(Boolean isPalee)
        {
            var str = "contreventement";
            if (isPalee)
            {
                str = "palee";
            }
            return str;
        }
    }
}
