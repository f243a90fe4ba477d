/*
 * Models a console level on the Y2 edge of its maille's file. The add methods place its deck,
 * front uprights and guardrails from myMaille's X1/X2 and the file's Y2, offset by largeurNiv /
 * 100, and tracer later draws whichever parts exist. calculerDescentePoteaux passes this level's
 * guardrail, deck, console and upright loads to the front post lists of the level returned by
 * getBeforeNiveau. The rear post methods place nothing and only pass the offset on.
 */
using System;
using System.Linq;

namespace Noemi.Metier.Volume
{
    public class NiveauConsoleExt : NiveauConsole
    {
        #region constructeurs

        /// <summary>
        /// Both constructors fix hauteur at 1; this one leaves largeurMaille and longueurMaille as
        /// they are after base().
        /// </summary>
        public NiveauConsoleExt() : base()
        {
            hauteur = 1f;
        }

        /// <summary>
        /// Stores the maille sizes given by the caller, then fixes hauteur at 1 as the
        /// parameterless constructor does.
        /// </summary>
        public NiveauConsoleExt(int largeurMaille, int longueurMaille)
            : base()
        {
            this.largeurMaille = largeurMaille;
            this.longueurMaille = longueurMaille;
            hauteur = 1f;
        }

        #endregion

        #region copier
        /// <summary>
        /// The copy gets its own copy of the Plancher. Anything that changes the deck of the copy
        /// leaves this level's deck.
        /// </summary>
        public override INiveau copier()
        {
            // The copy is built with the parameterless constructor, so it starts with hauteur 1
            // before copierINiv is applied to it.
            NiveauConsoleExt conso = new NiveauConsoleExt();
            this.copierINiv(conso);
            conso.longueurMaille = this.longueurMaille;
            conso.largeurMaille = this.largeurMaille;
            // Without a deck, plancher on the copy stays as its constructor left it.
            if (isPlancher)
            {
                conso.plancher = plancher.copier();
            }

            return conso;
        }
        #endregion

        /// <summary>
        /// Chooses the deck block. If an X span is asked for but the maille has no
        /// BlocPlancherPortX, it falls back to the plain block and clears porteeX, so the Plancher
        /// is built as a non-X span. A null or empty block name builds no deck and leaves any
        /// existing plancher in place.
        /// </summary>
        public override void addPlancher(bool acces, bool porteeX)
        {
            string nomBloc = null;
            if (porteeX)
            {
                if (myMaille.BlocPlancherPortX != null)
                {
                    nomBloc = getBlocPlancherPorteX();
                }
                else
                {
                    nomBloc = getBlocPlancher();
                    porteeX = false;
                }
            }
            else
            {
                nomBloc = getBlocPlancher();
            }

            if (string.IsNullOrEmpty(nomBloc))
            {
                return;
            }

            // The deck is inserted at the X2 corner on the file's Y2 line, at the level base Z1,
            // turned 180 degrees.
            PointInsert pointInsert = new PointInsert();
            pointInsert.X = myMaille.X2;
            pointInsert.Y = myMaille.myFile.Y2;
            pointInsert.Z = Z1;
            pointInsert.angle = 180;

            plancher = new Plancher(pointInsert, nomBloc, acces, false, porteeX);
        }

        /// <summary>
        /// Adds front right uprights only when the level is wider than 35; at 35 or less nothing is
        /// added. hauteurCouvreur and the last-level test pick the pieces. A value of 0.5 gives a
        /// 25m100 at Z1 + 0.25 and a 25m50 at Z1 + 1.25, and 1 gives a single 25m200 at Z1 + 0.25.
        /// Any other value, or a level with one above it, gives a single 25m100. The offset comes
        /// back unchanged.
        /// </summary>
        public override float addPoteauAvantDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            if (largeurNiv > 35)
            {
                string nomPieceDXF;
                // True when getUpperNiveau finds nothing above this level, or when this is the
                // last entry of myMaille.niveaux.
                bool isLastNiveau = myMaille.getUpperNiveau(this) == null ||
                        Enumerable.Last<INiveau>(myMaille.niveaux) == this;

                if (hauteurCouvreur == 0.5f & isLastNiveau)
                {
                    nomPieceDXF = "25m100";
                    PointInsert montant25_100Point = new PointInsert();
                    montant25_100Point.X = myMaille.X2;
                    // Every upright on this side shares this Y. With Y2 at 10 and largeurNiv 73, Y
                    // is 10 - 0.73 = 9.27.
                    montant25_100Point.Y = myMaille.myFile.Y2 - largeurNiv / 100f;
                    montant25_100Point.angle = 270f;
                    montant25_100Point.Z = Z1 + 0.25f;
                    montant25_100Point.mirror = Mirror.none;
                    // Pieces are only appended and nothing clears the list here, so a second call
                    // adds a second set.
                    listePetitsPoteauxAvantDroit.Add(new PetitPoteau(montant25_100Point, nomPieceDXF));

                    string nomPieceDXF1 = "25m50";
                    PointInsert montant25_50Point = new PointInsert();
                    montant25_50Point.X = myMaille.X2;
                    montant25_50Point.Y = myMaille.myFile.Y2 - largeurNiv / 100f;
                    montant25_50Point.angle = 270f;
                    montant25_50Point.Z = Z1 + 1.25f;
                    montant25_50Point.mirror = Mirror.none;
                    listePetitsPoteauxAvantDroit.Add(new PetitPoteau(montant25_50Point, nomPieceDXF1));
                }
                else if (hauteurCouvreur == 1f & isLastNiveau)
                {
                    nomPieceDXF = "25m200";
                    PointInsert montant25_200Point = new PointInsert();
                    montant25_200Point.X = myMaille.X2;
                    montant25_200Point.Y = myMaille.myFile.Y2 - largeurNiv / 100f;
                    montant25_200Point.angle = 270f;
                    montant25_200Point.Z = Z1 + 0.25f;
                    montant25_200Point.mirror = Mirror.none;
                    listePetitsPoteauxAvantDroit.Add(new PetitPoteau(montant25_200Point, nomPieceDXF));
                }
                else
                {
                    nomPieceDXF = "25m100";
                    PointInsert montant25_100Point = new PointInsert();
                    montant25_100Point.X = myMaille.X2;
                    montant25_100Point.Y = myMaille.myFile.Y2 - largeurNiv / 100f;
                    montant25_100Point.angle = 270f;
                    montant25_100Point.Z = Z1 + 0.25f;
                    montant25_100Point.mirror = Mirror.none;
                    listePetitsPoteauxAvantDroit.Add(new PetitPoteau(montant25_100Point, nomPieceDXF));
                }

                // Added after whichever branch ran, at the level base with angle 0, not the 270 of
                // the uprights above.
                string nomPieceDXFPiq = "25piqm";
                PointInsert montantPiqPoint = new PointInsert();
                montantPiqPoint.X = myMaille.X2;
                montantPiqPoint.Y = myMaille.myFile.Y2 - largeurNiv / 100f;
                montantPiqPoint.angle = 0;
                montantPiqPoint.Z = Z1;
                montantPiqPoint.mirror = Mirror.none;
                listePetitsPoteauxAvantDroit.Add(new PetitPoteau(montantPiqPoint, nomPieceDXFPiq));

                // Called only after the list holds this call's pieces, with this corner's key.
                setPetitsPoteauxMaillesAdjacentes("poteauAvantDroit");
            }
            return decalage;
        }

        /// <summary>
        /// Same as addPoteauAvantDroit on the X1 side: same width threshold, same height rules and
        /// same Y, appending to listePetitsPoteauxAvantGauche.
        /// </summary>
        public override float addPoteauAvantGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            if (largeurNiv > 35)
            {
                string nomPieceDXF;
                bool isLastNiveau = myMaille.getUpperNiveau(this) == null ||
                        Enumerable.Last<INiveau>(myMaille.niveaux) == this;

                if (hauteurCouvreur == 0.5f & isLastNiveau)
                {
                    nomPieceDXF = "25m100";
                    PointInsert montant25_100Point = new PointInsert();
                    montant25_100Point.X = myMaille.X1;
                    montant25_100Point.Y = myMaille.myFile.Y2 - largeurNiv / 100f;
                    montant25_100Point.angle = 270f;
                    montant25_100Point.Z = Z1 + 0.25f;
                    montant25_100Point.mirror = Mirror.none;
                    listePetitsPoteauxAvantGauche.Add(new PetitPoteau(montant25_100Point, nomPieceDXF));

                    string nomPieceDXF1 = "25m50";
                    PointInsert montant25_50Point = new PointInsert();
                    montant25_50Point.X = myMaille.X1;
                    montant25_50Point.Y = myMaille.myFile.Y2 - largeurNiv / 100f;
                    montant25_50Point.angle = 270f;
                    montant25_50Point.Z = Z1 + 1.25f;
                    montant25_50Point.mirror = Mirror.none;
                    listePetitsPoteauxAvantGauche.Add(new PetitPoteau(montant25_50Point, nomPieceDXF1));

                }
                else if (hauteurCouvreur == 1f & isLastNiveau)
                {
                    nomPieceDXF = "25m200";
                    PointInsert montant25_200Point = new PointInsert();
                    montant25_200Point.X = myMaille.X1;
                    montant25_200Point.Y = myMaille.myFile.Y2 - largeurNiv / 100f;
                    montant25_200Point.angle = 270f;
                    montant25_200Point.Z = Z1 + 0.25f;
                    montant25_200Point.mirror = Mirror.none;
                    listePetitsPoteauxAvantGauche.Add(new PetitPoteau(montant25_200Point, nomPieceDXF));
                }
                else
                {
                    nomPieceDXF = "25m100";
                    PointInsert montant25_100Point = new PointInsert();
                    montant25_100Point.X = myMaille.X1;
                    montant25_100Point.Y = myMaille.myFile.Y2 - largeurNiv / 100f;
                    montant25_100Point.angle = 270f;
                    montant25_100Point.Z = Z1 + 0.25f;
                    montant25_100Point.mirror = Mirror.none;
                    listePetitsPoteauxAvantGauche.Add(new PetitPoteau(montant25_100Point, nomPieceDXF));
                }

                string nomPieceDXFPiq = "25piqm";
                PointInsert montantPiqPoint = new PointInsert();
                montantPiqPoint.X = myMaille.X1;
                montantPiqPoint.Y = myMaille.myFile.Y2 - largeurNiv / 100f;
                montantPiqPoint.angle = 0;
                montantPiqPoint.Z = Z1;
                montantPiqPoint.mirror = Mirror.none;
                listePetitsPoteauxAvantGauche.Add(new PetitPoteau(montantPiqPoint, nomPieceDXFPiq));

                // Same call as on the right side, with the left corner's key.
                setPetitsPoteauxMaillesAdjacentes("poteauAvantGauche");
            }

            return decalage;
        }

        /// <summary>
        /// Places nothing at the rear and returns decalage + decalageFutur, so 0.2 and 0.3 give
        /// 0.5. The front methods return decalage alone.
        /// </summary>
        public override float addPoteauArriereGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            return decalage + decalageFutur;
        }

        /// <summary>
        /// Same as the rear left side: nothing is placed and the summed offset is returned.
        /// </summary>
        public override float addPoteauArriereDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            return decalage + decalageFutur;
        }

        /// <summary>
        /// Left end rail at X1 on the file's Y2 line, at Z1 with angle 270, built from the
        /// Y-direction moise and plinth blocks. num is 0, so the first branch sets the point.
        /// </summary>
        public override void addGardeCorpsG(float gcSup1m)
        {
            int num = 0;
            PointInsert gardeCorpsPoint = new PointInsert();
            if (num == 0)
            {
                gardeCorpsPoint.X = myMaille.X1;
                gardeCorpsPoint.Y = myMaille.myFile.Y2;
                gardeCorpsPoint.Z = Z1;
                gardeCorpsPoint.mirror = Mirror.none;
                gardeCorpsPoint.angle = 270;
            }
            else
            {
                gardeCorpsPoint.X = myMaille.X1;
                gardeCorpsPoint.Y = myMaille.myFile.Y2;
                gardeCorpsPoint.Z = Z1;
                gardeCorpsPoint.mirror = Mirror.Y;
            }

            gardeCorpsG = new GardeCorps(gardeCorpsPoint, getBlocMoise_Y(), getBlocPlinthe_Y(), gcSup1m);

            // A level exactly 35 wide drops the plinth; any other width keeps what the GardeCorps
            // constructor set.
            if (largeurNiv == 35)
            {
                gardeCorpsG.isPlynthe = false;
            }
        }

        /// <summary>
        /// Same as addGardeCorpsG, at the X2 end.
        /// </summary>
        public override void addGardeCorpsD(float gcSup1m)
        {
            int num = 0;
            PointInsert gardeCorpsPoint = new PointInsert();
            if (num == 0)
            {
                gardeCorpsPoint.X = myMaille.X2;
                gardeCorpsPoint.Y = myMaille.myFile.Y2;
                gardeCorpsPoint.Z = Z1;
                gardeCorpsPoint.mirror = Mirror.none;
                gardeCorpsPoint.angle = 270;
            }
            else
            {
                gardeCorpsPoint.X = myMaille.X2;
                gardeCorpsPoint.Y = myMaille.myFile.Y2;
                gardeCorpsPoint.Z = Z1;
                gardeCorpsPoint.mirror = Mirror.Y;
                gardeCorpsPoint.angle = 90;
            }

            gardeCorpsD = new GardeCorps(gardeCorpsPoint, getBlocMoise_Y(), getBlocPlinthe_Y(), gcSup1m);

            if (largeurNiv == 35)
            {
                gardeCorpsD.isPlynthe = false;
            }
        }

        /// <summary>
        /// Runs along X from X1 on the line Y2 - largeurNiv / 100. The rail is created only above
        /// width 35. Otherwise gardeCorpsExt keeps whatever it held before, which is why the plinth
        /// step checks it for null.
        /// </summary>
        public override void addGardeCorpsExt(float gcSup1m)
        {
            int num = 0;
            PointInsert gardeCorpsPoint = new PointInsert();
            if (num == 0)
            {
                gardeCorpsPoint.X = myMaille.X1;
                gardeCorpsPoint.Y = myMaille.myFile.Y2 - largeurNiv / 100f;
                gardeCorpsPoint.Z = Z1;
                gardeCorpsPoint.mirror = Mirror.none;
            }
            else
            {
                gardeCorpsPoint.X = myMaille.X1;
                gardeCorpsPoint.Y = myMaille.myFile.Y2 - largeurNiv / 100f;
                gardeCorpsPoint.Z = Z1;
                gardeCorpsPoint.mirror = Mirror.Y;
            }

            if (largeurNiv > 35)
            {
                // getBlocMoise_X supplies the rail block, while the plinth block comes directly
                // from the maille's BlocPlinthe_X.
                gardeCorpsExt = new GardeCorps(gardeCorpsPoint, getBlocMoise_X(), myMaille.BlocPlinthe_X, gcSup1m);
            }

            // Unlike the end rails, this plinth is dropped when longueurNiv is 35, not largeurNiv.
            if (longueurNiv == 35 && gardeCorpsExt != null)
            {
                gardeCorpsExt.isPlynthe = false;
            }
        }

        /// <summary>
        /// Draws the console blocks first, then each optional part whose flag is set, and the posts
        /// last through tracerPoteau whatever the flags.
        /// </summary>
        public override void tracer(Plan myPlan)
        {
            bool ecrireDxf = myPlan.ecrireDxf != null;
            tracerMoisePlancherY(myPlan);

            if (isPlancher)
            {
                plancher.tracer(myPlan);
            }

            if (isDiagoExt)
            {
                diagoExt.tracer(myPlan);
            }

            if (isDiagoInt)
            {
                diagoInt.tracer(myPlan);
            }

            if (isDiagoG)
            {
                diagoG.tracer(myPlan);
            }

            if (isDiagoD)
            {
                diagoD.tracer(myPlan);
            }

            if (isDiagoHorizontal)
            {
                diagoHorizontal.tracer(myPlan);
            }

            if (isGardeCorpsExt)
            {
                gardeCorpsExt.tracer(myPlan);
            }

            if (isGardeCorpsInt)
            {
                gardeCorpsInt.tracer(myPlan);
            }

            if (isGardeCorpsG)
            {
                gardeCorpsG.tracer(myPlan);
            }

            if (isGardeCorpsD)
            {
                gardeCorpsD.tracer(myPlan);
            }

            if (isAmarrageG)
            {
                amarrageG.tracer(myPlan);
            }

            if (isAmarrageD)
            {
                amarrageD.tracer(myPlan);
            }

            tracerPoteau(myPlan);
        }

        /// <summary>
        /// The guardrail and deck weights are summed into one distributed load. AddPoidsRatio1_2
        /// then applies it to each front post of the level before. The posts also receive the
        /// bracket dimensions, the console piece weight, and the point load from this level's front
        /// uprights.
        /// </summary>
        public override void calculerDescentePoteaux(Plan myPlan)
        {
            // Collects the self-weights of the rails present into poidsPropre, then the deck's
            // load through AddPoids. For example, rails of 12, 5 and 5 give 22 before the deck is
            // added.
            PoidsDetails poidsRepartiPoutreLongOut = new PoidsDetails();
            CollectionPiece catalogue = myMaille.myFile.myStructure.catalogue;
            // This value is used without a null check, so a level before this one must exist in
            // the maille or the writes below throw.
            INiveau lowerNiveau = myMaille.getBeforeNiveau(this);
            om_Piece monPoteletConsoleInt_;
            if (isGardeCorpsExt)
            {
                float poidsGCExt = gardeCorpsExt.getPoids(catalogue);
                poidsRepartiPoutreLongOut.poidsPropre += poidsGCExt;
            }

            if (isGardeCorpsD)
            {
                float poidsGcD = gardeCorpsD.getPoids(catalogue);
                poidsRepartiPoutreLongOut.poidsPropre += poidsGcD;
            }

            if (isGardeCorpsG)
            {
                float poidsGcG = gardeCorpsG.getPoids(catalogue);
                poidsRepartiPoutreLongOut.poidsPropre += poidsGcG;
            }

            if (isPlancher)
            {

                poidsRepartiPoutreLongOut.AddPoids(plancher.calculDescenteDeCharge);
            }

            // The console's length and width are set on both lower lists before AddPoidsRatio1_2
            // is called on them.
            lowerNiveau.listePetitsPoteauxAvantDroit.descenteDeCharge.chargeConsoleRepartie.longueur = longueurNiv;
            lowerNiveau.listePetitsPoteauxAvantDroit.descenteDeCharge.chargeConsoleRepartie.largeur = largeurNiv;

            lowerNiveau.listePetitsPoteauxAvantGauche.descenteDeCharge.chargeConsoleRepartie.longueur = longueurNiv;
            lowerNiveau.listePetitsPoteauxAvantGauche.descenteDeCharge.chargeConsoleRepartie.largeur = largeurNiv;

            lowerNiveau.listePetitsPoteauxAvantDroit.descenteDeCharge.chargeConsoleRepartie.AddPoidsRatio1_2(poidsRepartiPoutreLongOut);
            lowerNiveau.listePetitsPoteauxAvantGauche.descenteDeCharge.chargeConsoleRepartie.AddPoidsRatio1_2(poidsRepartiPoutreLongOut);

            // Looks up the Y console piece in the catalogue. If TrouverDXF finds nothing,
            // consoleInt_Ext on the lower lists keeps its earlier value.
            monPoteletConsoleInt_ = catalogue.TrouverDXF(BlocConsole_Y);

            if (monPoteletConsoleInt_ != null)
            {
                lowerNiveau.listePetitsPoteauxAvantDroit.descenteDeCharge.consoleInt_Ext = (float)monPoteletConsoleInt_.Poids;
                lowerNiveau.listePetitsPoteauxAvantGauche.descenteDeCharge.consoleInt_Ext = (float)monPoteletConsoleInt_.Poids;
            }

            //charges ponctuelles du poteau 
            listePetitsPoteauxAvantGauche.AddPoidsPoteaux(catalogue);
            // Both of this level's lists are weighed here, before their chargePoteau is read in
            // the lines below.
            listePetitsPoteauxAvantDroit.AddPoidsPoteaux(catalogue);

            // The front posts below take the load of this level's front upright lists, on the same
            // side.
            lowerNiveau.listePetitsPoteauxAvantDroit.descenteDeCharge.chargePoteletConsole = listePetitsPoteauxAvantDroit.descenteDeCharge.chargePoteau;

            lowerNiveau.listePetitsPoteauxAvantGauche.descenteDeCharge.chargePoteletConsole = listePetitsPoteauxAvantGauche.descenteDeCharge.chargePoteau;
        }

        #region dessin

        /// <summary>
        /// Draws the Y console block at X1 on the Y2 line with angle 270, and a second one at X2
        /// only on the last maille of the file. A file of three mailles therefore gets four console
        /// blocks.
        /// </summary>
        private void tracerMoisePlancherY(Plan myPlan)
        {
            // Skips every console block when a deck is present and the level below is a
            // NiveauPoutreCrab with decalagePoutreY exactly 2.
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreY == 2f)
            {
                return;
            }

            myPlan.AddEntity(getBlocConsole_Y(), myMaille.X1, myMaille.myFile.Y2, Z1, 270f);

            int indexMaille = myMaille.myFile.mailles.IndexOf(myMaille);
            if (myMaille != null && indexMaille == myMaille.myFile.mailles.Count - 1)
            {
                myPlan.AddEntity(getBlocConsole_Y(), myMaille.X2, myMaille.myFile.Y2, Z1, 270f);
            }
        }

        #endregion

    }

}
