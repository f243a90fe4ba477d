/*
 * Builds and draws the parts of one starting level inside a cell (myMaille): diagonals, a stair
 * flight, a floor, short corner posts and the X and Y ledger blocks. Each add method builds an
 * insertion point from the cell's X1/X2, the file's Y1/Y2 and this level's Z1, then stores the
 * result in a field; the matching rm method sets that field back to null. Most add methods first
 * look up the cell's upper level and do nothing when there is none. tracer then draws into a Plan:
 * ledgers first, then the floor and diagonals, then the posts. It skips the four side diagonals
 * when the cell is under 2 high.
 */
using System;
using System.Linq;

namespace Noemi.Metier.Volume
{
    /// <summary>
    /// Level type whose floor, diagonal and post placement depends on the levels directly above and
    /// below it in the same cell and on the neighbouring cells' levels.
    /// </summary>
    public class NiveauBelrirelDepart : NiveauBelrirel
    {
        /// <summary>
        /// Stair flight built by addVoleemarche; it stays null until that method finds an upper
        /// level.
        /// </summary>
        protected VoleeMarche er;

        /// <summary>
        /// A hauteur of exactly 2 is the only value for which addPlancher builds a floor, so
        /// changing this default turns that method into a no-op.
        /// </summary>
        public NiveauBelrirelDepart()
        {
            hauteur = 2f;
        }

        /// <summary>
        /// Both variants sit on the back edge (file Y2) at Z1 with angle 180 and use the cell's
        /// BlocDiago_X. The normal variant is mirrored in X at X1; the inverse one is unmirrored at
        /// X2.
        /// </summary>
        public override void addDiagoInt(bool inverse)
        {
            if (myMaille.getUpperNiveau(this) == null) return;
            PointInsert em = new PointInsert();
            if (!inverse)
            {
                em.X = myMaille.X1;
                em.Y = myMaille.myFile.Y2;
                em.Z = this.Z1;
                em.mirror = Metier.Mirror.X;
                em.angle = 180;
            }
            else
            {
                em.X = myMaille.X2;
                em.Y = myMaille.myFile.Y2;
                em.Z = this.Z1;
                em.mirror = Metier.Mirror.none;
                em.angle = 180;
            }
            diagoInt = new Metier.Volume.Diago(em, myMaille.BlocDiago_X);
        }

        /// <summary>
        /// isVoleeDroiteGauche picks the end of the back edge: false gives X1, mirrored in X, angle
        /// 0; true gives X2, unmirrored, angle 180. The flight always uses the cell's
        /// BlocVoleeMarche block.
        /// </summary>
        public override void addVoleemarche(bool isVoleeDroiteGauche)
        {
            if (myMaille.getUpperNiveau(this) == null) return;
            PointInsert em = new PointInsert();
            if (!isVoleeDroiteGauche)
            {
                em.X = myMaille.X1;
                em.Y = myMaille.myFile.Y2;
                em.Z = this.Z1;
                em.mirror = Metier.Mirror.X;
                em.angle = 0;
            }
            else
            {
                em.X = myMaille.X2;
                em.Y = myMaille.myFile.Y2;
                em.Z = this.Z1;
                em.mirror = Metier.Mirror.none;
                em.angle = 180;
            }
            this.er = new VoleeMarche(em, myMaille.BlocVoleeMarche);
        }

        public override void addGCPalierAlu(bool isMirrorZ)
        {
            if (myMaille.getUpperNiveau(this) == null) return;
            PointInsert em = new PointInsert();
            if (!isMirrorZ)
            {
                em.X = myMaille.X1;
                em.Y = myMaille.myFile.Y2;
                em.Z = this.Z1;
                em.mirror = Metier.Mirror.X;
                em.angle = 0;
            }
            else
            {
                em.X = myMaille.X2;
                em.Y = myMaille.myFile.Y2;
                em.Z = this.Z1;
                em.mirror = Metier.Mirror.none;
                em.angle = 180;
            }
        }

        public override void rmDiagoInt()
        {
            diagoInt = null;
        }

        /// <summary>
        /// Front-edge counterpart of addDiagoInt on file Y1. No angle is set, so the PointInsert
        /// default applies, and the mirror sense is the reverse of the inner diagonal (none at X1,
        /// X at X2).
        /// </summary>
        public override void addDiagoExt(bool inverse)
        {
            if (myMaille.getUpperNiveau(this) == null) return;
            PointInsert em = new PointInsert();
            if (!inverse)
            {
                em.X = myMaille.X1;
                em.Y = myMaille.myFile.Y1;
                em.Z = this.Z1;
                em.mirror = Metier.Mirror.none;
            }
            else
            {
                em.X = myMaille.X2;
                em.Y = myMaille.myFile.Y1;
                em.Z = this.Z1;
                em.mirror = Metier.Mirror.X;
            }
            diagoExt = new Metier.Volume.Diago(em, myMaille.BlocDiago_X);
        }

        public override void rmDiagoExt()
        {
            diagoExt = null;
        }

        /// <summary>
        /// Left side diagonal along Y at X1, angle 270, using the file's BlocDiago_Y rather than
        /// the cell's X block. inverse moves it from the front end (Y1, mirrored X) to the back end
        /// (Y2, unmirrored).
        /// </summary>
        public override void addDiagoG(bool inverse)
        {
            if (myMaille.getUpperNiveau(this) == null) return;
            PointInsert em = new PointInsert();
            if (!inverse)
            {
                em.X = myMaille.X1;
                em.Y = myMaille.myFile.Y1;
                em.Z = this.Z1;
                em.mirror = Mirror.X;
                em.angle = 270;
            }
            else
            {
                em.X = myMaille.X1;
                em.Y = myMaille.myFile.Y2;
                em.Z = this.Z1;
                em.mirror = Mirror.none;
                em.angle = 270;
            }
            diagoG = new Metier.Volume.Diago(em, myMaille.myFile.BlocDiago_Y);
        }

        public override void rmDiagoG()
        {
            diagoG = null;
        }

        /// <summary>
        /// Right side counterpart of addDiagoG: same Y block at X2 with angle 90, with the mirror
        /// sense swapped between the front (Y1, none) and back (Y2, X) ends.
        /// </summary>
        public override void addDiagoD(bool inverse)
        {
            if (myMaille.getUpperNiveau(this) == null) return;
            PointInsert em = new PointInsert();
            if (!inverse)
            {
                em.X = myMaille.X2;
                em.Y = myMaille.myFile.Y1;
                em.Z = this.Z1;
                em.mirror = Mirror.none;
                em.angle = 90;
            }
            else
            {
                em.X = myMaille.X2;
                em.Y = myMaille.myFile.Y2;
                em.Z = this.Z1;
                em.mirror = Mirror.X;
                em.angle = 90;
            }
            diagoD = new Diago(em, myMaille.myFile.BlocDiago_Y);
        }

        public override void rmDiagoD()
        {
            diagoD = null;
        }

        /// <summary>
        /// Unlike the other diagonals, this one has no upper-level check. It is placed 0.25 above
        /// Z1 with the cell's BlocDiago_H, and tracer draws it whatever the cell height.
        /// </summary>
        public override void addDiagoHorizontal()
        {
            int sensAcces = 0;
            PointInsert em = new PointInsert();
            if (sensAcces == 0)
            {
                em.X = myMaille.X1;
                em.Y = myMaille.myFile.Y1;
                em.Z = this.Z1 + 0.25f;
                em.mirror = Mirror.Y;
                em.angle = 90;
            }
            else
            {
                em.X = myMaille.X1;
                em.Y = myMaille.myFile.Y2;
                em.Z = this.Z1 + 0.25f;
                em.mirror = Mirror.none;
                em.angle = 270;
            }
            diagoHorizontal = new Diago(em, myMaille.BlocDiago_H);
        }

        public override void rmDiagoHorizontal()
        {
            diagoHorizontal = null;
        }

        /// <summary>
        /// Builds the floor only for an access level at the default height of 2. It then picks a
        /// corner and angle from two flags: isInverse, inferred from the neighbouring levels, and
        /// porteeX, the span direction.
        /// </summary>
        public void addPlancher(string blockName, bool isAcces, bool porteeX)
        {
            bool isInverse = false;
            // Exact float comparison with 2.0f: any other hauteur returns without touching
            // plancher, so an earlier floor stays in place.
            if (isAcces == true && this.hauteur == 2.0f)
            {
                //RA2446
                INiveau niveauSuivant = myMaille.getUpperNiveau(this);
                // The floor is flipped when the level above is an inverse access level;
                // NiveauCrabH levels never count, even when inverse.
                if (niveauSuivant != null && niveauSuivant.isAcces == true && niveauSuivant.isInverse == true && !(niveauSuivant is NiveauCrabH))
                {
                    isInverse = true;
                }

                // The level below gets the same test, so either neighbour alone is enough to set
                // isInverse; it is never reset once true.
                INiveau niveauPrecedent = myMaille.getLowerNiveau(this);
                if (niveauPrecedent != null && niveauPrecedent.isAcces == true && niveauPrecedent.isInverse == true && !(niveauPrecedent is NiveauCrabH))
                {
                    isInverse = true;
                }

                // The name check comes after the neighbour scan but before anything is stored, so
                // a null or empty name leaves any existing plancher unchanged.
                if (String.IsNullOrEmpty(blockName)) return;
                //fin RA2446

                PointInsert pi = new PointInsert();
                // Inverse floors start from the back edge (Y2) and normal ones from the front edge
                // (Y1). The cell length then picks the corner and angle, with 0.5 counted as
                // short. Example: inverse and porteeX with length 2 gives X1, Y2, angle 270; with
                // length 0.5 it gives X2, Y2 and the default angle.
                if (isInverse == true && porteeX == true)
                {
                    if (this.myMaille.longueur <= 0.5f)
                    {
                        pi.X = myMaille.X2;
                        pi.Y = myMaille.myFile.Y2;
                        pi.Z = Z1;
                    }
                    else
                    {
                        pi.X = myMaille.X1;
                        pi.Y = myMaille.myFile.Y2;
                        pi.Z = Z1;
                        pi.angle = 270;
                    }
                }
                else if (isInverse == true && porteeX == false)
                {
                    {
                        // Inverse floor spanning Y: a short cell (0.5 or less) uses X1 at angle
                        // 270, a longer one X2 at angle 180.
                        if (this.myMaille.longueur <= 0.5f)
                        {
                            pi.X = myMaille.X1;
                            pi.Y = myMaille.myFile.Y2;
                            pi.Z = Z1;
                            pi.angle = 270;
                        }
                        else
                        {
                            pi.X = myMaille.X2;
                            pi.Y = myMaille.myFile.Y2;
                            pi.Z = Z1;
                            pi.angle = 180;
                        }
                    }
                }
                else if (isInverse == false && porteeX == true)
                {
                    {
                        // Normal floor spanning X: short gives X1 at 180, longer gives X2 at 90.
                        // For example, length 1 gives X2, Y1, angle 90.
                        if (this.myMaille.longueur <= 0.5f)
                        {
                            pi.X = myMaille.X1;
                            pi.Y = myMaille.myFile.Y1;
                            pi.Z = Z1;
                            pi.angle = 180;
                        }
                        else
                        {
                            pi.X = myMaille.X2;
                            pi.Y = myMaille.myFile.Y1;
                            pi.Z = Z1;
                            pi.angle = 90;
                        }
                    }
                }
                else
                {
                    {
                        // Normal floor spanning Y: a short cell uses X2 at 90; a longer one keeps
                        // the default angle at the front-left corner X1, Y1.
                        if (this.myMaille.longueur <= 0.5f)
                        {
                            pi.X = myMaille.X2;
                            pi.Y = myMaille.myFile.Y1;
                            pi.Z = Z1;
                            pi.angle = 90;
                        }
                        else
                        {
                            pi.X = myMaille.X1;
                            pi.Y = myMaille.myFile.Y1;
                            pi.Z = Z1;
                        }
                    }
                }
                // Replaces any previous floor; the Plancher carries the computed isInverse so
                // later code sees the same flip that chose the corner.
                plancher = new Plancher(pi, blockName, isAcces, isInverse, porteeX);
            }
        }

        /// <summary>
        /// Same neighbour scan and corner table as addPlancher, but with no access or height gate,
        /// so it builds a floor at any hauteur. The isAcces argument is only passed through to the
        /// Plancher.
        /// </summary>
        public void addPlancherDepartPartout(string blockName, bool isAcces, bool porteeX)
        {
            bool isInverse = false;
            INiveau niveauSuivant = myMaille.getUpperNiveau(this);
            if (niveauSuivant != null && niveauSuivant.isAcces == true && niveauSuivant.isInverse == true && !(niveauSuivant is NiveauCrabH))
            {
                isInverse = true;
            }

            INiveau niveauPrecedent = myMaille.getLowerNiveau(this);
            if (niveauPrecedent != null && niveauPrecedent.isAcces == true && niveauPrecedent.isInverse == true && !(niveauPrecedent is NiveauCrabH))
            {
                isInverse = true;
            }

            if (String.IsNullOrEmpty(blockName))
            {
                return;
            }

            PointInsert pi = new PointInsert();
            if (isInverse == true && porteeX == true)
            {
                if (this.myMaille.longueur <= 0.5f)
                {
                    pi.X = myMaille.X2;
                    pi.Y = myMaille.myFile.Y2;
                    pi.Z = Z1;
                }
                else
                {
                    pi.X = myMaille.X1;
                    pi.Y = myMaille.myFile.Y2;
                    pi.Z = Z1;
                    pi.angle = 270;
                }
            }
            else if (isInverse == true && porteeX == false)
            {
                {
                    if (this.myMaille.longueur <= 0.5f)
                    {
                        pi.X = myMaille.X1;
                        pi.Y = myMaille.myFile.Y2;
                        pi.Z = Z1;
                        pi.angle = 270;
                    }
                    else
                    {
                        pi.X = myMaille.X2;
                        pi.Y = myMaille.myFile.Y2;
                        pi.Z = Z1;
                        pi.angle = 180;
                    }
                }
            }
            else if (isInverse == false && porteeX == true)
            {
                {
                    if (this.myMaille.longueur <= 0.5f)
                    {
                        pi.X = myMaille.X1;
                        pi.Y = myMaille.myFile.Y1;
                        pi.Z = Z1;
                        pi.angle = 180;
                    }
                    else
                    {
                        pi.X = myMaille.X2;
                        pi.Y = myMaille.myFile.Y1;
                        pi.Z = Z1;
                        pi.angle = 90;
                    }
                }
            }
            else
            {
                {
                    if (this.myMaille.longueur <= 0.5f)
                    {
                        pi.X = myMaille.X2;
                        pi.Y = myMaille.myFile.Y1;
                        pi.Z = Z1;
                        pi.angle = 90;
                    }
                    else
                    {
                        pi.X = myMaille.X1;
                        pi.Y = myMaille.myFile.Y1;
                        pi.Z = Z1;
                    }
                }
            }
            // Overwrites plancher whenever blockName is non-empty, whatever the level's access
            // state.
            plancher = new Plancher(pi, blockName, isAcces, isInverse, porteeX);            
        }

        /// <summary>
        /// Clears the floor. tracer reads isPlancher before calling plancher.tracer, so that flag
        /// and this field must agree.
        /// </summary>
        public void rmPlancher()
        {
            plancher = null;
        }

        /// <summary>
        /// Third copy of the same corner table. It takes no access argument and passes the level's
        /// own isAcces member to the Plancher instead.
        /// </summary>
        public void addPlancherDepartEscalier10p(string blockName, bool porteeX)
        {
            bool isInverse = false;
            INiveau niveauSuivant = myMaille.getUpperNiveau(this);
            if (niveauSuivant != null && niveauSuivant.isAcces == true && niveauSuivant.isInverse == true && !(niveauSuivant is NiveauCrabH))
            {
                isInverse = true;
            }

            INiveau niveauPrecedent = myMaille.getLowerNiveau(this);
            if (niveauPrecedent != null && niveauPrecedent.isAcces == true && niveauPrecedent.isInverse == true && !(niveauPrecedent is NiveauCrabH))
            {
                isInverse = true;
            }

            if (String.IsNullOrEmpty(blockName))
            {
                return;
            }

            PointInsert pi = new PointInsert();
            if (isInverse == true && porteeX == true)
            {
                if (this.myMaille.longueur <= 0.5f)
                {
                    pi.X = myMaille.X2;
                    pi.Y = myMaille.myFile.Y2;
                    pi.Z = Z1;
                }
                else
                {
                    pi.X = myMaille.X1;
                    pi.Y = myMaille.myFile.Y2;
                    pi.Z = Z1;
                    pi.angle = 270;
                }
            }
            else if (isInverse == true && porteeX == false)
            {
                {
                    if (this.myMaille.longueur <= 0.5f)
                    {
                        pi.X = myMaille.X1;
                        pi.Y = myMaille.myFile.Y2;
                        pi.Z = Z1;
                        pi.angle = 270;
                    }
                    else
                    {
                        pi.X = myMaille.X2;
                        pi.Y = myMaille.myFile.Y2;
                        pi.Z = Z1;
                        pi.angle = 180;
                    }
                }
            }
            else if (isInverse == false && porteeX == true)
            {
                {
                    if (this.myMaille.longueur <= 0.5f)
                    {
                        pi.X = myMaille.X1;
                        pi.Y = myMaille.myFile.Y1;
                        pi.Z = Z1;
                        pi.angle = 180;
                    }
                    else
                    {
                        pi.X = myMaille.X2;
                        pi.Y = myMaille.myFile.Y1;
                        pi.Z = Z1;
                        pi.angle = 90;
                    }
                }
            }
            else
            {
                {
                    if (this.myMaille.longueur <= 0.5f)
                    {
                        pi.X = myMaille.X2;
                        pi.Y = myMaille.myFile.Y1;
                        pi.Z = Z1;
                        pi.angle = 90;
                    }
                    else
                    {
                        pi.X = myMaille.X1;
                        pi.Y = myMaille.myFile.Y1;
                        pi.Z = Z1;
                    }
                }
            }
            // isAcces here is the level's own member, not a parameter, so the floor inherits
            // whatever access state the level already has.
            plancher = new Plancher(pi, blockName, isAcces, isInverse, porteeX);
        }
        
        /// <summary>
        /// Places a short post at the front-left corner (X1, Y1) and returns the running vertical
        /// offset for the caller to pass on to the next post. The result is decalage +
        /// decalageFutur, plus the rebalancing amount when the first upright fits.
        /// </summary>
        public override float addPoteauAvantGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            // Allowed height in cell units: cell height minus 1 plus the pending offset. The check
            // below multiplies it by 100 to match hauteurMontant. Example: height 2 and offset 0
            // give 1, so 100, which lets a 50 or 100 upright fit but not a 150.
            float hMaxAutorisee = myMaille.getHauteurMaille() - 1f + decalageFutur;
            #region Bas Premier montant
            // The upright fits, so the post is placed and then rebalanced. When it does not fit,
            // the later branches decide whether to place it without rebalancing or skip it.
            if (premierMontantListe.hauteurMontant <= (hMaxAutorisee * 100f))
            {
                string blocName;
                // A height of 50 is zero-padded to three digits: 50 gives "ap050", while 100 gives
                // "ap100".
                if (premierMontantListe.hauteurMontant == 50)
                {
                    blocName = "ap0" + premierMontantListe.hauteurMontant.ToString();
                }
                else
                {
                    blocName = "ap" + premierMontantListe.hauteurMontant.ToString();
                }
                // The post's Z is the level's start offset plus the caller's running offset, so
                // successive calls stack posts higher.
                addPoteauListe(blocName, listePetitsPoteauxAvantGauche,
                    zDecalageTypeDepart + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                // Last() assumes addPoteauListe has just appended to this list; on an empty list
                // Enumerable.Last throws.
                listePetitsPoteauxAvantGauche.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
                listePetitsPoteauxAvantGauche.Last().blocEmbase = embase;
                // reequilibragePoteau receives both offsets and the corner coordinates. Its return
                // value dp is added to the result so the next caller starts from the rebalanced
                // height.
                float dp = this.reequilibragePoteau(premierMontantListe.hauteurMontant, listePetitsPoteauxAvantGauche,
                    decalage, decalageFutur, myMaille.X1, myMaille.myFile.Y1);
                // The corner key passed here must match the list this method filled.
                setPetitsPoteauxMaillesAdjacentes("poteauAvantGauche");
                return decalage + decalageFutur + dp;
            }
            #endregion
            else if (myMaille.getUpperNiveau(this) == null ||
                myMaille.getUpperNiveau(this) is NiveauVide ||
                myMaille.getUpperNiveau(this) is NiveauBelrirelHaut)
            {
                string blocName;
                if (premierMontantListe.hauteurMontant == 50)
                {
                    blocName = "ap0" + premierMontantListe.hauteurMontant.ToString();
                }
                else
                {
                    blocName = "ap" + premierMontantListe.hauteurMontant.ToString();
                }
                addPoteauListe(blocName, listePetitsPoteauxAvantGauche,
                    zDecalageTypeDepart + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                listePetitsPoteauxAvantGauche.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
                listePetitsPoteauxAvantGauche.Last().blocEmbase = embase;
                setPetitsPoteauxMaillesAdjacentes("poteauAvantGauche");
                return decalage + decalageFutur;
            }
            else
            {
                // Too tall with a real level above: nothing is placed and the offset passes
                // through unchanged.
                return decalage + decalageFutur;
            }
        }


        /// <summary>
        /// Same logic as addPoteauAvantGauche for the front-right corner (X2, Y1) and its own post
        /// list.
        /// </summary>
        public override float addPoteauAvantDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            // Same allowed-height rule: (cell height - 1 + decalageFutur) * 100 compared with the
            // upright height.
            float hMaxAutorisee = myMaille.getHauteurMaille() - 1f + decalageFutur;
            #region Bas Premier montant
            if (premierMontantListe.hauteurMontant <= (hMaxAutorisee * 100f))
            {
                string blocName;
                if (premierMontantListe.hauteurMontant == 50)
                {
                    blocName = "ap0" + premierMontantListe.hauteurMontant.ToString();
                }
                else
                {
                    blocName = "ap" + premierMontantListe.hauteurMontant.ToString();
                }
                addPoteauListe(blocName, listePetitsPoteauxAvantDroit,
                    zDecalageTypeDepart + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                listePetitsPoteauxAvantDroit.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
                listePetitsPoteauxAvantDroit.Last().blocEmbase = embase;
                float dp = this.reequilibragePoteau(premierMontantListe.hauteurMontant, listePetitsPoteauxAvantDroit,
                    decalage, decalageFutur, myMaille.X2, myMaille.myFile.Y1);
                setPetitsPoteauxMaillesAdjacentes("poteauAvantDroit");
                return decalage + decalageFutur + dp;
            }
            #endregion
            else if (myMaille.getUpperNiveau(this) == null ||
                myMaille.getUpperNiveau(this) is NiveauVide ||
                myMaille.getUpperNiveau(this) is NiveauBelrirelHaut)
            {
                string blocName;
                if (premierMontantListe.hauteurMontant == 50)
                {
                    blocName = "ap0" + premierMontantListe.hauteurMontant.ToString();
                }
                else
                {
                    blocName = "ap" + premierMontantListe.hauteurMontant.ToString();
                }
                addPoteauListe(blocName, listePetitsPoteauxAvantDroit,
                zDecalageTypeDepart + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                listePetitsPoteauxAvantDroit.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
                listePetitsPoteauxAvantDroit.Last().blocEmbase = embase;
                setPetitsPoteauxMaillesAdjacentes("poteauAvantDroit");
                return decalage + decalageFutur;
            }
            else
            {
                return decalage + decalageFutur;
            }
        }

        /// <summary>
        /// Same logic for the back-left corner (X1, Y2). The fallback is a separate if, but the
        /// first branch always returns, so the behaviour matches the other corners.
        /// </summary>
        public override float addPoteauArriereGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            // Allowed height in the same units as the other corners, including the pending offset.
            float hMaxAutorisee = myMaille.getHauteurMaille() - 1f + decalageFutur;
            #region Bas Premier montant
            if (premierMontantListe.hauteurMontant <= (hMaxAutorisee * 100f))
            {
                string blocName;
                if (premierMontantListe.hauteurMontant == 50)
                {
                    blocName = "ap0" + premierMontantListe.hauteurMontant.ToString();
                }
                else
                {
                    blocName = "ap" + premierMontantListe.hauteurMontant.ToString();
                }
                addPoteauListe(blocName, listePetitsPoteauxArriereGauche,
                    zDecalageTypeDepart + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                listePetitsPoteauxArriereGauche.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
                listePetitsPoteauxArriereGauche.Last().blocEmbase = embase;
                float dp = this.reequilibragePoteau(premierMontantListe.hauteurMontant, listePetitsPoteauxArriereGauche,
                    decalage, decalageFutur, myMaille.X1, myMaille.myFile.Y2);
                this.setPetitsPoteauxMaillesAdjacentes("poteauArriereGauche");
                return decalage + decalageFutur + dp;
            }
            
            #endregion
            // Reached only when the first upright is taller than allowed; the post is placed if
            // the level above is missing, NiveauVide or NiveauBelrirelHaut.
            if (myMaille.getUpperNiveau(this) == null ||
                myMaille.getUpperNiveau(this) is NiveauVide ||
                myMaille.getUpperNiveau(this) is NiveauBelrirelHaut)
            {
                string blocName;
                if (premierMontantListe.hauteurMontant == 50)
                {
                    blocName = "ap0" + premierMontantListe.hauteurMontant.ToString();
                }
                else
                {
                    blocName = "ap" + premierMontantListe.hauteurMontant.ToString();
                }
                addPoteauListe(blocName, listePetitsPoteauxArriereGauche,
                    zDecalageTypeDepart + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                listePetitsPoteauxArriereGauche.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
                listePetitsPoteauxArriereGauche.Last().blocEmbase = embase;
                this.setPetitsPoteauxMaillesAdjacentes("poteauArriereGauche");
                return decalage + decalageFutur;
            }
            else
            {
                return decalage + decalageFutur;
            }
        }

        /// <summary>
        /// Same logic for the back-right corner (X2, Y2) and its post list.
        /// </summary>
        public override float addPoteauArriereDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            float hMaxAutorisee = myMaille.getHauteurMaille() - 1f + decalageFutur;
            INiveau niveauSuivant = myMaille.getUpperNiveau(this);            
            #region Bas Premier montant
            // Fits within the allowed height: place, rebalance, register with adjacent cells, and
            // return the offset including dp.
            if (premierMontantListe.hauteurMontant <= (hMaxAutorisee * 100f))
            {
                string blocName;
                if (premierMontantListe.hauteurMontant == 50)
                {
                    blocName = "ap0" + premierMontantListe.hauteurMontant.ToString();
                }
                else
                {
                    blocName = "ap" + premierMontantListe.hauteurMontant.ToString();
                }
                addPoteauListe(blocName, listePetitsPoteauxArriereDroit,
                    zDecalageTypeDepart + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                listePetitsPoteauxArriereDroit.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
                listePetitsPoteauxArriereDroit.Last().blocEmbase = embase;
                float dp = reequilibragePoteau(premierMontantListe.hauteurMontant, listePetitsPoteauxArriereDroit,
                    decalage, decalageFutur, myMaille.X2, myMaille.myFile.Y2);
                this.setPetitsPoteauxMaillesAdjacentes("poteauArriereDroit");
                return decalage + decalageFutur + dp;                
            }
            #endregion
            // Too tall: place without rebalancing only under an empty or missing upper level, or a
            // NiveauBelrirelHaut; otherwise return the offset untouched.
            if (myMaille.getUpperNiveau(this) == null ||
                myMaille.getUpperNiveau(this) is NiveauVide ||
                myMaille.getUpperNiveau(this) is NiveauBelrirelHaut)
            {
                string blocName;
                if (premierMontantListe.hauteurMontant == 50)
                {
                    blocName = "ap0" + premierMontantListe.hauteurMontant.ToString();
                }
                else
                {
                    blocName = "ap" + premierMontantListe.hauteurMontant.ToString();
                }
                addPoteauListe(blocName, listePetitsPoteauxArriereDroit,
                    zDecalageTypeDepart + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                listePetitsPoteauxArriereDroit.Last().configPoteau = myMaille.myFile.myStructure.configPoteau;
                listePetitsPoteauxArriereDroit.Last().blocEmbase = embase;
                this.setPetitsPoteauxMaillesAdjacentes("poteauArriereDroit");
                return decalage + decalageFutur;
            }
            else
            {
                return decalage + decalageFutur;
            }
        }

        /// <summary>
        /// The ledgers are drawn first because tracerMoisePlancherX and tracerMoisePlancherY also
        /// update isRenforcee, which neighbouring levels read. The floor and horizontal diagonal
        /// ignore the height test, and the side diagonals need a cell at least 2 high.
        /// </summary>
        public override void tracer(Plan myPlan)
        {
            tracerMoisePlancherX(myPlan);
            tracerMoisePlancherY(myPlan);
            // Example: a cell height of 1.5 keeps the floor, the horizontal diagonal and the posts
            // but drops all four side diagonals.
            bool hauteurSuffisante = myMaille.getHauteurMaille() >= 2f;
            if (isPlancher) plancher.tracer(myPlan);
            if (isDiagoExt && hauteurSuffisante) diagoExt.tracer(myPlan);
            if (isDiagoInt && hauteurSuffisante) diagoInt.tracer(myPlan);
            if (isDiagoG && hauteurSuffisante) diagoG.tracer(myPlan);
            if (isDiagoD && hauteurSuffisante) diagoD.tracer(myPlan);
            if (isDiagoHorizontal) diagoHorizontal.tracer(myPlan);
            tracerPoteau(myPlan);
        }

        /// <summary>
        /// Draws the front (Y1) and back (Y2) ledgers that run along X at Z1, choosing between the
        /// reinforced block BlocMoiseR_X and the plain BlocMoise_X.
        /// </summary>
        private void tracerMoisePlancherX(Plan myPlan)
        {
            // When a floor sits on a NiveauPoutreCrab whose X offset is exactly 2, no X ledger is
            // drawn at all and isRenforcee is left as it was.
            if (isPlancher)
            {
                if (myMaille.getLowerNiveau(this) is NiveauPoutreCrab)
                {
                    if (((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreX == 2f)
                    {
                        return;
                    }
                }
            }

            bool renforcee = false;
            INiveau nivSuperieure = myMaille.getAfterNiveau(this);
            // A floored cell that spans X and is at least 2 by 2 gets reinforced ledgers and flags
            // itself, so the next level (getAfterNiveau) can follow it. Example: length 2, width
            // 2.5, porteeX and a floor give BlocMoiseR_X on both edges.
            if (myMaille.longueur >= 2f && myMaille.myFile.largeur >= 2f && isPorteeX && isPlancher)
            {
                renforcee = true;
                isRenforcee = true;
            }
            else if ((nivSuperieure != null) && (nivSuperieure.isRenforcee == true && nivSuperieure.isPorteeX == true))
            {
                renforcee = true;
                if (isPorteeX == true) isRenforcee = false;
            }
            else
            {
                renforcee = false;
                if (isPorteeX == true) isRenforcee = false;
            }

            // The front ledger is skipped only when the following level is a
            // NiveauEscalier10pAcierDepart and the cell is shorter than it is wide.
            INiveau nivSupMaille = myMaille.getAfterNiveau(this);
            if ( nivSupMaille == null || !(nivSupMaille is NiveauEscalier10pAcierDepart)
                || this.myMaille.longueur >= this.myMaille.myFile.largeur )
            {
                myPlan.AddEntity((renforcee && isPorteeX) ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1, 0);
            }

            // The back ledger is skipped when the preceding level is another NiveauBelrirelDepart
            // or a NiveauEscalier10pAcierDepart. A null neighbour passes both type tests, so the
            // ledger is drawn.
            INiveau nivInfeMaille = myMaille.getBeforeNiveau(this);
            if (nivInfeMaille == null || !(nivInfeMaille is NiveauBelrirelDepart) )
            {
                if (!(nivInfeMaille is NiveauEscalier10pAcierDepart))
                {
                    // The back edge uses the isRenforcee flag rather than the local renforcee, so
                    // it is reinforced only when this level set its own flag above.
                    myPlan.AddEntity((isRenforcee && isPorteeX) ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, Z1, 0);
                }
            }
        }

        /// <summary>
        /// Y counterpart of tracerMoisePlancherX: ledgers along Y at X1 and X2, rotated 90, using
        /// the file's Y blocks. It takes neighbours from getPrevNiveau and getNextNiveau and tests
        /// decalagePoutreY.
        /// </summary>
        private void tracerMoisePlancherY(Plan myPlan)
        {
            if (isPlancher)
            {
                if (myMaille.getLowerNiveau(this) is NiveauPoutreCrab)
                {
                    if (((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreY == 2f)
                    {
                        return;
                    }
                }
            }

            bool renforcee = false;
            INiveau nivSuperieure = myMaille.getPrevNiveau(this);
            // Reinforcement here needs the Y span (isPorteeX false). The flag is set or cleared
            // only for Y-spanning levels, so running after the X pass in tracer never undoes the X
            // pass's flag.
            if (myMaille.longueur >= 2f && myMaille.myFile.largeur >= 2f && isPorteeX == false && isPlancher)
            {
                renforcee = true;
                isRenforcee = true;
            }
            else if ((nivSuperieure != null) && (nivSuperieure.isRenforcee == true && nivSuperieure.isPorteeX == false))
            {
                renforcee = true;
                if (isPorteeX == false) isRenforcee = false;
            }
            else
            {
                renforcee = false;
                if (isPorteeX == false) isRenforcee = false;
            }


            // The X1 ledger is skipped only when the previous level is a
            // NiveauEscalier10pAcierDepart and the cell is longer than it is wide, which is the
            // opposite length test to the X pass.
            INiveau nivSupMaille = myMaille.getPrevNiveau(this);
            if ( nivSupMaille == null || !(nivSupMaille is NiveauEscalier10pAcierDepart)
                || this.myMaille.longueur <= this.myMaille.myFile.largeur)
            {
                myPlan.AddEntity((renforcee && isPorteeX == false) ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, Z1, 90);
            }

            // The X2 ledger is drawn when there is no next level or when it is neither a
            // NiveauBelrirelDepart nor a NiveauEscalier10pAcierDepart, and it uses the level's own
            // isRenforcee flag.
            INiveau nivInfeMaille = myMaille.getNextNiveau(this);
            if ( nivInfeMaille == null || ( !(nivInfeMaille is NiveauBelrirelDepart) && !(nivInfeMaille is NiveauEscalier10pAcierDepart) ) )
            {
                myPlan.AddEntity((isRenforcee && isPorteeX == false) ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1, 90);
            }
        }

    }
}
