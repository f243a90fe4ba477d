/*
 * Copies the form's scaffold choices into an om_StructureVolume, computes post-offset readings for
 * the SR and departure options, and lays out the editable mesh grid on panelStruct.
 * EnregistrementStructure fills the scalar fields and then calls EnregistrementMailles, which
 * walks the grid and builds each MailleVolume through createMailleEscalier or
 * createMailleStructure. The grid is held in heightRangeeList, widthRangeeList and listInfoMaille,
 * which is indexed [height row][width row] and must stay in step with both lists. updatePanel
 * sizes and places every mesh, wall and diagonal control from those lists. The plus icons in
 * heightPbMore and widthPbMore keep one more entry than their rows. The insert helpers grow the
 * lists: a new height row must be in heightRangeeList before insertHeightControlM builds its
 * meshes.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Resources;
using Noemi.Utilitaires;
using Noemi.Metier.Volume;
using System.Drawing.Imaging;
using Noemi.Metier;

namespace Noemi.Presentation.Volume
{
    public partial class FM_Volume : Form
    {
        /// <summary>
        /// Stores combo SelectedIndex values directly as ids, so reordering a combo's items changes
        /// the saved ids. An empty selection is stored as -1. The mesh grid is written last through
        /// EnregistrementMailles.
        /// </summary>
        protected void EnregistrementStructure(Noemi.Metier.om_StructureVolume structure)
        {
            structure.NbStructures = num_NbEchaf.Value;
            // hauteur is converted to float here, and the same field drives the stair floor rule
            // in createMailleStructure.
            structure.HauteurPlancher = Convert.ToSingle(hauteur);
            // True only when the first level option is selected; an empty selection (-1) also
            // gives false.
            structure.isPlancherTousNiv = cbb_NiveauPlancher.SelectedIndex == 0;
            structure.idTrappeAcces = cbb_TrappeAcces.SelectedIndex;
            structure.idProtecCouvreur = cbb_ProtecCouvreur.SelectedIndex;
            structure.idGoupilles = cbb_Goupilles.SelectedIndex;
            structure.isLevage = cb_Levage.Checked;
            structure.isSortieEscaluAvant = checkBoxSortieEscaluAvant.Checked;
            structure.isSortieEscaluCote = checkBoxSortieEscaluCote.Checked;
            structure.idMontDepInt = cbb_DepartInt.SelectedIndex;
            structure.idMontDepExt = cbb_DepartExt.SelectedIndex;
            structure.idFinitionInt = cbb_FinitionInt.SelectedIndex;
            structure.idFinitionExt = cbb_FinitionExt.SelectedIndex;
            structure.idTypeDepart = cbb_ChoixDepFacade.SelectedIndex;
            structure.idTypeBase = cbb_ChoixSR.SelectedIndex;
            structure.typeCalage = cbb_Calage.SelectedIndex;
            structure.idTypeAmarrage = cbb_AmarrageBache.SelectedIndex;
            structure.idTypeRaccordAmarrage = cbb_AmarrageRaccord.SelectedIndex;
            // Convert.ToInt16 on a decimal rounds to the nearest integer (halves go to even) and
            // throws OverflowException outside the short range.
            structure.nbAmarrage = Convert.ToInt16(num_amarrage.Value);
            structure.isPlancherDamier = rb_plancherDamier.Checked;

            // Both bracing directions read palee from the same rb_ContrevPalee radio button; only
            // the diagonal and rise steps differ per direction.
            structure.contreventementLarg.palee = rb_ContrevPalee.Checked;
            structure.contreventementLarg.pas_diago = Convert.ToInt32(nup_LargPasDiago.Value);
            structure.contreventementLarg.pas_montee = Convert.ToInt32(nup_LargPasMont.Value);
            // The mesh builders add boundary indexes to uneStructure's lists. Clearing them here
            // lets those lists be rebuilt from the current diagonals when structure is that same
            // object.
            structure.contreventementLarg.indexContrevDEnsemble.Clear();
            structure.contreventementLong.palee = rb_ContrevPalee.Checked;
            structure.contreventementLong.pas_diago = Convert.ToInt32(nup_LongPasDiago.Value);
            structure.contreventementLong.pas_montee = Convert.ToInt32(nup_LongPasMont.Value);
            structure.contreventementLong.indexContrevDEnsemble.Clear();

            for (int i = 0; i < widthRangeeList.Count; i++)
            {
                InfoRangee iRangeeWidth = widthRangeeList[i];

                // A Degagement is built only for rows flagged isDegagement, with the height
                // converted to float and the type id copied.
                if (iRangeeWidth.isDegagement) {
                    Degagement degagement = new Degagement();
                    degagement.hauteurDegagement = Convert.ToSingle(iRangeeWidth.hauteurDegagement);
                    degagement.idTypeDegagement = iRangeeWidth.idTypeDegagement;
                }            
            }

            //traitement des degagements suivant la hauteur
            foreach (var iRangeeHeight in heightRangeeList)
            {
                if (iRangeeHeight.isDegagement)
                {
                    Degagement degagement = new Degagement();
                    degagement.hauteurDegagement = Convert.ToSingle(iRangeeHeight.hauteurDegagement);
                    degagement.idTypeDegagement = iRangeeHeight.idTypeDegagement;
                }
            }


            // Runs after the bracing lists are emptied, so the indexes added by the mesh builders
            // describe only the current grid.
            EnregistrementMailles(structure);
        }


        /// <summary>
        /// Replaces structure.structure with a new Structure on every call, so rows from an earlier
        /// save are dropped. Positions are accumulated in metres from the centimetre sizes of the
        /// rows.
        /// </summary>
        protected void EnregistrementMailles(om_StructureVolume structure)
        {
            //traitement des mailles de la structure
            structure.structure = new Metier.Volume.Structure();
            structure.structure.catalogue = structure.cataloguePiece;
            structure.structure.isGCInt = cbb_GardeCorps.SelectedIndex == 1;
            structure.structure.idTypeGC = cbb_TypeGC.SelectedIndex;
            structure.structure.isGC1m50 = cb_GC150.Checked;
            structure.structure.isMoise1m = cb_Moise1m.Checked;
            // The wall flags depend only on whether each wall control exists, not on any other
            // state.
            structure.structure.isMurTop = controlMurTop != null;
            structure.structure.isMurBottom = controlMurBottom != null;
            structure.structure.isMurLeft = controlMurLeft != null;
            structure.structure.isMurRight = controlMurRight != null;

            // posY starts at 0 and grows by each row's depth; posX is reset at the start of every
            // row.
            float posX, posY = 0;
            // Order number of the row being emitted. It is passed as r to the builders and numbers
            // the bracing boundaries from the first emitted row.
            int indexContrevOrder = 0;
            //parcourir les mailles de la hauteur de la plus haute jusqu'a la plus basse
            for (int i = heightRangeeList.Count - 1; i >= 0; i--)
            {
                InfoRangee iRangeeHeight = heightRangeeList[i];
                posX = 0;
                StructureRow sRow = new Metier.Volume.StructureRow();
                structure.structure.rows.Add(sRow);
                // Centimetres to metres, e.g. 250 cm gives 2.5.
                sRow.largeur = iRangeeHeight.cmDimension / 100f;
                sRow.Y1 = posY;
                sRow.idLargeurMaille = iRangeeHeight.idDimension;
                //parcourir les mailles de la largeur de la gauche vers la droite
                for (int j = 0; j < widthRangeeList.Count; j++)
                {
                    InfoRangee iRangeeWidth = widthRangeeList[j];    
                    // The same i indexes heightRangeeList and the outer list of listInfoMaille,
                    // and j indexes the inner list and widthRangeeList.
                    InfoMaille m = listInfoMaille[i][j];
                     MailleVolume sMaille;
                    // Stair meshes use a separate builder that forces the floor off and records no
                    // clearances.
                    if (m.isEscalier)
                    {
                        sMaille = createMailleEscalier(posX, indexContrevOrder, j, i, iRangeeHeight, iRangeeWidth, m);
                    }
                    else
                    {
                        sMaille = createMailleStructure(posX, indexContrevOrder, j, i, iRangeeHeight, iRangeeWidth, m);
                    }
                    // Each X1 is the sum of the lengths before it, e.g. widths of 250 and 300 cm
                    // give X1 values 0 and 2.5 for a row 5.5 m long.
                    posX += sMaille.longueur;
                    sRow.mailles.Add(sMaille);
                }//for
                posY += sRow.largeur;
                indexContrevOrder++;
            }//for
        }

        /// <summary>
        /// Builds the MailleVolume for a stair mesh. x is its X1 in metres, r is the emitted row
        /// order from EnregistrementMailles, and j is the column. Diagonals that are not palee are
        /// recorded once in uneStructure's bracing index lists.
        /// </summary>
        private MailleVolume createMailleEscalier(float x, int r, int j, int i, InfoRangee iRangeeHeight, InfoRangee iRangeeWidth, InfoMaille iMaille)
        {
            MailleVolume maille = new MailleVolume();
            maille.longueur = iRangeeWidth.cmDimension / 100f;
            maille.X1 = x;
            maille.idLongeurMaille = iRangeeWidth.idDimension;
            // A stair mesh never carries a floor, whatever iMaille.isPlancher holds.
            maille.isPlancher = false;
            maille.isAcces = iMaille.isAcces;
            // isPorteeX is taken from the floor rotation flag.
            maille.isPorteeX = iMaille.isRotationPlancher;
            maille.isMur = iMaille.isMur;
            maille.isVide = iMaille.isVide;
            maille.isEscalier = iMaille.isEscalier;
            maille.typEscalier = iMaille.typeEscalier;
            maille.isStructureVide = iMaille.isStructureVide;

            maille.isStabilisateur = iMaille.isStabilisateur;

            //détermine les diagonales intérieurs et extérieurs
            if (iMaille.diagTop.isDiag)
            {
                if (iMaille.diagTop.isPalee)
                {
                    maille.isDiagoInt = true;
                }
                else
                {
                    // The Contains check stops duplicates, because neighbouring meshes share a
                    // boundary. Row order 0's top and row order 1's bottom both give 1.
                    if (!uneStructure.contreventementLong.indexContrevDEnsemble.Contains(r + 1))
                    {
                        uneStructure.contreventementLong.indexContrevDEnsemble.Add(r + 1);
                    }
                }
            }
            if (iMaille.diagBottom.isDiag)
            {
                if (iMaille.diagBottom.isPalee)
                {
                    maille.isDiagoExt = true;
                }
                else
                {
                    if (!uneStructure.contreventementLong.indexContrevDEnsemble.Contains(r))
                    {
                        uneStructure.contreventementLong.indexContrevDEnsemble.Add(r);
                    }
                }
            }

            //détermine les diagonales gauche et droit
            if (iMaille.diagLeft.isDiag)
            {
                if (iMaille.diagLeft.isPalee)
                {
                    maille.isDiagoG = true;
                }
                else
                {
                    if (!uneStructure.contreventementLarg.indexContrevDEnsemble.Contains(j))
                    {
                        uneStructure.contreventementLarg.indexContrevDEnsemble.Add(j);
                    }
                }
            }
            if (iMaille.diagRight.isDiag)
            {
                if (iMaille.diagRight.isPalee)
                {
                    maille.isDiagoD = true;
                }
                else
                {
                    if (!uneStructure.contreventementLarg.indexContrevDEnsemble.Contains(j + 1))
                    {
                        uneStructure.contreventementLarg.indexContrevDEnsemble.Add(j + 1);
                    }
                }
            }

            // The caller adds the returned mesh to the row and advances posX by its longueur.
            return maille;
        }
        /// <summary>
        /// Builds a standard mesh. It is the same as the stair builder, plus the floor from
        /// iMaille, the stair-neighbour flags, and the X and Y clearances that use j and i to place
        /// the linked row.
        /// </summary>
        private MailleVolume createMailleStructure(float x, int r, int j, int i, InfoRangee iRangeeHeight, InfoRangee iRangeeWidth, InfoMaille iMaille)
        {
            MailleVolume maille = new MailleVolume();
            maille.longueur = iRangeeWidth.cmDimension / 100f;
            maille.X1 = x;
            maille.idLongeurMaille = iRangeeWidth.idDimension;
            maille.isPlancher = iMaille.isPlancher;
            maille.isAcces = iMaille.isAcces;
            maille.isPorteeX = iMaille.isRotationPlancher;
            maille.isMur = iMaille.isMur;
            maille.isVide = iMaille.isVide;
            maille.isStructureVide = iMaille.isStructureVide;
            maille.isMailleCoteEsc = iMaille.isMailleCoteEsc;
            maille.isMailleEntreeEsc = iMaille.isMailleEntreeEsc;
            maille.isStabilisateur = iMaille.isStabilisateur;

            // The stair side and stair entry flags override the user's floor choice with opposite
            // results. For a given hauteur, exactly one of the two kinds receives a floor.
            if (maille.isMailleCoteEsc)
            {
                // Example: hauteur 8.3 truncates to 8, and 8 % 4 == 0, so side meshes lose the
                // floor while entry meshes get one. At 6.0 the roles swap.
                maille.isPlancher = !isMailleEscSortieEntree(Convert.ToSingle(hauteur));
            }

            if (maille.isMailleEntreeEsc)
            {
                maille.isPlancher = isMailleEscSortieEntree(Convert.ToSingle(hauteur)); 
            }

            //détermine les diagonales intérieurs et extérieurs
            if (iMaille.diagTop.isDiag)
            {
                if (iMaille.diagTop.isPalee)
                {
                    maille.isDiagoInt = true;
                }
                else
                {
                    if (!uneStructure.contreventementLong.indexContrevDEnsemble.Contains(r + 1))
                    {
                        uneStructure.contreventementLong.indexContrevDEnsemble.Add(r + 1);
                    }
                }
            }
            if (iMaille.diagBottom.isDiag)
            {
                if (iMaille.diagBottom.isPalee)
                {
                    maille.isDiagoExt = true;
                }
                else
                {
                    if (!uneStructure.contreventementLong.indexContrevDEnsemble.Contains(r))
                    {
                        uneStructure.contreventementLong.indexContrevDEnsemble.Add(r);
                    }
                }
            }
                
            //détermine les diagonales gauche et droit
            if (iMaille.diagLeft.isDiag)
            {
                if (iMaille.diagLeft.isPalee)
                {
                    maille.isDiagoG = true;
                }
                else
                {
                    if (!uneStructure.contreventementLarg.indexContrevDEnsemble.Contains(j))
                    {
                        uneStructure.contreventementLarg.indexContrevDEnsemble.Add(j);
                    }
                }
            }
            if (iMaille.diagRight.isDiag)
            {
                if (iMaille.diagRight.isPalee)
                {
                    maille.isDiagoD = true;
                }
                else
                {
                    if (!uneStructure.contreventementLarg.indexContrevDEnsemble.Contains(j + 1))
                    {
                        uneStructure.contreventementLarg.indexContrevDEnsemble.Add(j + 1);
                    }
                }
            }                

            // A clearance on the width row creates degagementX. A linked second row, when present,
            // decides whether the clearance continues toward the previous or the next column.
            if (iMaille.width.isDegagement)
            {
                maille.degagementX = new Degagement();
                maille.degagementX.hauteurDegagement = (float)iMaille.width.hauteurDegagement;
                maille.degagementX.idTypeDegagement = iMaille.width.idTypeDegagement;
                if (iMaille.width.rangee2Degagement != null)
                {
                    // IndexOf searches widthRangeeList by reference; a linked row that is no
                    // longer in the list returns -1 and clears both flags.
                    int IndexOther = widthRangeeList.IndexOf(iMaille.width.rangee2Degagement);
                    //si index negatif, c'est une erreur, si varible 2 : on est à gauche
                    if (IndexOther < 0)
                    {
                        maille.degagementX.precedent = false;
                        maille.degagementX.suivant = false;
                    }
                    else if (IndexOther < j)
                    {
                        maille.degagementX.precedent = true;
                    }
                    else
                    {
                        maille.degagementX.suivant = true;
                    }
                }
                else
                {
                    maille.degagementX.precedent = false;
                    maille.degagementX.suivant = false;
                }
            }//if degagement width

            // The Y clearance compares against i, the heightRangeeList index, not the emitted
            // order r. With no linked row, precedent and suivant keep the values the new
            // Degagement was created with.
            if (iMaille.height.isDegagement)
            {
                maille.degagementY = new Degagement();
                maille.degagementY.hauteurDegagement = (float)iMaille.height.hauteurDegagement;
                maille.degagementY.idTypeDegagement = iMaille.height.idTypeDegagement;

                if (iMaille.height.rangee2Degagement != null)
                {
                    int IndexOther = heightRangeeList.IndexOf(iMaille.height.rangee2Degagement);
                    //si index negatif, c'est une erreur, si varible 2 : on est à gauche
                    if (IndexOther < 0)
                    {
                        maille.degagementY.precedent = false;
                        maille.degagementY.suivant = false;
                    }
                    else if (IndexOther < i)
                    {
                        maille.degagementY.precedent = true;
                    }
                    else
                    {
                        maille.degagementY.suivant = true;
                    }
                }
            }//if degagement height


            return maille;
        }//EnregistrerMailles()

        /// <summary>
        /// Truncates toward zero, then tests for a multiple of 4: 4.9 gives 4 and true, 7.99 gives
        /// 7 and false, 0.5 gives 0 and true. The parameter hides the form field of the same name.
        /// </summary>
        private bool isMailleEscSortieEntree(float hauteur)
        {
            if ((int)Math.Truncate(hauteur) % 4 == 0)
                return true;
            return false;
            
        }
        /// <summary>
        /// Fills eight labels, four from val_DP (facade departure) and four from val_base. Each
        /// group subtracts a further offset per calage choice. The test codes 0-3 and 10-13 match
        /// the myTest + calage index used in Maj_labelsSortieSR, so the matching call also updates
        /// the summary labels.
        /// </summary>
        private void calcul_SortieSR() //pour calcul sortie degagement SR
        {
            try
            {
                // hauteur is decimal and is cast to float for all the label computations below.
                float hauteurSR = (float)hauteur - 0.0192F;
                // Tests pour savoir quel degagement SR est sélectionné et calcule la sortie en fonction
                Maj_labelsSortieSR(0, lb_DepFacAucun, hauteurSR - val_DP);
                Maj_labelsSortieSR(1, lb_DepFacCP, hauteurSR - val_DP - 0.018F);
                Maj_labelsSortieSR(2, lb_DepFacMadrier, hauteurSR - val_DP - 0.07F);
                Maj_labelsSortieSR(3, lb_DepFacCamar, hauteurSR - val_DP - 0.14F);
                Maj_labelsSortieSR(10, lb_BaseAucun, hauteurSR - val_base);
                Maj_labelsSortieSR(11, lb_BaseCP, hauteurSR - val_base - 0.018F);
                Maj_labelsSortieSR(12, lb_BaseMadrier, hauteurSR - val_base - 0.07F);
                Maj_labelsSortieSR(13, lb_BaseCamar, hauteurSR - val_base - 0.14F);
                
                // Relies on Maj_labelsSortieSR having painted lb_AffichSortieSR with this exact
                // colour when out of tolerance; changing the colour there breaks this test. SR
                // choices from index 5 upward never show the icon.
                if (lb_AffichSortieSR.ForeColor.Equals(Color.FromArgb(160, 0, 0)) && cbb_ChoixSR.SelectedIndex < 5)  // si la sortie affichée est hors tolérance
                {
                    pb_Exclamation.Visible = true;
                }
                else
                {
                    // rétablire les couleurs par défaut
                    pb_Exclamation.Visible = false;
                    // The group box colour is reset only on the non-warning path.
                    grpb_DepFacade.ForeColor = SystemColors.ControlText;
                }
            }
            catch (Exception ex)
            {
                // Any exception in the computation is reported through NoemiError with the
                // resource message, shown first and then pushed.
                NoemiError unNoemiError = new NoemiError(maRM.GetString("ErreurCalcul"), "\nNoemi_Teltarix.Ent_Automatique.Calcul_SortieSR()", ex.Message);
                unNoemiError.ShowError();
                unNoemiError.PushError();
            }
        }

        /// <summary>
        /// myHauteur is in metres. The method subtracts the offset for the chosen SR, reduces the
        /// result to a centimetre position within a 0.5 m period, and colours unLabel against the
        /// tolerance aoreus. When unTest is the selected combination, it also updates the summary
        /// labels, the min and max heights, and the departure combos.
        /// </summary>
        private void Maj_labelsSortieSR(int unTest, Label unLabel, float myHauteur)
        {
            float aoreus; // hauteur du dernier clip ou cramponnet selon chois config SR
            float Cote = myHauteur;

            // corection pour affichage et tests
            try
            {
                // Cases 0 to 4 also subtract ht_maneton and cases 5 to 7 do not. Any other index
                // leaves Cote unchanged with aoreus 0, so every positive remainder shows in red.
                switch (cbb_ChoixSR.SelectedIndex)
                {
                    case 0: aoreus = 26F; // clip std
                        Cote = Cote - 0.056F - ht_maneton;
                        break;
                    case 1: aoreus = 20F; // clip industriel
                        Cote = Cote - 0.056F - ht_maneton;
                        break;
                    case 2: aoreus = 34.8F; //  cramponnet
                        Cote = Cote - 0.008F - ht_maneton;
                        break;
                    case 3: aoreus = 31.6F; // cramponnet industriel
                        Cote = Cote - 0.058F - ht_maneton;
                        break;
                    case 4: aoreus = 10F; // pond
                        Cote = Cote - 0.058F - ht_maneton;
                        break;
                    case 5: aoreus = 0.0F; // sur étrier
                        Cote = Cote - 0.015F;
                        break;
                    case 6:
                        aoreus = 0.0F;
                        Cote = Cote - 0.28F;
                        break;
                    case 7:
                        aoreus = 0.0F;
                        Cote = Cote - 0.356F;
                        break;

                    default:
                        aoreus = 0.0F;
                        break;
                }

                // round de Cote apres las opérations pour résoudre erreurs arrondis
                Cote = (float)Math.Round(Cote, 5);

                // transforme la sortie de poteau en cm 
                float fractionnaire = Cote % 1;  // on récupère la partie décimale
                // In C#, % on a float keeps the sign of Cote, so a negative Cote gives a negative
                // remainder that the loop leaves alone. Example: Cote 3.7234 gives 0.7234, then
                // 0.2234, then 22.34 cm.
                while (fractionnaire >= 0.5)  // et on la met entre 0 à 0.5m
                {
                    fractionnaire = fractionnaire - 0.5F;
                }

                // Converts metres to centimetres, the unit aoreus uses.
                fractionnaire = fractionnaire * 100;  // passe le résultat en cm

                // Arrondie pour l'affichage à 2 décimales 
                decimal rouned = decimal.Round(Convert.ToDecimal(fractionnaire), 2);
                // Convert.ToDecimal(float) keeps about seven significant digits before the
                // two-decimal rounding, e.g. "22.34 cm".
                unLabel.Text = rouned.ToString() + " cm";   // avec la réponse au labels concérnés (au cas où)

                // Si résultat inacceptable on met en rouge sinon en vert
                if (fractionnaire > aoreus)
                    unLabel.ForeColor = Color.Red;
                else
                    unLabel.ForeColor = Color.FromArgb(30, 130, 30);


                // initialiser unTest suivant le dégagement SR sélectionné
                Int32 myTest;  // dépend chois config SR
                // Facade index 0 selects codes 0-3 and any other index selects 10-13.
                if (cbb_ChoixDepFacade.SelectedIndex == 0)
                    myTest = 0;     // semelle
                else
                    myTest = 10;    // combiné

                // Example: facade index 0 and calage 2 make only the call with unTest 2 (the
                // madrier labels) drive the summary. A calage index above 3 matches none of the
                // calls from calcul_SortieSR.
                if (unTest == (myTest + cbb_Calage.SelectedIndex))
                {
                    // garde la réponse correspondant au choix de dégagement sélectionné
                    lb_AffichSortieSR.Text = unLabel.Text;
                    // tests pour définir couleur du résultat affiché
                    if (fractionnaire > aoreus)
                    {
                        // This exact dark red is what calcul_SortieSR compares against to show
                        // pb_Exclamation.
                        unLabel.ForeColor = Color.FromArgb(160, 0, 0);
                        lb_AffichSortieSR.ForeColor = Color.FromArgb(160, 0, 0);
                    }
                    else
                    {
                        unLabel.ForeColor = Color.Black;
                        lb_AffichSortieSR.ForeColor = Color.Black;
                    }
                    bool boolTestG;

                    // hauteur is already decimal, so these min/max computations avoid another
                    // float rounding of the height itself.
                    decimal uneHauteur = hauteur;

                    // calcul des hauteurs mini et maximum selon sélection du SR et du dégagement 
                    if (cbb_ChoixSR.SelectedIndex < 5)  // si le test tombe à un SR niveau avec niveau supérieurs ou sur une étrier
                    {
                        // Example, case 2 (aoreus 34.8), hauteur 10, remainder 30: hauteurInf = 10
                        // + 0.048 = 10.048 and hauteurSup = 10 - 0.348 + 0.5 = 10.152. With
                        // remainder 12.5 and aoreus 26, the else branch gives 9.875 and 10.135.
                        if (rouned > 25)
                        {
                            hauteurInf = decimal.Round((uneHauteur + Convert.ToDecimal(aoreus - fractionnaire) / 100), 3);
                            hauteurSup = decimal.Round((uneHauteur - Convert.ToDecimal(aoreus / 100f) + Convert.ToDecimal(0.5)), 3);
                        }
                        else
                        {
                            hauteurInf = decimal.Round((uneHauteur - (rouned / 100)), 3);
                            hauteurSup = decimal.Round((uneHauteur + Convert.ToDecimal(aoreus - fractionnaire) / 100), 3);
                        }
                        boolTestG = true;
                    }
                    else   // si le test tombe sur sur l'étrier intérieur
                    {
                        // Example: hauteur 10, remainder 20 gives hauteurInf 9.8 and hauteurSup
                        // 10.3, rounded to four places instead of three.
                        hauteurInf = decimal.Round((uneHauteur - Convert.ToDecimal(fractionnaire/100f)), 4);
                        hauteurSup = decimal.Round((uneHauteur - (rouned / 100) + 0.5m), 4);  // repousse niveau superieur de 0.5 m
                        boolTestG = false;
                    }

                    // The "0.00" format rounds again for display and uses the current culture's
                    // decimal separator.
                    lb_AffichHauteurMin.Text = hauteurInf.ToString("0.00") + " m";
                    lb_AffichHauteurMax.Text = hauteurSup.ToString("0.00") + " m";

                    // les labels Sortie SR et simulation sont "disable" si sélection SR sur étrier
                    lb_SortiActSR.Enabled = boolTestG;
                    lb_AffichSortieSR.Enabled = boolTestG;
                    grpb_SimulatSR.Enabled = boolTestG;

                    // sélection des degagements SR avant ou arrière
                    uneStructure.configurationPoteau.initConfig(
                        cbb_Calage.SelectedIndex,
                        cbb_ChoixSR.SelectedIndex,
                        cbb_ChoixDepFacade.SelectedIndex,
                        cbb_DepartExt.SelectedIndex,
                        cbb_DepartInt.SelectedIndex,
                        0,
                        0);
                    // Runs after initConfig, and typeDepart and hauteurPlancherBas are read just
                    // below. The 0 and 0 arguments passed to initConfig are fixed.
                    uneStructure.configurationPoteau.calculSR_Apres_select((float)hauteurText);

                    float decalage = 0;
                    // Exact string comparison: any other wording for typeDepart leaves decalage at
                    // 0.
                    if (uneStructure.configurationPoteau.typeDepart == "Poteau classique")
                    {
                        decalage = -0.5F;
                    }

                    // Example: hauteurText 7.0, hauteurPlancherBas 0.4, no decalage gives 6.5808.
                    float fractionnaire2 = ((float)hauteurText - uneStructure.configurationPoteau.hauteurPlancherBas - 0.0192F) + decalage;

                    // Subtracts 2 while the rounded value exceeds 2, so 2 itself is kept: 6.5808
                    // goes to 4.5808, then 2.5808, then 0.5808. Negative values are left
                    // unchanged.
                    while (Math.Round(fractionnaire2, 5) > 2)  // on ramène la valeur entre 0 et 2
                    {
                        fractionnaire2 = fractionnaire2 - 2;
                    }
                    fractionnaire2 = (float)Math.Round(fractionnaire2, 5);

                    // fractionnaire1 is at most 3, and reaches 3 only when fractionnaire2 is
                    // exactly 2.
                    float fractionnaire1 = fractionnaire2 + 1;

                    // test particulier 
                    if (fractionnaire2 == 1.5)
                        fractionnaire1 = 0.5f;

                    // In the example, 0.5808 rounds to 0.6, and fractionnaire1 is 1.5808. Neither
                    // matches an exact value below, so both combos get index 2.
                    float val = (float)Math.Round(fractionnaire2, 1);

                    #region dégagement extérieur

                    // sélection du dégagement en fonction de la valeur obtenue
                    if (fractionnaire1 == 0.5)
                        cbb_DepartExt.SelectedIndex = 0;    // d = 0 cm
                    else if (fractionnaire1 == 1 || fractionnaire1 == 1.5)
                        cbb_DepartExt.SelectedIndex = 1;    // d = 25 cm
                    else if (fractionnaire1 == 3)
                        cbb_DepartExt.SelectedIndex = 3;    // d = 75 cm 
                    else
                        cbb_DepartExt.SelectedIndex = 2;    // d = 50 cm
                    #endregion

                    #region dégagement intérieur

                    // sélection du dégagement en fonction de la valeur obtenue
                    if (val == 0.5)
                        cbb_DepartInt.SelectedIndex = 0;    // d = 0 cm
                    else if (val == 1 )
                        cbb_DepartInt.SelectedIndex = 1;    // d = 25
                    else if (val == 1.5f)
                        cbb_DepartInt.SelectedIndex = 1;    
                    else if (val == 3 )
                        cbb_DepartInt.SelectedIndex = 3;    // d = 75 cm
                    else
                        cbb_DepartInt.SelectedIndex = 2;    // d=50 cm

                    // With guard-rail choice 1, the interior departure copies the exterior one,
                    // overriding the val-based choice above.
                    if (cbb_GardeCorps.SelectedIndex == 1)
                    {
                        cbb_DepartInt.SelectedIndex = cbb_DepartExt.SelectedIndex;
                    }
                    #endregion
                }
            }
            catch (Exception ex)
            {
                // Same reporting as calcul_SortieSR; the context string names this method.
                NoemiError unNoemiError = new NoemiError(maRM.GetString("ErreurCalcul"), "\nNoemi.Ent_Automatique.Maj_labelsSortieSR()", ex.Message);
                unNoemiError.ShowError();
                unNoemiError.PushError();
            }

        }
        /// <summary>
        /// Plus icon whose tooltip text comes from the InfoInsertMaille resource.
        /// </summary>
        private PictureBox createPictureBoxMore() {
            return createPictureBox(imgPlus, maRM.GetString("InfoInsertMaille"));
        }

        /// <summary>
        /// Expects iRangee.labelRangee to exist already. The icon is centred vertically, e.g. a 30
        /// px label puts the 14 px icon at y 8. Storing the row in Tag and pbLess lets the click
        /// handler find the row to remove.
        /// </summary>
        private PictureBox createPictureBoxLess(InfoRangee iRangee)
        {
            PictureBox pb = createPictureBox(imgMoins, maRM.GetString("InfoSupprMaille"));

            pb.Location = new Point(0, iRangee.labelRangee.Height / 2 - pb.Height / 2);
            iRangee.pbLess = pb;
            pb.Tag = iRangee;

            return pb;
        }

        /// <summary>
        /// Icons are fixed at 14x14 with the image stretched. A separate ToolTip instance is
        /// created for each icon.
        /// </summary>
        private PictureBox createPictureBox(Image image, String toolTip) {
            PictureBox pb = new PictureBox();
            pb.Size = new Size(14, 14);
            pb.BackColor = Color.Transparent;
            pb.Image = image;
            pb.SizeMode = PictureBoxSizeMode.StretchImage;
            pb.Cursor = Cursors.Hand;

            ToolTip toolTipSR = new ToolTip();

            toolTipSR.SetToolTip(pb, toolTip);
            return pb;
        }
        #region Mise à jour du dessins
        /// <summary>
        /// Redraws the grid. It returns early with validation disabled when either row list is
        /// empty. Otherwise it scales the structure to fit, places walls, meshes and edge
        /// diagonals, refreshes the diagonal state, and then repositions the row labels and plus
        /// icons.
        /// </summary>
        private void updatePanel()
        {
            //contrôle de protection
            
            if (heightRangeeList.Count == 0 || widthRangeeList.Count == 0) {
                bt_Valider.Enabled = false;
                return;
            } else {
                // Validation follows the lock state only once both lists have rows.
                bt_Valider.Enabled = !uneStructure.isLock;
            }

            // Suspended after the early return, so the return path never leaves layout suspended;
            // ResumeLayout follows the mesh loop.
            panelStruct.SuspendLayout();

            //calcul de la largeur totale, de la hauteur total (en cm)
            decimal totalWidth = widthRangeeList.Sum(iRangee => iRangee.cmDimension);
            // Totals are in centimetres and are shown below in metres.
            decimal totalHeight = heightRangeeList.Sum(iRangee => iRangee.cmDimension);

            // NumericUpDown throws ArgumentOutOfRangeException when the value is outside its
            // Minimum to Maximum range.
            numericWidth.Value = totalWidth / 100;
            numericHeight.Value = totalHeight / 100;

            int topMargin = 55;
            int leftMargin = 55;
            int rightMargin = 15;
            int bottomMargin = 15;

            // Drawable area once the fixed pixel margins are removed; the top and left margins
            // leave room for the row labels and icons.
            int panelWidth = panelStruct.Width - leftMargin - rightMargin;
            int panelHeight = panelStruct.Height - topMargin - bottomMargin;

            decimal rapport;
            int topStructure, leftStructure;
            // rapport is centimetres per pixel, taken from the tighter dimension, and the other
            // axis is centred. Example: 600x400 px for 1000x500 cm compares 0.6 with 0.8, so
            // rapport is about 1.667, the drawing is 300 px tall, top is 105 and left is 55.
            if ((decimal)panelWidth / totalWidth > (decimal)panelHeight / totalHeight)
            {
                rapport = totalHeight / panelHeight;
                topStructure = topMargin;
                leftStructure = (int)((decimal)panelWidth / 2 - (totalWidth / (rapport * 2))) + leftMargin;
            }
            else
            {
                rapport = totalWidth / panelWidth;
                topStructure = (int)((decimal)panelHeight / 2 - (totalHeight / (rapport * 2))) + topMargin;
                leftStructure = leftMargin;
            }

            //mise à jour des murs
            if (controlMurTop != null)
            {
                // Each wall is a 5 px strip set 5 px outside the structure and extended 5 px past
                // both ends.
                controlMurTop.Top = topStructure - 10;
                controlMurTop.Left = leftStructure - 5;
                controlMurTop.Width = (int)(totalWidth / rapport) + 10;
                controlMurTop.Height = 5;

            }
            if (controlMurBottom != null)
            {
                controlMurBottom.Top = topStructure + (int)(totalHeight / rapport) + 5;
                controlMurBottom.Left = leftStructure - 5;
                controlMurBottom.Width = (int)(totalWidth / rapport) + 10;
                controlMurBottom.Height = 5;
            }
            if (controlMurLeft != null)
            {
                controlMurLeft.Top = topStructure - 5;
                controlMurLeft.Left = leftStructure - 10;
                controlMurLeft.Width = 5;
                controlMurLeft.Height = (int)(totalHeight / rapport) + 10;
            }
            if (controlMurRight != null)
            {
                controlMurRight.Top = topStructure - 5;
                controlMurRight.Left = leftStructure + (int)(totalWidth / rapport) + 5;
                controlMurRight.Width = 5;
                controlMurRight.Height = (int)(totalHeight / rapport) + 10;
            }



            // top advances only after the last column of each row.
            int top = topStructure, left;
            for (int vertIndex = 0; vertIndex < heightRangeeList.Count; vertIndex++)
            {
                left = leftStructure;
                for (int horizIndex = 0; horizIndex < widthRangeeList.Count; horizIndex++)
                {
                    
                    InfoMaille infoMaille = listInfoMaille[vertIndex][horizIndex];
                    Control c = infoMaille.controlMaille;

                    // The neighbour set is recomputed on every redraw, because inserts and
                    // removals shift the grid.
                    infoMaille.tMaille = getMailleVoisine(vertIndex, horizIndex);

                    int hM = infoMaille.height.cmDimension;
                    int wM = infoMaille.width.cmDimension;

                    c.Left = left;
                    c.Top = top;
                    // Each size is truncated to whole pixels, so the summed cell widths can fall
                    // short of totalWidth / rapport, which the walls use.
                    c.Width = (int)(wM / rapport);
                    c.Height = (int)(hM / rapport);

                    // Automatic floors are applied before majControl refreshes the mesh control.
                    if (uneStructure.isPlancherAuto)
                    {
                        majPl(infoMaille, vertIndex, horizIndex);
                    }

                    // Refreshes the mesh control once the position and floor changes above are
                    // set.
                    infoMaille.majControl();

                    left += c.Width;
                    if (widthRangeeList.Count.Equals(horizIndex + 1))
                        top += c.Height;

                    //gère les control de diagos que lorsque c'est nécessaire 

                    if ((infoMaille.isStructure || infoMaille.isStabilisateur || infoMaille.width.rangeeStab || infoMaille.height.rangeeStab) && !infoMaille.isVide)
                    {
                        //la  diagonale gauche existe
                        if (infoMaille.diagLeft.controlDiag == null)
                        {
                            // Diagonal controls are created once and only repositioned on later
                            // redraws. Each takes a click handler and sits in front of the mesh
                            // controls.
                            Control cDiag = infoMaille.diagLeft.createControlDiag();
                            cDiag.Click += new EventHandler(diag_Click);
                            panelStruct.Controls.Add(cDiag);
                            cDiag.BringToFront();
                        }
                        // Every qualifying cell owns its left and top edges as 4 px strips, so
                        // shared inner edges get one control each.
                        infoMaille.diagLeft.majControlDiag(new Rectangle(c.Left, c.Top, 4, c.Height));

                        //gère uniquement le control de diago top
                        if (infoMaille.diagTop.controlDiag == null)
                        {
                            Control cDiag = infoMaille.diagTop.createControlDiag();
                            cDiag.Click += new EventHandler(diag_Click);
                            panelStruct.Controls.Add(cDiag);
                            cDiag.BringToFront();
                        }
                        infoMaille.diagTop.majControlDiag(new Rectangle(c.Left, c.Top, c.Width, 4));
                    }
                    else
                    {
                        // Cells that are empty or not part of the structure drop both owned
                        // diagonal controls.
                        infoMaille.diagLeft.rmControlDiag();
                        infoMaille.diagTop.rmControlDiag();
                    }




                    // A right diagonal is drawn only on the last column or when the next cell is
                    // not structure; otherwise that cell's left diagonal covers the edge.
                    // Short-circuiting keeps horizIndex + 1 in range.
                    if ((horizIndex == widthRangeeList.Count - 1 || !listInfoMaille[vertIndex][horizIndex + 1].isStructure) &&
                        (infoMaille.isStructure || infoMaille.isStabilisateur || infoMaille.width.rangeeStab || infoMaille.height.rangeeStab) && !infoMaille.isVide)
                    {
                        if (infoMaille.diagRight.controlDiag == null)
                        {
                            Control cDiag = infoMaille.diagRight.createControlDiag();
                            cDiag.Click += new EventHandler(diag_Click);
                            panelStruct.Controls.Add(cDiag);
                            cDiag.BringToFront();    
                        }
                        // The strip starts at c.Right, just outside the cell.
                        infoMaille.diagRight.majControlDiag(new Rectangle(c.Right, c.Top, 4, c.Height));
                    }
                    else
                    {
                        infoMaille.diagRight.rmControlDiag();
                    }

                    // The bottom edge follows the same rule with the row below; vertIndex + 1 is
                    // read only when this is not the last row.
                    if ((vertIndex == heightRangeeList.Count - 1 || !listInfoMaille[vertIndex + 1][horizIndex].isStructure) &&
                        (infoMaille.isStructure || infoMaille.isStabilisateur || infoMaille.width.rangeeStab || infoMaille.height.rangeeStab) && !infoMaille.isVide)
                    {
                        if (infoMaille.diagBottom.controlDiag == null) {
                            Control cDiag = infoMaille.diagBottom.createControlDiag();
                            cDiag.Click += new EventHandler(diag_Click);
                            panelStruct.Controls.Add(cDiag);
                            cDiag.BringToFront();    
                        }

                        infoMaille.diagBottom.majControlDiag(new Rectangle(c.Left, c.Bottom, c.Width, 4));
                    }
                    else
                    {
                        infoMaille.diagBottom.rmControlDiag();
                    }  

                }
            }
            panelStruct.ResumeLayout();


            if (uneStructure.isPlancherAuto)
            {
                uneStructure.isPlancherAuto = true;
                // The reset button for automatic floors stays hidden while automatic floors are
                // on.
                bt_resetPlanchersAuto.Visible = false;
            }

            // Automatic mode rebuilds every diagonal from scratch; manual mode keeps the user's
            // diagonals and refreshes the whole-structure bracing and the controls.
            if (uneStructure.isDiagoAuto)
            {
                removeAllDiag();
                diagAuto();
            }
            else
            {
                majDiagDEnsemble();
                majControlDiag();
            }

            // These must run after the cells are placed, because they read the mesh controls'
            // geometry; 3 and 2 are the pixel offsets of the icon strips.
            updateControlWidth(3);
            updateControlHeight(2);

            // MAJ Ll
            majLl((float)(totalWidth / 100), (float)(totalHeight / 100));
        }


        /// <summary>
        /// Met à jour les positions des contrôles posés sur les rangées horizontales 1 par 1 en rapport aux mailles inférieurs/supérieurs
        /// </summary>
        private void updateControlWidth(int y)
        {
            //mise à jour de la largeur des mailles
            for (int horizIndex = 0; horizIndex < widthRangeeList.Count; horizIndex++)
            {
                // Aligns each width label with the centre of its column's mesh in row 0. Plus
                // icons sit on column boundaries, and widthPbMore holds Count + 1 entries, the
                // last one at the right edge.
                if (listInfoMaille.Count > 0)
                {
                    Control cTop = listInfoMaille[0][horizIndex].controlMaille;
                    int mPosX = cTop.Left + cTop.Width / 2;
                    widthRangeeList[horizIndex].labelRangee.Left = mPosX - widthRangeeList[horizIndex].labelRangee.Width / 2;
                    // Centres the icon horizontally on the column's left boundary at the fixed y.
                    widthPbMore[horizIndex].Location = new Point(cTop.Left - widthPbMore[horizIndex].Width / 2, y);

                    if (horizIndex.Equals(widthRangeeList.Count - 1))
                        widthPbMore[horizIndex + 1].Location = new Point(cTop.Right - widthPbMore[horizIndex].Width / 2, y);
                }
            }
        }

        /// <summary>
        /// Met à jour les positions des controles posés sur les rangées verticales 1 par 1 en rapport aux mailles inférieurs/supérieurs
        /// </summary>
        private void updateControlHeight(int x)
        {
            //mise à jour de la hauteur des mailles
            for (int vertIndex = 0; vertIndex < heightRangeeList.Count; vertIndex++)
            {
                // Uses the first mesh of each row: each label is centred on its row, and the plus
                // icons are centred on the row's top edge, with an extra icon on the last row's
                // bottom edge.
                if (listInfoMaille[0].Count > 0)
                {
                    Control cTop = listInfoMaille[vertIndex][0].controlMaille;
                    int mPosY = cTop.Top + cTop.Height / 2;
                    heightRangeeList[vertIndex].labelRangee.Top = mPosY - heightRangeeList[vertIndex].labelRangee.Height / 2;
                    heightPbMore[vertIndex].Location = new Point(x, cTop.Top - heightPbMore[vertIndex].Height / 2);

                    if (vertIndex.Equals(heightRangeeList.Count - 1))
                        heightPbMore[vertIndex + 1].Location = new Point(x, cTop.Bottom - heightPbMore[vertIndex].Height / 2);
                }
            }
        }
        #endregion

        #region Calcul hauteur rangées
        /// <summary>
        /// Appends a height row after the last one.
        /// </summary>
        private void addHeightControls(int value)
        {
            addHeightControls(heightRangeeList.Count, value);
        }
        /// <summary>
        /// Adds the row label and one plus icon. When the list has just received its first row, a
        /// second icon is added, so heightPbMore ends with one more entry than rows (two for one
        /// row, three for two). Mesh controls are added separately by insertHeightControlM.
        /// </summary>
        private void addHeightControls(int index, int value)
        {
            insertHeightLabelMaille(index, value);
            insertHeightPbMore(heightPbMore.Count);
            if (heightRangeeList.Count == 1) insertHeightPbMore(heightPbMore.Count);
        }

        /// <summary>
        /// Insére un control de maille pour une rangée en hauteur/largeur
        /// </summary>
        private void insertHeightControlM(int pos, bool ajoutUser)
        {
            // ajoutUser marks an insertion by the user, which makes the new cells take their type
            // from neighbouring rows.
            try
            {
                // Shifts later rows up by one: what was listInfoMaille[pos] is now at pos + 1,
                // which the neighbour lookups below rely on.
                listInfoMaille.Insert(pos, new List<InfoMaille>());

                //ajout des contrôles information de mailles
                for (int j = 0, j2 = widthRangeeList.Count; j < j2; j++)
                {
                    InfoRangee rw = widthRangeeList[j];
                    // heightRangeeList[pos] must already be the new row, so
                    // insertHeightLabelMaille has to run first.
                    InfoRangee rh = heightRangeeList[pos];

                    //crée la maille entre la rangée X et la rengée Y
                    InfoMaille infoMaille = new InfoMailleCrab(rw, rh);
                    // Each mesh control gets click and double-click handlers and is added to
                    // panelStruct before its type is decided.
                    Control c = infoMaille.createControlMaille();
                    c.MouseClick += new MouseEventHandler(panel_Click);
                    c.MouseDoubleClick += new MouseEventHandler(panel_DoubleClick);
                    panelStruct.Controls.Add(c);

                    //récupère les mailles voisines
                    InfoMaille mailleTop = null;
                    // mailleTop is the row after pos. When inserting after the last row, the type
                    // is copied from the previous row: stabiliser if its width row is a stabiliser
                    // row, empty if its height row is, floor otherwise.
                    if (pos < heightRangeeList.Count - 1)
                        mailleTop = listInfoMaille[pos + 1][j];
                    else if (ajoutUser && pos > 0)
                    {
                        if (listInfoMaille[pos - 1][j].width.rangeeStab)
                        {
                            infoMaille.isStabilisateur = true;
                        }
                        else if (listInfoMaille[pos - 1][j].height.rangeeStab)
                        {
                            infoMaille.isVide = true;
                        }
                        else
                            infoMaille.isPlancher = true;        
                    }

                  

                    // mailleBottom is the previous row. When inserting at position 0, the type
                    // comes from the row that now follows.
                    InfoMaille mailleBottom = null;
                    if (pos > 0)
                        mailleBottom = listInfoMaille[pos - 1][j];
                    else if (ajoutUser && pos + 1 < listInfoMaille.Count)
                    {
                        if (listInfoMaille[pos + 1][j].width.rangeeStab)
                            infoMaille.isStabilisateur = true;
                        else if (listInfoMaille[pos + 1][j].height.rangeeStab)
                            infoMaille.isVide = true;
                        else
                            infoMaille.isPlancher = true;                   
                    }

                    // Between two rows this overrides the choices above. Example: a stabiliser
                    // width row below with a non-empty cell above makes a stabiliser, and a
                    // stabiliser height row next to an empty cell makes it empty.
                    if ((pos > 0 && pos < heightRangeeList.Count - 1) && ajoutUser)
                    {
                        if (listInfoMaille[pos - 1][j].width.rangeeStab && !listInfoMaille[pos + 1][j].isVide)
                        {
                            infoMaille.isStabilisateur = true;
                        }
                        else if ((listInfoMaille[pos - 1][j].height.rangeeStab && listInfoMaille[pos + 1][j].isVide)
                            || (listInfoMaille[pos + 1][j].height.rangeeStab && listInfoMaille[pos - 1][j].isVide))
                        {
                            infoMaille.isVide = true;
                        }
                        else
                            infoMaille.isPlancher = true;
                    }

                    // gestion des mailles type Escalier pendant ajout maille standard
                    bool finEsc = mailleBottom != null && mailleBottom.isEscalier && mailleTop != null && (mailleTop.isMailleCoteEsc || mailleTop.isMailleEntreeEsc);
                    // debEsc is the mirror case: the stair is in the following row and the access
                    // mesh in the previous one.
                    bool debEsc = mailleTop != null && mailleTop.isEscalier && mailleBottom != null && (mailleBottom.isMailleCoteEsc || mailleBottom.isMailleEntreeEsc);

                    // Moves the stair access flags onto the new cell so the access mesh stays next
                    // to the stair. Example: stair at row 0 and entry at row 1, inserting at 1,
                    // moves the entry flag from the shifted row 2 to the new row 1.
                    if (finEsc)
                    {
                        // dans ce cas, on est en fin d'escalier et on a une maille d'accès escalier en haut
                        // il faudrait donc changer les locks dans la maille du haut
                        if (mailleTop.isMailleEntreeEsc)
                        {
                            mailleTop.isMailleEntreeEsc = false;
                            infoMaille.isMailleEntreeEsc = true;
                        }
                        if (mailleTop.isMailleCoteEsc)
                        {
                            mailleTop.isMailleCoteEsc = false;
                            infoMaille.isMailleCoteEsc = true;
                        }
                    }
                    else if (debEsc)
                    {
                        // dans ce cas, on est en début d'escalier et on a une maille escalier en haut
                        // il faudrait donc changer les locks dans la maille du bas
                        if (mailleBottom.isMailleEntreeEsc)
                        {
                            mailleBottom.isMailleEntreeEsc = false;
                            infoMaille.isMailleEntreeEsc = true;
                        }
                        if (mailleBottom.isMailleCoteEsc)
                        {
                            mailleBottom.isMailleCoteEsc = false;
                            infoMaille.isMailleCoteEsc = true;
                        }
                    }

                    // Cells are appended in column order, so listInfoMaille[pos][j] matches
                    // widthRangeeList[j].
                    listInfoMaille[pos].Add(infoMaille);                

                }//for
            }
            catch (Exception e)
            {
                throw (e);
            }            
        }




        //heightRangeeList
        private void insertHeightLabelMaille(int index, int value)
        {
            // The new row uses the shared size tables in cmMailleSizes and strMailleSizes with the
            // requested value.
            InfoRangee rh = new InfoRangee(value, cmMailleSizes, strMailleSizes);

            Control cM = rh.createLabelRangee();
            cM.Click += new EventHandler(labelMailleHeight_Click);
            // The row is inserted before the minus icon is built, and createPictureBoxLess needs
            // rh.labelRangee, which was created just above.
            heightRangeeList.Insert(index, rh);
            panelStruct.Controls.Add(cM);

            PictureBox pbLess = createPictureBoxLess(rh);
            pbLess.Click += new EventHandler(bt_lessPanelHeight_Click); 
            
            // The minus icon is a child of the row label, so it moves with the label.
            cM.Controls.Add(pbLess);

            // When the new row sits between two rows that both have a clearance, the previous
            // row's clearance is removed. Example: inserting at 1 between cleared rows A and B
            // removes A's clearance.
            if (index > 0 && index < heightRangeeList.Count - 1)
            {
                //suppression d'anciens dégagements si les dégagements sont commun avec la prece et la suiv
                InfoRangee rhP = heightRangeeList[index - 1];
                InfoRangee rhS = heightRangeeList[index + 1];
                if (rhP.isDegagement && rhS.isDegagement)
                {
                    rhP.rmDegagement();
                }
            }
        }
        #endregion
    }
}
