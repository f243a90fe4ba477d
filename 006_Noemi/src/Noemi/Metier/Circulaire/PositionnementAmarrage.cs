/*
 * Places a mooring block for a circular structure on a plan. The constructor turns the
 * post-to-mooring distance into an angular offset, in degrees, seen from the centre.
 * placerAmarrage uses that offset, the side and the tower rotation to orient either one block or a
 * connector plus a block. copier rebuilds an instance from new distances, keeping this instance's
 * amarrage and typeRaccord.
 */
using System;

namespace Noemi.Metier.Circulaire
{
    public class PositionnementAmarrage
    {
        public float angle;
        public float distanceCentreAmarrage;

        public Amarrage amarrage;
        public string typeRaccord;

        public PositionnementAmarrage() { }

        public PositionnementAmarrage(float distancePoteauFacade, float diametre, float distancePoteauAmarrage, Amarrage amarrage, float longueurMaille, string typeRaccord)
        {
            // distancePoteauFacade is divided by 100 before being added to the radius. For
            // example, 40 and diametre 20 give 10.4; with distancePoteauAmarrage 1.04 the result
            // is asin(0.1), about 5.74°. A ratio above 1 gives NaN.
            this.angle = (float)Math.Asin((double)(distancePoteauAmarrage / (distancePoteauFacade / 100f + diametre / 2))) * 180 / (float)Math.PI;

            this.distanceCentreAmarrage = diametre / 2;
            this.amarrage = amarrage;
            this.typeRaccord = typeRaccord;
        }

        public void placerAmarrage(Plan myplan, Noemi.Utilitaires.DAO.Point pos, float hauteurAmarrage, TypeAmarrage typeAmarrage, float rotation, bool isAmarrageCourt, float distancePlancherFacade, string blocCaleButon, bool isAmarrageDroite, float angleRotationTour)
        {

            // Nothing is drawn when the tarpaulin id is "aucun" or "aDeterminer".
            if (this.amarrage.typeBache.idp != "aucun" && this.amarrage.typeBache.idp != "aDeterminer")
            {
                string blocAmarrage = "SC_Amarrage_court";
                float rotationBloc = 90;
                float rotationBache = rotation;

                // The offset is added on the left side and subtracted on the right, so the two
                // sides mirror each other around rotation.
                if (isAmarrageDroite == false) { rotationBache = rotation + angle + angleRotationTour; }
                else { rotationBache = rotation - angle - angleRotationTour; }

                // demiMoise adds a single short or long block at pos, turned 90° from
                // rotationBache.
                if (typeAmarrage.idp == "demiMoise")
                {
                    if (!isAmarrageCourt) blocAmarrage = "SC_Amarrage_long";
                    myplan.AddEntity(blocAmarrage, (float)pos.X, (float)pos.Y, hauteurAmarrage - 0.1f, rotationBache + rotationBloc);
                }
                else
                {
                    string epaisseurEmbase = "150";
                    // Base thickness by distance: up to 10 gives 150, strictly between 10 and 25
                    // gives 300, and 25 or more gives 600. So exactly 10 gives 150, and exactly 25
                    // gives 600.
                    if (distancePlancherFacade > 10f && distancePlancherFacade < 25f)
                        epaisseurEmbase = "300";
                    else if (distancePlancherFacade >= 25f)
                        epaisseurEmbase = "600";

                    // Each known case first adds the typeRaccord connector at pos, facing 180°
                    // from rotationBache. Any other id adds no connector and keeps
                    // "SC_Amarrage_court" at 90°.
                    switch (typeAmarrage.idp)
                    {
                        case "buteEmbase":
                            blocAmarrage = "emb" + epaisseurEmbase;
                            myplan.AddEntity(typeRaccord, (float)pos.X, (float)pos.Y, hauteurAmarrage - 0.1f, rotationBache + 180);
                            rotationBloc = 180;
                            break;
                        case "buteCale":
                            blocAmarrage = blocCaleButon;
                            myplan.AddEntity(typeRaccord, (float)pos.X, (float)pos.Y, hauteurAmarrage - 0.1f, rotationBache + 180);
                            rotationBloc = 180;
                            break;
                        case "traverse":
                            blocAmarrage = "TAM100";
                            myplan.AddEntity(typeRaccord, (float)pos.X, (float)pos.Y, hauteurAmarrage - 0.1f, rotationBache + 180);
                            rotationBloc = 90;
                            break;
                    }
                    // The block position is the radius vector rotated by rotationBache in radians.
                    // pos is not added, so the block is placed relative to the plan origin.
                    Noemi.Utilitaires.DAO.Point distanceCompleteAmarrage = new Utilitaires.DAO.Point(this.distanceCentreAmarrage, 0);
                    distanceCompleteAmarrage = distanceCompleteAmarrage.rotate(rotationBache * (float)Math.PI / 180f);
                    myplan.AddEntity(blocAmarrage, (float)distanceCompleteAmarrage.X, (float)distanceCompleteAmarrage.Y, hauteurAmarrage - 0.1f, rotationBache + rotationBloc);
                }
            }
        }

        public PositionnementAmarrage copier(PositionnementAmarrage positionAmarrage, float distanceMontantFacade, float diametreImplentation, float distance, float longueurMaille)
        {
            // positionAmarrage and longueurMaille are not read. amarrage and typeRaccord come from
            // this instance.
            return new PositionnementAmarrage(distanceMontantFacade, diametreImplentation, distance, this.amarrage, longueurMaille, this.typeRaccord);
        }
    }
}
