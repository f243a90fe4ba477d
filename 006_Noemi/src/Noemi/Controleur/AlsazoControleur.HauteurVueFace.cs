/*
 * Recomputes a multidirectional structure's levels after its floor height changes, and draws its
 * front view. reglerHauteurStructure turns the new height into a level count, a top-level height
 * and inner and outer starting-post sizes. It then rebuilds each mesh's stacked levels, calling
 * addNivMaille or subNivMaille when the level count changes, and checks the height against the
 * jack-corrected min and max. createListeShapeFace first refreshes posts, moorings, diagonals and
 * blocks through redefineStructure. It then stacks level shapes for the left extremity, the meshes
 * of one row and the right extremity into two shape lists.
 */
using System;
using System.Windows;
using System.Windows.Shapes;
using System.Collections.Generic;
using System.Linq;
using Noemi.Views.Alsazo;
using Noemi.Metier.Volume;
using System.Resources;
using Noemi.Metier;

namespace Noemi.Controleur {
    /// <summary>
    /// Contrôleur du alsazo, sert a rendre la fabrication de la structure plus dynamique
    /// Le controleur nous permet de versionner les structures tout en nous permettant d'en changer l'attribut structure
    /// </summary>
    public partial class AlsazoControleur {

        /// <summary>
        /// Changes structureMulti in place and returns nothing; validity is reported through
        /// structureMulti.isConfigCorrecte and the wind-calculation height is refreshed at the end.
        /// </summary>
        public void reglerHauteurStructure(float newHauteur) {

            // The old level count is kept so the mesh loops below can add or remove exactly the
            // difference.
            float oldHauteur = structureMulti.HauteurPlancher;
            int oldNbrNiv = structureMulti.getNbNiveau();

            structureMulti.HauteurPlancher = newHauteur;
            // Recomputes the post configuration for the new height; hauteurPlancherBas, read
            // below, comes from this call.
            structureMulti.configurationPoteau.calculSR_Apres_select(newHauteur);

            // In simplified mode, a low floor above 0.348 raises the requested height by 0.2 and
            // recomputes the post configuration with it.
            if (structureMulti.isSImplifie && 0.348f < structureMulti.configurationPoteau.hauteurPlancherBas) {
                structureMulti.HauteurPlancher = newHauteur + 0.2f;
                structureMulti.configurationPoteau.calculSR_Apres_select(newHauteur + 0.2f);
            }

            int nivMax = 1;
            float hauteurSimulee = 0.0f;
            // Usable height above the low floor, rounded to 3 decimals; hauteurSimulee is 0 so it
            // adds nothing.
            float hauteurN1 = (float) Math.Round(structureMulti.HauteurPlancher - structureMulti.configurationPoteau.hauteurPlancherBas - 0.0192f + hauteurSimulee
                , 3);
            int hauteurMinNiv = 2;
                                // Passage Piéton : 1 NPP couple au PR++
            if(structureMulti.structure.isPassagePieton) {
                // Pedestrian-passage structures keep a taller first level, so the threshold rises
                // from 2 to 3.
                hauteurMinNiv = 3;
            }

            // Peels 2 m levels off the top until the remainder is at most the threshold; e.g. 5.5
            // becomes 3.5 then 1.5, giving nivMax 3 and hauteurN1 1.5.
            while (hauteurN1 > hauteurMinNiv) {
                hauteurN1 = hauteurN1 - 2;
                nivMax++;
            }
            // The outer post is 1 m longer than the remaining first level, e.g. 1.2 gives 2.2,
            // except for the case below.
            float hauteurMontantExt = hauteurN1 + 1;

            // Spécificité pour le premier niv <  2 m ==> hauteur couple prop / struct normale
            if (hauteurN1 == 1.5) {
                // Exact float comparison: only a remainder of exactly 1.5 switches the outer post
                // to the 0.5 size.
                hauteurMontantExt = 0.5f;
            }

            // Rounded to one decimal, so the equality tests on the inner post below can match,
            // e.g. 1.48 becomes 1.5.
            float dernierNiv = (float)Math.Round(hauteurN1, 1);

            // valeur du dernier niveau
            float dernierNivInt = dernierNiv;

            // Passage piéton
            if (structureMulti.structure.isPassagePieton) {
                // For a pedestrian passage the first level height used for every mesh is forced to
                // 3, and second levels of rows[1] take the passage floor height.
                dernierNivInt = 3;
                foreach(MailleVolume m in structureMulti.structure.rows[1].mailles) {
                    m.niveaux[1].hauteur = structureMulti.getHauteurPremierPlancherNivPP();
                }                
            }


            // Montant Externe :
            if (hauteurMontantExt == 0.5) {
                // Maps the outer post length to a resource label and a size in cm: 0.5 to 50, 1.0
                // or 1.5 to 100, 3.0 to 300, anything else to 200.
                structureMulti.configurationPoteau.departMontantExt = new MontantDepart(maRM.GetString("DepartM1"), 50);
            } else if (hauteurMontantExt == 1.0 || hauteurMontantExt == 1.5) {
                structureMulti.configurationPoteau.departMontantExt = new MontantDepart(maRM.GetString("DepartM2"), 100);
            } else if (hauteurMontantExt == 3.0) {
                structureMulti.configurationPoteau.departMontantExt = new MontantDepart(maRM.GetString("DepartM4"), 300);
            } else {
                structureMulti.configurationPoteau.departMontantExt = new MontantDepart(maRM.GetString("DepartM3"), 200);
            }

            // Montant Interne :
            if (dernierNiv == 0.5) {
                // Same mapping for the inner post, keyed on the rounded remainder rather than on
                // the outer length.
                structureMulti.configurationPoteau.departMontantInt = new MontantDepart(maRM.GetString("DepartM1"), 50);
            } else if (dernierNiv == 1.0 || dernierNiv == 1.5) {
                structureMulti.configurationPoteau.departMontantInt = new MontantDepart(maRM.GetString("DepartM2"), 100);
            } else if (dernierNiv == 3.0) {
                structureMulti.configurationPoteau.departMontantInt = new MontantDepart(maRM.GetString("DepartM4"), 300);
            } else {
                structureMulti.configurationPoteau.departMontantInt = new MontantDepart(maRM.GetString("DepartM3"), 200);
            }


            // Positive means levels must be added to every mesh, negative means removed; zero
            // leaves counts as they are.
            int diffNivMaille = nivMax - oldNbrNiv;

            foreach (StructureRow r in structureMulti.structure.rows) {
                foreach (MailleVolume m in r.mailles) {

                    // Read but not used later in this loop body.
                    float hauteurPastPremierNivMaille = m.niveaux.First().hauteur;
                    // The first (lowest) level absorbs the remainder height and sits on the low
                    // floor.
                    m.niveaux.First().hauteur = dernierNivInt;
                    // The lowest level starts at the low floor height, and every level above is
                    // stacked from this base.
                    m.niveaux.First().Z1 = structureMulti.configurationPoteau.hauteurPlancherBas;
                    if (m.niveaux.First() is NiveauPoutreCrab) {
                        ((NiveauPoutreCrab)m.niveaux.First()).decalagePoutreX = dernierNivInt;
                    }

                    // Recomputes every Z1 cumulatively from the new base; e.g. base 0.3 with
                    // heights 1.5, 2, 2 gives Z1 values 0.3, 1.8, 3.8.
                    int i = 0;
                    float currentHauteur = m.niveaux.First().Z1;
                    foreach (INiveau n in m.niveaux) {
                        n.Z1 = currentHauteur;
                        currentHauteur += n.hauteur;
                        i++;
                    }

                    // Insertion or removal runs after the Z1 restack, so both helpers shift the
                    // existing Z1 values by the heights they add or the 2 m they remove.
                    if (diffNivMaille > 0) addNivMaille(m, diffNivMaille);
                    else if (diffNivMaille < 0) subNivMaille(m, diffNivMaille);

                    // Each level that is a floor gets its accesses reset after the level list has
                    // changed.
                    foreach (IMultidirectionnel niv in m.niveaux) {
                        if (niv.isPlancher) {
                            niv.setAccesAll();
                        }
                    }
                }
            }

            // The right extremity gets the same first-level reset, restack and level-count change
            // as the meshes, but only when it exists and has levels.
            if (structureMulti.structure.extremiteDroite != null && structureMulti.structure.extremiteDroite.niveaux.Count > 0) {
                float hauteurPastPremierNivMaille = structureMulti.structure.extremiteDroite.niveaux.First().hauteur;
                structureMulti.structure.extremiteDroite.niveaux.First().hauteur = dernierNivInt;
                structureMulti.structure.extremiteDroite.niveaux.First().Z1 = structureMulti.configurationPoteau.hauteurPlancherBas;

                int i = 0;
                float currentHauteur = structureMulti.structure.extremiteDroite.niveaux.First().Z1;
                foreach (INiveau n in structureMulti.structure.extremiteDroite.niveaux) {
                    n.Z1 = currentHauteur;
                    currentHauteur += n.hauteur;
                    i++;
                }

                if (diffNivMaille > 0) addNivMaille(structureMulti.structure.extremiteDroite, diffNivMaille);
                else if (diffNivMaille < 0) subNivMaille(structureMulti.structure.extremiteDroite, diffNivMaille);
            }

            // Same treatment for the left extremity.
            if (structureMulti.structure.extremiteGauche != null && structureMulti.structure.extremiteGauche.niveaux.Count > 0) {
                float hauteurPastPremierNivMaille = structureMulti.structure.extremiteGauche.niveaux.First().hauteur;
                structureMulti.structure.extremiteGauche.niveaux.First().hauteur = dernierNivInt;
                structureMulti.structure.extremiteGauche.niveaux.First().Z1 = structureMulti.configurationPoteau.hauteurPlancherBas;

                int i = 0;
                float currentHauteur = structureMulti.structure.extremiteGauche.niveaux.First().Z1;
                foreach (INiveau n in structureMulti.structure.extremiteGauche.niveaux) {
                    n.Z1 = currentHauteur;
                    currentHauteur += n.hauteur;
                    i++;
                }

                if (diffNivMaille > 0)
                    addNivMaille(structureMulti.structure.extremiteGauche, diffNivMaille);
                else if (diffNivMaille < 0)
                    subNivMaille(structureMulti.structure.extremiteGauche, diffNivMaille);
            }

            if (structureMulti.isDiagoAuto) {
                // Automatic diagonals are recomputed after the level lists change, because
                // stabiliser positions may have moved.
                structureMulti.majDiag();
            }

            // gestion hauteur maximale structure multi
            float HcorrectionVerin = 0.038f;
            // The listed jack types use no 0.038 correction; every other jack adds it to both
            // limits.
            PieceDepartOption verinType = structureMulti.configurationPoteau.Verin;
            if(verinType.idp == "roue700k" || verinType.idp == "semelle4049" || verinType.idp == "r2t") {
                HcorrectionVerin = 0;
            }

            float hauteurMin = getHauteurStructureMin() + HcorrectionVerin;
            float hauteurMax = getHauteurStructureMax() + HcorrectionVerin;

            // Assumed correct, then cleared by any failing check below; heights are compared at 2
            // decimals.
            structureMulti.isConfigCorrecte = true;
            bool isVerinRoue = structureMulti.configurationPoteau.Verin.idp == "roue700k" || structureMulti.configurationPoteau.Verin.idp == "r2t" || structureMulti.configurationPoteau.Verin.idp == "semelle4049";
            // A fixed-height range requires the floor height to match it exactly.
            if (hauteurMax == hauteurMin) {
                if (Math.Round(structureMulti.HauteurPlancher, 2) != Math.Round(hauteurMax, 2)) {
                    structureMulti.isConfigCorrecte = false;
                }
            } else {
                // la hMin n'est pas calculé avec la hauteur minimale des verins roue donc on doit gerer sa separement
                if (isVerinRoue) {
                    // With these jacks only the two limit values themselves are accepted, not
                    // heights between them.
                    if (((Math.Round(structureMulti.HauteurPlancher, 2) != Math.Round(hauteurMax, 2)) && (Math.Round(structureMulti.HauteurPlancher, 2) != Math.Round(hauteurMin, 2)))) {
                        structureMulti.isConfigCorrecte = false;
                    }
                } else {
                    // For other jacks any height within [hauteurMin, hauteurMax] is accepted.
                    if (Math.Round(structureMulti.HauteurPlancher, 2) > Math.Round(hauteurMax, 2)) {
                        structureMulti.isConfigCorrecte = false;
                    } else if (Math.Round(structureMulti.HauteurPlancher, 2) < Math.Round(hauteurMin, 2)) {
                        structureMulti.isConfigCorrecte = false;
                    }
                }

            }

            // Wind calculation uses the facade height of the rebuilt structure.
            structureMulti.calculVent.hauteur = structureMulti.structure.getHauteurStructureFacade();
            return;
        }


        /// <summary>
        /// Inserts nbNewNiv levels, one per pass, near the top of the stack. Where the code builds
        /// a new level it gives it a 2 m height; copied levels keep their own height. Levels above
        /// the insertion point are then shifted upward in Z1.
        /// </summary>
        private void addNivMaille(MailleVolume maille, int nbNewNiv) {
            int i = 0;
            // Number of top levels whose Z1 is shifted after an insertion; it is set per branch.
            int nivMoveN0 = 2;
            while (i < nbNewNiv) { 
                // With more than two levels, the second-from-top level is normally duplicated just
                // below the top level.
                if (maille.niveaux.Count() > 2) {
                    INiveau newNiv = maille.niveaux[maille.niveaux.Count() - 2];
                    // A top stabiliser is skipped and the level under it is inspected instead; a
                    // low stabiliser there leads to a plain stabiliser inserted at index 1.
                    if(newNiv is NiveauStabilisateurHaut) {
                        newNiv = maille.niveaux[maille.niveaux.Count() - 3];
                        if (newNiv is NiveauStabilisateurBas) {
                            NiveauStabilisateur n = new NiveauStabilisateur();
                            newNiv.copierINiv(n);
                            n.hauteur = 2;
                            maille.niveaux.Add(n, 1);
                            nivMoveN0 = 3;
                        } else {
                            maille.niveaux.Add(newNiv.copier(), maille.niveaux.Count() - 3);
                            nivMoveN0 = 3;
                        }
                    }else if((newNiv is NiveauPoutreCrab) || (newNiv is NiveauDegagementMoiseDiagCrab)) {
                        // Crab beam or clearance levels are not copied; an empty level taking
                        // their base properties is inserted at index 1.
                        NiveauVide n = new NiveauVide();
                        newNiv.copierINiv(n);
                        n.hauteur = 2;
                        maille.niveaux.Add(n, 1);
                        nivMoveN0 = 3;
                    } else {
                        // Ordinary case: a copy is inserted before the last two levels, and the
                        // two top levels are shifted.
                        maille.niveaux.Add(newNiv.copier(), maille.niveaux.Count() - 2);
                        nivMoveN0 = 2;
                    }                    
                // cas particuliers
                } else {
                    // With two or fewer levels the lowest level chooses the kind of level
                    // inserted.
                    INiveau newNiv = maille.niveaux.First();
                    if (newNiv is NiveauStabilisateurBas) {
                        NiveauStabilisateur n = new NiveauStabilisateur();
                        newNiv.copierINiv(n);
                        n.hauteur = 2;
                        maille.niveaux.Add(n, 1);
                    } else if ((newNiv is NiveauPoutreCrab) || (newNiv is NiveauDegagementMoiseDiagCrab)) {
                        NiveauVide n = new NiveauVide();
                        newNiv.copierINiv(n);
                        n.hauteur = 2;
                        maille.niveaux.Add(n, 0);
                    } else if (newNiv is NiveauDepartCrab) {
                        // A crab start level gets a crab level above it, with a floor whose access
                        // follows the mesh's access flag.
                        NiveauCrab n = new NiveauCrab();
                        newNiv.copierINiv(n);
                        n.hauteur = 2;
                        n.addPlancher(n.myMaille.isAcces, false);
                        maille.niveaux.Add(n, 1);
                    } else {
                        INiveau n = newNiv.copier();
                        n.hauteur = 2;
                        maille.niveaux.Add(n, maille.niveaux.Count() - 1);
                    }
                }
                // Shifts Z1 of the top nivMoveN0 levels (never index 0) by the height of the level
                // below each; e.g. 5 levels and nivMoveN0 2 shift indices 3 and 4.
                for(int k = Math.Max(1, maille.niveaux.Count()-nivMoveN0); k < (maille.niveaux.Count()); k++) {
                    maille.niveaux[k].Z1 = maille.niveaux[k].Z1 + maille.niveaux[k - 1].hauteur;
                }
                
                i++;
            }
        }

        /// <summary>
        /// Sets the diagonals of the mesh's last level from its four neighbours: next/prev drive
        /// the right and left diagonals, before/after drive the inner and outer ones.
        /// </summary>
        public void reglerDiagStab(MailleVolume maille) {
            try {
                // Any exception in this block, such as a failed cast, is caught and ignored,
                // leaving the diagonals as they were.
                IMultidirectionnel c = (IMultidirectionnel)maille.niveaux.Last();
                INiveau nextNiv = c.myMaille.getNextNiveau(c);
                INiveau prevNiv = c.myMaille.getPrevNiveau(c);
                INiveau beforeNiv = c.myMaille.getBeforeNiveau(c);
                INiveau afterNiv = c.myMaille.getAfterNiveau(c);

                // A stabiliser next to it adds a right diagonal, plus a left one when there is no
                // previous level.
                if (nextNiv != null && nextNiv is NiveauStabilisateur) {
                    c.addDiagoD(c.isInverse); // stab droite

                    if (prevNiv == null || nextNiv is NiveauVide) {
                        // mais on regarde si pas de prec préc
                        c.addDiagoG(c.isInverse); // stab gauche
                    }
                } else if (prevNiv != null && prevNiv is NiveauStabilisateur) {
                    c.addDiagoD(c.isInverse);
                } else {
                    // With no adjacent stabiliser both side diagonals are removed.
                    c.rmDiagoD();
                    c.rmDiagoG();
                }

                // Same rule along the other axis for the inner and outer diagonals.
                if (beforeNiv != null && beforeNiv is NiveauStabilisateur) {
                    c.addDiagoInt(c.isInverse); // stab droite

                    if (afterNiv == null || beforeNiv is NiveauVide) {
                        // mais on regarde si pas de prec préc
                        c.addDiagoExt(c.isInverse); // stab gauche
                    }
                } else if (afterNiv != null && afterNiv is NiveauStabilisateur) {
                    c.addDiagoInt(c.isInverse);
                } else {
                    c.rmDiagoExt();
                    c.rmDiagoInt();
                }
            } catch {

            }
        }

        /// <summary>
        /// nbNewNiv is negative here: e.g. -2 runs two passes, with i counting down from 0.
        /// </summary>
        private void subNivMaille(MailleVolume maille, int nbNewNiv) {
            int i = 0;
            int nivMoveN0 = 2;
            // Each pass removes one level and then lowers the Z1 of the levels from nivMoveN0
            // upward by 2 m.
            while (i > nbNewNiv) {
                if (maille.niveaux.Count() > 3) {
                    // Normally index 2 is removed; when index 2 is a top stabiliser or a crab beam
                    // or clearance level, index 1 is removed instead so that level stays.
                    if(maille.niveaux[2] is NiveauStabilisateurHaut) {
                        maille.niveaux.RemoveAt(1);
                        nivMoveN0 = 1;
                    } else if((maille.niveaux[2] is NiveauPoutreCrab) || (maille.niveaux[2] is NiveauDegagementMoiseDiagCrab)) {
                        maille.niveaux.RemoveAt(1);
                        nivMoveN0 = 1;
                    } else {
                        // nivMoveN0 keeps the value from the previous pass here, initially 2.
                        maille.niveaux.RemoveAt(2);
                    }                    
                // cas particuliers
                } else {
                    // il faut gerer le cas de si c'est plancher sans acces on l'enleve
                    if (maille.niveaux.Count() > 2 && ((maille.niveaux[0] is NiveauPoutreCrab) || (maille.niveaux[0] is NiveauDegagementMoiseDiagCrab) || (maille.niveaux[1] is NiveauPoutreCrab) || (maille.niveaux[1] is NiveauDegagementMoiseDiagCrab))) {
                        if ((maille.niveaux[1] is NiveauPoutreCrab) || (maille.niveaux[1] is NiveauDegagementMoiseDiagCrab)) {
                            maille.niveaux.RemoveAt(0);
                            nivMoveN0 = 0;
                        } else {
                            maille.niveaux.RemoveAt(1);
                            nivMoveN0 = 1;
                        }
                    } else if (maille.niveaux.Count() > 2 && (structureMulti.structure.isPassagePieton == false)) {
                        maille.niveaux.RemoveAt(1);
                        nivMoveN0 = 1;
                    } else {
                        // Nothing can be removed, so setting the start to Count makes the shift
                        // loop below do nothing.
                        nivMoveN0 = maille.niveaux.Count();
                    }
                }
                for (int k = nivMoveN0; k < (maille.niveaux.Count()); k++) {
                    maille.niveaux[k].Z1 = maille.niveaux[k].Z1 - 2;
                }

                
                i--;
            }

            // A low stabiliser left with fewer than three levels no longer carries a stabiliser:
            // the mesh is reset to 0.7 m.
            if (maille.niveaux.First() is NiveauStabilisateurBas && (maille.niveaux.Count() < 3)) {
                // Extremity meshes shrink in length; other meshes shrink their row's width and
                // shift the rows in Y, both passing the size in cm (70).
                if (maille == maille.myFile.myStructure.extremiteDroite || maille == maille.myFile.myStructure.extremiteGauche) {
                    maille.longueur = 0.7f;
                    maille.idLongeurMaille = getIndexLongueur(maille.longueur * 100);
                } else {
                    maille.myFile.largeur = 0.7f;
                    decalageRowY(maille.myFile, maille.myFile.largeur * 100);
                }
                maille.isStabilisateur = false;
                // Both remaining levels become empty levels that keep their heights.
                maille.niveaux[1] = new NiveauVide(maille.niveaux[1].hauteur);
                maille.niveaux[0] = new NiveauVide(maille.niveaux[0].hauteur);
            }
        }

        /// <summary>
        /// fonction renvoyant une liste de shape à afficher en supposant d'abord que la strucutre est une structure d'escalier
        /// </summary>
        public Tuple<List<Shape>, List<Shape>> createListeShapeFace(float Xinit, float Yinit, float ratioEchelle) {
            // Posts, moorings, diagonals, passage options and low floors are refreshed before
            // drawing, so the shapes reflect the current configuration.
            structureMulti.clearPoteau();
            structureMulti.majPoteau();
            structureMulti.majAmarrage();

            if (structureMulti.isDiagoAuto) {
                structureMulti.majDiag();
            }

            if (structureMulti.structure.isPassagePieton) {
                structureMulti.majOptionPassagePieton();
            }

            structureMulti.majPlancherBas();

            List<Shape> shapesNiveaux = new List<Shape>();
            List<Shape> shapesAmarrages = new List<Shape>();

            float X = Xinit;
            float Y;
            #region 3D
            // Row counter; only the pass with j equal to 1 draws meshes.
            int j = 0; // le numéro de la file

            // Blocks are rebuilt before any Niveau2DFace is created from the levels.
            redefineStructure();

            // Extremite gauche
            StructureRow r = structureMulti.structure.rows[1];
            // i counts down to 0 so the last level drawn, the lowest, gets the true flag in the
            // constructor.
            int i = r.myStructure.extremiteGauche.niveaux.Count() - 1;
            Y = Yinit;

            // Levels are drawn in reverse, top first, with Y growing from Yinit by each height, so
            // the top level is drawn at Yinit.
            foreach (INiveau n in r.myStructure.extremiteGauche.niveaux.Reverse<INiveau>()) {
                float ht = n.hauteur * ratioEchelle;
                float lg = n.myMaille.longueur * ratioEchelle;

                // The left extremity is drawn to the left of Xinit, offset by its level length
                // converted from cm to metres and scaled.
                X = Xinit - ((n.longueurNiv / 100f) * ratioEchelle);
                // The fifth argument counts half-metre steps, e.g. a 2 m level gives 4.
                Niveau2DFace niv = new Niveau2DFace(X, Y + ht, ht, lg, (int)(n.hauteur / 0.5), n, this, ratioEchelle, i == 0);

                n.ParamNiveau2DFace(niv);
                shapesNiveaux.AddRange(niv.retourListeShape());
                shapesAmarrages.AddRange(niv.retourListeShapeSecond());

                Y = Y + (n.hauteur * ratioEchelle);
                i--;
            }



            // Mailles
            X = Xinit;
            // The inner loop reads r, which is rows[1], and the j == 1 test draws its meshes once,
            // left to right, advancing X by each mesh length.
            foreach (StructureRow rs in structureMulti.structure.rows) {
                foreach (MailleVolume mv in r.mailles) {
                    if (j == 1) {
                        Y = Yinit;
                        i = mv.niveaux.Count() - 1;
                        foreach (INiveau n in mv.niveaux.Reverse<INiveau>()) {
                            float ht = n.hauteur * ratioEchelle;
                            float lg = n.myMaille.longueur * ratioEchelle;

                            Niveau2DFace niv = new Niveau2DFace(X, Y + ht, ht, lg, (int)(n.hauteur / 0.5), n, this, ratioEchelle, i == 0);
                            n.ParamNiveau2DFace(niv);
                            shapesNiveaux.AddRange(niv.retourListeShape());
                            shapesAmarrages.AddRange(niv.retourListeShapeSecond());
                            Y = Y + (n.hauteur * ratioEchelle);
                            i--;
                        }
                        X = X + (mv.longueur * ratioEchelle);
                    }
                }
                j++;
            }



            // Extremite droite
            i = r.myStructure.extremiteDroite.niveaux.Count() - 1;
            // Drawn at the X reached after the last mesh, so it sits to the right of the row.
            Y = Yinit;
            foreach (INiveau n in r.myStructure.extremiteDroite.niveaux.Reverse<INiveau>()) {
                float ht = n.hauteur * ratioEchelle;
                float lg = n.myMaille.longueur * ratioEchelle;

                Niveau2DFace niv = new Niveau2DFace(X, Y + ht, ht, lg, (int)(n.hauteur / 0.5), n, this, ratioEchelle, i == 0);
                n.ParamNiveau2DFace(niv);
                shapesNiveaux.AddRange(niv.retourListeShape());
                shapesAmarrages.AddRange(niv.retourListeShapeSecond());

                Y = Y + (n.hauteur * ratioEchelle);
                i--;
            }

            #endregion


            // The first list holds level shapes, the second holds mooring shapes.
            return new Tuple<List<Shape>, List<Shape>>(shapesNiveaux, shapesAmarrages);
        }

        /// <summary>
        /// Rebuilds blocks row by row, then each mesh and its levels from top to bottom.
        /// </summary>
        public void redefineStructure() {
            foreach (StructureRow r in structureMulti.structure.rows) {
                structureMulti.initBlocsRow(r);
                foreach (MailleVolume mv in r.mailles) {
                    structureMulti.initBlocsMaille(mv);
                    foreach (INiveau n in mv.niveaux.Reverse<INiveau>()) {
                        n.redefineBloc();
                    }
                }

                // Only for the row holding the left extremity, the extremities are updated and
                // both have their level blocks rebuilt.
                if (r == structureMulti.structure.extremiteGauche.myFile) {
                    structureMulti.majExtremite();

                    foreach (INiveau n in structureMulti.structure.extremiteGauche.niveaux.Reverse<INiveau>()) {
                        n.redefineBloc();
                    }
                    foreach (INiveau n in structureMulti.structure.extremiteDroite.niveaux.Reverse<INiveau>()) {
                        n.redefineBloc();
                    }
                }
            }
        }
    }
}
