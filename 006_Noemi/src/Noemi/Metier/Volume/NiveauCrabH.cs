/*
 * Builds and draws the floor of one mesh level. addPlancherH checks the levels above and below to
 * decide whether this floor gives access. It then picks one of four insertion points, creates the
 * Plancher and sets the four GardeCorps fields. tracer draws the floor and its posts only when the
 * plancher field is set. tracerPotelet repeats the 0.7 offset used for the rails, so the two
 * values must change together.
 */
using System;

namespace Noemi.Metier.Volume
{
    public class NiveauCrabH : NiveauCrab
    {

        /// <summary>
        /// Returns false for this level type, even after addPlancherH has built a floor.
        /// </summary>
        public override bool isPlancher
        {
            get
            {
                return false;
            }
        }

        public void addPlancherH(string blockName, bool porteeX,
            string blockG, string blockP, int indexNiv)
        {
            float offset = 0.7f;
            // Définir le cas de fonctionnement :
            bool isAcces = false;
            // Either neighbour is enough: access holds when a level above or below exists, is an
            // access level and is not inverted.
            INiveau niveauSup = myMaille.getUpperNiveau(this);
            if (niveauSup != null && niveauSup.isAcces
                    && !niveauSup.isInverse)
            {
                isAcces = true;
            }

            INiveau niveauInf = myMaille.getLowerNiveau(this);
            if (niveauInf != null && niveauInf.isAcces
                    && !niveauInf.isInverse)
            {
                isAcces = true;
            }

            // Paramètres obligatoires : écarter la fonctionnalité si l'utilisateur n'a pas défini ces paramètres.
            if (String.IsNullOrEmpty(blockName))
                return;
            if (String.IsNullOrEmpty(blockG))
                return;
            if (String.IsNullOrEmpty(blockP))
                return;

            // Any empty block name makes the method return above, before plancher or any rail is
            // assigned, so values from an earlier call stay in place.
            PointInsert pi = new PointInsert();
            // Étape 1 : définir l'extrémité retenue
            if (isAcces & porteeX)
            {
                // Accès au bas côté droit 
                pi.X = myMaille.X2 - offset;
                // With access and porteeX, the point sits one offset inside X2 on the Y2 edge; for
                // example, X2 = 10 gives X = 9.3.
                pi.Y = myMaille.myFile.Y2;
                pi.Z = Z1;
                pi.angle = 270;
            }
            else if (isAcces)
            {
                // Accès au bas côté Gauche pour portée sur Y.
                pi.X = myMaille.X2;
                pi.Y = myMaille.myFile.Y1 + offset;
                pi.Z = Z1;
                pi.angle = 180;
            }
            else if (porteeX)
            {   // Accès au haut côté droit
                pi.X = myMaille.X2;
                pi.Y = myMaille.myFile.Y1;
                pi.Z = Z1;
                pi.angle = 90;
            }
            else
            {
                // Cas par défaut : Accès au haut côté gauche et portée sur Y
                pi.X = myMaille.X1;
                // angle is not assigned in this branch, so it keeps whatever value a new
                // PointInsert starts with.
                pi.Y = myMaille.myFile.Y1;
                pi.Z = Z1;
            }


            // Créer le plancher
            this.plancher = new Plancher(pi, blockName, true, isAcces, porteeX);

            // Étape 2 : Créer les gardes corps pour CRAB-H
            // 2A : La portée est le long des axes X :
            if (porteeX)
            {
                // A new PointInsert is built for each rail, so no two rails share one point
                // object. Along X, the inner and outer rails stand one offset back from X2, on the
                // Y2 and Y1 edges, and take the caller's blocks. The side rails use the file's Y
                // blocks turned 90 degrees.
                pi = new PointInsert();
                pi.X = myMaille.X2 - offset;
                pi.Y = myMaille.myFile.Y2;
                pi.Z = Z1;
                gardeCorpsInt = new GardeCorps(pi, blockG, blockP, 1.5f);

                pi = new PointInsert();
                pi.X = myMaille.X2 - offset;
                pi.Y = myMaille.myFile.Y1;
                pi.Z = Z1;
                gardeCorpsExt = new GardeCorps(pi, blockG, blockP, 1.5f);

                pi = new PointInsert();
                pi.X = myMaille.X2 - offset;
                pi.Y = myMaille.myFile.Y1;
                pi.Z = Z1;
                pi.angle = 90;
                gardeCorpsG = new GardeCorps(pi, myMaille.myFile.BlocMoise_Y,
                    myMaille.myFile.BlocPlinthe_Y, 1.5f);

                pi = new PointInsert();
                pi.X = myMaille.X2;
                pi.Y = myMaille.myFile.Y1;
                pi.Z = Z1;
                pi.angle = 90;
                gardeCorpsD = new GardeCorps(pi, myMaille.myFile.BlocMoise_Y,
                    myMaille.myFile.BlocPlinthe_Y, 1.5f);
            }
            else // 2B : La portée est le long des axes Y :
            {
                // Along Y the roles swap. The inner and outer rails sit at X1 with the mesh's X
                // blocks, and the caller's blocks go on the side rails at X1 and X2.
                pi = new PointInsert();
                pi.X = myMaille.X1;
                pi.Y = myMaille.myFile.Y1 + offset;
                pi.Z = Z1;
                gardeCorpsInt = new GardeCorps(pi, myMaille.BlocMoise_X,
                    myMaille.BlocPlinthe_X, 1.5f);

                pi = new PointInsert();
                pi.X = myMaille.X1;
                pi.Y = myMaille.myFile.Y1;
                pi.Z = Z1;
                gardeCorpsExt = new GardeCorps(pi, myMaille.BlocMoise_X,
                    myMaille.BlocPlinthe_X, 1.5f);

                pi = new PointInsert();
                pi.X = myMaille.X1;
                pi.Y = myMaille.myFile.Y1;
                pi.Z = Z1;
                pi.angle = 90;
                gardeCorpsG = new GardeCorps(pi, blockG, blockP, 1.5f);

                pi = new PointInsert();
                pi.X = myMaille.X2;
                pi.Y = myMaille.myFile.Y1;
                pi.Z = Z1;
                pi.angle = 90;
                gardeCorpsD = new GardeCorps(pi, blockG, blockP, 1.5f);
            }


            return;

        }

        public override void tracer(Plan myPlan)
        {
            // The base drawing runs first, so the floor and posts are added on top of it.
            base.tracer(myPlan);
            if (this.plancher != null)
            {
                this.plancher.tracer(myPlan);
                this.tracerPotelet(myPlan);
            }
        }

        public void tracerPotelet(Plan myPlan)
        {
            // Must equal the offset in addPlancherH, so that posts and rails stay aligned.
            float offset = 0.7f;
            // Branches on isPorteeX, not on the porteeX argument of addPlancherH, so posts follow
            // the rails only when the two agree. Each of the two ends gets a 25pot entity just
            // below Z1 and a 25df entity above it. With isPorteeX they stand one offset back from
            // X2 on both Y edges; otherwise they stand at Y1 plus the offset on both X edges.
            if (isPorteeX)
            {
                myPlan.AddEntity("25pot", myMaille.X2 - offset, myMaille.myFile.Y1, Z1 - 0.014f, 90f);
                myPlan.AddEntity("25df", myMaille.X2 - offset, myMaille.myFile.Y1, Z1 + 1.585f, 0f, false, false, true);
                myPlan.AddEntity("25pot", myMaille.X2 - offset, myMaille.myFile.Y2, Z1 - 0.014f, 90f);
                myPlan.AddEntity("25df", myMaille.X2 - offset, myMaille.myFile.Y2, Z1 + 1.585f, 0f, false, false, true);

            }
            else
            {
                myPlan.AddEntity("25pot", myMaille.X1, myMaille.myFile.Y1 + offset, Z1 - 0.014f, 0f);
                myPlan.AddEntity("25df", myMaille.X1, myMaille.myFile.Y1 + offset, Z1 + 1.585f, 0f, false, false, true);
                myPlan.AddEntity("25pot", myMaille.X2, myMaille.myFile.Y1 + offset, Z1 - 0.014f, 0f);
                myPlan.AddEntity("25df", myMaille.X2, myMaille.myFile.Y1 + offset, Z1 + 1.585f, 0f, false, false, true);
            }
        }
    }
}
