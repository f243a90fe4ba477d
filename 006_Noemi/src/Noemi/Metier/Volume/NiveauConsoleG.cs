/*
 * Models a cantilever level mounted on the left-hand side of a mesh, mirroring NiveauConsoleD. It
 * builds left-hand short posts, guardrails and deck, draws them, and pushes its weight onto the
 * left-hand post lists of the next level rather than the previous one. redefineBloc rebuilds the
 * deck, then the guardrails, then the posts. X positions are not offset by myMaille.X1: posts and
 * rails sit at minus the level length over 100, and the deck and console brackets sit at X = 0.
 * The right-hand post hooks add nothing and only pass offsets through.
 */
using System.Linq;

namespace Noemi.Metier.Volume
{
    public class NiveauConsoleG : NiveauConsole
    {
        public NiveauConsoleG()
        {
            hauteur = 1;
        }

        /// <summary>
        /// Takes the mesh width and length directly, while the parameterless constructor leaves
        /// them unset; both set hauteur to 1.
        /// </summary>
        public NiveauConsoleG(int largeurMaille, int longueurMaille)
        {
            this.largeurMaille = largeurMaille;
            this.longueurMaille = longueurMaille;
            hauteur = 1;
        }

        /// <summary>
        /// The deck is duplicated for the copy, not shared, so a change to one level's deck leaves
        /// the other's.
        /// </summary>
        public override INiveau copier()
        {
            // The parameterless constructor gives hauteur 1; copierINiv then fills the base-level
            // state, and the mesh sizes are set explicitly on the copy.
            NiveauConsoleG niveauCopié = new NiveauConsoleG();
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
            // Read before rmPlancher, so the rebuilt deck gets the access flag that was in force
            // before removal.
            bool acces = isAcces;

            // A deck is only rebuilt when one already exists.
            if (isPlancher)
            {
                rmPlancher();
                addPlancher(acces, isPorteeX);
            }

            clearGC();
            bool isInt = myMaille.myFile.myStructure.isGCInt;
            // niv2 is the level before the next level, looked up in that next level's own mesh, so
            // a next level must exist. A console there turns inner guardrails on even when isGCInt
            // is false; a null niv2 counts as not a console.
            INiveau niv2 = myMaille.getNextNiveau(this).myMaille.getBeforeNiveau(myMaille.getNextNiveau(this));
            isInt = isInt || niv2 is NiveauConsole;
            majGCNiv(isInt);

            // Posts are cleared and rebuilt last, using this level's index in its mesh.
            clearPoteau();
            majPoteau(myMaille.niveaux.IndexOf(this));
        }
        public override void majPoteau(int index)
        {
            // Only the two left-hand stacks are built, with zero offsets, no starting upright and
            // no future offset.
            float decalageAvantGauche =0;
            float decalageArrièreGauche = 0;

            addPoteauAvantGauche("embase", decalageAvantGauche, null, 0);
            addPoteauArriereGauche("embase", decalageArrièreGauche, null, 0);
        }

        public override float addPoteauArriereGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            // Nothing is added when the width is 35 or less, and decalage comes back as given.
            if (largeurNiv > 35)
            {
                string petitPoteauBlk;
                // The top level has no level above it or is last in the mesh's list; only there
                // does hauteurCouvreur pick a taller set.
                bool isDernierNiveau = myMaille.getUpperNiveau(this) == null || myMaille.niveaux.Last() == this;
                // Exact float compare. On the top level, 0.5 gives a 25m100 at Z1+0.25 and a 25m50
                // at Z1+1.25, and 1 gives one 25m200 at Z1+0.25. Anything else gives the single
                // 25m100.
                if (hauteurCouvreur == 0.5f && isDernierNiveau)
                {
                    petitPoteauBlk = "25m100";
                    PointInsert p1 = new PointInsert();
                    // X is minus the length in metres, not offset by X1: for example, longueurNiv
                    // 70 gives X = -0.7 on the rear edge Y2.
                    p1.X = -longueurNiv / 100f;
                    p1.Y = myMaille.myFile.Y2;
                    p1.angle = 270;
                    p1.Z = Z1 + 0.25f;
                    p1.mirror = Mirror.none;
                    listePetitsPoteauxArriereGauche.Add(new PetitPoteau(p1, petitPoteauBlk));

                    string petitPoteauBlk25x50 = "25m50";

                    PointInsert p2 = new PointInsert();
                    p2.X = -longueurNiv / 100f;
                    p2.Y = myMaille.myFile.Y2;
                    p2.angle = 270;
                    p2.Z = Z1 + 1.25f;
                    p2.mirror = Mirror.none;
                    listePetitsPoteauxArriereGauche.Add(new PetitPoteau(p2, petitPoteauBlk25x50));

                }
                else if (hauteurCouvreur == 1f && isDernierNiveau)
                {
                    petitPoteauBlk = "25m200";
                    PointInsert p1 = new PointInsert();
                    p1.X = -longueurNiv / 100f;
                    p1.Y = myMaille.myFile.Y2;
                    p1.angle = 270;
                    p1.Z = Z1 + 0.25f;
                    p1.mirror = Mirror.none;
                    listePetitsPoteauxArriereGauche.Add(new PetitPoteau(p1, petitPoteauBlk));
                }
                else
                {
                    petitPoteauBlk = "25m100";
                    PointInsert p1 = new PointInsert();
                    p1.X = -longueurNiv / 100f;
                    p1.Y = myMaille.myFile.Y2;
                    p1.angle = 270;
                    p1.Z = Z1 + 0.25f;
                    p1.mirror = Mirror.none;
                    listePetitsPoteauxArriereGauche.Add(new PetitPoteau(p1, petitPoteauBlk));
                }

                // Each case ends with a 25piqm block at Z1, turned 90, so two or three entries are
                // added per call.
                string petitPoteauPiquageBlk = "25piqm";
                PointInsert p3 = new PointInsert();
                p3.X = -longueurNiv / 100f;
                p3.Y = myMaille.myFile.Y2;
                p3.angle = 90;
                p3.Z = Z1;
                p3.mirror = Mirror.none;
                listePetitsPoteauxArriereGauche.Add(new PetitPoteau(p3, petitPoteauPiquageBlk));
                // Called once the rear-left list is complete.
                setPetitsPoteauxMaillesAdjacentes("poteauArriereGauche");
            }

            return decalage;
        }
        /// <summary>
        /// Same rules as the rear-left stack, but on the front edge Y1 and stored in
        /// listePetitsPoteauxAvantGauche.
        /// </summary>
        public override float addPoteauAvantGauche(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            if (largeurNiv > 35)
            {
                string petitPoteauBlk;
                bool isDernierNiveau = myMaille.getUpperNiveau(this) == null || myMaille.niveaux.Last() == this;
                if (hauteurCouvreur == 0.5f && isDernierNiveau)
                {
                    petitPoteauBlk = "25m100";
                    PointInsert p1 = new PointInsert();
                    p1.X = -longueurNiv / 100f;
                    p1.Y = myMaille.myFile.Y1;
                    p1.angle = 270;
                    p1.Z = Z1 + 0.25f;
                    p1.mirror = Mirror.none;
                    listePetitsPoteauxAvantGauche.Add(new PetitPoteau(p1, petitPoteauBlk));

                    string petitPoteauBlk25x50 = "25m50";

                    PointInsert p2 = new PointInsert();
                    p2.X = -longueurNiv / 100f;
                    p2.Y = myMaille.myFile.Y1;
                    p2.angle = 270;
                    p2.Z = Z1 + 1.25f;
                    p2.mirror = Mirror.none;
                    listePetitsPoteauxAvantGauche.Add(new PetitPoteau(p2, petitPoteauBlk25x50));
                }
                else if (hauteurCouvreur == 1f && isDernierNiveau)
                {
                    petitPoteauBlk = "25m200";
                    PointInsert p1 = new PointInsert();
                    p1.X = -longueurNiv / 100f;
                    p1.Y = myMaille.myFile.Y1;
                    p1.angle = 270;
                    p1.Z = Z1 + 0.25f;
                    p1.mirror = Mirror.none;
                    listePetitsPoteauxAvantGauche.Add(new PetitPoteau(p1, petitPoteauBlk));
                }
                else
                {
                    petitPoteauBlk = "25m100";
                    PointInsert p1 = new PointInsert();
                    p1.X = -longueurNiv / 100f;
                    p1.Y = myMaille.myFile.Y1;
                    p1.angle = 270;
                    p1.Z = Z1 + 0.25f;
                    p1.mirror = Mirror.none;
                    listePetitsPoteauxAvantGauche.Add(new PetitPoteau(p1, petitPoteauBlk));
                }

                string petitPoteauPiquageBlk = "25piqm";
                PointInsert p3 = new PointInsert();
                p3.X = -longueurNiv / 100f;
                p3.Y = myMaille.myFile.Y1;
                p3.angle = 90;
                p3.Z = Z1;
                p3.mirror = Mirror.none;
                listePetitsPoteauxAvantGauche.Add(new PetitPoteau(p3, petitPoteauPiquageBlk));
                setPetitsPoteauxMaillesAdjacentes("poteauAvantGauche");
            }
            return decalage;
        }
        public override float addPoteauArriereDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            // No right-hand posts on a left cantilever: the offsets are just summed, so 0.2 and
            // 0.3 give 0.5.
            return decalage + decalageFutur;
        }
        public override float addPoteauAvantDroit(string embase, float decalage, MontantDepart premierMontantListe, float decalageFutur)
        {
            return decalage + decalageFutur;
        }

        //ajoute des blocs de garde corps au niveau, y, x, z dans l'ordre, en m
        public override void addGardeCorpsG(float gcSup1m)
        {
            // rotation is 0, so the first branch runs, placing the rail at -longueurNiv/100 on the
            // rear edge Y2, turned 270.
            int rotation = 0;
            PointInsert p1 = new PointInsert();
            if (rotation == 0)
            {
                //point d'insertion
                p1.X = -longueurNiv / 100f;
                p1.Y = myMaille.myFile.Y2;
                p1.Z = Z1;
                p1.mirror = Mirror.none;
                p1.angle = 270;
            }
            else
            {
                p1.X = -longueurNiv / 100f;
                p1.Y = myMaille.myFile.Y2;
                p1.Z = Z1;
                p1.mirror = Mirror.Y;
            }
            // Y-direction rail and plinth blocks; a width of exactly 35 drops the plinth but keeps
            // the rail.
            gardeCorpsG = new GardeCorps(p1, getBlocMoise_Y(), getBlocPlinthe_Y(), gcSup1m);
            if (largeurNiv == 35) gardeCorpsG.isPlynthe = false;
        }

        public override void addGardeCorpsInt(float gcSup1m)
        {
            int rotation = 0;
            PointInsert p1 = new PointInsert();
            if (rotation == 0)
            {
                //point d'insertion
                p1.X = -longueurNiv / 100f;
                p1.Y = myMaille.myFile.Y2;
                p1.Z = Z1;
                p1.mirror = Mirror.none;
            }
            else
            {
                p1.X = -longueurNiv / 100f;
                p1.Y = myMaille.myFile.Y2;
                p1.Z = Z1;
                p1.mirror = Mirror.Y;
            }
            // The inner rail sits at the same X on the rear edge Y2 with no turn and uses
            // X-direction blocks; a length of exactly 35 drops its plinth.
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
                p1.X = -longueurNiv / 100f;
                p1.Y = myMaille.myFile.Y1;
                p1.Z = Z1;
                p1.mirror = Mirror.none;

            }
            else
            {
                p1.X = -longueurNiv / 100f;
                p1.Y = myMaille.myFile.Y1;
                p1.Z = Z1;
                p1.mirror = Mirror.Y;
            }
            // Created only when the width is over 35; otherwise gardeCorpsExt keeps whatever it
            // held, and the null check keeps the plinth step from running when nothing was ever
            // created.
            if (largeurNiv > 35) gardeCorpsExt = new GardeCorps(p1, getBlocMoise_X(), getBlocPlinthe_X(), gcSup1m);
            if (longueurNiv == 35 && gardeCorpsExt != null) gardeCorpsExt.isPlynthe = false;
        }

        public override void addPlancher(bool acces, bool porteeX)
        {
            string plancherBlk = null;

            // Always the X-span deck block; a null or empty name leaves plancher unchanged.
            plancherBlk = getBlocPlancherPorteX();

            if (string.IsNullOrEmpty(plancherBlk)) return;

            PointInsert p1 = new PointInsert();
            // The deck sits at X = 0 on the front edge Y1, turned 90; the last argument is always
            // true, whatever porteeX was passed.
            p1.X = 0;
            p1.Y = myMaille.myFile.Y1;
            p1.Z = Z1;
            p1.angle = 90;

            plancher = new Plancher(p1, plancherBlk, acces, false, true);
        }
        public override void tracer(Plan myPlan)
        {
            bool ecrireDxf = myPlan.ecrireDxf != null;
            // Console brackets are drawn first, then deck, bracing, guardrails, anchorages and
            // posts, each only when its flag is set.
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
        /// <summary>
        /// Adds up the cantilever's guardrail and deck weights and puts them on the short posts of
        /// the next level; this level's own left-hand lists only report post weights.
        /// </summary>
        public override void calculerDescentePoteaux(Plan myPlan)
        {
            #region console

            // Sums the inner, outer and left guardrail weights from the catalogue, plus the deck's
            // load breakdown.
            PoidsDetails console_PoidsPropre = new PoidsDetails();
            CollectionPiece dxfList = myMaille.myFile.myStructure.catalogue;
            // The next level must exist, or the writes below throw.
            INiveau niv2 = myMaille.getNextNiveau(this);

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
            if (isGardeCorpsG)
            {
                float thisPC = gardeCorpsG.getPoids(dxfList);
                console_PoidsPropre.poidsPropre += thisPC;
            }
            if (isPlancher)
            {
                console_PoidsPropre.AddPoids(plancher.calculDescenteDeCharge);
            }
            // Both left-hand lists of the next level get this level's length and width, then the
            // same weight through AddPoidsRatio1_2.
            niv2.listePetitsPoteauxAvantGauche.descenteDeCharge.chargeConsoleRepartie.longueur = longueurNiv;
            niv2.listePetitsPoteauxAvantGauche.descenteDeCharge.chargeConsoleRepartie.largeur = largeurNiv;

            niv2.listePetitsPoteauxArriereGauche.descenteDeCharge.chargeConsoleRepartie.longueur = longueurNiv;
            niv2.listePetitsPoteauxArriereGauche.descenteDeCharge.chargeConsoleRepartie.largeur = largeurNiv;

            niv2.listePetitsPoteauxAvantGauche.descenteDeCharge.chargeConsoleRepartie.AddPoidsRatio1_2(console_PoidsPropre);
            niv2.listePetitsPoteauxArriereGauche.descenteDeCharge.chargeConsoleRepartie.AddPoidsRatio1_2(console_PoidsPropre);


            // The console weight is set only when the catalogue finds the block name; otherwise
            // consoleG_D keeps its earlier value.
            var console_nom = BlocConsole_Y;
            var console_dxf = dxfList.TrouverDXF(console_nom);
            if (console_dxf != null)
            {
                niv2.listePetitsPoteauxAvantGauche.descenteDeCharge.consoleG_D = (float)console_dxf.Poids;
                niv2.listePetitsPoteauxArriereGauche.descenteDeCharge.consoleG_D = (float)console_dxf.Poids;
            }

            // This must come before chargePoteau is read below.
            listePetitsPoteauxAvantGauche.AddPoidsPoteaux(dxfList);
            listePetitsPoteauxArriereGauche.AddPoidsPoteaux(dxfList);
            #endregion console

            // The next level's left-hand lists take this level's post load as their console post
            // load.
            niv2.listePetitsPoteauxAvantGauche.descenteDeCharge.chargePoteletConsole = listePetitsPoteauxAvantGauche.descenteDeCharge.chargePoteau;
            niv2.listePetitsPoteauxArriereGauche.descenteDeCharge.chargePoteletConsole = listePetitsPoteauxArriereGauche.descenteDeCharge.chargePoteau;
        }

        void tracerMoisePlancherY(Plan myPlan)
        {
            // Skipped when there is a deck over a NiveauPoutreCrab shifted by exactly 2 in Y.
            // Otherwise two X-direction console blocks are placed at X = 0, one on each edge,
            // turned 180.
            if (isPlancher && myMaille.getLowerNiveau(this) is NiveauPoutreCrab && ((NiveauPoutreCrab)myMaille.getLowerNiveau(this)).decalagePoutreY == 2f) return;

            myPlan.AddEntity(getBlocConsole_X(), 0, myMaille.myFile.Y1, Z1, 180);
            myPlan.AddEntity(getBlocConsole_X(), 0, myMaille.myFile.Y2, Z1, 180);
        }
    }
}
