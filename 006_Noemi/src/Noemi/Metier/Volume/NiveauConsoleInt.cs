/*
 * Models a console level on the Y1 edge of its maille's file, laid out like NiveauConsoleExt but
 * mirrored. Its deck, rear uprights and inner rail sit on Y1 + largeurNiv / 100, and its console
 * blocks are turned to 90 degrees instead of 270. The rear upright methods add pieces only on the
 * first or last maille of the file unless the structure's isGCInt is set, and the front post
 * methods place nothing. calculerDescentePoteaux sends this level's loads to the rear post lists
 * of the level returned by getAfterNiveau. tracer also draws an X-direction moise at the Y1
 * corner.
 */
using System;
using System.Linq;

namespace Noemi.Metier.Volume
{
    public class NiveauConsoleInt : NiveauConsole
    {
        #region constructeurs

        /// <summary>
        /// hauteur is fixed at 1 by both constructors.
        /// </summary>
        public NiveauConsoleInt() : base()
        {
            hauteur = 1f;
        }

        /// <summary>
        /// Stores the given maille sizes, then fixes hauteur at 1.
        /// </summary>
        public NiveauConsoleInt(int largeurMaille, int longueurMaille)
            : base()
        {
            this.largeurMaille = largeurMaille;
            this.longueurMaille = longueurMaille;
            hauteur = 1f;
        }
        #endregion

        #region copier
        /// <summary>
        /// The copy gets its own copy of the original's Plancher.
        /// </summary>
        public override INiveau copier()
        {
            // The copy starts from the parameterless constructor, then copierINiv and the two
            // maille sizes are applied to it.
            NiveauConsoleInt conso = new NiveauConsoleInt();
            this.copierINiv(conso);
            conso.longueurMaille = this.longueurMaille;
            conso.largeurMaille = this.largeurMaille;
            // Without a deck, the copy keeps the plancher its constructor left.
            if (isPlancher)
            {
                conso.plancher = plancher.copier();
            }

            return conso;
        }
        #endregion

        /// <summary>
        /// Same block choice as the Y2 console. The X-span block falls back to the plain one with
        /// porteeX cleared, and a null or empty name leaves the level without a new deck.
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

            // The deck is inserted at X2 on Y1 plus the console width at Z1, turned 180 degrees.
            // With Y1 at 5 and largeurNiv 73, Y is 5.73.
            PointInsert pointInsert = new PointInsert();
            pointInsert.X = myMaille.X2;
            pointInsert.Y = myMaille.myFile.Y1 + largeurNiv / 100f;
            pointInsert.Z = Z1;
            pointInsert.angle = 180;

            plancher = new Plancher(pointInsert, nomBloc, acces, false, porteeX);
        }


        /// <summary>
        /// Adds rear right uprights only when the level is wider than 35 and either isGCInt is set
        /// or this is the last maille of the file. With three mailles and isGCInt false, only the
        /// third maille gets them.
        /// </summary>
        public override float addPoteauArriereDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            if (largeurNiv > 35)
            {
                if (myMaille.myFile.myStructure.isGCInt || myMaille.myFile.mailles.IndexOf(myMaille) == myMaille.myFile.mailles.Count - 1)
                {
                    string nomPieceDXF;
                    // True when nothing is above this level, or when it is the last entry of
                    // myMaille.niveaux.
                    bool isLastNiveau = myMaille.getUpperNiveau(this) == null ||
                        Enumerable.Last<INiveau>(myMaille.niveaux) == this;

                    // On the last level, a hauteurCouvreur of 0.5 gives two stacked uprights at Z1
                    // + 0.25 and Z1 + 1.25, and 1 gives one 25m200. Every other case gives one
                    // 25m100.
                    if (hauteurCouvreur == 0.5f & isLastNiveau)
                    {
                        nomPieceDXF = "25m100";
                        PointInsert montant25_100Point = new PointInsert();
                        montant25_100Point.X = myMaille.X2;
                        // Each upright stands on Y1 + largeurNiv / 100, the same line as the deck
                        // insert point.
                        montant25_100Point.Y = myMaille.myFile.Y1 + largeurNiv / 100f;
                        montant25_100Point.angle = 270f;
                        montant25_100Point.Z = Z1 + 0.25f;
                        montant25_100Point.mirror = Mirror.none;
                        // Pieces are only appended and nothing clears the list here, so a second
                        // call adds a second set.
                        listePetitsPoteauxArriereDroit.Add(new PetitPoteau(montant25_100Point, nomPieceDXF));

                        string nomPieceDXF1 = "25m50";
                        PointInsert montant25_50Point = new PointInsert();
                        montant25_50Point.X = myMaille.X2;
                        montant25_50Point.Y = myMaille.myFile.Y1 + largeurNiv / 100f;
                        montant25_50Point.angle = 270f;
                        montant25_50Point.Z = Z1 + 1.25f;
                        montant25_50Point.mirror = Mirror.none;
                        listePetitsPoteauxArriereDroit.Add(new PetitPoteau(montant25_50Point, nomPieceDXF1));
                    }
                    else if (hauteurCouvreur == 1f & isLastNiveau)
                    {
                        nomPieceDXF = "25m200";
                        PointInsert montant25_200Point = new PointInsert();
                        montant25_200Point.X = myMaille.X2;
                        montant25_200Point.Y = myMaille.myFile.Y1 + largeurNiv / 100f;
                        montant25_200Point.angle = 270f;
                        montant25_200Point.Z = Z1 + 0.25f;
                        montant25_200Point.mirror = Mirror.none;
                        listePetitsPoteauxArriereDroit.Add(new PetitPoteau(montant25_200Point, nomPieceDXF));
                    }
                    else
                    {
                        nomPieceDXF = "25m100";
                        PointInsert montant25_100Point = new PointInsert();
                        montant25_100Point.X = myMaille.X2;
                        montant25_100Point.Y = myMaille.myFile.Y1 + largeurNiv / 100f;
                        montant25_100Point.angle = 270f;
                        montant25_100Point.Z = Z1 + 0.25f;
                        montant25_100Point.mirror = Mirror.none;
                        listePetitsPoteauxArriereDroit.Add(new PetitPoteau(montant25_100Point, nomPieceDXF));
                    }

                    // A 25piqm at Z1 with angle 0 is added after whichever branch ran.
                    string nomPieceDXFPiq = "25piqm";
                    PointInsert montantPiqPoint = new PointInsert();
                    montantPiqPoint.X = myMaille.X2;
                    montantPiqPoint.Y = myMaille.myFile.Y1 + largeurNiv / 100f;
                    montantPiqPoint.angle = 0;
                    montantPiqPoint.Z = Z1;
                    montantPiqPoint.mirror = Mirror.none;
                    listePetitsPoteauxArriereDroit.Add(new PetitPoteau(montantPiqPoint, nomPieceDXFPiq));

                    // Called once the list holds this call's pieces, with the rear right key.
                    setPetitsPoteauxMaillesAdjacentes("poteauArriereDroit");
                }
            }

            // The offset is returned unchanged, whether or not uprights were placed.
            return decalage;
        }

        /// <summary>
        /// Left counterpart at X1. The gate is isGCInt or the first maille (index 0), so without
        /// isGCInt the uprights appear only at the two ends of the file: left on the first maille,
        /// right on the last.
        /// </summary>
        public override float addPoteauArriereGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            if (largeurNiv > 35)
            {
                if (myMaille.myFile.myStructure.isGCInt || myMaille.myFile.mailles.IndexOf(myMaille) == 0)
                {
                    string nomPieceDXF;
                    bool isLastNiveau = myMaille.getUpperNiveau(this) == null ||
                        Enumerable.Last<INiveau>(myMaille.niveaux) == this;

                    if (hauteurCouvreur == 0.5f & isLastNiveau)
                    {
                        nomPieceDXF = "25m100";
                        PointInsert montant25_100Point = new PointInsert();
                        montant25_100Point.X = myMaille.X1;
                        montant25_100Point.Y = myMaille.myFile.Y1 + largeurNiv / 100f;
                        montant25_100Point.angle = 270f;
                        montant25_100Point.Z = Z1 + 0.25f;
                        montant25_100Point.mirror = Mirror.none;
                        listePetitsPoteauxArriereGauche.Add(new PetitPoteau(montant25_100Point, nomPieceDXF));

                        string nomPieceDXF1 = "25m50";
                        PointInsert montant25_50Point = new PointInsert();
                        montant25_50Point.X = myMaille.X1;
                        montant25_50Point.Y = myMaille.myFile.Y1 + largeurNiv / 100f;
                        montant25_50Point.angle = 270f;
                        montant25_50Point.Z = Z1 + 1.25f;
                        montant25_50Point.mirror = Mirror.none;
                        listePetitsPoteauxArriereGauche.Add(new PetitPoteau(montant25_50Point, nomPieceDXF1));
                    }
                    else if (hauteurCouvreur == 1f & isLastNiveau)
                    {
                        nomPieceDXF = "25m200";
                        PointInsert montant25_200Point = new PointInsert();
                        montant25_200Point.X = myMaille.X1;
                        montant25_200Point.Y = myMaille.myFile.Y1 + largeurNiv / 100f;
                        montant25_200Point.angle = 270f;
                        montant25_200Point.Z = Z1 + 0.25f;
                        montant25_200Point.mirror = Mirror.none;
                        listePetitsPoteauxArriereGauche.Add(new PetitPoteau(montant25_200Point, nomPieceDXF));
                    }
                    else
                    {
                        nomPieceDXF = "25m100";
                        PointInsert montant25_100Point = new PointInsert();
                        montant25_100Point.X = myMaille.X1;
                        montant25_100Point.Y = myMaille.myFile.Y1 + largeurNiv / 100f;
                        montant25_100Point.angle = 270f;
                        montant25_100Point.Z = Z1 + 0.25f;
                        montant25_100Point.mirror = Mirror.none;
                        listePetitsPoteauxArriereGauche.Add(new PetitPoteau(montant25_100Point, nomPieceDXF));
                    }

                    string nomPieceDXFPiq = "25piqm";
                    PointInsert montantPiqPoint = new PointInsert();
                    montantPiqPoint.X = myMaille.X1;
                    montantPiqPoint.Y = myMaille.myFile.Y1 + largeurNiv / 100f;
                    montantPiqPoint.angle = 0;
                    montantPiqPoint.Z = Z1;
                    montantPiqPoint.mirror = Mirror.none;
                    listePetitsPoteauxArriereGauche.Add(new PetitPoteau(montantPiqPoint, nomPieceDXFPiq));

                    // Same call as on the right side, with the rear left key.
                    setPetitsPoteauxMaillesAdjacentes("poteauArriereGauche");
                }
            }
            return decalage;
        }

        /// <summary>
        /// Places no front uprights and returns decalage + decalageFutur, so 0.1 and 0.4 give 0.5.
        /// </summary>
        public override float addPoteauAvantGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            return decalage + decalageFutur;
        }

        /// <summary>
        /// Same pass-through as the front left side.
        /// </summary>
        public override float addPoteauAvantDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            return decalage + decalageFutur;
        }

        /// <summary>
        /// Left end rail at X1 on the Y1 line, at Z1 with angle 90 where the Y2 console uses 270.
        /// num is 0, so the first branch sets the point.
        /// </summary>
        public override void addGardeCorpsG(float gcSup1m)
        {
            int num = 0;
            PointInsert gardeCorpsPoint = new PointInsert();
            if (num == 0)
            {
                gardeCorpsPoint.X = myMaille.X1;
                gardeCorpsPoint.Y = myMaille.myFile.Y1;
                gardeCorpsPoint.Z = Z1;
                gardeCorpsPoint.mirror = Mirror.none;
                gardeCorpsPoint.angle = 90;
            }
            else
            {
                gardeCorpsPoint.X = myMaille.X1;
                gardeCorpsPoint.Y = myMaille.myFile.Y1;
                gardeCorpsPoint.Z = Z1;
                gardeCorpsPoint.mirror = Mirror.Y;
                gardeCorpsPoint.angle = 270;
            }

            gardeCorpsG = new GardeCorps(gardeCorpsPoint, getBlocMoise_Y(), getBlocPlinthe_Y(), gcSup1m);

            // The plinth is dropped only when the width is exactly 35.
            if (largeurNiv == 35)
            {
                gardeCorpsG.isPlynthe = false;
            }
        }

        /// <summary>
        /// Right end rail, the same as the left one but at X2.
        /// </summary>
        public override void addGardeCorpsD(float gcSup1m)
        {
            int num = 0;
            PointInsert gardeCorpsPoint = new PointInsert();
            if (num == 0)
            {
                gardeCorpsPoint.X = myMaille.X2;
                gardeCorpsPoint.Y = myMaille.myFile.Y1;
                gardeCorpsPoint.Z = Z1;
                gardeCorpsPoint.mirror = Mirror.none;
                gardeCorpsPoint.angle = 90;
            }
            else
            {
                gardeCorpsPoint.X = myMaille.X2;
                gardeCorpsPoint.Y = myMaille.myFile.Y1;
                gardeCorpsPoint.Z = Z1;
                gardeCorpsPoint.mirror = Mirror.Y;
                gardeCorpsPoint.angle = 270;
            }

            gardeCorpsD = new GardeCorps(gardeCorpsPoint, getBlocMoise_Y(), getBlocPlinthe_Y(), gcSup1m);

            if (largeurNiv == 35)
            {
                gardeCorpsD.isPlynthe = false;
            }
        }

        /// <summary>
        /// Rail along X from X1 on Y1 + largeurNiv / 100, created only above width 35 from the X
        /// moise block and the maille's BlocPlinthe_X. At 35 or less, the field it writes keeps its
        /// earlier value.
        /// </summary>
        public override void addGardeCorpsInt(float gcSup1m)
        {
            int num = 0;
            PointInsert gardeCorpsPoint = new PointInsert();
            if (num == 0)
            {
                gardeCorpsPoint.X = myMaille.X1;
                gardeCorpsPoint.Y = myMaille.myFile.Y1 + largeurNiv / 100f;
                gardeCorpsPoint.Z = Z1;
                gardeCorpsPoint.mirror = Mirror.none;
            }
            else
            {
                gardeCorpsPoint.X = myMaille.X1;
                gardeCorpsPoint.Y = myMaille.myFile.Y1 + largeurNiv / 100f;
                gardeCorpsPoint.Z = Z1;
                gardeCorpsPoint.mirror = Mirror.Y;
            }

            if (largeurNiv > 35)
            {
                gardeCorpsExt = new GardeCorps(gardeCorpsPoint, getBlocMoise_X(), myMaille.BlocPlinthe_X, gcSup1m);
            }

            // The plinth test uses longueurNiv == 35 and skips a null rail.
            if (longueurNiv == 35 && gardeCorpsExt != null)
            {
                gardeCorpsExt.isPlynthe = false;
            }
        }

        /// <summary>
        /// Draws the Y and then the X console blocks, then every part whose flag is set, with the
        /// posts last.
        /// </summary>
        public override void tracer(Plan myPlan)
        {
            bool ecrireDxf = myPlan.ecrireDxf != null;
            tracerMoisePlancherY(myPlan);
            tracerMoisePlancherX(myPlan);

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

        public override void calculerDescentePoteaux(Plan myPlan)
        {
            // Sums the inner and end rail weights into poidsPropre, then adds the deck load. For
            // example, 12 + 5 + 5 gives 22 before AddPoids adds the deck.
            PoidsDetails poidsRepartiPoutreLongOut = new PoidsDetails();
            CollectionPiece catalogue = myMaille.myFile.myStructure.catalogue;
            // The target is the level given by getAfterNiveau. It is used without a check, so such
            // a level must exist.
            INiveau lowerNiveau = myMaille.getAfterNiveau(this);
            om_Piece monPoteletConsoleInt_;
            if (isGardeCorpsInt)
            {
                float poidsGCInt = gardeCorpsInt.getPoids(catalogue);
                poidsRepartiPoutreLongOut.poidsPropre += poidsGCInt;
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

            // The console's length and width are set on both rear lists before the load is added
            // to them.
            lowerNiveau.listePetitsPoteauxArriereDroit.descenteDeCharge.chargeConsoleRepartie.longueur = longueurNiv;
            lowerNiveau.listePetitsPoteauxArriereDroit.descenteDeCharge.chargeConsoleRepartie.largeur = largeurNiv;

            lowerNiveau.listePetitsPoteauxArriereGauche.descenteDeCharge.chargeConsoleRepartie.longueur = longueurNiv;
            lowerNiveau.listePetitsPoteauxArriereGauche.descenteDeCharge.chargeConsoleRepartie.largeur = largeurNiv;

            // Both sides receive the same total through separate AddPoidsRatio1_2 calls.
            lowerNiveau.listePetitsPoteauxArriereDroit.descenteDeCharge.chargeConsoleRepartie.AddPoidsRatio1_2(poidsRepartiPoutreLongOut);
            lowerNiveau.listePetitsPoteauxArriereGauche.descenteDeCharge.chargeConsoleRepartie.AddPoidsRatio1_2(poidsRepartiPoutreLongOut);

            // Same console piece lookup on BlocConsole_Y. When it is not found, consoleInt_Ext
            // stays as it was on the target lists.
            monPoteletConsoleInt_ = catalogue.TrouverDXF(BlocConsole_Y);

            if (monPoteletConsoleInt_ != null)
            {
                lowerNiveau.listePetitsPoteauxArriereDroit.descenteDeCharge.consoleInt_Ext = (float)monPoteletConsoleInt_.Poids;
                lowerNiveau.listePetitsPoteauxArriereGauche.descenteDeCharge.consoleInt_Ext = (float)monPoteletConsoleInt_.Poids;
            }

            //charges ponctuelles du poteau 
            listePetitsPoteauxArriereGauche.AddPoidsPoteaux(catalogue);
            // This level's rear lists are weighed here, before their chargePoteau is read below.
            listePetitsPoteauxArriereDroit.AddPoidsPoteaux(catalogue);

            // The rear posts below take the load of this level's rear upright lists, on the same
            // side.
            lowerNiveau.listePetitsPoteauxArriereDroit.descenteDeCharge.chargePoteletConsole = listePetitsPoteauxArriereDroit.descenteDeCharge.chargePoteau;

            lowerNiveau.listePetitsPoteauxArriereGauche.descenteDeCharge.chargePoteletConsole = listePetitsPoteauxArriereGauche.descenteDeCharge.chargePoteau;

        }

        #region dessin

        /// <summary>
        /// Console block at X1 on Y1 with angle 90, plus one at X2 on the last maille only, so
        /// three mailles give four blocks.
        /// </summary>
        private void tracerMoisePlancherY(Plan myPlan)
        {
            // Draws no console blocks when a deck sits on a NiveauPoutreCrab whose decalagePoutreY
            // is exactly 2.
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreY == 2f)
            {
                return;
            }

            myPlan.AddEntity(getBlocConsole_Y(), myMaille.X1, myMaille.myFile.Y1, Z1, 90f);

            if (myMaille != null && myMaille.myFile.mailles.IndexOf(myMaille) == myMaille.myFile.mailles.Count - 1)
            {
                myPlan.AddEntity(getBlocConsole_Y(), myMaille.X2, myMaille.myFile.Y1, Z1, 90f);
            }
        }

        /// <summary>
        /// Draws one X-direction moise at the X1, Y1 corner with angle 0, under the same skip rule
        /// as the Y consoles. Unlike those, it gets no extra block on the last maille.
        /// </summary>
        private void tracerMoisePlancherX(Plan myPlan)
        {
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreY == 2f)
            {
                return;
            }

            myPlan.AddEntity(getBlocMoise_X(), myMaille.X1, myMaille.myFile.Y1, Z1, 0f);
        }



        #endregion
    }

}
