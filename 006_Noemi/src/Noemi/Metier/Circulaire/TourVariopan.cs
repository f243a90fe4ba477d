/*
 * Draws a vertical stack of pieces for one tower into a Plan. tracerBase must run before
 * tracerTour, because it stores the corner points A–D and the starting height. tracerTour sizes a
 * tube from the C–D distance and places a first piece at B. It then walks down from the top floor
 * in steps of 2, placing pieces at B, optional tubes at D and C, and a block at A. Each level
 * height is recorded in listeHauteurNiv. copier rebuilds the tower from its constructor arguments.
 */
using Noemi.Utilitaires;
using Noemi.Utilitaires.DAO;
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace Noemi.Metier.Circulaire
{
    public class TourVariopan : TourCirculaire
    {
        private ConfigurationPoteau depart;
        /// <summary>
        /// Stays 0 until tracerBase sets it.
        /// </summary>
        private float hauteurEnCourApresDepart;
        private string typeGC;
        private String blocVario;

        private DiagRose tubeInt;

        /// <summary>
        /// Level heights in descending order, appended by tracerTour and never cleared, so a second
        /// call adds to the list; not written to XML.
        /// </summary>
        [XmlIgnore] public List<double> listeHauteurNiv  = new List<double>();

        public TourVariopan(double distance, double rotationTour, ConfigurationPoteau depart, string typeGC, string blocVario)
            : base(distance, rotationTour)
        {
            this.depart = depart;
            this.hauteurEnCourApresDepart = 0;
            this.typeGC = typeGC;
            this.blocVario = blocVario;
        }

        public override void tracerBase(Plan myPlan, float hauteurPlancherBas, float hauteurPlancherHaut, Point A, Point B, Point C, Point D)
        {
            setA(A); setB(B); setC(C); setD(D);
            // For example, a floor at 3.0 plus a departure offset of 0.5 gives a start height of
            // 3.5.
            this.hauteurEnCourApresDepart = hauteurPlancherBas + this.depart.hauteurPlancherBas;
        }

        public override void tracerTour(Plan myPlan, float hauteurPlancherHaut)
        {
            float debut = hauteurEnCourApresDepart;
            // Straight-line distance from C to D; the thresholds below compare it multiplied by
            // 100.
            float longueurD2_D3 = (float)Math.Sqrt(Math.Pow((D.X - C.X), 2) + Math.Pow((D.Y - C.Y), 2));
            int numTube = 180;
            string nomTube = "t";
            // For example, a length of 1.35 gives 135 and tube 150, 1.20 gives 140, and 1.05 gives
            // 125; 1.40 or more keeps 180.
            if ((longueurD2_D3*100) < 140 && (longueurD2_D3 * 100) >= 130) numTube = 150;
            else if ((longueurD2_D3 * 100) < 130 && (longueurD2_D3 * 100) >= 110) numTube = 140;
            else if ((longueurD2_D3 * 100) < 110) numTube = 125;

            // For example, a size of 150 gives the name "t150".
            nomTube += numTube.ToString();
            tubeInt = new DiagRose(nomTube, numTube, longueurD2_D3);
            
            float fin = hauteurEnCourApresDepart;
            // The loop's lower bound sits 0.25 below the start height, or 0.25 above it for a
            // facade departure: a start of 3.5 gives 3.25 or 3.75.
            if (!depart.isDepartFacade) fin -= 0.25f;
            else fin += 0.25f;

            // Converts rotationTour from radians to degrees and adds 90.
            myPlan.AddEntity("lc150", (float)B.X, (float)B.Y, debut, (float)(90 + ((rotationTour * 180) / Math.PI)));
            placerTube(myPlan, debut + 0.1f, D, C, tubeInt.nomDiag, (float)((Math.PI / 2) + rotationTour), false, (float)(tubeInt.longueurDiagMoyen / 100));

            // With a top floor of 10, levels fall at 9.9808, 7.9808 and so on while they stay at
            // or above fin; if fin is above the first level, nothing is placed.
            for (float i = hauteurPlancherHaut - 0.0192f; i >= fin; i -= 2f)
            {
                myPlan.AddEntity("lc150", (float)B.X, (float)B.Y, i+0.5f, 90 + (float)((rotationTour * 180) / Math.PI));
                myPlan.AddEntity("lc150", (float)B.X, (float)B.Y, i + 1, (float)(90 + ((rotationTour * 180) / Math.PI)));
                // Tubes at 0.6 and 1.1 above the level are added only for this type; the B pieces
                // and the A block are placed for every type.
                if (typeGC == TypeGCIntExt)
                {
                    placerTube(myPlan, i + 0.6f, D, C, tubeInt.nomDiag, (float)((Math.PI / 2) + rotationTour), false, (float)(tubeInt.longueurDiagMoyen / 100));
                    placerTube(myPlan, i + 1.1f, D, C, tubeInt.nomDiag, (float)((Math.PI / 2) + rotationTour), false, (float)(tubeInt.longueurDiagMoyen / 100));
                }

                myPlan.AddEntity("pl150", (float)B.X, (float)B.Y, i, (float)(90 + ((rotationTour * 180) / Math.PI)));
                
                // The 270 offset turns the block 180 degrees from the pieces at B.
                myPlan.AddEntity(blocVario, (float)A.X, (float)A.Y, i, (float)(270 +((rotationTour * 180) / Math.PI)));
                listeHauteurNiv.Add(i);
            }
        }


        /// <summary>
        /// Pose les tubes
        /// </summary>
        /// <param name="myPlan">le plan pour tracer</param>
        /// <param name="hauteurPlancherEnCours">hauteur pour le tracé</param>
        /// <param name="to1">coordonnées du poteau 1</param>
        /// <param name="to2">coordonnées du poteau 2</param>
        /// <param name="tube">nom du tube</param>
        /// <param name="rotation">rotation </param>
        /// <param name="isExt">Pour placer le tube en intérieur false ou extérieur true</param>
        /// <param name="EcartMoyen">écart moyen du tube</param>
        private void placerTube(Plan myPlan, float hauteurPlancherEnCours, Point to1, Point to2, string tube, float rotation, bool isExt, float EcartMoyen)
        {
            //Pose des supports
            myPlan.AddEntity("TORT4049", (float)to1.X, (float)to1.Y, hauteurPlancherEnCours, (float)(270 + (rotationTour * 180) / Math.PI));
            // Supports go at both points, and the tube itself is placed relative to the second
            // one.
            myPlan.AddEntity("TORT4049", (float)to2.X, (float)to2.Y, hauteurPlancherEnCours, (float)(270 + (rotationTour * 180) / Math.PI));

            // Pose des tubes
            Point to = to2.mooveXPointRotate(rotationTour, -0.055F);
            // Shifts 0.055 back along the tower's rotated X axis, then back by the average spacing
            // along its rotated Y axis.
            to = to.mooveYPointRotate(rotationTour, -EcartMoyen);
            myPlan.AddEntity(tube, (float)to.X, (float)to.Y, hauteurPlancherEnCours, (float)(90 + ((rotationTour * 180) / Math.PI)));

        }

        public override TourCirculaire copier()
        {
            // The new instance starts with an empty listeHauteurNiv and no tube, because only the
            // constructor arguments are passed on.
            TourCirculaire tourCopie = new TourVariopan(distance, rotationTour, depart, typeGC, blocVario);
            copierTourCirculaire(ref tourCopie);
            return tourCopie;
        }
    }
}
