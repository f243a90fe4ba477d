/*
 * Builds one console bay of the facade scaffold as a set of positioned drawing blocks: consoles,
 * floor, toe boards, guard rails, uprights and a joint cover. initNiveau has to run first. It
 * calls initBloc to turn tailleConsole, longueurMaille and typePlancher into block names. Then
 * each add method builds a PointInsert from the inherited X and Z plus fixed offsets and stores
 * one component in a field. Right-side parts are added only when isArriveeMaille is set, and
 * left-side ones only when isMailleDebut is set. tracer then draws whichever component fields were
 * filled and skips the rest.
 */
using System;

namespace Noemi.Metier.Facadier
{
    public class NiveauConsole : INiveau
    {
        /// <summary>
        /// Only the value 45 is tested when picking the console and side toe-board blocks, so every
        /// other value gets the 80 blocks, including the 0 left by the empty constructor. Only 80
        /// reuses the linked level's floor. Offsets divide it by 100, so 45 becomes 0.45.
        /// </summary>
        public Int32 tailleConsole { get; set; } // en cm

        /// <summary>
        /// Goes into the floor block name and picks the joint cover. 150, 200 and 250 each have
        /// their own cover, and any other value, e.g. 175, gets CJ300.
        /// </summary>
        public Int32 longueurMaille;

        public String blocConsole;

        public Console consoleGauche;
        public Console consoleDroite;

        public Montant montantGProche;
        public Montant montantDProche;
        public Montant montantGEloigne;
        public Montant montantDEloigne;
        public String blocMontant;

        public CouvreJoint couvreJoint;
        public String blocCouvreJoint;

        /// <summary>
        /// Neighbouring level whose toe-board block this bay reuses, and whose floor block it also
        /// reuses when the console is 80. initBloc reads it without a null check, so it must be set
        /// before initNiveau. copier hands the same reference to the copy.
        /// </summary>
        public INiveau niveauLie;

        /// <summary>
        /// Leaves every field at its default, so niveauLie and typePlancher must be assigned before
        /// initNiveau runs.
        /// </summary>
        public NiveauConsole()
        {
        }
        public NiveauConsole(int taille, int _longeurMaille, INiveau _niveauLie, String _typePlancher)
        {
            tailleConsole = taille;
            longueurMaille = _longeurMaille;
            niveauLie = _niveauLie;
            typePlancher = _typePlancher;
        }
        public override void initNiveau()
        {
            // initBloc has to come first, because every add method below passes a block name set
            // there to its component constructor.
            this.initBloc();
            // The joint cover, the left console and the floor are built for every bay, all with
            // isInterieur true.
            this.addCouvreJoint(true);
            this.addConsoleGauche(true);
            this.addPlancher(true);
            // Closing bay of a run: adds the right console plus the right side rail, the right
            // side toe board and both right uprights.
            if (isArriveeMaille)
            {
                this.addConsoleDroite(true);
                this.addGCCoteD(true);
                this.addPlintheCoteD(true);
                this.addMontantDProche(true);
                this.addMontantDEloigne(true);
            }
            // First bay: adds the left side rail, the left side toe board and both left uprights.
            if (isMailleDebut)
            {
                this.addGCCoteG(true);
                this.addPlintheCoteG(true);
                this.addMontantGEloigne(true);
                this.addMontantGProche(true);
            }
            // Either an extInt rail type or a linked level with gcInt brings in the front rail and
            // toe board. addMontantDEloigne is called again with the same argument, so it rebuilds
            // montantDEloigne at the same point and replaces any upright made above.
            if(this.typeGC == "extInt" || ((this.niveauLie != null) && this.niveauLie.gcInt) )
            {
                this.addGC();
                this.addPlinthe();
                this.addMontantDEloigne(true);
            }
        }
        public override void initBloc()
        {
            blocCouvreJoint = getBlocCouvreJoint();
            blocConsole = getBlocConsole();
            blocPlintheCote = initBlocPlintheConsole();
            // The upright block is fixed and does not depend on console size or bay length.
            blocMontant = "45M100";
            ecrireDxf.CopierFichier("45M100", false);
            // Reads niveauLie unconditionally, so a null niveauLie throws NullReferenceException
            // here.
            blocPlinthe = niveauLie.blocPlinthe;
            // Only an 80 cm console shares the linked level's floor block. Other depths, e.g. 45,
            // get their own plank from getBlocPlancherConsole.
            if (tailleConsole == 80)
            {
                blocPlancher = niveauLie.blocPlancher;
            }
            else
            {
                blocPlancher = getBlocPlancherConsole();
            }
        }
        /// <summary>
        /// Builds the name from the material and longueurMaille: acier with 250 gives pa25036, and
        /// any other typePlancher gives pab25036. typePlancher must be non-null, since Equals is
        /// called on it.
        /// </summary>
        private String getBlocPlancherConsole()
        {
            //on retourne le bon nom du plancher
            if(typePlancher.Equals("acier"))
            {
                ecrireDxf.CopierFichier("pa" + longueurMaille.ToString() + "36",
                    false);
                return "pa" + longueurMaille.ToString() + "36";
            }
            else
            {
                ecrireDxf.CopierFichier("pab" + longueurMaille.ToString() + "36",
                    false);
                return "pab" + longueurMaille.ToString() + "36";
            }
        }
        public String initBlocPlintheConsole()
        {
            // Side toe board matches the console depth: 45 gives PLF045, and every other depth
            // gives PLF080.
            if (tailleConsole == 45)
            {
                ecrireDxf.CopierFichier("PLF045", false);
                return "PLF045";
            }
            else
            {
                ecrireDxf.CopierFichier("PLF080", false);
                return "PLF080";
            }
        }
        private String getBlocConsole()
        {
            // Same 45-or-else split as the toe board: 45Co45 for 45, 45Co80 for anything else.
            if (tailleConsole == 45)
            {
                ecrireDxf.CopierFichier("45Co45", false);
                return "45Co45";
            }
            else
            {
                ecrireDxf.CopierFichier("45Co80", false);
                return "45Co80";
            }
        }
        private String getBlocCouvreJoint()
        {
            if (longueurMaille == 150)
            {
                ecrireDxf.CopierFichier("CJ150", false);
                return "CJ150";
            }
            else
                if (longueurMaille == 200)
                {
                    ecrireDxf.CopierFichier("CJ200", false);
                    return "CJ200";
                }
                else
                    if (longueurMaille == 250)
                    {
                        ecrireDxf.CopierFichier("CJ250", false);
                        return "CJ250";
                    }
                    else
                    {
                        ecrireDxf.CopierFichier("CJ300", false);
                        return "CJ300";
                    }
        }
        public void addConsoleGauche(bool isInterieur)
        {
            // isInterieur chooses the side. true places the console at Y 0.8 turned 90°, and false
            // places it at Y 0 turned 270°, so the two options face opposite ways. X stays at the
            // bay start.
            PointInsert point = new PointInsert();
            if (!isInterieur)
            {
                point.Y = 0f;
                point.angle = 270f;
            }
            else
            {
                point.Y = 0.8f;
                point.angle = 90f;
            }
            point.X = this.X;
            point.Z = this.Z;
            point.mirror = Mirror.none;
            this.consoleGauche = new Console(point, blocConsole);
        }
        public void addConsoleDroite(bool isInterieur)
        {
            PointInsert point = new PointInsert();
            if (!isInterieur)
            {
                point.Y = 0f;
                point.angle = 270f;
            }
            else
            {
                point.Y = 0.8f;
                point.angle = 90f;
            }
            // The right console sits one bay width along X. cmLargeurMaille / 100 turns e.g. 250
            // into 2.5, so it lands at X + 2.5.
            point.X = this.X + cmLargeurMaille / 100f;
            point.Z = this.Z;
            point.mirror = Mirror.none;
            this.consoleDroite = new Console(point, blocConsole);
        }
        public override void addGC()
        {
            PointInsert point = new PointInsert();
            point.X = X + cmLargeurMaille / 100f;
            // The front rail sits at the console's outer edge: 0.8 plus depth plus 0.056, e.g. 0.8
            // + 0.45 + 0.056 = 1.306 for a 45 console. It is anchored at the right end, turned
            // 180°, and raised 1 above Z like every rail here.
            point.Y = 0.8f + ((float)tailleConsole / 100f) + 0.056f;
            point.Z = Z + 1f;
            point.mirror = Mirror.none;
            point.angle = 180f;
            this.gardeCorpsExt = new GardeCorpsFacadier(point, this.configFacadier, this.cmLargeurMaille);
        }
        public override void addGCExt()
        {
            PointInsert point = new PointInsert();
            point.X = X;
            // Exterior counterpart of addGC: Y = -(depth) - 0.056, e.g. -0.856 for an 80 console,
            // anchored at the bay start with angle 0.
            point.Y = -((float)tailleConsole / 100f) - 0.056f;
            point.Z = Z + 1f;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.gardeCorpsInt = new GardeCorpsFacadier(point, this.configFacadier, this.cmLargeurMaille);
        }
        public override void addGCCoteD(bool isInterieur)
        {
            PointInsert point = new PointInsert();
            if (!isInterieur)
            {
                point.Y = -((float)tailleConsole / 100f) - 0.056f;
            }
            else
            {
                point.Y = 0.856f;
            }
            point.X = X + cmLargeurMaille / 100f;
            point.Z = Z + 1f;
            point.mirror = Mirror.none;
            point.angle = 90f;
            // Side rails pass tailleConsole as the GardeCorpsFacadier size, where the front rails
            // pass cmLargeurMaille. They are turned 90° on the right and 270° on the left.
            this.gardeCorpsD = new GardeCorpsFacadier(point, this.configFacadier, this.tailleConsole);
        }
        public override void addGCCoteG(bool isInterieur)
        {
            PointInsert point = new PointInsert();
            if (!isInterieur)
            {
                point.Y = -0.056f;
            }
            else
            {
                point.Y = 0.8f + ((float)tailleConsole / 100f) + 0.056f;
            }
            point.X = X;
            point.Z = Z + 1f;
            point.mirror = Mirror.none;
            point.angle = 270f;
            this.gardeCorpsG = new GardeCorpsFacadier(point, this.configFacadier, this.tailleConsole);
        }
        public override void addPlintheExt()
        {
            PointInsert point = new PointInsert();
            // Same exterior edge as addGCExt but at floor level Z, because toe boards are not
            // raised.
            point.Y = -((float)tailleConsole / 100f) - 0.056f;
            point.X = X;
            point.Z = Z;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.plintheExt = new BlocFacadierClassique(point, blocPlinthe);
        }
        public override void addPlinthe()
        {
            PointInsert point = new PointInsert();
            point.X = X + cmLargeurMaille / 100f;
            point.Y = 0.8f + ((float)tailleConsole / 100f) + 0.056f;
            point.Z = Z;
            point.mirror = Mirror.none;
            point.angle = 180f;
            this.plintheInt = new BlocFacadierClassique(point, blocPlinthe);
        }
        public override void addPlintheCoteD(bool isInterieur)
        {
            PointInsert point = new PointInsert();
            if (!isInterieur)
            {
                point.Y = -0.056f - ((float)tailleConsole / 100f);
            }
            else
            {
                // Interior side: 0.856 + depth, e.g. 1.306 for a 45 console, which is the same Y
                // as the interior outer edge used by the front rail.
                point.Y = 0.856f + ((float)tailleConsole / 100f);
            }
            point.X = X + cmLargeurMaille / 100f;
            point.Z = Z;
            point.mirror = Mirror.none;
            point.angle = 270f;
            this.plintheDroite = new BlocFacadierClassique(point, blocPlintheCote);
        }
        public override void addPlintheCoteG(bool isInterieur)
        {
            PointInsert point = new PointInsert();
            if (!isInterieur)
            {
                // The left toe board sits at ±0.056 or 0.856 and does not use the depth, unlike
                // the right one.
                point.Y = 0.056f;
            }
            else
            {
                point.Y = 0.856f;
            }
            point.X = X;
            point.Z = Z;
            point.mirror = Mirror.none;
            point.angle = 90f;
            this.plintheGauche = new BlocFacadierClassique(point, blocPlintheCote);
        }
        public override void addPlancher(bool isInterieur)
        {
            PointInsert point = new PointInsert();
            if (!isInterieur)
            {
                // The interior floor starts at 0.856, the 0.8 line plus the 0.056 offset. The
                // exterior floor starts at -(depth) - 0.056.
                point.Y = -((float)tailleConsole / 100f) - 0.056f;
            }
            else
            {
                point.Y = 0.856f;
            }
            point.X = X;
            point.Z = Z;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.plancher = new PlancherFacadier(point, blocPlancher);
        }
        public override INiveau copier()
        {
            // Only the constructor arguments are carried over here, with niveauLie as the same
            // reference. base.copierNiv fills the inherited state, and this method sets none of
            // the component fields.
            NiveauConsole copieNiveau = new NiveauConsole(this.tailleConsole, this.longueurMaille, this.niveauLie, this.typePlancher);
            copieNiveau.niveauLie = niveauLie;
            copieNiveau.tailleConsole = this.tailleConsole;
            copieNiveau.longueurMaille = this.longueurMaille;
            copieNiveau.typePlancher = this.typePlancher;

            base.copierNiv(copieNiveau);
            return copieNiveau;
        }
        /// <summary>
        /// Far uprights stand at the console's outer edge, using the same Y formulas as the front
        /// rail. The near ones below stand at -0.056 or 0.856, next to the bay line.
        /// </summary>
        public void addMontantDEloigne(bool isInterieur)
        {
            PointInsert point = new PointInsert();
            if (!isInterieur)
            {
                point.Y = -((float)tailleConsole / 100f) - 0.056f;
            }
            else
            {
                point.Y = 0.8f + ((float)tailleConsole / 100f) + 0.056f;
            }
            point.X = X + cmLargeurMaille / 100f;
            point.Z = Z;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.montantDEloigne = new Montant(point, blocMontant);
        }
        public void addMontantGEloigne(bool isInterieur)
        {
            PointInsert point = new PointInsert();
            if (!isInterieur)
            {
                point.Y = -((float)tailleConsole / 100f) - 0.056f;
            }
            else
            {
                point.Y = 0.8f + ((float)tailleConsole / 100f) + 0.056f;
            }
            point.X = X;
            point.Z = Z;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.montantGEloigne = new Montant(point, blocMontant);
        }
        public void addMontantDProche(bool isInterieur)
        {
            PointInsert point = new PointInsert();
            if (!isInterieur)
            {
                point.Y = -0.056f;
            }
            else
            {
                point.Y = 0.856f;
            }
            point.X = X + cmLargeurMaille / 100f;
            point.Z = Z;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.montantDProche = new Montant(point, blocMontant);
        }
        public void addMontantGProche(bool isInterieur)
        {
            PointInsert point = new PointInsert();
            if (!isInterieur)
            {
                point.Y = -0.056f;
            }
            else
            {
                point.Y = 0.856f;
            }
            point.X = X;
            point.Z = Z;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.montantGProche = new Montant(point, blocMontant);
        }
        public void addCouvreJoint(bool isInterieur)
        {
            PointInsert point = new PointInsert();
            if (!isInterieur)
            {
                point.Y = 0f;
            }
            else
            {
                // The interior cover lies at Y 0.856, the same line where the interior floor
                // starts.
                point.Y = 0.856f;
            }
            point.X = X;
            point.Z = Z;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.couvreJoint = new CouvreJoint(point, blocCouvreJoint);
        }

        public override void tracer(Plan myPlan)
        {
            // Each component is drawn only when its field is non-null, because initNiveau creates
            // right, left and rail parts conditionally. The order of these checks is the order the
            // parts reach myPlan.
            if (gardeCorpsExt != null)
            {
                this.gardeCorpsExt.tracer(myPlan);
            }
            if (gardeCorpsInt != null)
            {
                this.gardeCorpsInt.tracer(myPlan);
            }
            if (gardeCorpsD != null)
            {
                this.gardeCorpsD.tracer(myPlan);
            }
            if (gardeCorpsG != null)
            {
                this.gardeCorpsG.tracer(myPlan);
            }
            if (plintheExt != null)
            {
                this.plintheExt.tracer(myPlan);
            }
            if (plintheInt != null)
            {
                this.plintheInt.tracer(myPlan);
            }
            if (plintheGauche != null)
            {
                this.plintheGauche.tracer(myPlan);
            }
            if (plintheDroite != null)
            {
                this.plintheDroite.tracer(myPlan);
            }
            if (plancher != null)
            {
                this.plancher.tracer(myPlan);
            }
            if (montantDEloigne != null)
            {
                this.montantDEloigne.tracer(myPlan);
            }
            if (montantGEloigne != null)
            {
                this.montantGEloigne.tracer(myPlan);
            }
            if (montantDProche != null)
            {
                this.montantDProche.tracer(myPlan);
            }
            if (montantGProche != null)
            {
                this.montantGProche.tracer(myPlan);
            }
            if (couvreJoint != null)
            {
                this.couvreJoint.tracer(myPlan);
            }
            if (consoleGauche != null)
            {
                this.consoleGauche.tracer(myPlan);
            }
            if (consoleDroite != null)
            {
                this.consoleDroite.tracer(myPlan);
            }
        }
    }
}
