/*
 * Models a crab clearance level that carries a moise and a diagonal. It draws the level's face in
 * 2D, places a pair of short posts at a corner only when the meshes on both neighbouring sides of
 * that corner are clearances or "bidon", places each guardrail at a fixed corner of the mesh, and
 * copies itself together with its floor and ties. Each corner method checks the file's
 * neighbouring meshes and levels, appends two posts to that corner's list, calls
 * setPetitsPoteauxMaillesAdjacentes with the corner's name, and returns the corner's offset.
 */
using Noemi.Metier.Volume.ParamInterface;

namespace Noemi.Metier.Volume
{
    public class NiveauDegagementMoiseDiagCrab : NiveauCrab
    {
        /// <summary>
        /// Builds the level from an existing multidirectional level through the base constructor.
        /// Unlike the parameterless constructor, it does not set hauteur here.
        /// </summary>
        public NiveauDegagementMoiseDiagCrab(IMultidirectionnel niv)
            : base(niv)
        { }

        public NiveauDegagementMoiseDiagCrab()
        {
            // The parameterless constructor is the one copier uses, and it fixes the height at 2.
            hauteur = 2;
        }

        #region ParamNiveau2D

        /// <summary>
        /// Draws the face view in a fixed order: posts, moise, ties, access, one diagonal, at most
        /// one guardrail, the colouring, and then the consoles.
        /// </summary>
        public override void ParamNiveau2DFace(IParamNiveau2D niv2Df)
        {
            niv2Df.createPoteaux();
            niv2Df.createMoise();

            // Holds the level before this one, which only the last guardrail fallback reads.
            INiveau myPrecNiv = myMaille.getBeforeNiveau(this);

            bool isAmarD = isAmarrageD;
            bool isAmarG = isAmarrageG;

            if (isAmarD)
            {
                // The flag false selects the right tie and true the left one. Each tie passes its
                // own long/short flag.
                niv2Df.createAmarrage(false, amarrageD.isLong);

            }

            if (isAmarG)
            {
                niv2Df.createAmarrage(true, amarrageG.isLong);

            }

            if (isAcces)
            {
                niv2Df.createAcces(plancher.isInverse);

            }

            // A single diagonal is drawn whether the inner diagonal, the outer one or both are
            // present.
            if (isDiagoInt || isDiagoExt)
            {
                niv2Df.createDiag();
            }

            // Only the first matching branch draws a guardrail, checked in this order: the outer
            // guardrail with its own moise flag, a console level after this one (forced moise),
            // the inner guardrail, then a console level before this one. For example, with no
            // outer guardrail, an inner guardrail and a console level after, the console branch
            // wins and draws with true.
            if (isGardeCorpsExt)
            {
                niv2Df.createGardeCorps(gardeCorpsExt.isGCMoise);
            }
            else if (myMaille.getAfterNiveau(this) != null && myMaille.getAfterNiveau(this) is NiveauConsole)
            {
                niv2Df.createGardeCorps(true);
            }
            else if (isGardeCorpsInt)
            {
                niv2Df.createGardeCorps(gardeCorpsInt.isGCMoise);
            }
            else if (myPrecNiv != null && myPrecNiv is NiveauConsole)
            {
                niv2Df.createGardeCorps(true);
            }

            // Colouring comes after the guardrails and before the consoles are drawn.
            niv2Df.colorierNiv(isSurbrillance);

            if (isConsoleG)
            {
                // The flag true draws the left console and false the right one.
                niv2Df.createConsole(true);
            }

            if (isConsoleD)
            {
                niv2Df.createConsole(false);
            }
        }

        #endregion ParamNiveau2D

        /// <summary>
        /// Handles the front-left corner at (X1, Y1). Posts are added only when the previous mesh
        /// and the mesh after are each a clearance or bidon, meaning missing, empty, or holding a
        /// NiveauVide level at this height. Otherwise nothing is added and the incoming offset is
        /// returned as is. The parameters embase, premierMontantListe and decalageFutur are not
        /// read.
        /// </summary>
        public override float addPoteauAvantGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            bool isMailleAvantBidon = (myMaille.myFile.getPrevMaille(myMaille) == null || myMaille.myFile.getPrevMaille(myMaille).isVide) || myMaille.getPrevNiveau(this) is NiveauVide;
            bool isMailleApresBidon = myMaille.myFile.getAfterMaille(myMaille) == null || myMaille.myFile.getAfterMaille(myMaille).isVide || myMaille.getAfterNiveau(this) is NiveauVide;
            // Because of short-circuiting, getAfterMaille is dereferenced here only when the mesh
            // is not bidon, so it cannot be null at that point. The same holds for the previous
            // mesh on the next line.
            bool isMailleDegApres = isMailleApresBidon || myMaille.myFile.getAfterMaille(myMaille).isDegagement;
            bool isMailleDegAvant = isMailleAvantBidon || myMaille.myFile.getPrevMaille(myMaille).isDegagement;

            if (isMailleDegApres && isMailleDegAvant)
            {
                // When both neighbours are real clearances, the upper post is a 25m200 and the
                // offset is 0.25. When either neighbour is bidon, a 25m300 and an offset of 1.25
                // are used instead, so the result is exactly 1 higher.
                decalage=0.25f;
                string codePrecedent = "25m200";

                if (isMailleAvantBidon || isMailleApresBidon)
                {
                    codePrecedent = "25m300";
                    decalage = 1.25f;
                }

                // A 25df goes at Z1, then the chosen post goes 0.25 above it, both at the mesh's
                // X1 and the file's Y1.
                addPoteauListe("25df", listePetitsPoteauxAvantGauche, Z1, myMaille.X1, myMaille.myFile.Y1, Mirror.none);
                addPoteauListe(codePrecedent, listePetitsPoteauxAvantGauche, Z1 + 0.25f, myMaille.X1, myMaille.myFile.Y1, Mirror.none);

                // Called only once both posts are in this corner's list.
                setPetitsPoteauxMaillesAdjacentes("poteauAvantGauche");
                return decalage;
            }

            return decalage;
        }

        /// <summary>
        /// Handles the front-right corner at (X2, Y1). It applies the same rule as front-left but
        /// tests the next mesh and its level instead of the previous one.
        /// </summary>
        public override float addPoteauAvantDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            bool isMailleAvantBidon = myMaille.myFile.getNextMaille(myMaille) == null || myMaille.myFile.getNextMaille(myMaille).isVide || myMaille.getNextNiveau(this) is NiveauVide;
            bool isMailleApresBidon = myMaille.myFile.getAfterMaille(myMaille) == null || myMaille.myFile.getAfterMaille(myMaille).isVide || myMaille.getAfterNiveau(this) is NiveauVide;
            bool isMailleDegApres = isMailleApresBidon || myMaille.myFile.getAfterMaille(myMaille).isDegagement;
            bool isMailleDegAvant = isMailleAvantBidon || myMaille.myFile.getNextMaille(myMaille).isDegagement;

            if (isMailleDegApres && isMailleDegAvant)
            {
                string codePrecedent = "25m200";
                decalage = 0.25f;

                if (isMailleAvantBidon || isMailleApresBidon)
                {
                    codePrecedent = "25m300";
                    decalage = 1.25f;
                }

                addPoteauListe("25df", listePetitsPoteauxAvantDroit, Z1, myMaille.X2, myMaille.myFile.Y1, Mirror.none);
                addPoteauListe(codePrecedent, listePetitsPoteauxAvantDroit, Z1+0.25f, myMaille.X2, myMaille.myFile.Y1, Mirror.none);

                setPetitsPoteauxMaillesAdjacentes("poteauAvantDroit");
                return decalage;
            }

            return decalage;
        }

        /// <summary>
        /// Handles the rear-left corner at (X1, Y2). It tests the previous mesh and the mesh
        /// before, and chooses the taller post differently from the front corners.
        /// </summary>
        public override float addPoteauArriereGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            bool isMailleAvantBidon = (myMaille.myFile.getPrevMaille(myMaille) == null || myMaille.myFile.getPrevMaille(myMaille).isVide) || myMaille.getPrevNiveau(this) is NiveauVide;
            bool isMailleApresBidon = myMaille.myFile.getBeforeMaille(myMaille) == null || myMaille.myFile.getBeforeMaille(myMaille).isVide || myMaille.getBeforeNiveau(this) is NiveauVide;
            bool isMailleDegApres = isMailleApresBidon || myMaille.myFile.getBeforeMaille(myMaille).isDegagement;
            bool isMailleDegAvant = isMailleAvantBidon || myMaille.myFile.getPrevMaille(myMaille).isDegagement;

            if (isMailleDegApres && isMailleDegAvant)
            {
                string codePrecedent = "25m200";
                decalage = 0.25f ;

                // At the rear, a bidon previous mesh always switches to 25m300. A bidon mesh
                // before switches only when the structure has isGCInt set. For example, if the
                // previous mesh is a clearance, the mesh before is missing and isGCInt is false,
                // the result is 25df + 25m200 and a return of 0.25.
                if (isMailleAvantBidon == true || (isMailleApresBidon == true && myMaille.myFile.myStructure.isGCInt == true))
                {

                    decalage = 1.25f  ;
                    codePrecedent = "25m300";
                }

                addPoteauListe("25df", listePetitsPoteauxArriereGauche, Z1, myMaille.X1, myMaille.myFile.Y2, Mirror.none);
                addPoteauListe(codePrecedent, listePetitsPoteauxArriereGauche,Z1+0.25f, myMaille.X1, myMaille.myFile.Y2, Mirror.none);

                setPetitsPoteauxMaillesAdjacentes("poteauArriereGauche");
                return decalage;
            }

            return decalage;
        }

        /// <summary>
        /// Handles the rear-right corner at (X2, Y2). It mirrors rear-left but tests the next mesh
        /// instead of the previous one.
        /// </summary>
        public override float addPoteauArriereDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            bool isMailleAvantBidon = myMaille.myFile.getNextMaille(myMaille) == null || myMaille.myFile.getNextMaille(myMaille).isVide || myMaille.getNextNiveau(this) is NiveauVide;
            bool isMailleApresBidon = myMaille.myFile.getBeforeMaille(myMaille) == null || myMaille.myFile.getBeforeMaille(myMaille).isVide || myMaille.getBeforeNiveau(this) is NiveauVide;
            bool isMailleDegApres = isMailleApresBidon || myMaille.myFile.getBeforeMaille(myMaille).isDegagement;
            bool isMailleDegAvant = isMailleAvantBidon || myMaille.myFile.getNextMaille(myMaille).isDegagement;

            if (isMailleDegApres && isMailleDegAvant)
            {
                string codePrecedent = "25m200";
                decalage = 0.25f;

                if (isMailleAvantBidon == true || (isMailleApresBidon == true && myMaille.myFile.myStructure.isGCInt == true))
                {

                    decalage = 1.25f ;
                    codePrecedent = "25m300";
                }

                addPoteauListe("25df", listePetitsPoteauxArriereDroit, Z1, myMaille.X2, myMaille.myFile.Y2, Mirror.none);
                addPoteauListe(codePrecedent, listePetitsPoteauxArriereDroit, Z1+0.25f, myMaille.X2, myMaille.myFile.Y2, Mirror.none);

                setPetitsPoteauxMaillesAdjacentes("poteauArriereDroit");
                 return decalage;
            }

            return decalage;
        }       


        /// <summary>
        /// Because cote is fixed at 0, only the first branch runs. The inner guardrail is inserted
        /// at (X2, Y2) rotated 180, using the mesh's X-direction moise and plinth blocks.
        /// </summary>
        public override void addGardeCorpsInt(float gcSup1m)
        {
            int cote = 0;

            PointInsert pt = new PointInsert();

            if (cote == 0)
            {
                pt.X = myMaille.X2;
                pt.Y = myMaille.myFile.Y2;
                pt.Z = Z1;
                pt.mirror = Mirror.none;
                pt.angle = 180;
            }
            else
            {
                pt.X = myMaille.X1 ;
                pt.Y = myMaille.myFile.Y2;
                pt.Z = Z1;
                pt.mirror = Mirror.Y;
            }
            this.gardeCorpsInt = new GardeCorps(pt, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, gcSup1m);
        }

        /// <summary>
        /// The outer guardrail goes at (X1, Y1) with no angle set here, using the X-direction
        /// blocks.
        /// </summary>
        public override void addGardeCorpsExt(float gcSup1m)
        {
            int cote = 0;

            PointInsert pt = new PointInsert();

            if (cote == 0)
            {
                pt.X = myMaille.X1;
                pt.Y = myMaille.myFile.Y1;
                pt.Z = Z1;
                pt.mirror = Mirror.none;
            }
            else
            {
                pt.X = myMaille.X1;
                pt.Y = myMaille.myFile.Y1 ;
                pt.Z = Z1;
                pt.mirror = Mirror.Y;
            }
            this.gardeCorpsExt = new GardeCorps(pt, myMaille.BlocMoise_X, myMaille.BlocPlinthe_X, gcSup1m);
        }

        /// <summary>
        /// The left guardrail goes at (X1, Y2) rotated 270, using the file's Y-direction moise and
        /// plinth blocks.
        /// </summary>
        public override void addGardeCorpsG(float gcSup1m)
        {
            int cote = 0;

            PointInsert pt = new PointInsert();

            if (cote == 0)
            {
                pt.X = myMaille.X1 ;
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

            this.gardeCorpsG = new GardeCorps(pt, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, gcSup1m);
        }

        /// <summary>
        /// The right guardrail goes at (X2, Y1) rotated 90, using the Y-direction blocks.
        /// </summary>
        public override void addGardeCorpsD(float gcSup1m)
        {
            int cote = 0;

            PointInsert pt = new PointInsert();

            if (cote == 0)
            {
                pt.X = myMaille.X2 ;
                pt.Y = myMaille.myFile.Y1;
                pt.Z = Z1;
                pt.mirror = Mirror.none;
                pt.angle = 90;
            }
            else
            {
                pt.X = myMaille.X2;
                pt.Y = myMaille.myFile.Y2 ;
                pt.Z = Z1;
                pt.mirror = Mirror.Y;
                pt.angle = 270;
            }
            this.gardeCorpsD = new GardeCorps(pt, myMaille.myFile.BlocMoise_Y, myMaille.myFile.BlocPlinthe_Y, gcSup1m);
        }

        /// <summary>
        /// A floor, when this level has one, is first removed and rebuilt on this instance with
        /// its access and span, then the copy gets its own copy of it.
        /// </summary>
        public override INiveau copier()
        {
            NiveauDegagementMoiseDiagCrab nivD = new NiveauDegagementMoiseDiagCrab();
            // copierINiv transfers the shared level state before the floor and ties are handled.
            this.copierINiv(nivD);

            // The access and span flags are read before rmPlancher, so the rebuilt floor on this
            // instance keeps them.
            bool acces = this.isAcces;
            bool porteeX = this.isPorteeX;
            if (this.isPlancher)
            {
                rmPlancher();
                addPlancher(acces, porteeX);
            }
            // This second check reads isPlancher again after the rebuild, then gives the copy a
            // copy of the rebuilt floor.
            if (this.isPlancher)
            {
                nivD.plancher = this.plancher.copier();
            }

            if (this.isAmarrageG)
            {
                // Each tie gets a copy of its insertion point, while the original's bloc value and
                // isLong flag are passed as they are.
                nivD.amarrageG = new Amarrage(this.amarrageG.point.copier(), this.amarrageG.bloc, amarrageG.isLong);
            }

            if (this.isAmarrageD)
            {
                nivD.amarrageD = new Amarrage(this.amarrageD.point.copier(), this.amarrageD.bloc, amarrageD.isLong);
            }

            return nivD;
        }
    }
}
