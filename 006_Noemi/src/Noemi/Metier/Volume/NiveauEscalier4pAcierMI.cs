
/*
 * Models one level of a four-post steel stair inside a mesh cell. Each add method turns the cell's
 * X1/X2, the file's Y1/Y2 and this level's Z1 into a PointInsert and stores a component in a
 * field: a diagonal, floor, guard rail, anchor, stair flight or exit. The matching rm method sets
 * that field back to null. majGC looks at the neighbouring levels and, edge by edge, writes
 * stringer blocks straight into the Plan, records an exit, or builds a guard rail. tracer then
 * draws the support moises and the stored components. addVoleemarche must run before tracer,
 * because the moise drawing reads the flight's angle.
 */
namespace Noemi.Metier.Volume
{
    /// <summary>
    /// Niveau escalier acier 4 poteaux MI
    /// </summary>
    public class NiveauEscalier4pAcierMI : NiveauBelrirel
    {
        /// <summary>
        /// Volee de marche
        /// </summary>
        protected VoleeMarche voleeMarche;
        /// <summary>
        /// Read from the cell's last level, cast to NiveauEscalier4pAcierMIHaut, by addVoleemarche
        /// when this level is second from the top; this class never assigns them itself.
        /// </summary>
        public bool isSortieEscaluAvant;
        public bool isSortieEscaluCote;

        #region Porpriété sorites
        /// <summary>
        /// Retourne/positionne la sortie gauche
        /// </summary>
        public SortieEscalier sortieGauche { get; set; }

        /// <summary>
        /// Retourne/positionne la sortie droite
        /// </summary>
        public SortieEscalier sortieDroite { get; set; }

        /// <summary>
        /// Retourne/positionne la sortie avant
        /// </summary>
        public SortieEscalier sortieAvant { get; set; }

        /// <summary>
        /// Retourne/positionne la sortie arriere
        /// </summary>
        public SortieEscalier sortieArriere { get; set; }

        /// <summary>
        /// Retourne si l'arrete arriere à une sortie avec un palier
        /// </summary>
        public bool isSortieArriere
        {
            // Null means the rear (Y2) edge has no exit, so tracer draws gardeCorpsInt there
            // instead, if one exists.
            get { return sortieArriere != null; }
        }

        /// <summary>
        /// Retourne si l'arrete avant à une sortie avec un palier
        /// </summary>
        public bool isSortieAvant
        {
            // Null means the front (Y1) edge has no exit, so tracer falls back to gardeCorpsExt.
            get { return sortieAvant != null; }
        }

        /// <summary>
        /// Retourne si l'arrete gauche à une sortie avec un palier
        /// </summary>
        public bool isSortieGauche
        {
            // Null means the left (X1) edge has no exit, so tracer falls back to gardeCorpsG.
            get { return sortieGauche != null; }
        }

        /// <summary>
        /// Retourne si l'arrete droite à une sortie avec un palier
        /// </summary>
        public bool isSortieDroite
        {
            // Null means the right (X2) edge has no exit, so tracer falls back to gardeCorpsD.
            get { return sortieDroite != null; }
        }
        #endregion

        /// <summary>
        /// Guards tracer's call to voleeMarche.tracer; tracerMoisePlancherX and
        /// tracerMoisePlancherY read voleeMarche without this check.
        /// </summary>
        public bool isVoleeMarche
        {
            get { return voleeMarche != null; }
        }

        public override void addGCPalierAlu(bool isMirrorZ)
        {
            // The topmost level of the cell gets nothing from this method.
            if (myMaille.getUpperNiveau(this) == null)
                return;
            PointInsert pt = new PointInsert();
            // Without isMirrorZ the point is X1 on the Y2 edge, mirrored on X at angle 0; with it,
            // the point is X2 on the same edge, unmirrored and turned 180 degrees.
            if (!isMirrorZ)
            {
                pt.X = myMaille.X1;
                pt.Y = myMaille.myFile.Y2;
                pt.Z = Z1;
                pt.mirror = Mirror.X;
                pt.angle = 0;
            }
            else
            {
                pt.X = myMaille.X2;
                pt.Y = myMaille.myFile.Y2;
                pt.Z = Z1;
                pt.mirror = Mirror.none;
                pt.angle = 180;
            }
        }



        /// <summary>
        /// Default block names. The four-argument constructor replaces the four stringer names
        /// (side and face, top and bottom), and majGC writes those straight into the plan.
        /// </summary>
        protected string blocGCEscH = "escalu650gcpalh";
        
        protected string blocGCEscB = "escalu650gcpalb";

        protected string blocGCEsc150_CoteBas = "esc150nGC-cotebas";
        protected string blocGCEsc150_CoteHaut = "esc150nGC-cotehaut";

        protected string blocGCEsc150_FaceBas = "esc150nGC-facebas";
        protected string blocGCEsc150_FaceHaut = "esc150nGC-facehaut" ;
        /// <summary>
        /// Constructeur avec paramètres pour les blocs de garde corps des limons
        /// </summary>
        /// <param name="blocGCLimonCoteBas"> Bloc Gc du bas d'un limon de côté</param>
        /// <param name="blocGCLimonCoteHaut"> Bloc Gc du haut d'un limon de côté</param>
        /// <param name="blocGCLimonFasseBas"> Bloc Gc du bas d'un limon de face</param>
        /// <param name="blocGCLimonFaceHaut"> Bloc Gc du haut d'un limon de face</param>
        public NiveauEscalier4pAcierMI(string blocGCLimonCoteBas, string blocGCLimonCoteHaut, string blocGCLimonFasseBas, string blocGCLimonFaceHaut)       
        {
            // Both constructors give the level a height of 2; this one also swaps in the caller's
            // four stringer block names.
            hauteur = 2;

            // After this, majGC draws the caller's blocks in place of the defaults for every
            // stringer it places.
            blocGCEsc150_CoteBas = blocGCLimonCoteBas;
            blocGCEsc150_CoteHaut = blocGCLimonCoteHaut;
            blocGCEsc150_FaceBas = blocGCLimonFasseBas;
            blocGCEsc150_FaceHaut = blocGCLimonFaceHaut;
        }

        public NiveauEscalier4pAcierMI()
        {
            // The stringer fields keep their default block names here.
            hauteur = 2;
        }

        
        /// <summary>
        /// Ajoute le diago interieur
        /// </summary>
        /// <param name="inverse"></param>
        public override void addDiagoInt(bool inverse)
        {
            // With no level above, no diagonal is built and diagoInt keeps whatever value it
            // already had.
            if (myMaille.getUpperNiveau(this) == null)
                return;
            INiveau niv = myMaille.getUpperNiveau(this);



            PointInsert pt;
            // When the level above is itself the topmost and has no interior rail, the sign of the
            // offset stored on myMaille.faceTop is flipped. The state is shared with the cell, so
            // each call made in that situation toggles it again: an offset of 0.5 becomes -0.5,
            // then 0.5 on a second call.
            if (myMaille.getUpperNiveau(niv) == null && !myMaille.getUpperNiveau(this).isGardeCorpsInt)
                myMaille.faceTop.decalageDiag = -myMaille.faceTop.decalageDiag;

            pt = new PointInsert();
            // Not inverse anchors the diagonal at X2 on the Y2 edge, unmirrored. Inverse anchors
            // it at X1, mirrored on X. Both are turned 180 degrees and lifted by the possibly
            // flipped face offset.
            if (!inverse)
            {
                pt.X = myMaille.X2;
                pt.Y = myMaille.myFile.Y2;
                pt.Z = Z1 + myMaille.faceTop.decalageDiag;
                pt.mirror = Mirror.none;
                pt.angle = 180;
            }
            else
            {
                pt.X = myMaille.X1;
                pt.Y = myMaille.myFile.Y2;
                pt.Z = Z1 + myMaille.faceTop.decalageDiag;
                pt.mirror = Mirror.X;
                pt.angle = 180;
            }
            // Uses the cell's X-direction diagonal block and replaces any diagoInt built before.
            diagoInt = new Diago(pt, myMaille.BlocDiago_X);
        }

        /// <summary>
        /// Places the stair flight at Z1, always mirrored on Y. The corner and angle depend on
        /// which horizontal side is longer and on isVoleeDroiteGauche.
        /// </summary>
        public override void addVoleemarche(bool isVoleeDroiteGauche)
        {
            PointInsert pt = new PointInsert();

            // When longueur exceeds largeur, the flight is at angle 0 from (X1, Y2), or at 180
            // from (X2, Y1). Otherwise it is at 270 from (X2, Y2), or at 90 from (X1, Y1).
            // Example: longueur 3, largeur 2 and false give angle 0, and tracerMoisePlancherY then
            // draws the reinforced X1 moise when largeurNiv is at least 200.
            if (myMaille.longueur > myMaille.myFile.largeur)
            {
                if (!isVoleeDroiteGauche)
                {

                    pt.X = myMaille.X1;
                    pt.Y = myMaille.myFile.Y2;
                    pt.Z = Z1;
                    pt.mirror = Mirror.Y;
                    pt.angle = 0;

                }
                else
                {
                    pt.X = myMaille.X2;
                    pt.Y = myMaille.myFile.Y1;
                    pt.Z = Z1;
                    pt.mirror = Mirror.Y;
                    pt.angle = 180;
                }
            }
            else
            {
                if (!isVoleeDroiteGauche)
                {
                    pt.X = myMaille.X2;
                    pt.Y = myMaille.myFile.Y2;
                    pt.Z = Z1;
                    pt.mirror = Mirror.Y;
                    pt.angle = 270;

                }
                else
                {
                    pt.X = myMaille.X1;
                    pt.Y = myMaille.myFile.Y1;
                    pt.Z = Z1;
                    pt.mirror = Mirror.Y;
                    pt.angle = 90;
                }
            }

            // Precondition: the cell holds at least two levels and its last one is a
            // NiveauEscalier4pAcierMIHaut; otherwise the index or the cast throws.
            NiveauEscalier4pAcierMIHaut niv = (NiveauEscalier4pAcierMIHaut)myMaille.niveaux[myMaille.niveaux.Count - 1];


            if (myMaille.niveaux[myMaille.niveaux.Count - 2] == this && niv.isSortieEscaluCote)
            {
                voleeMarche = new VoleeMarche(pt, myMaille.BlocVoleeMarche);

            }
            else if (myMaille.niveaux[myMaille.niveaux.Count - 2] == this && niv.isSortieEscaluAvant)
            {
                voleeMarche = new VoleeMarche(pt, myMaille.BlocVoleeMarche);
            }
            else
            {
                voleeMarche = new VoleeMarche(pt, myMaille.BlocVoleeMarche);
            }

        }

        /// <summary>
        /// Initalise les Gardes corps du niveau
        /// </summary>
        /// <param name="myPlan"></param>
        /// <param name="countNiv"></param>

        public override void majGC(Plan myPlan, ref int countNiv, bool isGCIntExt, INiveau nivPrecedent)
        {
            // Reads the previous level's height; a height of 1.5 or less counts as a landing,
            // which switches off one edge's rail block below.
            float hauteurNivAvant = nivPrecedent.hauteur;
            float gcSupG = 1f; float gcSupD = 1f; float gcSupAr = 1f; float gcSupAv = 1f;
            // dcn moves the mid-edge side stringer off the cell centre along X: it is subtracted
            // on the Y2 edge and added on the Y1 edge.
            float dcn = 0.1505f;

            bool palier = hauteurNivAvant <= 1.5;
            bool isGCSupEav = true;
            bool isGCSupEar = true;
            bool isGCSupD = true;
            bool isGCSupG = true;

            PointInsert pt = new PointInsert();

            int nbPlafond = 0;
            float h;
            // Counts 2-unit steps down from Z1 while the height stays above 0.5. Z1 = 2 gives one
            // pass (2). Z1 = 4.5 gives two (4.5 and 2.5). Z1 of 0.5 or less gives none.
            for (h = Z1; h > 0.5f; h -= 2f)
            {
                nbPlafond += 1;
            }

            bool isPorteeX1 = myMaille.isPorteeX;
            // An even count flips the cell's span direction, so the raised edge alternates at each
            // 2-unit step of Z1. Z1 = 4.5 flips it, Z1 = 2 does not.
            if (nbPlafond % 2 == 0)
                isPorteeX1 = !isPorteeX1;

            // When longueur exceeds largeur, the 1.5 value goes to gcSupG or gcSupD; otherwise it
            // goes to gcSupAv or gcSupAr. On a landing, the edge block that does not read the
            // raised value is switched off. Example: longueur 3, largeur 2, unflipped span and
            // previous height 1 give gcSupG = 1.5 and isGCSupD = false.
            if (myMaille.longueur > myMaille.myFile.largeur)
            {

                if (isPorteeX1 == false)
                {

                    gcSupG = 1.5f;
                    if (palier == true)
                    {
                        isGCSupD = false;
                    }
                }
                else
                {
                    gcSupD = 1.5f;
                    if (palier == true)
                    {

                        isGCSupG = false;
                    }
                }
            }
            else
            {
                if (isPorteeX1 == false)
                {
                    gcSupAv = 1.5f;
                    if (palier == true)
                    {

                        isGCSupEav = false;
                    }
                }
                else
                {
                    gcSupAr = 1.5f;
                    if (palier == true)
                    {
                        isGCSupEar = false;
                    }
                }
            }

            //determination du mur ou poutreD
            bool NivAbove = (myMaille.getNextNiveau(this) != null && myMaille.getNextNiveau(this).isPlancher);
            //determination du mur ou poutreG
            bool NivUnder = (myMaille.getBeforeNiveau(this) != null && myMaille.getBeforeNiveau(this).isPlancher);
            //determination du mur ou poutre Av
            bool NivLeft = (myMaille.getAfterNiveau(this) != null && myMaille.getAfterNiveau(this).isPlancher);
            //determination du mur ou poutre Arr
            bool NivRight = (myMaille.getPrevNiveau(this) != null && myMaille.getPrevNiveau(this).isPlancher);


            // Rear edge (Y2). This block reads gcSupAv: a raised value draws stringers and exits;
            // the value 1 builds a regular interior rail.
            if (isGCSupEar == true)
            {
                // The values start at 1 and are only ever set to 1.5, so any value other than 1 is
                // the raised case.
                if (gcSupAv != 1)
                {
                    gcSupAv = gcSupAv - 0.5f;
                    // Side-top stringer near mid-edge. With X2 = 3 and longueur = 3, X = 3 -
                    // 0.1505 - 1.5 = 1.3495.
                    myPlan.AddEntity(blocGCEsc150_CoteHaut, myMaille.X2 - dcn - myMaille.longueur / 2, myMaille.myFile.Y2, Z1, 270, true, false, false);


                    // A floored level from getBeforeNiveau turns the whole rear edge into an open
                    // exit, built with an empty point. Otherwise the edge is closed by a moise at
                    // Z1 + 1.5 and face stringers at X1 and X2.
                    if (NivUnder == true)
                    {
                        sortieArriere = new SortieVide(pt);
                    }
                    else
                    {
                        myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, Z1 + 1.5f, 0);
                        myPlan.AddEntity(blocGCEsc150_FaceHaut, myMaille.X1, myMaille.myFile.Y2, Z1, 270, true, false, false);
                        myPlan.AddEntity(blocGCEsc150_FaceBas, myMaille.X2, myMaille.myFile.Y2, Z1, 90, true, false, false);
                    }

                    // A floored level from getPrevNiveau makes the X1 end a side exit, placed 1
                    // inside Y2 and facing 270. Otherwise a side-top stringer closes that end.
                    if (NivRight == true)
                    {
                        PointInsert pointEsc = new PointInsert();
                        pointEsc.X = myMaille.X1;
                        pointEsc.Y = myMaille.myFile.Y2 - 1;
                        pointEsc.Z = Z1;
                        pointEsc.angle = 270;
                        sortieGauche = new SortieEscalierAcierCote(pointEsc);
                    }
                    else
                        myPlan.AddEntity(blocGCEsc150_CoteHaut, myMaille.X1, myMaille.myFile.Y2, Z1, 270, true, false, false);

                    // The same rule for the X2 end, driven by getNextNiveau, with a side-bottom
                    // stringer when the end is closed.
                    if (NivAbove == true)
                    {
                        PointInsert pointEsc = new PointInsert();
                        pointEsc.X = myMaille.X2;
                        pointEsc.Y = myMaille.myFile.Y2 - 1;
                        pointEsc.Z = Z1;
                        pointEsc.angle = 270;
                        sortieDroite = new SortieEscalierAcierCote(pointEsc);
                    }
                    else
                        myPlan.AddEntity(blocGCEsc150_CoteBas, myMaille.X2, myMaille.myFile.Y2, Z1, 90, true, false, false);
                }
                else
                {

                    // Regular rail. Next to a floored level it is built with isGCNonMDS and a
                    // plinth. Otherwise it is built only when the structure's idTypeGC is
                    // non-zero; when that is zero, the edge is left bare.
                    if (NivUnder == true)
                        addGardeCorpsInt(gcSupAv, true, true);
                    else if (myMaille.myFile.myStructure.idTypeGC != 0)
                        addGardeCorpsInt(gcSupAv, false, false);
                }
            }

            // Front edge (Y1), mirroring the rear. It reads gcSupAr, and getAfterNiveau decides
            // the open exit; the stringers here swap the 90 and 270 angles used on the rear.
            if (isGCSupEav == true)
            {
                if (gcSupAr != 1)
                {

                    gcSupAr = gcSupAr - 0.5f;
                    // Mid-edge stringer moved dcn past the centre: with X2 = 3 and longueur = 3, X
                    // = 3 + 0.1505 - 1.5 = 1.6505.
                    myPlan.AddEntity(blocGCEsc150_CoteHaut, myMaille.X2 + dcn - myMaille.longueur / 2, myMaille.myFile.Y1, Z1, 90, true, false, false);

                    if (NivLeft == true)
                    { sortieAvant = new SortieVide(pt); }
                    else
                    {
                        myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1 + 1.5f, 0);
                        myPlan.AddEntity(blocGCEsc150_FaceHaut, myMaille.X2, myMaille.myFile.Y1, Z1, 90, true, false, false);
                        myPlan.AddEntity(blocGCEsc150_FaceBas, myMaille.X1, myMaille.myFile.Y1, Z1, 270, true, false, false);
                    }

                    // On this edge the X2 end exit follows NivAbove and the X1 end follows
                    // NivRight; both sit 1 inside Y1 and face 90.
                    if (NivAbove == true)
                    {
                        PointInsert pointEsc = new PointInsert();
                        pointEsc.X = myMaille.X2;
                        pointEsc.Y = myMaille.myFile.Y1 + 1;
                        pointEsc.Z = Z1;
                        pointEsc.angle = 90;
                        sortieDroite = new SortieEscalierAcierCote(pointEsc);
                    }
                    else
                        myPlan.AddEntity(blocGCEsc150_CoteHaut, myMaille.X2, myMaille.myFile.Y1, Z1, 90, true, false, false);

                    if (NivRight == true)
                    {
                        PointInsert pointEsc = new PointInsert();
                        pointEsc.X = myMaille.X1;
                        pointEsc.Y = myMaille.myFile.Y1 + 1;
                        pointEsc.Z = Z1;
                        pointEsc.angle = 90;
                        sortieGauche = new SortieEscalierAcierCote(pointEsc);
                    }
                    else
                        myPlan.AddEntity(blocGCEsc150_CoteBas, myMaille.X1, myMaille.myFile.Y1, Z1, 270, true, false, false);
                }
                else
                {
                    // Regular front rail through addGardeCorpsExt, under the same choice rule as
                    // the rear rail.
                    if (NivLeft == true)
                        addGardeCorpsExt(gcSupAr, true, true);
                    else if (myMaille.myFile.myStructure.idTypeGC != 0)
                        addGardeCorpsExt(gcSupAr, false, false);
                }
            }

            // Left edge (X1). It runs after both Y edges, so any exit it records on sortieGauche,
            // sortieArriere or sortieAvant replaces one set above.
            if (isGCSupG == true)
            {
                if (gcSupG != 1)
                {

                    gcSupG = gcSupG - 0.5f;



                    // A floored level from getPrevNiveau makes the left edge itself an open exit.
                    // Otherwise a Y-direction moise at Z1 + 1.5 and face stringers at Y1 and Y2
                    // close it.
                    if (NivRight == true)
                        sortieGauche = new SortieVide(pt);
                    else
                    {
                        myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, Z1 + 1.5f, 90);
                        myPlan.AddEntity(blocGCEsc150_FaceHaut, myMaille.X1, myMaille.myFile.Y1, Z1, 0, true, false, false);
                        myPlan.AddEntity(blocGCEsc150_FaceBas, myMaille.X1, myMaille.myFile.Y2, Z1, 180, true, false, false);
                    }


                    // Corner exits for the left edge sit 1 along X from X1 at angle 0: on the rear
                    // when NivUnder is set, on the front when NivLeft is set.
                    if (NivUnder == true)
                    {
                        PointInsert pointEsc = new PointInsert();
                        pointEsc.X = myMaille.X1 + 1;
                        pointEsc.Y = myMaille.myFile.Y2;
                        pointEsc.Z = Z1;
                        pointEsc.angle = 0;
                        sortieArriere = new SortieEscalierAcierCote(pointEsc);

                    }
                    else
                        myPlan.AddEntity(blocGCEsc150_CoteBas, myMaille.X1, myMaille.myFile.Y2, Z1, 180, true, false, false);

                    if (NivLeft == true)
                    {
                        PointInsert pointEsc = new PointInsert();
                        pointEsc.X = myMaille.X1 + 1;
                        pointEsc.Y = myMaille.myFile.Y1;
                        pointEsc.Z = Z1;
                        pointEsc.angle = 0;
                        sortieAvant = new SortieEscalierAcierCote(pointEsc);
                    }
                    else
                        myPlan.AddEntity(blocGCEsc150_CoteHaut, myMaille.X1, myMaille.myFile.Y1, Z1, 0, true, false, false);
                }
                else
                {
                    // Regular left rail from the file's Y blocks, chosen the same way as the other
                    // rails.
                    if (NivRight == true)
                        addGardeCorpsG(gcSupG, true, true);
                    else if (myMaille.myFile.myStructure.idTypeGC != 0)
                        addGardeCorpsG(gcSupG, false, false);
                }
            }

            // Right edge (X2), handled last. Its exits therefore win on sortieArriere, sortieAvant
            // and sortieDroite; the corner ones sit 1 back from X2 at angle 180.
            if (isGCSupD == true)
            {
                if (gcSupD != 1)
                {
                    gcSupD = gcSupD - 0.5f;

                    if (NivUnder == true)
                    {
                        PointInsert pointEsc = new PointInsert();
                        pointEsc.X = myMaille.X2 - 1;
                        pointEsc.Y = myMaille.myFile.Y2;
                        pointEsc.Z = Z1;
                        pointEsc.angle = 180;
                        sortieArriere = new SortieEscalierAcierCote(pointEsc);
                    }
                    else
                        myPlan.AddEntity(blocGCEsc150_CoteHaut, myMaille.X2, myMaille.myFile.Y2, Z1, 180, true, false, false);

                    if (NivLeft == true)
                    {
                        PointInsert pointEsc = new PointInsert();
                        pointEsc.X = myMaille.X2 - 1;
                        pointEsc.Y = myMaille.myFile.Y1;
                        pointEsc.Z = Z1;
                        pointEsc.angle = 180;
                        sortieAvant = new SortieEscalierAcierCote(pointEsc);
                    }
                    else
                        myPlan.AddEntity(blocGCEsc150_CoteBas, myMaille.X2, myMaille.myFile.Y1, Z1, 0, true, false, false);

                    // A floored level from getNextNiveau makes the right edge itself an open exit.
                    // Otherwise a moise at Z1 + 1.5 and face stringers at both Y ends close it.
                    if (NivAbove == true)
                        sortieDroite = new SortieVide(pt);
                    else
                    {
                        myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1 + 1.5f, 90);
                        myPlan.AddEntity(blocGCEsc150_FaceHaut, myMaille.X2, myMaille.myFile.Y2, Z1, 180, true, false, false);
                        myPlan.AddEntity(blocGCEsc150_FaceBas, myMaille.X2, myMaille.myFile.Y1, Z1, 0, true, false, false);
                    }
                }
                else
                {
                    // Regular right rail; its neighbour test uses getNextNiveau through NivAbove.
                    if (NivAbove == true)
                        addGardeCorpsD(gcSupD, true, true);
                    else if (myMaille.myFile.myStructure.idTypeGC != 0)
                        addGardeCorpsD(gcSupD, false, false);
                }
            }

        }

        /// <summary>
        /// Supprime le diago interieur
        /// </summary>
        public override void rmDiagoInt()
        {
            diagoInt = null;
        }

        /// <summary>
        /// Ajoute le diago exterieur
        /// </summary>
        public override void addDiagoExt(bool inverse)
        {
            // Same rule as addDiagoInt, applied to faceBottom and to the upper level's exterior
            // rail. The brace starts on the Y1 edge: at X1 unmirrored, or at X2 mirrored on X when
            // inverse, with the default angle.
            if (myMaille.getUpperNiveau(this) == null)
                return;

            INiveau niv = myMaille.getUpperNiveau(this);


            PointInsert pt;
            if (myMaille.getUpperNiveau(niv) == null && !myMaille.getUpperNiveau(this).isGardeCorpsExt)
                myMaille.faceBottom.decalageDiag = -myMaille.faceBottom.decalageDiag;

            pt = new PointInsert();
            if (!inverse)
            {
                pt.X = myMaille.X1;
                pt.Y = myMaille.myFile.Y1;
                pt.Z = Z1 + myMaille.faceBottom.decalageDiag;
                pt.mirror = Mirror.none;
            }
            else
            {
                pt.X = myMaille.X2;
                pt.Y = myMaille.myFile.Y1;
                pt.Z = Z1 + myMaille.faceBottom.decalageDiag;
                pt.mirror = Mirror.X;
            }
            // Uses the cell's X diagonal block and replaces any earlier diagoExt.
            diagoExt = new Diago(pt, myMaille.BlocDiago_X);
        }

        /// <summary>
        /// Supprime le diago exterieur
        /// </summary>
        public override void rmDiagoExt()
        {
            diagoExt = null;
        }

        /// <summary>
        /// Left-face brace along Y from X1 at angle 270, using the file's Y diagonal block. It
        /// starts at Y1 mirrored on X, or at Y2 unmirrored when inverse. faceLeft's offset flips
        /// under the same top-level rule as the other diagonals.
        /// </summary>
        public override void addDiagoG(bool inverse)
        {
            if (myMaille.getUpperNiveau(this) == null)
                return;

            INiveau niv = myMaille.getUpperNiveau(this);



            PointInsert pt;
            if (myMaille.getUpperNiveau(niv) == null && !myMaille.getUpperNiveau(this).isGardeCorpsG)
                myMaille.faceLeft.decalageDiag = -myMaille.faceLeft.decalageDiag;

            pt = new PointInsert();
            if (!inverse)
            {
                pt.X = myMaille.X1;
                pt.Y = myMaille.myFile.Y1;
                pt.Z = Z1 + myMaille.faceLeft.decalageDiag;
                pt.mirror = Mirror.X;
                pt.angle = 270;
            }
            else
            {
                pt.X = myMaille.X1;
                pt.Y = myMaille.myFile.Y2;
                pt.Z = Z1 + myMaille.faceLeft.decalageDiag;
                pt.mirror = Mirror.none;
                pt.angle = 270;
            }
            diagoG = new Diago(pt, myMaille.myFile.BlocDiago_Y);
        }

        public override void rmDiagoG()
        {
            diagoG = null;
        }

        /// <summary>
        /// Right-face brace from X2 at angle 90. It starts at Y2 mirrored on X, or at Y1 unmirrored
        /// when inverse. faceRight's offset follows the same top-level flip rule.
        /// </summary>
        public override void addDiagoD(bool inverse)
        {
            if (myMaille.getUpperNiveau(this) == null)
                return;

            INiveau niv = myMaille.getUpperNiveau(this);



            PointInsert pt;
            if (myMaille.getUpperNiveau(niv) == null && !myMaille.getUpperNiveau(this).isGardeCorpsD)
                myMaille.faceRight.decalageDiag = -myMaille.faceRight.decalageDiag;

            pt = new PointInsert();
            if (!inverse)
            {
                pt.X = myMaille.X2;
                pt.Y = myMaille.myFile.Y2;
                pt.Z = Z1 + myMaille.faceRight.decalageDiag;
                pt.mirror = Mirror.X;
                pt.angle = 90;
            }
            else
            {
                pt.X = myMaille.X2;
                pt.Y = myMaille.myFile.Y1;
                pt.Z = Z1 + myMaille.faceRight.decalageDiag;
                pt.mirror = Mirror.none;
                pt.angle = 90;
            }
            diagoD = new Diago(pt, myMaille.myFile.BlocDiago_Y);
        }

        public override void rmDiagoD()
        {
            diagoD = null;
        }

        /// <summary>
        /// Ajoute un diago horizontal avec un decalage de 0.25m par defaut
        /// </summary>
        public override void addDiagoHorizontal()
        { addDiagoHorizontal(0.25f); }

        /// <summary>
        /// Ajoute un diago horizontal
        /// </summary>
        /// <param name="decalageZ">Decalage du diago vers le haut</param>
        public void addDiagoHorizontal(float decalageZ)
        {

            // The span here is recomputed from the cell's sides rather than read from the
            // isPorteeX property. Longueur 2 with largeur 3 gives X-span, anchored at (X2, Y2) and
            // turned 180. Longueur 3 with largeur 2, or equal sides, anchors at (X1, Y1), mirrored
            // on Y and turned 90.
            float length = myMaille.longueur;

            float width = myMaille.myFile.largeur;
            bool isPorteeX = length < width;

            PointInsert pt = new PointInsert();


            if (!isPorteeX)
            {

                pt.X = myMaille.X1;
                pt.Y = myMaille.myFile.Y1;
                // decalageZ lifts the brace above Z1; the parameterless overload uses 0.25.
                pt.Z = Z1 + decalageZ;
                pt.mirror = Mirror.Y;
                pt.angle = 90;

            }
            else
            {
                pt.X = myMaille.X2;
                pt.Y = myMaille.myFile.Y2;
                pt.Z = Z1 + decalageZ;
                pt.mirror = Mirror.none;
                pt.angle = 180;

            }

            diagoHorizontal = new Diago(pt, myMaille.BlocDiago_H);
        }

        /// <summary>
        /// Supprime le diago horizontal
        /// </summary>
        public override void rmDiagoHorizontal()
        {
            diagoHorizontal = null;
        }

        /// <summary>
        /// Ajoute un plancher
        /// </summary>
        /// <param name="acces">True Acces False Plancher</param>
        /// <param name="porteeX">True portee suivant X</param>
        public void addPlancher(bool acces, bool porteeX)
        {
            // isPalierFin becomes true when the level directly above or directly below is an
            // access level that is not inverse.
            bool isPalierFin = false;
            string blocPlancher = null;
            //Creation du point
            PointInsert pt;
            if (acces)
            {
                //Detection si le palier doit etre un palier avec une frise
                INiveau niv = myMaille.getUpperNiveau(this);
                if (niv != null && niv.isAcces && !niv.isInverse)
                    isPalierFin = true;
                niv = myMaille.getLowerNiveau(this);
                if (niv != null && niv.isAcces && !niv.isInverse)
                    isPalierFin = true;

                // The X-span block is preferred. When only the generic block exists, it is used
                // and porteeX is switched off, so the placement and the Plancher follow the Y-span
                // layout. Example: acces true, BlocAccesPortX null, BlocAcces set gives
                // blocPlancher = BlocAcces and porteeX = false.
                if (porteeX)
                {
                    if (myMaille.BlocAccesPortX != null)
                        blocPlancher = myMaille.BlocAccesPortX;
                    else if (myMaille.BlocAcces != null)
                    {
                        blocPlancher = myMaille.BlocAcces;
                        porteeX = false;
                    }
                }
                //PorteeY
                else
                {
                    if (myMaille.BlocAcces != null)
                        blocPlancher = myMaille.BlocAcces;
                }
            }
            else
            {
                if (porteeX)
                {
                    if (myMaille.BlocPlancherPortX != null)
                        blocPlancher = myMaille.BlocPlancherPortX;
                    else if (myMaille.BlocPlancher != null)
                    {
                        blocPlancher = myMaille.BlocPlancher;
                        porteeX = false;
                    }
                }
                //PorteeY
                else
                {
                    if (myMaille.BlocPlancher != null)
                        blocPlancher = myMaille.BlocPlancher;
                }
            }

            // When no block is found, no floor is created and the plancher field keeps its current
            // value.
            if (string.IsNullOrEmpty(blocPlancher))
                return;

            pt = new PointInsert();
            // A cell at most 0.5 long changes the corner. With isPalierFin and X-span, longueur
            // 0.4 gives (X2, Y2) at angle 0, and longueur 2 gives (X1, Y2) at 270.
            if (isPalierFin && porteeX)
            {
                if (myMaille.longueur <= 0.5f)
                {
                    pt.X = myMaille.X2;
                    pt.Y = myMaille.myFile.Y2;
                    pt.Z = Z1;
                }
                else
                {
                    pt.X = myMaille.X1;
                    pt.Y = myMaille.myFile.Y2;
                    pt.Z = Z1;
                    pt.angle = 270;
                }
            }

            else if (isPalierFin)
            {
                // End landing with Y-span: a short cell uses (X1, Y2) at 270, a longer one (X2,
                // Y2) at 180.
                if (myMaille.longueur <= 0.5f)
                {
                    pt.X = myMaille.X1;
                    pt.Y = myMaille.myFile.Y2;
                    pt.Z = Z1;
                    pt.angle = 270;
                }
                else
                {
                    pt.X = myMaille.X2;
                    pt.Y = myMaille.myFile.Y2;
                    pt.Z = Z1;
                    pt.angle = 180;
                }
            }

            else if (porteeX)
            { pt.X = myMaille.X2; pt.Y = myMaille.myFile.Y1; pt.Z = Z1; pt.angle = 90; }

            else
            {
                // Plain Y-span floor: a short cell uses (X2, Y1) at 90, a longer one (X1, Y1) at
                // the default angle.
                if (myMaille.longueur <= 0.5f)
                {
                    pt.X = myMaille.X2;
                    pt.Y = myMaille.myFile.Y1;
                    pt.Z = Z1;
                    pt.angle = 90;
                }
                else
                {
                    pt.X = myMaille.X1;
                    pt.Y = myMaille.myFile.Y1;
                    pt.Z = Z1;
                }
            }

            plancher = new Plancher(pt, blocPlancher, acces, isPalierFin, porteeX);
        }

        /// <summary>
        /// Supprime un plancher
        /// </summary>
        public void rmPlancher()
        {
            plancher = null;
        }


        /// <summary>
        /// Ajoute un garde corps intérieur spécifique
        /// </summary>
        /// <param name="gcSup1m">hauteur de la suppression</param>
        /// <param name="isGCNonMDS"></param>
        public void addGardeCorpsInt(float gcSup1m, bool isGCNonMDS, bool isPlinthe)
        {
            // The local flag is 0, so the rail starts at (X2, Y2), unmirrored and turned 180.
            int isPorteeX = 0;
            PointInsert pt = new PointInsert();
            if (isPorteeX == 0)
            {
                pt.X = myMaille.X2;
                pt.Y = myMaille.myFile.Y2;
                pt.Z = Z1;
                pt.mirror = Mirror.none;
                pt.angle = 180;
            }
            else
            {
                pt.X = myMaille.X1;
                pt.Y = myMaille.myFile.Y2;
                pt.Z = Z1;
                pt.mirror = Mirror.Y;
            }

            // When the cell has no X guard-rail block, or isGCNonMDS is set, the rail is the moise
            // with either the plinth or an empty plinth name. Otherwise the full rail block is
            // used, with the moise, no plinth and the cell's decalageGardeCorps. The
            // non-short-circuit | evaluates both sides and gives the same result as ||.
            if (string.IsNullOrEmpty(myMaille.BlocGardeCorps_X) | isGCNonMDS)
            {
                if (isPlinthe)
                    gardeCorpsInt = new GardeCorps(pt, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, gcSup1m);
                else
                    gardeCorpsInt = new GardeCorps(pt, myMaille.BlocMoise_X, "", gcSup1m);
            }
            else
                gardeCorpsInt = new GardeCorps(pt, myMaille.BlocGardeCorps_X, myMaille.BlocMoise_X, "", gcSup1m, myMaille.decalageGardeCorps);
        }

        /// <summary>
        /// Same as addGardeCorpsInt with the plinth always on; in the full rail form, the plinth
        /// block is passed as well.
        /// </summary>
        public void addGardeCorpsPlintheInt(float gcSup1m, bool isGCNonMDS)
        {
            int isPorteeX = 0;
            PointInsert pt = new PointInsert();
            if (isPorteeX == 0)
            {
                pt.X = myMaille.X2;
                pt.Y = myMaille.myFile.Y2;
                pt.Z = Z1;
                pt.mirror = Mirror.none;
                pt.angle = 180;
            }
            else
            {
                pt.X = myMaille.X1;
                pt.Y = myMaille.myFile.Y2;
                pt.Z = Z1;
                pt.mirror = Mirror.Y;
            }

            if (string.IsNullOrEmpty(myMaille.BlocGardeCorps_X) | isGCNonMDS)
                gardeCorpsInt = new GardeCorps(pt, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, gcSup1m);
            else
                gardeCorpsInt = new GardeCorps(pt, myMaille.BlocGardeCorps_X, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, gcSup1m, myMaille.decalageGardeCorps);
        }
        /// <summary>
        /// Supprime le garde corps intérieur
        /// </summary>
        public void rmGardeCorpsInt()
        {
            gardeCorpsInt = null;
        }


        /// <summary>
        /// Ajoute un garde corps extérieur spécifique
        /// </summary>
        /// <param name="gcSup1m">hauteur de la suppression</param>
        /// <param name="isGCNonMDS"></param>
        /// <param name="isPlinthe"></param>
        public void addGardeCorpsExt(float gcSup1m, bool isGCNonMDS, bool isPlinthe)
        {
            // The local flag is 0, so the exterior rail starts at (X1, Y1), unmirrored, at the
            // default angle.
            int isPorteeX = 0;
            PointInsert pt = new PointInsert();
            if (isPorteeX == 0)
            {
                pt.X = myMaille.X1;
                pt.Y = myMaille.myFile.Y1;
                pt.Z = Z1;
                pt.mirror = Mirror.none;
            }
            else
            {
                pt.X = myMaille.X1;
                pt.Y = myMaille.myFile.Y1;
                pt.Z = Z1;
                pt.mirror = Mirror.Y;
            }


            // Same block choice as the interior rail, using the cell's X-direction blocks.
            if (string.IsNullOrEmpty(myMaille.BlocGardeCorps_X) | isGCNonMDS)
            {
                if (isPlinthe)
                    gardeCorpsExt = new GardeCorps(pt, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, gcSup1m);
                else
                    gardeCorpsExt = new GardeCorps(pt, myMaille.BlocMoise_X, "", gcSup1m);
            }
            else
                gardeCorpsExt = new GardeCorps(pt, myMaille.BlocGardeCorps_X, myMaille.BlocMoise_X, "", gcSup1m, myMaille.decalageGardeCorps);
        }
        /// <summary>
        /// Exterior variant that always includes the X plinth, in both rail forms.
        /// </summary>
        public void addGardeCorpsPlintheExt(float gcSup1m, bool isGCNonMDS)
        {
            int isPorteeX = 0;
            PointInsert pt = new PointInsert();
            if (isPorteeX == 0)
            {
                pt.X = myMaille.X1;
                pt.Y = myMaille.myFile.Y1;
                pt.Z = Z1;
                pt.mirror = Mirror.none;
            }
            else
            {
                pt.X = myMaille.X1;
                pt.Y = myMaille.myFile.Y1;
                pt.Z = Z1;
                pt.mirror = Mirror.Y;
            }


            if (string.IsNullOrEmpty(myMaille.BlocGardeCorps_X) | isGCNonMDS)
                gardeCorpsExt = new GardeCorps(pt, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, gcSup1m);
            else
                gardeCorpsExt = new GardeCorps(pt, myMaille.BlocGardeCorps_X, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, gcSup1m, myMaille.decalageGardeCorps);
        }

        /// <summary>
        /// Supprime le garde corps extérieur
        /// </summary>
        public void rmGardeCorpsExt()
        {
            gardeCorpsExt = null;
        }

        /// <summary>
        /// Ajoute un garde corps gauche spécifique
        /// </summary>
        /// <param name="gcSup1m">hauteur de la suppression</param>
        /// <param name="isGCNonMDS"></param>
        /// <param name="isPlinthe"></param>
        public void addGardeCorpsG(float gcSup1m, bool isGCNonMDS, bool isPlinthe)
        {
            // The left rail uses the file's Y-direction blocks, from (X1, Y2), unmirrored and
            // turned 270.
            int isPorteeX = 0;
            PointInsert pt = new PointInsert();
            if (isPorteeX == 0)
            {
                pt.X = myMaille.X1;
                pt.Y = myMaille.myFile.Y2;
                pt.Z = Z1;
                pt.mirror = Mirror.none;
                pt.angle = 270;
            }
            else
            {
                pt.X = myMaille.X1;
                pt.Y = myMaille.myFile.Y2;
                pt.Z = Z1;
                pt.mirror = Mirror.Y;
            }


            // Falls back to the moise form when the file has no Y guard-rail block or isGCNonMDS
            // is set.
            if (string.IsNullOrEmpty(myMaille.myFile.BlocGardeCorps_Y) | isGCNonMDS)
            {
                if (isPlinthe)
                    gardeCorpsG = new GardeCorps(pt, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, gcSup1m);
                else
                    gardeCorpsG = new GardeCorps(pt, myMaille.myFile.BlocMoise_Y, "", gcSup1m);
            }
            else
                gardeCorpsG = new GardeCorps(pt, myMaille.myFile.BlocGardeCorps_Y, myMaille.myFile.BlocMoise_Y, "", gcSup1m, myMaille.decalageGardeCorps);
        }
        /// <summary>
        /// Left variant that always includes the Y plinth, in both rail forms.
        /// </summary>
        public void addGardeCorpsPlintheG(float gcSup1m, bool isGCNonMDS)
        {
            int isPorteeX = 0;
            PointInsert pt = new PointInsert();
            if (isPorteeX == 0)
            {
                pt.X = myMaille.X1;
                pt.Y = myMaille.myFile.Y2;
                pt.Z = Z1;
                pt.mirror = Mirror.none;
                pt.angle = 270;
            }
            else
            {
                pt.X = myMaille.X1;
                pt.Y = myMaille.myFile.Y2;
                pt.Z = Z1;
                pt.mirror = Mirror.Y;
            }


            if (string.IsNullOrEmpty(myMaille.myFile.BlocGardeCorps_Y) | isGCNonMDS)
                gardeCorpsG = new GardeCorps(pt, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, gcSup1m);
            else
                gardeCorpsG = new GardeCorps(pt, myMaille.myFile.BlocGardeCorps_Y, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, gcSup1m, myMaille.decalageGardeCorps);
        }
        /// <summary>
        /// Supprime le garde corps gauche
        /// </summary>
        public void rmGardeCorpsG()
        {
            gardeCorpsG = null;
        }

        /// <summary>
        /// Ajoute un garde corps droit spécifique
        /// </summary>
        /// <param name="gcSup1m">hauteur de la suppression</param>
        /// <param name="isGCNonMDS"></param>
        /// <param name="isPlinthe"></param>
        public void addGardeCorpsD(float gcSup1m, bool isGCNonMDS, bool isPlinthe)
        {
            // The right rail starts at (X2, Y1), unmirrored and turned 90, using the file's Y
            // blocks.
            int isPorteeX = 0;
            PointInsert pt = new PointInsert();
            if (isPorteeX == 0)
            {
                pt.X = myMaille.X2;
                pt.Y = myMaille.myFile.Y1;
                pt.Z = Z1;
                pt.mirror = Mirror.none;
                pt.angle = 90;
            }
            else
            {
                pt.X = myMaille.X2;
                pt.Y = myMaille.myFile.Y2;
                pt.Z = Z1;
                pt.mirror = Mirror.Y;
                pt.angle = 270;
            }

            if (string.IsNullOrEmpty(myMaille.myFile.BlocGardeCorps_Y) | isGCNonMDS)
            {
                if (isPlinthe)
                    gardeCorpsD = new GardeCorps(pt, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, gcSup1m);
                else
                    gardeCorpsD = new GardeCorps(pt, myMaille.myFile.BlocMoise_Y, "", gcSup1m);
            }
            else
                gardeCorpsD = new GardeCorps(pt, myMaille.myFile.BlocGardeCorps_Y, myMaille.myFile.BlocMoise_Y, "", gcSup1m, myMaille.decalageGardeCorps);
        }

        /// <summary>
        /// Right variant that always includes the Y plinth, in both rail forms.
        /// </summary>
        public void addGardeCorpsPlintheD(float gcSup1m, bool isGCNonMDS)
        {
            int isPorteeX = 0;
            PointInsert pt = new PointInsert();
            if (isPorteeX == 0)
            {
                pt.X = myMaille.X2;
                pt.Y = myMaille.myFile.Y1;
                pt.Z = Z1;
                pt.mirror = Mirror.none;
                pt.angle = 90;
            }
            else
            {
                pt.X = myMaille.X2;
                pt.Y = myMaille.myFile.Y2;
                pt.Z = Z1;
                pt.mirror = Mirror.Y;
                pt.angle = 270;
            }

            if (string.IsNullOrEmpty(myMaille.myFile.BlocGardeCorps_Y) | isGCNonMDS)
                gardeCorpsD = new GardeCorps(pt, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, gcSup1m);
            else
                gardeCorpsD = new GardeCorps(pt, myMaille.myFile.BlocGardeCorps_Y, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, gcSup1m, myMaille.decalageGardeCorps);
        }

        /// <summary>
        /// Supprime le garde corps droit
        /// </summary>
        public void rmGardeCorpsD()
        {
            gardeCorpsD = null;
        }

        /// <summary>
        /// Ajoute un amarrage gauche
        /// </summary>
        public void addAmarrageG()
        {
            // Anchors sit 0.2 below this level's Z2 on the Y1 edge and use the file's long Y
            // anchor block. The left one is at X1, turned 90.
            PointInsert pt = new PointInsert();
            pt.X = myMaille.X1;
            pt.Y = myMaille.myFile.Y1;
            pt.Z = Z2 - 0.2f;
            pt.angle = 90;
            amarrageG = new Amarrage(pt, myMaille.myFile.BlocAmarrageLong_Y, true);
        }

        /// <summary>
        /// Ajoute un amarrage droite
        /// </summary>
        public void addAmarrageD()
        {
            // The right anchor mirrors the left one: X2, turned 270, same height and block.
            PointInsert pt = new PointInsert();
            pt.X = myMaille.X2;
            pt.Y = myMaille.myFile.Y1;
            pt.Z = Z2 - 0.2f;
            pt.angle = 270;
            amarrageD = new Amarrage(pt, myMaille.myFile.BlocAmarrageLong_Y, true);
        }

        #region Dessin
        /// <summary>
        /// Trace le niveau du plancher dans le .dxf
        /// </summary>
        /// <param name="myPlan"></param>
        public override void tracer(Plan myPlan)
        {
            // Support moises come first. The extra moises 1 above Z1 are drawn only when the
            // structure asks for them and a level exists above this one.
            tracerMoisePlancherX(myPlan);
            tracerMoisePlancherY(myPlan);

            if (myMaille.myFile.myStructure.isMoise1m && myMaille.getUpperNiveau(this) != null)
            {
                tracerMoise1mX(myPlan);
                tracerMoise1mY(myPlan);
            }

            // Each component is drawn only when its is-flag reports that it is present.
            if (isPlancher) plancher.tracer(myPlan);

            if (isDiagoExt) diagoExt.tracer(myPlan);

            if (isDiagoInt) diagoInt.tracer(myPlan);

            if (isDiagoG) diagoG.tracer(myPlan);

            if (isDiagoD) diagoD.tracer(myPlan);

            if (isDiagoHorizontal) diagoHorizontal.tracer(myPlan);

            if (isAmarrageG) amarrageG.tracer(myPlan);

            if (isAmarrageD) amarrageD.tracer(myPlan);

            if (isVoleeMarche) voleeMarche.tracer(myPlan);

            // On each edge an exit takes the place of the rail, so an edge never draws both.
            if (isSortieArriere) sortieArriere.tracer(myPlan);
            else if (isGardeCorpsInt) gardeCorpsInt.tracer(myPlan);

            if (isSortieAvant) sortieAvant.tracer(myPlan);
            else if (isGardeCorpsExt) gardeCorpsExt.tracer(myPlan);

            if (isSortieGauche) sortieGauche.tracer(myPlan);
            else if (isGardeCorpsG) gardeCorpsG.tracer(myPlan);

            if (isSortieDroite) sortieDroite.tracer(myPlan);
            else if (isGardeCorpsD) gardeCorpsD.tracer(myPlan);

            // Posts are drawn last, after every component.
            tracerPoteau(myPlan);
        }

        /// <summary>
        /// Trace les moises de support plancher PoteauAlu sur un palier de sortie faible.
        /// </summary>
        /// <param name="myPlan"></param>
        private void tracerMoisePlancherX(Plan myPlan)
        {
            // A floored level standing on a NiveauPoutreCrab whose X beam offset is 2 draws no X
            // moises at all.
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreX == 2)
                return;

            //MAJ sens inversé sur les plancher renforcée
            bool isRenforcee = false;
            INiveau niv = myMaille.getAfterNiveau(this);

            // A floored X-span cell at least 2 by 2 is reinforced and sets its own field. Failing
            // that, it borrows reinforcement from an X-span reinforced level returned by
            // getAfterNiveau for the Y1 moise only. The local value drives the Y1 moise; the field
            // drives the Y2 moise.
            if (myMaille.longueur >= 2 && myMaille.myFile.largeur >= 2 && isPorteeX && isPlancher)
            {
                isRenforcee = true;
                this.isRenforcee = true;
            }
            else if (niv != null && niv.isRenforcee && niv.isPorteeX)
            {
                isRenforcee = true;
                // The field is cleared only for X-span levels, so a Y-span level keeps any flag
                // that tracerMoisePlancherY sets after this.
                if (isPorteeX)
                    this.isRenforcee = false;
            }
            else
            {
                isRenforcee = false;
                if (isPorteeX)
                    this.isRenforcee = false;
            }

            #region voleeDeMarche Coté - Face

            // The flight needs a reinforced X moise when its angle is 90 (Y1 side) or 270 (Y2
            // side) and longueurNiv is at least 200. addVoleemarche gives these angles only when
            // longueur does not exceed largeur. voleeMarche must already be set.
            bool finVoleeDeMarcheRenforceCoteX = voleeMarche.point.angle == 90 && !(longueurNiv < 200);
            bool finVoleeDeMarcheRenforceFaceX = voleeMarche.point.angle == 270 && !(longueurNiv < 200);

            #endregion

            myPlan.AddEntity(isRenforcee == true || finVoleeDeMarcheRenforceCoteX ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1, 0);

            niv = myMaille.getBeforeNiveau(this);
            // The Y2 moise is drawn only when that edge is not shared: there is no before-level,
            // or it is a wall, a void or a crab beam.
            if (niv == null || niv is NiveauMur || niv is NiveauVide || niv is NiveauPoutreCrab)
            {
                // Raises the Y2 moise towards the landing. Z1 = 1.2 gives roundPalier 1 and an
                // offset of 1. Z1 = 0.8 gives an offset of 1.5. Z1 = 3 gives roundPalier 2 and no
                // offset.
                float roundHauteurNiv = 2 - roundPalier(this.Z1);


                // A cell longer along X keeps this moise at Z1.
                if (myMaille.longueur > myMaille.myFile.largeur)
                {
                    roundHauteurNiv = 0;
                }

                // Reinforced when this level flagged itself and spans X, or when the flight at
                // angle 270 needs support.
                myPlan.AddEntity(this.isRenforcee == true && isPorteeX || finVoleeDeMarcheRenforceFaceX ? myMaille.BlocMoiseR_X : myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, Z1 + roundHauteurNiv, 0);
            }
        }

        /// <summary>
        /// Trace les moises de support plancher PoteauAl sur un palier de sortie faible.
        /// </summary>
        /// <param name="myPlan"></param>
        private void tracerMoisePlancherY(Plan myPlan)
        {
            // Y counterpart: the beam offset is tested on decalagePoutreY, reinforcement on Y-span
            // with getPrevNiveau, and the far moise at X2 depends on getNextNiveau.
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreY == 2)
                return;

            //MAJ sens inversé sur les plancher renforcée
            bool isRenforcee = false;

            INiveau niv = myMaille.getPrevNiveau(this);
            // Runs after tracerMoisePlancherX, so for Y-span levels this decides the final value
            // of the shared isRenforcee field.
            if (myMaille.longueur >= 2 && myMaille.myFile.largeur >= 2 && !isPorteeX && isPlancher)
            {
                isRenforcee = true;
                this.isRenforcee = true;
            }
            else if (niv != null && niv.isRenforcee && !niv.isPorteeX)
            {
                isRenforcee = true;
                if (!isPorteeX)
                    this.isRenforcee = false;
            }
            else
            {
                isRenforcee = false;
                if (!isPorteeX)
                    this.isRenforcee = false;
            }

            #region voleeDeMarche Coté - Face

            bool TenirVoleedeMarcheG = false;
            bool TenirVoleedeMarcheD = false;

            // Angle 180 needs the reinforced X2 moise and angle 0 the X1 moise, when largeurNiv is
            // at least 200. addVoleemarche gives these angles only when longueur exceeds largeur.
            TenirVoleedeMarcheD = voleeMarche.point.angle == 180 && !(largeurNiv < 200);
            TenirVoleedeMarcheG = voleeMarche.point.angle == 0 && !(largeurNiv < 200);
            #endregion
            myPlan.AddEntity(isRenforcee == true || TenirVoleedeMarcheG ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, Z1, 90);

            niv = myMaille.getNextNiveau(this);
            if (niv == null || niv is NiveauMur || niv is NiveauVide || niv is NiveauPoutreCrab)
            {
                // Same offset as in the X method, but zeroed when longueur is less than largeur.
                // With equal sides, both methods keep the offset.
                float roundHauteurNiv = 2 - roundPalier(this.Z1);

                if (myMaille.longueur < myMaille.myFile.largeur)
                {
                    roundHauteurNiv = 0;
                }

                myPlan.AddEntity(this.isRenforcee == true && !isPorteeX || TenirVoleedeMarcheD ? myMaille.myFile.BlocMoiseR_Y : myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1 + roundHauteurNiv, 90);
            }
        }
        /// <summary>
        /// Trace les moises de support des garde corps de 1m sup.
        /// </summary>
        /// <param name="myPlan"></param>
        private void tracerMoise1mX(Plan myPlan)
        {
            // Moises at Z1 + 1 replace missing rails: on Y1 when there is no exterior rail, and on
            // Y2 when there is no interior rail and the edge is not shared.
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreX == 2)
                return;

            if (!isGardeCorpsExt)
                myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y1, Z1 + 1, 0);


            if (!isGardeCorpsInt)
            {
                INiveau niv = myMaille.getBeforeNiveau(this);
                if (niv == null || niv is NiveauMur || niv is NiveauVide || niv is NiveauPoutreCrab)
                    myPlan.AddEntity(myMaille.BlocMoise_X, myMaille.X1, myMaille.myFile.Y2, Z1 + 1, 0);
            }
        }

        /// <summary>
        /// Maps a height onto half-unit steps: above 0.5 up to 1 gives 0.5, above 1 up to 1.5 gives
        /// 1, above 1.5 up to 2 gives 1.5. Anything at or below 0.5, or above 2, gives 2; for
        /// example 0.3 and 2.7 both give 2.
        /// </summary>
        private float roundPalier(float hauteur)
        {
            float roundHauteurNiv = 2;


            if (hauteur > 0.5 && hauteur <= 1)

                roundHauteurNiv = 0.5f;

            else if (hauteur > 1 && hauteur <= 1.5f)

                roundHauteurNiv = 1f;

            else if (hauteur > 1.5 && hauteur <= 2)

                roundHauteurNiv = 1.5f;


            return roundHauteurNiv;
        }

        /// <summary>
        /// Trace les moises de support des garde corps de 1m sup.
        /// </summary>
        /// <param name="myPlan"></param>
        private void tracerMoise1mY(Plan myPlan)
        {
            // Y counterpart: a moise 1 above Z1 on X1 without a left rail, and on X2 without a
            // right rail when the next level is absent or is a wall, void or crab beam.
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreY == 2)
                return;

            if (!isGardeCorpsG)
                myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X1, myMaille.myFile.Y1, Z1 + 1, 90);

            if (!isGardeCorpsD)
            {
                INiveau niv = myMaille.getNextNiveau(this);
                if (niv == null || niv is NiveauMur || niv is NiveauVide || niv is NiveauPoutreCrab)
                    myPlan.AddEntity(myMaille.myFile.BlocMoise_Y, myMaille.X2, myMaille.myFile.Y1, Z1 + 1, 90);
            }
        }




        #endregion
    }
}
