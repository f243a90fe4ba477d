/*
 * Draws a rectangular tower into a Plan as named blocks, with corners at A, B, C and D and a tower
 * rotation held in radians. tracerBase runs first: it places the feet at each corner and stores
 * the height reached above the base in hauteurEnCourApresDepart. tracerTour reads that height. It
 * first raises the uprights and their ties through positionnerEnsemblePoteauAmarrage, then steps
 * down from the top floor in 2-unit levels, adding horizontal pieces, guard pieces, access decks
 * and diagonals. Block names are built from sizes in hundredths, so 2.5 gives "250". The depart,
 * amarrage and positionAmarrage members are read without checks and must be assigned before
 * drawing.
 */
using Noemi.Utilitaires;
using Noemi.Utilitaires.DAO;
using System;

namespace Noemi.Metier.Circulaire
{
    public class TourCellule : TourCirculaire
    {

        /// <summary>
        /// The three deck kinds passed to getBlocAcces, which picks a different block-name pattern
        /// for each.
        /// </summary>
        protected enum typePlancher
        {
            plancherClassique,
            panatrappe,
            trappe
        }


        /// <summary>
        /// Cell dimensions in plan units. They are multiplied by 100 and rounded to build block
        /// names, so 2.5 yields "lc250".
        /// </summary>
        protected double longueurCellule;
        protected double largeurCellule;

        /// <summary>
        /// Height reached after the base, set by tracerBase. It stays 0 until then, and tracerTour,
        /// tracerPoteau and the tie routines all measure from it.
        /// </summary>
        public float hauteurEnCourApresDepart { get; set; }

        public bool isGCMDS { get; set; }

        public bool isDiagoAC { get; set; }
        public bool isEchelle { get; set; }
        public ConfigurationPoteau depart { get; set; }
        public string BlocPied { get; set; }
        public string typeGC { get; set; }
        public int idFinitionInt { get; set; }
        public int idFinitionExt { get; set; }
        public string choixGC { get; set; }
        public string typeDeTour { get; set; }
        public Amarrage amarrage { get; set; }
        public float distancePlancherFacade { get; set; }
        public string posDiag { get; set; }
        /// <summary>
        /// Always panatrappe, so getBlocAcces gets this kind for every ladder-tower level except
        /// the lowest ones.
        /// </summary>
        protected typePlancher typeTrappe { get { return typePlancher.panatrappe; } }
        public string blocCaleButon { get; set; }
        public float rotationTourCelulle { get; set; }
        public PositionnementAmarrage positionAmarrage { get; set; }

        public float distanceMontantFacade { get; set; }
        /// <summary>
        /// Stores the cell size and resets the post-base height to 0. The corner points come from
        /// the base class or from a subclass constructor.
        /// </summary>
        public TourCellule(double distance, double rotationTour, double longueurCellule, double largeurCellule) : base(distance, rotationTour)
        {
            this.longueurCellule = longueurCellule;
            this.largeurCellule = largeurCellule;
            this.hauteurEnCourApresDepart = 0f;
        }



        /// <summary>
        /// Places base blocks at the four corners, converting the rotation from radians to degrees.
        /// It then records the first working height as the caller's low floor plus the departure's
        /// own low-floor height. For example, 0 + 0.6 gives 0.6.
        /// </summary>
        public override void tracerBase(Plan myPlan, float hauteurPlancherBas, float hauteurPlancherHaut, Point A, Point B, Point C, Point D)
        {
            tracerBasePoint(myPlan, getA(), rotationTour * 180 / Math.PI);
            tracerBasePoint(myPlan, getB(), rotationTour * 180 / Math.PI);
            tracerBasePoint(myPlan, getC(), rotationTour * 180 / Math.PI);
            tracerBasePoint(myPlan, getD(), rotationTour * 180 / Math.PI);
            // Every later vertical computation starts from this value, so tracerBase must run
            // before tracerTour.
            hauteurEnCourApresDepart = hauteurPlancherBas + depart.hauteurPlancherBas;
        }

        /// <summary>
        /// Stacks one corner's foot. The optional wedge sits at height 0, and the foot block goes
        /// on top at the wedge height. A "25df" block is added at the facade departure height when
        /// that option is set.
        /// </summary>
        public void tracerBasePoint(Plan myPlan, Point p, double rotation)
        {
            // The value "aucun" means no wedge is placed, and the foot still starts at
            // Cale.hauteur.
            if (depart.Cale.idp != "aucun")
            { myPlan.AddEntity(depart.Cale.nomp, (float)p.X, (float)p.Y, 0, (float)rotation); }

            myPlan.AddEntity(BlocPied, (float)p.X, (float)p.Y, depart.Cale.hauteur, (float)rotation);
            // Recomputed for each corner with the same inputs, so the Plan keeps the same value
            // whatever the corner order.
            myPlan.h_Embase = depart.hauteurPlancherBas - depart.HauteurDepartFacade - depart.Cale.hauteur;
            if (depart.isDepartFacade)
            { myPlan.AddEntity("25df", (float)p.X, (float)p.Y, depart.hauteurPlancherBas - depart.HauteurDepartFacade, (float)rotation); }
        }


        /// <summary>
        /// Raises the four corner uprights and attaches ties to the two on the C/D side. Which of C
        /// and D counts as inner or outer, and which tie pass each gets, depends on typeDeTour.
        /// </summary>
        protected virtual void positionnerEnsemblePoteauAmarrage(Plan myPlan, float hauteurPlancherHaut)
        {
            float hauteurAmarrage = hauteurEnCourApresDepart;
            float hauteurMontant = hauteurPlancherHaut;

            tracerPoteau(myPlan, hauteurPlancherHaut, A, depart.departMontantExt, depart.finitionMontantExt, hauteurPlancherHaut + 1);
            tracerPoteau(myPlan, hauteurPlancherHaut, B, depart.departMontantExt, depart.finitionMontantExt, hauteurPlancherHaut + 1);
            // Inner uprights go one unit higher only when guard pieces are on both sides.
            // Otherwise they stop at the top floor, while A and B always reach the top floor plus
            // 1.
            if (typeGC == Circulaire.TourCirculaire.TypeGCIntExt)
            {
                hauteurMontant = hauteurMontant + 1;
            }
            // With "depart", C is inner and D is outer. With "arrivee" the roles swap and D takes
            // the second-pass tie offset.
            if (typeDeTour == "depart")
            {
                tracerPoteau(myPlan, hauteurPlancherHaut, C, depart.departMontantInt, depart.finitionMontantInt, hauteurMontant);
                tracerAmarrageInt(myPlan, hauteurAmarrage, C, hauteurPlancherHaut, amarrage.typeAmarrage, amarrage.typeBache, false, (float)(rotationTour * 180 / Math.PI), distanceMontantFacade, false);
                tracerPoteau(myPlan, hauteurPlancherHaut, D, depart.departMontantExt, depart.finitionMontantExt, hauteurPlancherHaut + 1);
                tracerAmarrageExt(myPlan, hauteurAmarrage, D, hauteurPlancherHaut, amarrage.typeAmarrage, amarrage.typeBache, (float)(rotationTour * 180 / Math.PI), distanceMontantFacade, true);
            }
            else if (typeDeTour == "arrivee")
            {
                tracerPoteau(myPlan, hauteurPlancherHaut, D, depart.departMontantInt, depart.finitionMontantInt, hauteurMontant);
                tracerAmarrageInt(myPlan, hauteurAmarrage, D, hauteurPlancherHaut, amarrage.typeAmarrage, amarrage.typeBache, true, (float)(rotationTour * 180 / Math.PI), distanceMontantFacade, true);
                tracerPoteau(myPlan, hauteurPlancherHaut, C, depart.departMontantExt, depart.finitionMontantExt, hauteurPlancherHaut + 1);
                tracerAmarrageExt(myPlan, hauteurAmarrage, C, hauteurPlancherHaut, amarrage.typeAmarrage, amarrage.typeBache, (float)(rotationTour * 180 / Math.PI), distanceMontantFacade, false);
            }

            else
            {
                // Any other tower type has two inner uprights. C gets the first tie pass and D the
                // second, so their ties alternate levels instead of sharing them.
                tracerPoteau(myPlan, hauteurPlancherHaut, C, depart.departMontantInt, depart.finitionMontantInt, hauteurMontant);
                tracerAmarrageInt(myPlan, hauteurAmarrage, C, hauteurPlancherHaut, amarrage.typeAmarrage, amarrage.typeBache, false, (float)(rotationTour * 180 / Math.PI), distanceMontantFacade, false);
                tracerPoteau(myPlan, hauteurPlancherHaut, D, depart.departMontantInt, depart.finitionMontantInt, hauteurMontant);
                tracerAmarrageInt(myPlan, hauteurAmarrage, D, hauteurPlancherHaut, amarrage.typeAmarrage, amarrage.typeBache, true, (float)(rotationTour * 180 / Math.PI), distanceMontantFacade, true);
            }
        }

        /// <summary>
        /// Draws the body of the tower after the uprights. It puts a ring of horizontal pieces at
        /// the base height, then walks down from just below the top floor. At each 2-unit level it
        /// adds guard pieces, planks, a ring of horizontals, optional side braces, diagonals and
        /// access decks. It ends with a bottom deck and diagonal at the base height.
        /// </summary>
        public override void tracerTour(Plan myPlan, float hauteurPlancherHaut)
        {
            float hauteurAmarrage = hauteurEnCourApresDepart;
            positionnerEnsemblePoteauAmarrage(myPlan, hauteurPlancherHaut);

            // Side offsets are A 90°, B 180°, C 270° and D 0° added to the tower angle in degrees.
            // The long sides are A and C, the short sides B and D.
            myPlan.AddEntity("lc" + Math.Round(longueurCellule * 100), (float)A.X, (float)A.Y, hauteurAmarrage, (float)(90 + rotationTour * 180 / Math.PI));
            myPlan.AddEntity("lc" + Math.Round(largeurCellule * 100), (float)B.X, (float)B.Y, hauteurAmarrage, (float)(180 + rotationTour * 180 / Math.PI));
            myPlan.AddEntity("lc" + Math.Round(longueurCellule * 100), (float)C.X, (float)C.Y, hauteurAmarrage, (float)(270 + rotationTour * 180 / Math.PI));
            myPlan.AddEntity("lc" + Math.Round(largeurCellule * 100), (float)D.X, (float)D.Y, hauteurAmarrage, (float)(0 + rotationTour * 180 / Math.PI));


            // Example with a top floor of 10 and a base height of 2, no facade departure: the
            // start is 9.9808 and the end is 1.75. The loop runs at 9.9808, 7.9808, 5.9808, 3.9808
            // and 1.9808, then stops at -0.0192.
            float hauteurInitiale = hauteurPlancherHaut - 0.0192f;
            float hauteurFinale = hauteurEnCourApresDepart;
            // The stop height follows the same ±0.25 shift that tracerPoteau applies to the first
            // upright block.
            if (!depart.isDepartFacade)
            {
                hauteurFinale = hauteurFinale - 0.25f;
            }
            else
            {
                hauteurFinale = hauteurFinale + 0.25f;
            }

            bool isTourTraceGauche = false;

            while (hauteurInitiale > hauteurFinale)
            {

                // The C side gets its own guard and plank only when guard pieces are on both
                // sides. Side A always gets them.
                if (typeGC == Circulaire.TourCirculaire.TypeGCIntExt)
                {
                    addGC(myPlan, choixGC, (float)longueurCellule, C, (float)(270 + rotationTour * 180 / Math.PI), (float)(hauteurInitiale + 1));
                    myPlan.AddEntity("pl" + Math.Round(longueurCellule * 100), (float)C.X, (float)C.Y, hauteurInitiale, (float)(270 + rotationTour * 180 / Math.PI));
                }

                addGC(myPlan, choixGC, (float)longueurCellule, A, (float)(90 + rotationTour * 180 / Math.PI), (float)(hauteurInitiale + 1));
                myPlan.AddEntity("pl" + Math.Round(longueurCellule * 100), (float)A.X, (float)A.Y, hauteurInitiale, (float)(90 + rotationTour * 180 / Math.PI));
                myPlan.AddEntity("lc" + Math.Round(longueurCellule * 100), (float)A.X, (float)A.Y, hauteurInitiale, (float)(90 + rotationTour * 180 / Math.PI));
                myPlan.AddEntity("lc" + Math.Round(largeurCellule * 100), (float)B.X, (float)B.Y, hauteurInitiale, (float)(180 + rotationTour * 180 / Math.PI));
                myPlan.AddEntity("lc" + Math.Round(longueurCellule * 100), (float)C.X, (float)C.Y, hauteurInitiale, (float)(270 + rotationTour * 180 / Math.PI));
                myPlan.AddEntity("lc" + Math.Round(largeurCellule * 100), (float)D.X, (float)D.Y, hauteurInitiale, (float)(0 + rotationTour * 180 / Math.PI));

                // Arrival towers put a 0.7-wide guard, plank and brace on B, and departure towers
                // put them on D. The brace block sits 2 units below the level.
                if (typeDeTour == "arrivee")
                {
                    addGC(myPlan, choixGC, 0.7f, B, (float)(180 + rotationTour * 180 / Math.PI), (float)(hauteurInitiale + 1));
                    myPlan.AddEntity("pl70", (float)B.X, (float)B.Y, hauteurInitiale, (float)(180 + rotationTour * 180 / Math.PI));
                    myPlan.AddEntity("d70200", (float)B.X, (float)B.Y, hauteurInitiale - 2, (float)(180 + rotationTour * 180 / Math.PI));
                }
                else if (typeDeTour == "depart")
                {
                    addGC(myPlan, choixGC, 0.7f, D, (float)(0 + rotationTour * 180 / Math.PI), (float)(hauteurInitiale + 1));
                    myPlan.AddEntity("pl70", (float)D.X, (float)D.Y, hauteurInitiale, (float)(0 + rotationTour * 180 / Math.PI));
                    myPlan.AddEntity("d70200", (float)D.X, (float)D.Y, hauteurInitiale - 2, (float)(0 + rotationTour * 180 / Math.PI));
                }
                // Skips the topmost level. In the example, 9.9808 + 2 is not below 10, but 7.9808
                // + 2 is, so diagonals start one level down.
                if (hauteurInitiale + 2 < hauteurPlancherHaut)
                {
                    placerDiago(myPlan, (float)longueurCellule, A, B, C, D, hauteurInitiale, (float)rotationTour, isDiagoAC, posDiag);
                }

                string bloc;
                // Ladder towers alternate the access deck between C and A, starting at C on the
                // top level. Levels at least 2 above the base use the trapdoor kind, and lower
                // ones use a plain deck.
                if (isEchelle)
                {
                    // In the example, 5.9808 and above get trapdoor decks, while 3.9808 and 1.9808
                    // get plain ones.
                    if (hauteurInitiale - 2 >= hauteurEnCourApresDepart)
                    {
                        bloc = getBlocAcces((float)Math.Round(longueurCellule * 100), (float)Math.Round(largeurCellule * 100), typeTrappe);
                        // An extra piece 0.5 below the level is added only when strictly above the
                        // 2-unit threshold. When guard pieces are on both sides, it is added on D
                        // as well, with the A-side angle.
                        if (hauteurInitiale - 2 > hauteurEnCourApresDepart)
                        {
                            myPlan.AddEntity("lc" + Math.Round(longueurCellule * 100), (float)A.X, (float)A.Y, hauteurInitiale - 0.5f, (float)(90 + rotationTour * 180 / Math.PI));
                            if (typeGC == Circulaire.TourCirculaire.TypeGCIntExt)
                            {
                                myPlan.AddEntity("lc" + Math.Round(longueurCellule * 100), (float)D.X, (float)D.Y, hauteurInitiale - 0.5f, (float)(90 + rotationTour * 180 / Math.PI));
                            }
                        }
                    }

                    else
                    {
                        bloc = getBlocAcces((float)Math.Round(longueurCellule * 100), (float)Math.Round(largeurCellule * 100), TourCellule.typePlancher.plancherClassique);
                    }
                    if (isTourTraceGauche)
                    {
                        myPlan.AddEntity(bloc, (float)A.X, (float)A.Y, hauteurInitiale, (float)(90 + rotationTour * 180 / Math.PI));
                    }
                    else
                    {
                        myPlan.AddEntity(bloc, (float)C.X, (float)C.Y, hauteurInitiale, (float)(270 + rotationTour * 180 / Math.PI));
                    }
                    isTourTraceGauche = !isTourTraceGauche;
                }
                else
                {

                    // Without a ladder, a plain deck goes on A at each level at least 0.5 above
                    // the base height. In the example that is every level, including 1.9808 (≥ 2
                    // fails only below 2.5).
                    if (hauteurInitiale - 0.5f >= hauteurEnCourApresDepart)
                    {
                        bloc = getBlocAcces((float)Math.Round(longueurCellule * 100), (float)Math.Round(largeurCellule * 100), TourCellule.typePlancher.plancherClassique);
                        myPlan.AddEntity(bloc, (float)A.X, (float)A.Y, hauteurInitiale, (float)(90 + rotationTour * 180 / Math.PI));


                    }
                }
                hauteurInitiale = hauteurInitiale - 2;
            }

            // The loop leaves hauteurInitiale just below the stop height. In the example |−0.0192|
            // ≤ 2, so a plain deck is added on A at the base height.
            if (isEchelle && Math.Abs(hauteurInitiale) <= hauteurEnCourApresDepart)
            {

                string bloc = getBlocAcces((float)Math.Round(longueurCellule * 100), (float)Math.Round(largeurCellule * 100), TourCellule.typePlancher.plancherClassique);
                myPlan.AddEntity(bloc, (float)A.X, (float)A.Y, (float)hauteurEnCourApresDepart, (float)(90 + rotationTour * 180 / Math.PI));
            }

            // One more set of diagonals at the base height, below the lowest loop level.
            placerDiago(myPlan, (float)longueurCellule, A, B, C, D, hauteurEnCourApresDepart, (float)rotationTour, isDiagoAC, posDiag);
        }




        /// <summary>
        /// Adds diagonal blocks named "d" + length×100 + "200". The branch is chosen by the
        /// instance field isDiagoAC: A-side diagonals at 90°, or the other side at 270°. The style
        /// "Ext./Int." adds a second diagonal at the opposite inner point. The rotation argument is
        /// in radians and converted here.
        /// </summary>
        protected void placerDiago(Plan myPlan, float longueurCellule, Point posDiagAc, Point pos, Point posDiagInt, Point posACInt, float hauteur, float rotation, bool isDiagoAC, string styleDiag)
        {
            if (this.isDiagoAC)
            {
                // The length is not rounded before ToString, so it must already be a whole number
                // of hundredths to give a name like "d250200".
                myPlan.AddEntity("d" + (longueurCellule * 100).ToString() + "200", (float)(posDiagAc.X), (float)(posDiagAc.Y), hauteur, (float)(90 + rotation * 180 / Math.PI));

                if (styleDiag == "Ext./Int.")
                {
                    myPlan.AddEntity("d" + (longueurCellule * 100).ToString() + "200", (float)(posACInt.X), (float)(posACInt.Y), hauteur, (float)(90 + rotation * 180 / Math.PI), false, true, false);
                }
            }
            else
            {
                myPlan.AddEntity("d" + (longueurCellule * 100).ToString() + "200", (float)(pos.X), (float)(B.Y), hauteur, (float)(270 + rotation * 180 / Math.PI), false, true, false);
                if (styleDiag == "Ext./Int.")
                {
                    myPlan.AddEntity("d" + (longueurCellule * 100).ToString() + "200", (float)(posDiagInt.X), (float)(posDiagInt.Y), hauteur, (float)(270 + rotation * 180 / Math.PI));
                }


            }

        }


        /// <summary>
        /// Builds an access-deck block name from length L and width l in hundredths. Example:
        /// panatrappe with L=250 and l=70 gives "pantb25060e". The same kind with L=100 and l=100
        /// gives "pl100100t". plancherClassique with 250 and 70 gives "pl25070".
        /// </summary>
        protected string getBlocAcces(float L, float l, typePlancher idPanatrappe)
        {
            string retour;
            // For trapdoor decks, widths under 100 use the "pant" names, with "a" or "b" chosen by
            // whether L is exactly 100. Wider decks use "pl" names ending in "t" or "a".
            if (idPanatrappe == typePlancher.panatrappe)
            {
                if (l < 100)
                {
                    if (L == 100)
                    {
                        retour = "panta" + L.ToString() + "60e";

                    }
                    else
                    {
                        retour = "pantb" + L.ToString() + "60e";
                    }
                }
                else
                {
                    if (L == 100)
                    {
                        retour = "pl" + L.ToString() + l.ToString() + "t";
                    }
                    else
                    {
                        retour = "pl" + L.ToString() + l.ToString() + "a";
                    }
                }
            }
            else if (idPanatrappe == typePlancher.trappe)
            {
                // The trappe kind uses the narrow "panta" name only for a 100×<100 cell. Any other
                // size gets the "t" deck.
                if (L == 100 && l < 100)
                {
                    retour = "panta" + L.ToString() + "60e";
                }
                else
                {
                    retour = "pl" + L.ToString() + l.ToString() + "t";
                }
            }
            else
            {
                retour = "pl" + L.ToString() + l.ToString();
            }
            return retour;
        }
        /// <summary>
        /// Adds a single fixed horizontal block at corner A, at height 0 and 90°.
        /// </summary>
        public void tracertTest(Plan myPlan)
        {
            myPlan.AddEntity("lc150", (float)A.X, (float)A.Y, 0, 90);
        }

        /// <summary>
        /// With "GC MDS" one combined guard block is added. Any other choice adds two horizontal
        /// pieces, at hauteur and 0.5 below it. tracerTour passes level + 1, so they land at +1 and
        /// +0.5.
        /// </summary>
        protected void addGC(Plan myPlan, string choixGC, float longueur, Point pos, float rotation, float hauteur)
        {
            if (choixGC == "GC MDS")
            {
                myPlan.AddEntity("GCMDS" + Math.Round(longueur * 100), (float)pos.X, (float)pos.Y, hauteur, (float)rotation);
            }
            else
            {
                myPlan.AddEntity("lc" + Math.Round(longueur * 100), (float)pos.X, (float)pos.Y, hauteur, (float)(rotation));
                myPlan.AddEntity("lc" + Math.Round(longueur * 100), (float)pos.X, (float)pos.Y, hauteur - 0.5f, (float)(rotation));
            }
        }

        /// <summary>
        /// Trace un Amarrage en external
        /// </summary>
        /// <param name="myPlan">Plan ou le dessin sera fait</param>
        /// <param name="departPlancher">Hauteur de départ de l'amarrage</param>
        /// <param name="pos">position</param>
        /// <param name="plancherHaut">hauteur plancher haut</param>
        /// <param name="typeAmarrage">Type d'amarrage , avec ou sans dépassé</param>
        /// <param name="typeBache">Gestion des bache</param>
        /// <param name="rotation">Rotation de la tour</param>

        protected void tracerAmarrageExt(Plan myPlan, float departPlancher, Point pos, float plancherHaut, TypeAmarrage typeAmarrage, TypeBache typeBache, float rotation, float distancePlancherFacade, bool isAmarrageDroite)
        {

            // Steps down from the top floor by 2 while staying above departPlancher + 0.5. k
            // starts at the interval, so the top level always gets a tie. With a top floor of 10
            // and a start of 2, the levels are 10, 8, 6 and 4. All four get ties at interval 2,
            // but only 10 and 6 at interval 4 (no tarp).
            float hauteurAmarrage = plancherHaut;
            int interval = 2;
            if (typeBache.idp == "nonBache") { interval = 4; }

            int k = interval;



            while (hauteurAmarrage > departPlancher + 0.5f)
            {
                if (k == interval)
                {
                    k = 0;
                    // The false argument marks this as an outer tie. The facade distance here is
                    // whatever the caller passed, which is distanceMontantFacade in this class.
                    positionAmarrage.placerAmarrage(myPlan, pos, hauteurAmarrage, typeAmarrage, rotation, false, distancePlancherFacade, blocCaleButon, isAmarrageDroite, rotationTourCelulle);
                }
                hauteurAmarrage = hauteurAmarrage - 2;
                k = k + 2;
            }
        }


        /// <summary>
        /// Trace un amarrage en internal
        /// </summary>
        protected virtual void tracerAmarrageInt(Plan myPlan, float departPlancher, Point pos, float plancherHaut, TypeAmarrage typeAmarrage, TypeBache typeBache, bool isSecondPassage, float rotation, float distancePlancherFacade, bool isAmarrageDroite)
        {

            // The interval is twice that of outer ties: ties every 4 units, or every 8 without
            // tarp.
            float hauteurAmarrage = plancherHaut;
            int interval = 4;
            if (typeBache.idp == "nonBache") { interval = 8; }
            int k = interval;
            // The second pass starts halfway through the interval, which pushes its ties down by
            // half the spacing. With interval 4, a top floor of 10 and a start of 2, the first
            // pass ties 10 and 6 and the second ties 8 and 4. With interval 8 the passes tie 10
            // and 6 respectively.
            if (isSecondPassage)
            {
                k = k - interval / 2;
            }

            while (hauteurAmarrage > departPlancher + 0.5f)
            {
                if (k == interval)
                {
                    k = 0;

                    positionAmarrage.placerAmarrage(myPlan, pos, hauteurAmarrage, typeAmarrage, rotation, true, distancePlancherFacade, blocCaleButon, isAmarrageDroite, rotationTourCelulle);

                }
                hauteurAmarrage = hauteurAmarrage - 2;
                k = k + 2;
            }
        }



        /// <summary>
        /// Trace un montant
        /// </summary>
        protected void tracerPoteau(Plan myPlan, float hauteurPlancherHaut, Point pos, MontantDepart montantDep, MontantFinition montantFin, float hauteurMaxMontant)
        {
            // Stacks upright blocks on one corner. It starts 0.25 below the base height, or 0.25
            // above it for a facade departure, with a departure upright whose name and length come
            // from montantDep in hundredths. It then adds 2-unit uprights and finishes with pieces
            // chosen so the column reaches hauteurMaxMontant − 0.0192.
            float hauteurMontant = hauteurEnCourApresDepart;

            if (!depart.isDepartFacade)
            {
                hauteurMontant = hauteurMontant - 0.25f;
            }
            else
            {
                hauteurMontant = hauteurMontant + 0.25f;
            }

            myPlan.AddEntity("25m" + Math.Round(montantDep.hauteurMontant), (float)pos.X, (float)pos.Y, hauteurMontant, (float)(0 + rotationTour * 180 / Math.PI));

            // The departure upright's height is in hundredths, so 100 advances the column by 1.
            hauteurMontant = hauteurMontant + montantDep.hauteurMontant / 100;
            float calcule;
            // Heights are rounded to two decimals before comparing, so float drift does not add or
            // drop a block at the top.
            while (Math.Round(hauteurMontant, 2) < Math.Round(hauteurMaxMontant - 0.0192f, 2))
            {
                string bloc = "25m200";
                calcule = (float)(Math.Round(hauteurMaxMontant - 0.0192f, 2) - Math.Round(hauteurMontant, 2));
                // Once 2 or less remains, the finish depends on montantFin.idMontant. Type 0 ends
                // with a 50, 100, 50-on-100 or 200 upright. Type 1 tops off with "25e27" over the
                // needed 50/100 pieces. Each finish plus the following +2 step lifts the height
                // past the limit, so the loop ends here.
                if (calcule <= 2)
                {
                    if (calcule <= 0.5f)
                    {
                        if (montantFin.idMontant == 0)
                        {
                            bloc = "25m50";
                        }
                        else if (montantFin.idMontant == 1)
                        {
                            bloc = "25e27";
                        }
                    }
                    else if (calcule <= 1)
                    {
                        if (montantFin.idMontant == 0)
                        {
                            bloc = "25m100";
                        }
                        else if (montantFin.idMontant == 1)
                        {
                            bloc = "25m50";
                            myPlan.AddEntity(bloc, (float)pos.X, (float)pos.Y, hauteurMontant, (float)(0 + rotationTour * 180 / Math.PI));
                            hauteurMontant = hauteurMontant + 0.5f;
                            bloc = "25e27";
                        }
                    }
                    else if (calcule <= 1.5f)
                    {
                        bloc = "25m100";
                        myPlan.AddEntity(bloc, (float)pos.X, (float)pos.Y, hauteurMontant, (float)(0 + rotationTour * 180 / Math.PI));
                        hauteurMontant = hauteurMontant + 1;
                        if (montantFin.idMontant == 0)
                        {
                            bloc = "25m50";
                        }
                        else if (montantFin.idMontant == 1)
                        {
                            bloc = "25e27";
                        }
                    }
                    else if (calcule <= 2)
                    {
                        if (montantFin.idMontant == 0)
                        {
                            bloc = "25m200";
                        }
                        else if (montantFin.idMontant == 1)
                        {
                            bloc = "25m100";
                            myPlan.AddEntity(bloc, (float)pos.X, (float)pos.Y, hauteurMontant, (float)(0 + rotationTour * 180 / Math.PI));
                            hauteurMontant = hauteurMontant + 1;
                            bloc = "25m50";
                            myPlan.AddEntity(bloc, (float)pos.X, (float)pos.Y, hauteurMontant, (float)(0 + rotationTour * 180 / Math.PI));
                            hauteurMontant = hauteurMontant + 0.5f;
                            bloc = "25e27";
                        }
                    }
                }
                // Example: base height 2, a 100 departure upright and a maximum of 11. The column
                // starts at 1.75, then gets 200s at 2.75, 4.75, 6.75 and 8.75. At 10.75 only 0.23
                // remains, so "25m50" (type 0) or "25e27" (type 1) closes it.
                myPlan.AddEntity(bloc, (float)pos.X, (float)pos.Y, hauteurMontant, (float)(0 + rotationTour * 180 / Math.PI));
                hauteurMontant = hauteurMontant + 2;
            }
        }

        /// <summary>
        /// Builds a new TourCellule from the same distance, rotation and cell size. It then lets
        /// the base class copy its own state into that instance through the ref parameter.
        /// </summary>
        public override TourCirculaire copier()
        {
            TourCirculaire retour = new TourCellule(this.distance, this.rotationTour, longueurCellule, largeurCellule);

            copierTourCirculaire(ref retour);

            return retour;
        }
    }




    /// <summary>
    /// Places the four corners of one half of a double cell before rotating them by the tower
    /// angle. B sits at (distance, 0), A is longueurCellule below it on Y, and C and D are the same
    /// two points moved inward by largeurCellule on X. Example: distance 5, length 2.5 and width
    /// 0.7 give A(5,−2.5), B(5,0), C(4.3,0) and D(4.3,−2.5) before rotation.
    /// </summary>
    class TourCelluleDoublePremierePartie : TourCellule
    {
        public TourCelluleDoublePremierePartie(double distance, double rotationTour, double longueurCellule, double largeurCellule) : base(distance, rotationTour, longueurCellule, largeurCellule)
        {
            Point A = new Point(distance, -longueurCellule);
            A = A.rotate(rotationTour);
            setA(A);
            Point B = new Point(distance, 0);
            B = B.rotate(rotationTour);
            setB(B);
            Point C = new Point(distance - largeurCellule, 0);
            C = C.rotate(rotationTour);
            setC(C);
            Point D = new Point(distance - largeurCellule, -longueurCellule);
            D = D.rotate(rotationTour);
            setD(D);
        }



    }

}
