
/*
 * Lays out one stair level of a cell: it works out which side the stair leaves from, places the
 * four corner posts, puts stair exits or guardrails on each side and draws the result. The four
 * isSortieCote flags come from the cell's shape, its span direction and the parity of nbNiveaux.
 * For each corner method they choose between a full post and one that can be shortened when
 * neighbours lack levels. Each corner method appends pieces to its own inherited list and then
 * calls setPetitsPoteauxMaillesAdjacentes. majGC works out its own parity from Z1 and fills the
 * four sortie properties or calls the addGardeCorps methods, which store into the inherited
 * gardeCorps fields. tracer reads that shared state, so exits appear in the drawing only when
 * majGC has run before it, and a set exit hides the guardrail on its side.
 */
namespace Noemi.Metier.Volume
{
    /// <summary>
    /// Extends NiveauCrabHaut and relies on state this class does not declare: myMaille, Z1, the
    /// four listePetitsPoteaux lists, the gardeCorps and diago fields with their is flags, plancher
    /// and the tracing helpers. Only the corner-post methods, majGC and tracer are overrides; the
    /// guardrail add and rm methods are new public members, and majGC calls the add methods.
    /// </summary>
    public class NiveauEscalierAluHaut : NiveauCrabHaut
    {
        #region[region]constructeur

        protected string blocGCEsc150_CoteBas = "escalu650gcpalhBas";
        protected string blocGCEsc150_CoteHaut = "escalu650gcpalhHaut";

        #endregion
        #region[region]Accesseur
        /// <summary>
        /// Stair exits, one per side, null until majGC assigns one. A non-null exit turns on the
        /// matching isSortie flag, and tracer draws it in place of that side's guardrail:
        /// sortieArriere instead of gardeCorpsInt, sortieAvant instead of gardeCorpsExt,
        /// sortieGauche instead of gardeCorpsG and sortieDroite instead of gardeCorpsD. majGC only
        /// assigns these and never resets them, so an exit from an earlier call stays set.
        /// </summary>
        public SortieEscalier sortieGauche { get; set; }

        public SortieEscalier sortieDroite { get; set; }

        public SortieEscalier sortieAvant { get; set; }

        public SortieEscalier sortieArriere { get; set; }
        #endregion

        #region[region]Setter

        /// <summary>
        /// The four isSortie flags are plain null tests on the exit properties, so they follow any
        /// assignment made from outside as well as those made by majGC.
        /// </summary>
        public bool isSortieArriere
        {
            get
            {
                return sortieArriere != null;
            }
        }
        public bool isSortieAvant
        {
            get
            {
                return sortieAvant != null;
            }
        }
        public bool isSortieGauche
        {
            get
            {
                return sortieGauche != null;
            }
        }
        public bool isSortieDroite
        {
            get
            {
                return sortieDroite != null;
            }
        }
        /// <summary>
        /// Example: longueur 3, largeur 2, isPorteeX false and nbNiveaux 4 give isPair true, so
        /// this is true and isSortieCoteDroite is false; nbNiveaux 5 swaps them. Because the length
        /// test is strict in both pairs, at most one of the four flags is true for any cell. These
        /// flags read nbNiveaux, while majGC works out its own parity from Z1.
        /// </summary>
        public bool isSortieCoteGauche
        {
            get
            {
                // These four flags pick the exit side from the cell's shape, the span direction
                // and whether the level count is even. For a given shape, exactly one of each pair
                // is true; a square cell sets none of them.
                return (myMaille.longueur > myMaille.myFile.largeur) && ((!myMaille.isPorteeX && isPair(myMaille.nbNiveaux)) || (myMaille.isPorteeX && !isPair(myMaille.nbNiveaux)));
            }
        }
        /// <summary>
        /// Mirror of isSortieCoteGauche: true on exactly the span and parity combinations Gauche
        /// rejects, so for a cell whose longueur exceeds largeur exactly one of the two holds.
        /// </summary>
        public bool isSortieCoteDroite
        {
            get
            {
                return (myMaille.longueur > myMaille.myFile.largeur) && ((myMaille.isPorteeX && isPair(myMaille.nbNiveaux)) || (!myMaille.isPorteeX && !isPair(myMaille.nbNiveaux)));
            }
        }
        /// <summary>
        /// Needs longueur strictly below largeur and takes the same span and parity case as
        /// isSortieCoteGauche. Example: longueur 2, largeur 3, isPorteeX true and nbNiveaux 3 give
        /// isPair false, so this is true.
        /// </summary>
        public bool isSortieCoteArriere
        {
            get
            {
                return (myMaille.longueur < myMaille.myFile.largeur) && ((!myMaille.isPorteeX && isPair(myMaille.nbNiveaux)) || (myMaille.isPorteeX && !isPair(myMaille.nbNiveaux)));

            }
        }
        /// <summary>
        /// Front counterpart of isSortieCoteArriere, taking the same case as isSortieCoteDroite;
        /// with the example above it is false, and it becomes true once nbNiveaux is 4.
        /// </summary>
        public bool isSortieCoteAvant
        {
            get
            {
                return (myMaille.longueur < myMaille.myFile.largeur) && ((myMaille.isPorteeX && isPair(myMaille.nbNiveaux)) || (!myMaille.isPorteeX && !isPair(myMaille.nbNiveaux)));
            }
        }
        #endregion

        #region[region]Methode

        /// <summary>
        /// Places the front-right post at X2,Y1. With finish 1 it is built from a 100 and a 50 with
        /// a cap at +1.5, otherwise from one 200. The returned offset stays unchanged.
        /// </summary>
        public override float addPoteauAvantDroit(string embase, float decalage, MontantDepart premierMontantListe,
            float decalageFutur)
        {
            // poteauExt is placed only when finitionMontantExt.idMontant is 1, and always as the
            // top piece of its stack.
            string poteauExt;
            poteauExt = "25e27";

            // Only one isSortieCote flag can be true, so at most one of the two outer branches
            // runs. On a cell whose longueur equals largeur neither runs, and the corner gets no
            // piece, only the neighbour update below. Across the four corner methods, the two
            // corners touching the flagged side always get the full stack; the other two may get
            // the short one.
            if (isSortieCoteAvant || isSortieCoteDroite)
            {
                // Full stack at Z1 + decalage: 25m100 at the base, 25m50 1 higher and poteauExt
                // 1.5 higher. Example: Z1 2 and decalage 0.2 put them at 2.2, 3.2 and 3.7. Any
                // other idMontant gets one 25m200 at the base instead.
                if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                {
                    addPoteauListe(poteauExt, listePetitsPoteauxAvantDroit, Z1 + decalage + 1.5f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                    addPoteauListe("25m100", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                    addPoteauListe("25m50", listePetitsPoteauxAvantDroit, Z1 + decalage + 1f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                }
                else
                {
                    addPoteauListe("25m200", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                }
            }
            // On the opposite sides, a non-formwork structure with no floor on the right and no
            // floor above gets a shorter post: a 50 plus a cap at +0.5, or one 100.
            if (isSortieCoteGauche || isSortieCoteArriere)
            {
                // A structure whose idTypeGC is COFFRANT skips the neighbour test and always gets
                // the full stack at this corner.
                if (myMaille.myFile.myStructure.idTypeGC != (int)ETypeGC.COFFRANT)
                {
                    // Null and NiveauVide both count as absent. Both the After and the Next
                    // neighbours must be absent for the short stack, so one real neighbour keeps
                    // the full height.
                    if ((myMaille.getAfterNiveau(this) == null || myMaille.getAfterNiveau(this) is NiveauVide)
                    && (myMaille.getNextNiveau(this) == null || myMaille.getNextNiveau(this) is NiveauVide))
                    {
                        if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                        {
                            // Short stack: the base piece at Z1 + decalage with poteauExt 0.5
                            // above it. With Z1 2 and decalage 0.2 the top piece sits at 2.7
                            // instead of the 3.7 of the full stack.
                            addPoteauListe(poteauExt, listePetitsPoteauxAvantDroit, Z1 + decalage + 0.5f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                            addPoteauListe("25m50", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                        }
                        else
                        {
                            addPoteauListe("25m100", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                        }
                    }
                    else
                    {
                        // A real neighbour on either side gives the same full stack as the front
                        // and right case above.
                        if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                        {
                            addPoteauListe(poteauExt, listePetitsPoteauxAvantDroit, Z1 + decalage + 1.5f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                            addPoteauListe("25m100", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                            addPoteauListe("25m50", listePetitsPoteauxAvantDroit, Z1 + decalage + 1f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);

                        }
                        else
                        {
                            addPoteauListe("25m200", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                        }
                    }
                }
                else
                {
                    if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                    {
                        addPoteauListe(poteauExt, listePetitsPoteauxAvantDroit, Z1 + decalage + 1.5f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                        addPoteauListe("25m100", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                        addPoteauListe("25m50", listePetitsPoteauxAvantDroit, Z1 + decalage + 1f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                    }
                    else
                    {
                        addPoteauListe("25m200", listePetitsPoteauxAvantDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                    }
                }
            }

            // Runs on every path, including a square cell that added nothing, and passes this
            // corner's key string.
            setPetitsPoteauxMaillesAdjacentes("poteauAvantDroit");

            // The front corners return decalage unchanged and ignore decalageFutur; only the two
            // back corners add it.
            return decalage;
        }

        /// <summary>
        /// Places the front-left post at X1,Y1. The short post is used when there is no floor on
        /// the right and no floor on the left.
        /// </summary>
        public override float addPoteauAvantGauche(string embase, float decalage, MontantDepart premierMontantListe,
            float decalageFutur)
        {
            string poteauExt;
            poteauExt = "25e27";

            // At this corner the back and right cases are the far ones, so they get the
            // neighbour-dependent stack, while the left and front cases further down get the full
            // one.
            if (isSortieCoteArriere || isSortieCoteDroite)
            {
                // COFFRANT bypasses the neighbour test here too, as at the front-right corner.
                if (myMaille.myFile.myStructure.idTypeGC != (int)ETypeGC.COFFRANT)
                {
                    // Here the After and Prev neighbours are tested; both must be null or
                    // NiveauVide for the short stack.
                    if ((myMaille.getAfterNiveau(this) == null || myMaille.getAfterNiveau(this) is NiveauVide)
                    && (myMaille.getPrevNiveau(this) == null || myMaille.getPrevNiveau(this) is NiveauVide))
                    {
                        if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                        {
                            addPoteauListe(poteauExt, listePetitsPoteauxAvantGauche, Z1 + decalage + 0.5f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                            addPoteauListe("25m50", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                        }
                        else
                        {
                            addPoteauListe("25m100", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                        }
                    }
                    else
                    {
                        if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                        {
                            addPoteauListe(poteauExt, listePetitsPoteauxAvantGauche, Z1 + decalage + 1.5f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                            addPoteauListe("25m100", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                            addPoteauListe("25m50", listePetitsPoteauxAvantGauche, Z1 + decalage + 1f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);

                        }
                        else
                        {
                            addPoteauListe("25m200", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                        }
                    }
                }
                else
                {
                    if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                    {
                        addPoteauListe(poteauExt, listePetitsPoteauxAvantGauche, Z1 + decalage + 1.5f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                        addPoteauListe("25m100", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                        addPoteauListe("25m50", listePetitsPoteauxAvantGauche, Z1 + decalage + 1f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);


                    }
                    else
                    {
                        addPoteauListe("25m200", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                    }
                }
            }
            // The left and front cases touch this corner, so the full stack goes in with no
            // neighbour check.
            if (isSortieCoteGauche || isSortieCoteAvant)
            {
                if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                {
                    addPoteauListe(poteauExt, listePetitsPoteauxAvantGauche, Z1 + decalage + 1.5f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                    addPoteauListe("25m100", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                    addPoteauListe("25m50", listePetitsPoteauxAvantGauche, Z1 + decalage + 1f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);

                }
                else
                {
                    addPoteauListe("25m200", listePetitsPoteauxAvantGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                }
            }
            // Neighbour update with this corner's key, reached whether or not any piece was added.
            setPetitsPoteauxMaillesAdjacentes("poteauAvantGauche");

            // Same unchanged return as the front-right corner.
            return decalage;
        }

        /// <summary>
        /// Places the back-left post at X1,Y2. The short post is used when there is no floor below
        /// and no floor on the left. The returned value adds decalageFutur for the posts that
        /// follow.
        /// </summary>
        public override float addPoteauArriereGauche(string embase, float decalage, MontantDepart premierMontantListe,
            float decalageFutur)
        {
            string poteauExt;
            poteauExt = "25e27";

            // The front and right flags put this corner away from the flagged side, so its height
            // depends on the Before and Prev neighbours unless the structure is COFFRANT.
            if (isSortieCoteAvant || isSortieCoteDroite)
            {
                if (myMaille.myFile.myStructure.idTypeGC != (int)ETypeGC.COFFRANT)
                {
                    // Example: no Before level and a NiveauVide as Prev give the short stack; a
                    // real level on either side gives the full one.
                    if ((myMaille.getBeforeNiveau(this) == null || myMaille.getBeforeNiveau(this) is NiveauVide)
                    && (myMaille.getPrevNiveau(this) == null || myMaille.getPrevNiveau(this) is NiveauVide))
                    {
                        if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                        {
                            addPoteauListe(poteauExt, listePetitsPoteauxArriereGauche, Z1 + decalage + 0.5f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                            addPoteauListe("25m50", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                        }
                        else
                        {
                            addPoteauListe("25m100", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                        }
                    }
                    else
                    {
                        if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                        {
                            addPoteauListe(poteauExt, listePetitsPoteauxArriereGauche, Z1 + decalage + 1.5f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                            addPoteauListe("25m100", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                            addPoteauListe("25m50", listePetitsPoteauxArriereGauche, Z1 + decalage + 1f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);

                        }
                        else
                        {
                            addPoteauListe("25m200", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                        }
                    }
                }
                else
                {
                    if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                    {
                        addPoteauListe(poteauExt, listePetitsPoteauxArriereGauche, Z1 + decalage + 1.5f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                        addPoteauListe("25m100", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                        addPoteauListe("25m50", listePetitsPoteauxArriereGauche, Z1 + decalage + 1f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);

                    }
                    else
                    {
                        addPoteauListe("25m200", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                    }
                }
            }
            // The left and back flags touch this corner, so it always gets the full stack.
            if (isSortieCoteGauche || isSortieCoteArriere)
            {
                if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                {
                    addPoteauListe(poteauExt, listePetitsPoteauxArriereGauche, Z1 + decalage + 1.5f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                    addPoteauListe("25m100", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                    addPoteauListe("25m50", listePetitsPoteauxArriereGauche, Z1 + decalage + 1f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);

                }
                else
                {
                    addPoteauListe("25m200", listePetitsPoteauxArriereGauche, Z1 + decalage, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                }
            }

            // Neighbour update with this corner's key, on every path.
            setPetitsPoteauxMaillesAdjacentes("poteauArriereGauche");

            // Example: decalage 0.2 and decalageFutur 0.3 return 0.5, while the pieces placed here
            // were set at Z1 + 0.2.
            return decalage + decalageFutur;
        }

        /// <summary>
        /// Places the back-right post at X2,Y2. It adds to the back-right post list and returns
        /// decalage plus decalageFutur.
        /// </summary>
        public override float addPoteauArriereDroit(string embase, float decalage, MontantDepart premierMontantListe,
            float decalageFutur)
        {
            string poteauExt;
            poteauExt = "25e27";

            // The back and right flags touch this corner, so the full stack goes in with no
            // neighbour check.
            if (isSortieCoteArriere || isSortieCoteDroite)
            {
                if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                {
                    addPoteauListe(poteauExt, listePetitsPoteauxArriereDroit, Z1 + decalage + 1.5f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                    addPoteauListe("25m100", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                    addPoteauListe("25m50", listePetitsPoteauxArriereDroit, Z1 + decalage + 1f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);

                }
                else
                {
                    addPoteauListe("25m200", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                }
            }

            // The left and front flags leave this corner away from the flagged side, so the Before
            // and Next neighbours decide its height unless idTypeGC is COFFRANT.
            if (isSortieCoteGauche || isSortieCoteAvant)
            {
                if (myMaille.myFile.myStructure.idTypeGC != (int)ETypeGC.COFFRANT)
                {
                    // Both must be null or NiveauVide. The short stack then tops out 1 lower than
                    // the full one, with poteauExt at +0.5 against +1.5.
                    if ((myMaille.getBeforeNiveau(this) == null || myMaille.getBeforeNiveau(this) is NiveauVide)
                    && (myMaille.getNextNiveau(this) == null || myMaille.getNextNiveau(this) is NiveauVide))
                    {
                        if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                        {
                            addPoteauListe(poteauExt, listePetitsPoteauxArriereDroit, Z1 + decalage + 0.5f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                            addPoteauListe("25m50", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                        }
                        else
                        {
                            addPoteauListe("25m100", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                        }
                    }
                    else
                    {
                        if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                        {
                            addPoteauListe(poteauExt, listePetitsPoteauxArriereDroit, Z1 + decalage + 1.5f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                            addPoteauListe("25m100", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                            addPoteauListe("25m50", listePetitsPoteauxArriereDroit, Z1 + decalage + 1f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                        }
                        else
                        {
                            addPoteauListe("25m200", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                        }
                    }
                }
                else
                {
                    if (myMaille.myFile.myStructure.configPoteau.finitionMontantExt.idMontant == 1)
                    {
                        addPoteauListe(poteauExt, listePetitsPoteauxArriereDroit, Z1 + decalage + 1.5f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                        addPoteauListe("25m100", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                        addPoteauListe("25m50", listePetitsPoteauxArriereDroit, Z1 + decalage + 1f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);

                    }
                    else
                    {
                        addPoteauListe("25m200", listePetitsPoteauxArriereDroit, Z1 + decalage, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                    }
                }
            }
            // Neighbour update with this corner's key, on every path.
            setPetitsPoteauxMaillesAdjacentes("poteauArriereDroit");

            // Same summed return as the back-left corner.
            return decalage + decalageFutur;
        }

        /// <summary>
        /// Returns true when the whole part of a non-negative value is even, by stripping 2 until
        /// under 2. Example: 5 goes 3, then 1, so false; 4.7 goes 2.7, then 0.7, so true. A
        /// negative input stays negative and gives false.
        /// </summary>
        public bool isPair(float nombre)
        {
            // Starts false, so any input that does not end in [0, 1) returns false. That covers a
            // negative one, and NaN, which fails both comparisons.
            bool resultat = false;
            float monNombre = nombre;
            // Subtracting 2 each pass keeps the parity of the whole part, and the loop runs about
            // nombre / 2 times.
            while (monNombre >= 2)
            {
                monNombre -= 2;
            }
            // For a non-negative input the remainder is now in [0, 2), and the lower half means
            // even. Example: 3.0 leaves 1.0 and gives false; 6.9 leaves 0.9 and gives true.
            if (monNombre >= 0 && monNombre < 1)
            {
                resultat = true;
            }
            return resultat;
        }

        /// <summary>
        /// Sets this level's stair exits and guardrails from its height and its neighbours. It
        /// picks one side as the exit side by comparing longueur with the row's largeur and by a
        /// parity worked out from Z1, then raises that side's quantity to 1.5. When
        /// nivPrecedent.hauteur is at most 1.5 it turns off the opposite side. It then handles the
        /// sides in the order back, front, left, right. Only the exit side can create sortie
        /// objects; the other sides get at most a plain guardrail.
        /// </summary>
        public override void majGC(Plan myPlan,ref int countNiv, bool isGCIntExt, INiveau nivPrecedent)
        {
            // nivPrecedent must not be null, because its height is read before any check.
            float hauteurSup = nivPrecedent.hauteur;
            // Quantity per side, all 1 to start: IntG feeds the back block, ExtD the front, S the
            // left and L the right. Exactly one of them is set to 1.5 below, and a value other
            // than 1 is what marks the exit side in the blocks further down.
            float quantiteGCSupIntG = 1f;
            float quantiteGCSupExtD = 1f;
            float quantiteGCSupS = 1f;
            float quantiteGCSupL = 1f;

            // A level under at most 1.5 above this one leaves the side opposite the stair exit
            // without a guardrail.
            bool isHauteurSupBasse = hauteurSup <= 1.5d;
            // Switches for the back, front, left and right blocks. At most one goes false, always
            // the side opposite the raised quantity and only when isHauteurSupBasse holds: S
            // raised clears the right side, L the left, IntG the front and ExtD the back.
            bool isGCInt = true;
            bool isGCExt = true;
            bool isGCG = true;
            bool isGCD = true;

            // Counter for the Z1 loop below; only its parity is used.
            int paireNiveau = 0;

            // Counts 2-unit steps from Z1 down to 0.5. Example: Z1 = 4.5 stops at 4.5, 2.5 and 0.5
            // is excluded, so paireNiveau = 2; Z1 = 0.5 or below gives 0.
            for (float monZ = Z1; monZ > 0.5; monZ -= 2)
            {
                paireNiveau++;
            }

            // Local copy, so the flip below changes only this method's choice and leaves
            // myMaille.isPorteeX unchanged; the isSortieCote flags still read the unflipped value.
            bool isPorteeX = myMaille.isPorteeX;

            // On an even step count the span direction is flipped, so the stair alternates its
            // exit side level by level.
            if (paireNiveau % 2 == 0)
            {
                // Example: Z1 4.5 gives paireNiveau 2, which is even, so a cell with isPorteeX
                // true is handled as false. Z1 2.5 gives 1 and keeps the value. Z1 0.5 gives 0,
                // also even, so it flips as well.
                isPorteeX = !isPorteeX;
            }

            // A cell longer than its row is wide puts the exit on the left or right side;
            // otherwise it goes on the front or back side. The raised quantity of 1.5 marks the
            // exit side.
            if (myMaille.longueur > myMaille.myFile.largeur)
            {
                // Example: longueur 3, largeur 2 and an effective isPorteeX of false make
                // quantiteGCSupS 1.5. With nivPrecedent.hauteur 1.2, isGCD is then cleared, so the
                // right side gets neither an exit nor a guardrail.
                if (!isPorteeX)
                {
                    quantiteGCSupS = 1.5f;
                    if (isHauteurSupBasse)
                    {
                        isGCD = false;
                    }
                }
                else
                {
                    quantiteGCSupL = 1.5f;
                    if (isHauteurSupBasse)
                    {
                        isGCG = false;
                    }
                }
            }
            else
            {
                // Taken when longueur is less than or equal to largeur. A square cell falls here
                // and gets a back or front exit side, whereas the isSortieCote flags are all false
                // for it.
                if (!isPorteeX)
                {
                    quantiteGCSupIntG = 1.5f;
                    if (isHauteurSupBasse)
                    {
                        isGCExt = false;
                    }
                }
                else
                {
                    quantiteGCSupExtD = 1.5f;
                    if (isHauteurSupBasse)
                    {
                        isGCInt = false;
                    }
                }
            }

            // Neighbour floors are looked up in four directions; a missing neighbour counts as
            // having no floor.
            bool plancherUp = myMaille.getNextNiveau(this) != null && myMaille.getNextNiveau(this).isPlancher;
            // The blocks below rely on this pairing of getters: Next for plancherUp, Before for
            // plancherDown, After for plancherDroite and Prev for plancherGauche.
            bool plancherDown = myMaille.getBeforeNiveau(this) != null && myMaille.getBeforeNiveau(this).isPlancher;

            // A neighbour that exists but has isPlancher false counts the same as a missing one.
            bool plancherDroite = myMaille.getAfterNiveau(this) != null && myMaille.getAfterNiveau(this).isPlancher;
            bool plancherGauche = myMaille.getPrevNiveau(this) != null && myMaille.getPrevNiveau(this).isPlancher;

            // Since exactly one quantity is raised, only one of the four blocks enters its exit
            // branch in a call. The other three only add a guardrail, with quantity 1 and
            // isGCNonMDS true, when their own neighbour has a floor. For the back side that
            // neighbour is the one below.
            if (isGCInt)
            {
                // A quantity other than 1 marks this as the exit side: neighbouring floors get
                // stair exits, and the guardrail is kept only where there is no floor behind.
                if (quantiteGCSupIntG != 1)
                {
                    // A floor on the left gets a side exit placed 0.5 in from the back edge.
                    if (plancherGauche)
                    {
                        PointInsert pIraposeGardecorpsLeft = new PointInsert();
                        pIraposeGardecorpsLeft.X = myMaille.X1;
                        pIraposeGardecorpsLeft.Y = myMaille.myFile.Y2 - 0.5f;
                        pIraposeGardecorpsLeft.Z = Z1;
                        pIraposeGardecorpsLeft.angle = 270;
                        this.sortieGauche = new SortieEscalierAlu4PCote(pIraposeGardecorpsLeft);
                    }
                    // When both the left floor and the floor below exist, the back exit and the
                    // left exit are both set.
                    if (plancherDown)
                    {
                        PointInsert pIraposeGardecorpsArriere = new PointInsert();
                        pIraposeGardecorpsArriere.X = myMaille.X2;
                        pIraposeGardecorpsArriere.Y = myMaille.myFile.Y2;
                        pIraposeGardecorpsArriere.Z = Z1;
                        pIraposeGardecorpsArriere.angle = 180;
                        // Face exit for the whole back edge, anchored at the X2,Y2 corner and
                        // turned 180, with false and myMaille.longueur as its further arguments.
                        this.sortieArriere = new SortieEscalierAluFace(pIraposeGardecorpsArriere, false, myMaille.longueur);
                    }
                    else
                    {
                        // On the inner exit side with no floor below, the rail is placed through
                        // addGardeCorpsInt.
                        addGardeCorpsInt(quantiteGCSupIntG, false, true);
                    }
                }
                else if (plancherDown)
                {
                    // Back side that is not the exit side: with a floor below, a guardrail of
                    // quantity 1 goes through the isGCNonMDS branch, which uses the shorter
                    // GardeCorps constructor.
                    addGardeCorpsInt(quantiteGCSupIntG, true, true);
                }
            }
            // Front block, entered unless the back quantity was raised while isHauteurSupBasse
            // held.
            if (isGCExt)
            {
                // The outer exit side follows the same pattern as the inner one, with the side
                // exit placed 0.5 in from the front edge.
                if (quantiteGCSupExtD != 1)
                {
                    if (plancherUp)
                    {
                        PointInsert pIraposeGardecorps = new PointInsert();
                        pIraposeGardecorps.X = myMaille.X2;
                        pIraposeGardecorps.Y = myMaille.myFile.Y1 + 0.5f;
                        pIraposeGardecorps.Z = Z1;
                        pIraposeGardecorps.angle = 90;
                        this.sortieDroite = new SortieEscalierAlu4PCote(pIraposeGardecorps);
                    }
                    if (plancherDroite)
                    {
                        PointInsert pIraposeGardecorps = new PointInsert();
                        pIraposeGardecorps.X = myMaille.X1;
                        pIraposeGardecorps.Y = myMaille.myFile.Y1;
                        pIraposeGardecorps.Z = Z1;
                        pIraposeGardecorps.angle = 0;
                        // Face exit anchored at X1,Y1, turned 0 and spanning the cell's longueur.
                        // Without a right floor the front guardrail at 1.5 goes in instead, even
                        // when sortieDroite was set just above.
                        this.sortieAvant = new SortieEscalierAluFace(pIraposeGardecorps, false, myMaille.longueur);
                    }
                    else
                    {
                        addGardeCorpsExt(quantiteGCSupExtD, false, true);
                    }
                }
                else if (plancherDroite)
                {
                    // Front side that is not the exit side: a guardrail only when a right floor
                    // exists.
                    addGardeCorpsExt(quantiteGCSupExtD, true, true);
                }
            }
            // Left block, skipped only when the right quantity was raised while isHauteurSupBasse
            // held.
            if (isGCG)
            {
                // Left exit side: a right floor gives a front side exit set 0.5 in along X. This
                // can replace a sortieAvant set just above.
                if (quantiteGCSupS != 1)
                {
                    if (plancherDroite)
                    {
                        PointInsert pIraposeGardecorps = new PointInsert();
                        pIraposeGardecorps.X = myMaille.X1 + 0.5f;
                        pIraposeGardecorps.Y = myMaille.myFile.Y1;
                        pIraposeGardecorps.Z = Z1;
                        pIraposeGardecorps.angle = 0;
                        // Side exit set 0.5 along X from the front-left corner and turned 0, built
                        // from the point alone.
                        this.sortieAvant = new SortieEscalierAlu4PCote(pIraposeGardecorps);
                    }
                    if (plancherGauche)
                    {
                        PointInsert pIraposeGardecorpsRight = new PointInsert();
                        pIraposeGardecorpsRight.X = myMaille.X1;
                        pIraposeGardecorpsRight.Y = myMaille.myFile.Y2;
                        pIraposeGardecorpsRight.Z = Z1;
                        pIraposeGardecorpsRight.angle = 270;
                        // Face exit along the whole left edge from X1,Y2, turned 270. It spans the
                        // row's largeur rather than longueur because this edge runs along Y.
                        this.sortieGauche = new SortieEscalierAluFace(pIraposeGardecorpsRight, false, myMaille.myFile.largeur);
                    }
                    else
                    {
                        // With no left floor, the left guardrail takes the raised 1.5, which
                        // addGardeCorpsG caps to 1 with the skirting block when the row has a
                        // BlocGardeCorps_Y.
                        addGardeCorpsG(quantiteGCSupS, false, true);
                    }
                }
                else if (plancherGauche)
                {
                    // Left side that is not the exit side: a guardrail only when the left floor
                    // exists.
                    addGardeCorpsG(quantiteGCSupS, true, true);
                }
            }

            // Right block, skipped only when the left quantity was raised while isHauteurSupBasse
            // held.
            if (isGCD)
            {
                // Right exit side: a floor below gives a back exit set 0.5 in from X2, and a floor
                // above gives a right face exit as wide as the row.
                if (quantiteGCSupL != 1)
                {
                    if (plancherDown)
                    {
                        PointInsert pIraposeGardecorps = new PointInsert();
                        pIraposeGardecorps.X = myMaille.X2 - 0.5f;
                        pIraposeGardecorps.Y = myMaille.myFile.Y2;
                        pIraposeGardecorps.Z = Z1;
                        pIraposeGardecorps.angle = 180;
                        this.sortieArriere = new SortieEscalierAlu4PCote(pIraposeGardecorps);
                    }
                    if (plancherUp)
                    {
                        PointInsert pIraposeGardecorps = new PointInsert();
                        pIraposeGardecorps.X = myMaille.X2;
                        pIraposeGardecorps.Y = myMaille.myFile.Y1;
                        pIraposeGardecorps.Z = Z1;
                        pIraposeGardecorps.angle = 90;
                        // Face exit from X2,Y1, turned 90; without a floor above, the right
                        // guardrail at 1.5 goes in instead.
                        this.sortieDroite = new SortieEscalierAluFace(pIraposeGardecorps, false, myMaille.myFile.largeur);
                    }
                    else
                    {
                        addGardeCorpsD(quantiteGCSupL, false, true);
                    }
                }
                else if (plancherUp)
                {
                    // Right side that is not the exit side: a guardrail only when the floor above
                    // exists.
                    addGardeCorpsD(quantiteGCSupL, true, true);
                }
            }
        }

        /// <summary>
        /// Places the inner guardrail at the back-right corner, turned 180. The plain block set is
        /// used when the cell has no guardrail block or when isGCNonMDS is set.
        /// </summary>
        public void addGardeCorpsInt(float gcSup1m, bool isGCNonMDS, bool isPlinthe)
        {
            // sens is always 0, so only the first branch runs.
            int sens = 0;
            PointInsert pIGardecorpsInt = new PointInsert();
            if (sens == 0)
            {
                pIGardecorpsInt.X = myMaille.X2;
                pIGardecorpsInt.Y = myMaille.myFile.Y2;
                pIGardecorpsInt.Z = Z1;
                pIGardecorpsInt.mirror = Mirror.none;
                pIGardecorpsInt.angle = 180;
            }
            else
            {
                pIGardecorpsInt.X = myMaille.X1;
                pIGardecorpsInt.Y = myMaille.myFile.Y2;
                pIGardecorpsInt.Z = Z1;
                pIGardecorpsInt.mirror = Mirror.Y;
            }
            // A null or empty BlocGardeCorps_X, or isGCNonMDS, selects the constructor with
            // BlocMoise_X and BlocPlinthe_X and keeps the quantity as passed, so a 1.5 from majGC
            // stays 1.5 here.
            if (string.IsNullOrEmpty(myMaille.BlocGardeCorps_X) | isGCNonMDS)
            {
                gardeCorpsInt = new GardeCorps(pIGardecorpsInt, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, gcSup1m);
            }
            else
            {
                // Above 1 the quantity is capped at 1 and the skirting board is included; at 1 or
                // below an empty skirting block is passed.
                if (gcSup1m > 1)
                {
                    // Example: majGC passes 1.5 with isGCNonMDS false on the exit side, so this
                    // branch stores quantity 1 with the full block set and the cell's
                    // decalageGardeCorps.
                    gardeCorpsInt = new GardeCorps(pIGardecorpsInt, myMaille.BlocGardeCorps_X, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, 1, myMaille.decalageGardeCorps);
                }
                else
                {
                    gardeCorpsInt = new GardeCorps(pIGardecorpsInt, myMaille.BlocGardeCorps_X, myMaille.BlocMoise_X, "", gcSup1m, myMaille.decalageGardeCorps);
                }
            }
        }
        /// <summary>
        /// Drops the back guardrail stored by addGardeCorpsInt; sortieArriere is left as it is.
        /// </summary>
        public void rmGardeCorpsInt()
        {
            gardeCorpsInt = null;
        }

        /// <summary>
        /// Places the outer guardrail at the front-left corner, unturned. It follows the same block
        /// rules as addGardeCorpsInt.
        /// </summary>
        public void addGardeCorpsExt(float gcSup1m, bool isGCNonMDS, bool isPlinthe)
        {
            // Same block choice as the back guardrail, on the cell's X-direction blocks, but
            // anchored at X1,Y1 with no angle assigned in this method.
            int sens = 0;
            PointInsert pIGardecorps = new PointInsert();
            if (sens == 0)
            {
                pIGardecorps.X = myMaille.X1;
                pIGardecorps.Y = myMaille.myFile.Y1;
                pIGardecorps.Z = Z1;
                pIGardecorps.mirror = Mirror.none;
            }
            else
            {
                pIGardecorps.X = myMaille.X1;
                pIGardecorps.Y = myMaille.myFile.Y1;
                pIGardecorps.Z = Z1;
                pIGardecorps.mirror = Mirror.Y;
            }
            if (string.IsNullOrEmpty(myMaille.BlocGardeCorps_X) | isGCNonMDS)
            {
                gardeCorpsExt = new GardeCorps(pIGardecorps, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, gcSup1m);
            }
            else
            {
                if (gcSup1m > 1)
                {
                    gardeCorpsExt = new GardeCorps(pIGardecorps, myMaille.BlocGardeCorps_X, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, 1, myMaille.decalageGardeCorps);
                }
                else
                {
                    gardeCorpsExt = new GardeCorps(pIGardecorps, myMaille.BlocGardeCorps_X, myMaille.BlocMoise_X, "", gcSup1m, myMaille.decalageGardeCorps);
                }
            }
        }
        /// <summary>
        /// Drops the front guardrail; sortieAvant is left as it is.
        /// </summary>
        public void rmGardeCorpsExt()
        {
            gardeCorpsExt = null;
        }

        /// <summary>
        /// Places the left guardrail at the back-left corner, turned 270, using the row's
        /// Y-direction blocks.
        /// </summary>
        public void addGardeCorpsG(float gcSup1m, bool isGCNonMDS, bool isPlinthe)
        {
            // Unlike the front and back guardrails, the left and right ones read the row's
            // BlocGardeCorps_Y, BlocMoise_Y and BlocPlinthe_Y, but they still take
            // decalageGardeCorps from the cell.
            int sens = 0;
            PointInsert pIGardecorps = new PointInsert();
            if (sens == 0)
            {
                pIGardecorps.X = myMaille.X1;
                pIGardecorps.Y = myMaille.myFile.Y2;
                pIGardecorps.Z = Z1;
                pIGardecorps.mirror = Mirror.none;
                pIGardecorps.angle = 270;
            }
            else
            {
                pIGardecorps.X = myMaille.X1;
                pIGardecorps.Y = myMaille.myFile.Y2;
                pIGardecorps.Z = Z1;
                pIGardecorps.mirror = Mirror.Y;
            }
            // When the row has no BlocGardeCorps_Y, majGC's 1.5 reaches the GardeCorps constructor
            // unchanged.
            if (string.IsNullOrEmpty(myMaille.myFile.BlocGardeCorps_Y) | isGCNonMDS)
            {
                gardeCorpsG = new GardeCorps(pIGardecorps, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, gcSup1m);
            }
            else
            {
                if (gcSup1m > 1)
                {
                    gardeCorpsG = new GardeCorps(pIGardecorps, myMaille.myFile.BlocGardeCorps_Y, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, 1, myMaille.decalageGardeCorps);
                }
                else
                {
                    gardeCorpsG = new GardeCorps(pIGardecorps, myMaille.myFile.BlocGardeCorps_Y, myMaille.myFile.BlocMoise_Y, "", gcSup1m, myMaille.decalageGardeCorps);
                }
            }
        }
        /// <summary>
        /// Drops the left guardrail; sortieGauche is left as it is.
        /// </summary>
        public void rmGardeCorpsG()
        {
            gardeCorpsG = null;
        }

        /// <summary>
        /// Places the right guardrail at the front-right corner, turned 90, using the row's
        /// Y-direction blocks.
        /// </summary>
        public void addGardeCorpsD(float gcSup1m, bool isGCNonMDS, bool isPlinthe)
        {
            int sens = 0;
            PointInsert pIGardecorps = new PointInsert();
            if (sens == 0)
            {
                pIGardecorps.X = myMaille.X2;
                pIGardecorps.Y = myMaille.myFile.Y1;
                pIGardecorps.Z = Z1;
                pIGardecorps.mirror = Mirror.none;
                pIGardecorps.angle = 90;
            }
            else
            {
                pIGardecorps.X = myMaille.X2;
                pIGardecorps.Y = myMaille.myFile.Y2;
                pIGardecorps.Z = Z1;
                pIGardecorps.mirror = Mirror.Y;
                pIGardecorps.angle = 270;
            }
            // Same Y-direction block choice and capping as addGardeCorpsG.
            if (string.IsNullOrEmpty(myMaille.myFile.BlocGardeCorps_Y) | isGCNonMDS)
            {
                gardeCorpsD = new GardeCorps(pIGardecorps, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, gcSup1m);
            }
            else
            {
                if (gcSup1m > 1)
                {
                    gardeCorpsD = new GardeCorps(pIGardecorps, myMaille.myFile.BlocGardeCorps_Y, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, 1, myMaille.decalageGardeCorps);
                }
                else
                {
                    gardeCorpsD = new GardeCorps(pIGardecorps, myMaille.myFile.BlocGardeCorps_Y, myMaille.myFile.BlocMoise_Y, "", gcSup1m, myMaille.decalageGardeCorps);
                }
            }
        }
        /// <summary>
        /// Drops the right guardrail; sortieDroite is left as it is.
        /// </summary>
        public void rmGardeCorpsD()
        {
            gardeCorpsD = null;
        }

        /// <summary>
        /// Each side draws its stair exit when one is set, and its guardrail only when there is
        /// none. The posts are drawn last.
        /// </summary>
        public override void tracer(Plan myPlan)
        {
            // Floor beams in both directions, then the floor when isPlancher holds, are drawn
            // before any exit or guardrail.
            tracerMoisePlancherX(myPlan);
            tracerMoisePlancherY(myPlan);
            if (isPlancher)
            {
                this.plancher.tracer(myPlan);
            }
            // A set exit wins on its side: a stored gardeCorpsInt is kept but not drawn while
            // sortieArriere is set.
            if (isSortieArriere)
            {
                sortieArriere.tracer(myPlan);
            }
            else if (isGardeCorpsInt)
            {
                this.gardeCorpsInt.tracer(myPlan);
            }
            if (isSortieAvant)
            {
                sortieAvant.tracer(myPlan);
            }
            else if (isGardeCorpsExt)
            {
                this.gardeCorpsExt.tracer(myPlan);
            }
            if (isSortieGauche)
            {
                sortieGauche.tracer(myPlan);
            }
            else if (isGardeCorpsG)
            {
                this.gardeCorpsG.tracer(myPlan);
            }
            if (isSortieDroite)
            {
                sortieDroite.tracer(myPlan);
            }
            else if (isGardeCorpsD)
            {
                this.gardeCorpsD.tracer(myPlan);
            }
            // Diagonals are drawn whether or not their side has an exit.
            if (isDiagoExt)
            {
                this.diagoExt.tracer(myPlan);
            }
            if (isDiagoInt)
            {
                this.diagoInt.tracer(myPlan);
            } if (isDiagoG)
            {
                this.diagoG.tracer(myPlan);
            }
            if (isDiagoD)
            {
                this.diagoD.tracer(myPlan);
            }
            if (isDiagoHorizontal)
            {
                this.diagoHorizontal.tracer(myPlan);
            }
            
            tracerPoteau(myPlan);
        }

        #endregion
    }
}
