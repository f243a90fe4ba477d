/*
 * Models a cantilever level mounted on the right-hand side of a mesh. It builds the right-hand
 * short posts, guardrails and deck from the level's width and length, draws them into a Plan, and
 * pushes its own weight onto the matching post lists of the previous level. redefineBloc is the
 * rebuild path: it recreates the deck, then the guardrails, then the posts, each step reaching the
 * mesh, file and structure through myMaille. Positions are in metres, got by dividing the level
 * length by 100, with the outer edge at myMaille.X1 plus that distance. The left-hand post hooks
 * add nothing here and only pass offsets through.
 */
using System.Linq;

namespace Noemi.Metier.Volume
{
    /// <summary>
    /// Right-hand cantilever; NiveauConsoleG is the left-hand mirror, whose X positions are
    /// measured from 0 instead of X1.
    /// </summary>
    public class NiveauConsoleD : NiveauConsole
    {
        public NiveauConsoleD()
        {
            hauteur = 1;
        }

        /// <summary>
        /// Takes the mesh width and length directly, while the parameterless constructor leaves
        /// them for copier or the caller to set; both set hauteur to 1.
        /// </summary>
        public NiveauConsoleD(int largeurMaille, int longueurMaille)
        {
            this.largeurMaille = largeurMaille;
            this.longueurMaille = longueurMaille;
            hauteur = 1;
        }

        /// <summary>
        /// The copy gets its own copy of the deck, so a change to one level's deck leaves the
        /// other's.
        /// </summary>
        public override INiveau copier()
        {
            // Built through the parameterless constructor so hauteur is 1; copierINiv then fills
            // the base-level state, and the mesh sizes are set explicitly on the copy.
            NiveauConsoleD niveauCopié = new NiveauConsoleD();
            copierINiv(niveauCopié);

            niveauCopié.longueurMaille = longueurMaille;
            niveauCopié.largeurMaille = largeurMaille;

            //copie des plateaux si existants
            if (isPlancher) niveauCopié.plancher = plancher.copier();

            //copie la structure du niveau copié avec celle du niveau original
            return niveauCopié;
        }

        public override void redefineBloc()
        {
            // Read before rmPlancher, so addPlancher gets the access flag that was in force before
            // the deck was removed.
            bool acces = isAcces;

            // The deck is only rebuilt when one exists; a level without a deck gets none here.
            if (isPlancher)
            {
                rmPlancher();
                addPlancher(acces, isPorteeX);
            }

            // Guardrails are always cleared and rebuilt.
            clearGC();
            bool isInt = myMaille.myFile.myStructure.isGCInt;
            // niv2 is the level that comes before the previous level, looked up in that previous
            // level's own mesh, so a previous level must exist. When niv2 is also a console, inner
            // guardrails are turned on even if the structure's isGCInt is false; a null niv2
            // counts as not a console.
            INiveau niv2 = myMaille.getPrevNiveau(this).myMaille.getBeforeNiveau(myMaille.getPrevNiveau(this));
            isInt = isInt || niv2 is NiveauConsole;
            majGCNiv(isInt);

            // Posts are cleared and then rebuilt last, using this level's index in its mesh's
            // level list.
            clearPoteau();
            majPoteau(myMaille.niveaux.IndexOf(this));
        }

        public override void majPoteau(int index)
        {
            // Only the two right-hand stacks are built, with zero offsets, no starting upright and
            // no future offset.
            float decalageAvantDroit = 0;
            float decalageArrièreDroit = 0;
            addPoteauAvantDroit("embase", decalageAvantDroit, null, 0);
            addPoteauArriereDroit("embase", decalageArrièreDroit, null, 0);


        }
        public override float addPoteauArriereDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            // No short posts are added when the level width is 35 or less; for example, width 35
            // leaves listePetitsPoteauxArriereDroit untouched and returns decalage as given.
            if (largeurNiv > 35)
            {
                string petitPoteauBlk;
                // The top level is one with no level above it, or the last entry in the mesh's
                // level list; only on that level does hauteurCouvreur choose a taller post set.
                bool isDernierNiveau = myMaille.getUpperNiveau(this) == null || myMaille.niveaux.Last() == this;
                // Exact float compare. On the top level, 0.5 gives a 25m100 at Z1+0.25 plus a
                // 25m50 at Z1+1.25, and 1 gives one 25m200 at Z1+0.25. Any other value, or any
                // lower level, falls to the single 25m100.
                if (hauteurCouvreur == 0.5f && isDernierNiveau)
                {
                    petitPoteauBlk = "25m100";
                    PointInsert p1 = new PointInsert();
                    // Rear edge Y2 and the outer end in X: for example, X1 = 10 and longueurNiv =
                    // 70 give X = 10.7.
                    p1.X = myMaille.X1 + longueurNiv / 100f;
                    p1.Y = myMaille.myFile.Y2;
                    p1.angle = 270;
                    p1.Z = Z1 + 0.25f;
                    p1.mirror = Mirror.none;
                    listePetitsPoteauxArriereDroit.Add(new PetitPoteau(p1, petitPoteauBlk));

                    string petitPoteauBlk25x50 = "25m50";

                    PointInsert p2 = new PointInsert();
                    p2.X = myMaille.X1 + longueurNiv / 100f;
                    p2.Y = myMaille.myFile.Y2;
                    p2.angle = 270;
                    p2.Z = Z1 + 1.25f;
                    p2.mirror = Mirror.none;
                    listePetitsPoteauxArriereDroit.Add(new PetitPoteau(p2, petitPoteauBlk25x50));
                }
                else if (hauteurCouvreur == 1f && isDernierNiveau)
                {
                    petitPoteauBlk = "25m200";
                    PointInsert p1 = new PointInsert();
                    p1.X = myMaille.X1 + longueurNiv / 100f;
                    p1.Y = myMaille.myFile.Y2;
                    p1.angle = 270;
                    p1.Z = Z1 + 0.25f;
                    p1.mirror = Mirror.none;
                    listePetitsPoteauxArriereDroit.Add(new PetitPoteau(p1, petitPoteauBlk));
                }
                else
                {
                    petitPoteauBlk = "25m100";
                    PointInsert p1 = new PointInsert();
                    p1.X = myMaille.X1 + longueurNiv / 100f;
                    p1.Y = myMaille.myFile.Y2;
                    p1.angle = 270;
                    p1.Z = Z1 + 0.25f;
                    p1.mirror = Mirror.none;
                    listePetitsPoteauxArriereDroit.Add(new PetitPoteau(p1, petitPoteauBlk));
                }

                // Every case ends with a 25piqm block at Z1, turned 90 instead of 270, so each
                // call adds two or three entries to the rear list.
                string petitPoteauPiquageBlk = "25piqm";
                PointInsert p3 = new PointInsert();
                p3.X = myMaille.X1 + longueurNiv / 100f;
                p3.Y = myMaille.myFile.Y2;
                p3.angle = 90;
                p3.Z = Z1;
                p3.mirror = Mirror.none;
                listePetitsPoteauxArriereDroit.Add(new PetitPoteau(p3, petitPoteauPiquageBlk));
                // Called once the list is complete, with the key naming this rear-right stack.
                setPetitsPoteauxMaillesAdjacentes("poteauArriereDroit");
            }

            // The offset comes back unchanged, so these posts do not shift later ones.
            return decalage;
        }
        public override float addPoteauAvantDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            // Same rules as the rear-right stack, but placed on the front edge Y1 and stored in
            // listePetitsPoteauxAvantDroit.
            if (largeurNiv > 35)
            {
                string petitPoteauBlk;
                bool isDernierNiveau = myMaille.getUpperNiveau(this) == null || myMaille.niveaux.Last() == this;
                if (hauteurCouvreur == 0.5f && isDernierNiveau)
                {
                    petitPoteauBlk = "25m100";
                    PointInsert p1 = new PointInsert();
                    p1.X = myMaille.X1 + longueurNiv / 100f;
                    p1.Y = myMaille.myFile.Y1;
                    p1.angle = 270;
                    p1.Z = Z1 + 0.25f;
                    p1.mirror = Mirror.none;
                    listePetitsPoteauxAvantDroit.Add(new PetitPoteau(p1, petitPoteauBlk));

                    string petitPoteauBlk25x50 = "25m50";

                    PointInsert p2 = new PointInsert();
                    p2.X = myMaille.X1 + longueurNiv / 100f;
                    p2.Y = myMaille.myFile.Y1;
                    p2.angle = 270;
                    p2.Z = Z1 + 1.25f;
                    p2.mirror = Mirror.none;
                    listePetitsPoteauxAvantDroit.Add(new PetitPoteau(p2, petitPoteauBlk25x50));
                }
                else if (hauteurCouvreur == 1f && isDernierNiveau)
                {
                    petitPoteauBlk = "25m200";
                    PointInsert p1 = new PointInsert();
                    p1.X = myMaille.X1 + longueurNiv / 100f;
                    p1.Y = myMaille.myFile.Y1;
                    p1.angle = 270;
                    p1.Z = Z1 + 0.25f;
                    p1.mirror = Mirror.none;
                    listePetitsPoteauxAvantDroit.Add(new PetitPoteau(p1, petitPoteauBlk));
                }
                else
                {
                    petitPoteauBlk = "25m100";
                    PointInsert p1 = new PointInsert();
                    p1.X = myMaille.X1 + longueurNiv / 100f;
                    p1.Y = myMaille.myFile.Y1;
                    p1.angle = 270;
                    p1.Z = Z1 + 0.25f;
                    p1.mirror = Mirror.none;
                    listePetitsPoteauxAvantDroit.Add(new PetitPoteau(p1, petitPoteauBlk));
                }

                string petitPoteauPiquageBlk = "25piqm";
                PointInsert p3 = new PointInsert();
                p3.X = myMaille.X1 + longueurNiv / 100f;
                p3.Y = myMaille.myFile.Y1;
                p3.angle = 90;
                p3.Z = Z1;
                p3.mirror = Mirror.none;
                listePetitsPoteauxAvantDroit.Add(new PetitPoteau(p3, petitPoteauPiquageBlk));
                setPetitsPoteauxMaillesAdjacentes("poteauAvantDroit");
            }
            return decalage;
        }
        public override float addPoteauArriereGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            // No left-hand posts on a right cantilever: nothing is added and the two offsets are
            // summed, so 0.2 and 0.3 give 0.5.
            return decalage + decalageFutur;
        }
        public override float addPoteauAvantGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            return decalage + decalageFutur;
        }

        //ajoute des blocs de garde corps au niveau, y, x, z dans l'ordre, en m
        public override void addGardeCorpsD(float gcSup1m)
        {
            // rotation is 0, so the first branch runs, with the insertion at the outer X on the
            // rear edge Y2, turned 270.
            int rotation = 0;
            PointInsert p1 = new PointInsert();
            if (rotation == 0)
            {
                //point d'insertion
                p1.X = myMaille.X1 + longueurNiv / 100f;
                p1.Y = myMaille.myFile.Y2;
                p1.Z = Z1;
                p1.mirror = Mirror.none;
                p1.angle = 270;
            }
            else
            {
                //point d'insertion
                p1.X = myMaille.X1 + longueurNiv / 100f;
                p1.Y = myMaille.myFile.Y2;
                p1.Z = Z1;
                p1.mirror = Mirror.Y;
            }
            // Takes the Y-direction rail and plinth blocks.
            gardeCorpsD = new GardeCorps(p1, getBlocMoise_Y(), getBlocPlinthe_Y(), gcSup1m);
            // A width of exactly 35 keeps the rail but drops its plinth.
            if (largeurNiv == 35) gardeCorpsD.isPlynthe = false;
        }

        public override void addGardeCorpsInt(float gcSup1m)
        {
            int rotation = 0;
            PointInsert p1 = new PointInsert();
            if (rotation == 0)
            {
                //point d'insertion
                p1.X = myMaille.X1;
                p1.Y = myMaille.myFile.Y2;
                p1.Z = Z1;
                p1.mirror = Mirror.none;
            }
            else
            {
                //point d'insertion
                p1.X = myMaille.X1;
                p1.Y = myMaille.myFile.Y2;
                p1.Z = Z1;
                p1.mirror = Mirror.Y;
            }
            gardeCorpsInt = new GardeCorps(p1, getBlocMoise_X(), getBlocPlinthe_X(), gcSup1m);
            if (longueurNiv == 35) gardeCorpsInt.isPlynthe = false;
        }

        public override void addGardeCorpsExt(float gcSup1m)
        {
            int rotation = 0;
            PointInsert p1 = new PointInsert();
            if (rotation == 0)
            {
                //point d'insertion
                p1.X = myMaille.X1;
                p1.Y = myMaille.myFile.Y1;
                p1.Z = Z1;
                p1.mirror = Mirror.none;

            }
            else
            {
                p1.X = myMaille.X1;
                p1.Y = myMaille.myFile.Y1;
                p1.Z = Z1;
                p1.mirror = Mirror.Y;
            }
            // The outer rail is only created when the width is over 35; otherwise gardeCorpsExt
            // keeps whatever it held, and the null check keeps the plinth step from running when
            // nothing was ever created.
            if (largeurNiv > 35) gardeCorpsExt = new GardeCorps(p1, getBlocMoise_X(), getBlocPlinthe_X(), gcSup1m);
            if (longueurNiv == 35 && gardeCorpsExt != null) gardeCorpsExt.isPlynthe = false;
        }

        public override void addPlancher(bool acces, bool porteeX)
        {
            string plancherBlk = null;

            // Always the X-span deck block; a null or empty name leaves plancher as it was and
            // returns.
            plancherBlk = getBlocPlancherPorteX();

            if (string.IsNullOrEmpty(plancherBlk)) return;

            PointInsert p1 = new PointInsert();
            // Placed at the outer X on the front edge Y1, turned 90; porteeX is passed through and
            // the fourth argument is always false.
            p1.X = myMaille.X1 + longueurNiv / 100f;
            p1.Y = myMaille.myFile.Y1;
            p1.Z = Z1;
            p1.angle = 90;

            plancher = new Plancher(p1, plancherBlk, acces, false, porteeX);
        }
        public override void tracer(Plan myPlan)
        {
            bool ecrireDxf = myPlan.ecrireDxf != null;

            // Console brackets are drawn first, then deck, bracing, guardrails, anchorages and
            // finally posts; each optional part is drawn only when its flag is set.
            tracerMoisePlancherY(myPlan);

            if (isPlancher) plancher.tracer(myPlan);

            if (isDiagoExt) diagoExt.tracer(myPlan);
            if (isDiagoInt) diagoInt.tracer(myPlan);
            if (isDiagoG) diagoG.tracer(myPlan);
            if (isDiagoD) diagoD.tracer(myPlan);
            if (isDiagoHorizontal) diagoHorizontal.tracer(myPlan);

            if (isGardeCorpsExt) gardeCorpsExt.tracer(myPlan);
            if (isGardeCorpsInt) gardeCorpsInt.tracer(myPlan);
            if (isGardeCorpsG) gardeCorpsG.tracer(myPlan);
            if (isGardeCorpsD) gardeCorpsD.tracer(myPlan);
            if (isAmarrageG) amarrageG.tracer(myPlan);
            if (isAmarrageD) amarrageD.tracer(myPlan);
            tracerPoteau(myPlan);
        }
        public override void calculerDescentePoteaux(Plan myPlan)
        {
            #region console

            // Gathers this cantilever's own weight: the inner, outer and right guardrails priced
            // from the catalogue, plus the deck's load breakdown.
            PoidsDetails console_PoidsPropre = new PoidsDetails();
            CollectionPiece dxfList = myMaille.myFile.myStructure.catalogue;
            // Loads go to the previous level, so without one the later dereferences throw.
            INiveau niv2 = myMaille.getPrevNiveau(this);

            if (isGardeCorpsInt)
            {
                float thisPC = gardeCorpsInt.getPoids(dxfList);
                console_PoidsPropre.poidsPropre += thisPC;
            }
            if (isGardeCorpsExt)
            {
                float thisPC = gardeCorpsExt.getPoids(dxfList);
                console_PoidsPropre.poidsPropre += thisPC;
            }
            if (isGardeCorpsD)
            {
                float thisPC = gardeCorpsD.getPoids(dxfList);
                console_PoidsPropre.poidsPropre += thisPC;
            }
            if (isPlancher)
            {
                console_PoidsPropre.AddPoids(plancher.calculDescenteDeCharge);
            }
            // Both receiving lists first get this level's length and width, then each is given the
            // same weight through AddPoidsRatio1_2.
            niv2.listePetitsPoteauxAvantDroit.descenteDeCharge.chargeConsoleRepartie.longueur = longueurNiv;
            niv2.listePetitsPoteauxAvantDroit.descenteDeCharge.chargeConsoleRepartie.largeur = largeurNiv;

            niv2.listePetitsPoteauxArriereDroit.descenteDeCharge.chargeConsoleRepartie.longueur = longueurNiv;
            niv2.listePetitsPoteauxArriereDroit.descenteDeCharge.chargeConsoleRepartie.largeur = largeurNiv;

            niv2.listePetitsPoteauxAvantDroit.descenteDeCharge.chargeConsoleRepartie.AddPoidsRatio1_2(console_PoidsPropre);
            niv2.listePetitsPoteauxArriereDroit.descenteDeCharge.chargeConsoleRepartie.AddPoidsRatio1_2(console_PoidsPropre);


            // The console block's catalogue weight is set only when its name is found; otherwise
            // consoleG_D keeps its earlier value.
            var console_nom = BlocConsole_Y;
            var console_dxf = dxfList.TrouverDXF(console_nom);
            if (console_dxf != null)
            {
                niv2.listePetitsPoteauxAvantDroit.descenteDeCharge.consoleG_D = (float)console_dxf.Poids;
                niv2.listePetitsPoteauxArriereDroit.descenteDeCharge.consoleG_D = (float)console_dxf.Poids;
            }

            // Post weights must be added to this level's lists before chargePoteau is read below.
            listePetitsPoteauxAvantDroit.AddPoidsPoteaux(dxfList);
            listePetitsPoteauxArriereDroit.AddPoidsPoteaux(dxfList);
            #endregion console

            // The previous level's right-hand lists take this level's post load as their console
            // post load.
            niv2.listePetitsPoteauxAvantDroit.descenteDeCharge.chargePoteletConsole = listePetitsPoteauxAvantDroit.descenteDeCharge.chargePoteau;
            niv2.listePetitsPoteauxArriereDroit.descenteDeCharge.chargePoteletConsole = listePetitsPoteauxArriereDroit.descenteDeCharge.chargePoteau;
        }

        void tracerMoisePlancherY(Plan myPlan)
        {
            // Skipped when there is a deck and the level below is a NiveauPoutreCrab shifted by
            // exactly 2 in Y. Otherwise two X-direction console blocks are placed at X1, one on
            // each edge, with no turn.
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreY == 2f) return;

            myPlan.AddEntity(getBlocConsole_X(), myMaille.X1, myMaille.myFile.Y1, Z1, 0);
            myPlan.AddEntity(getBlocConsole_X(), myMaille.X1, myMaille.myFile.Y2, Z1, 0);
        }
    }
}
