/*
 * Builds the starting level of a pedestrian passage as drawing blocks. It has a front row at Y
 * -0.8 and a back row at Y 0.8 of horizontal members and short posts, a passage block with a floor
 * above it, and optional diagonals. initNiveau calls initBloc first so every block name exists.
 * Each add method then computes a PointInsert from the inherited X and Z and stores one component
 * in a private field. Left posts and the left passage are always built, while the right ones are
 * built only when isArriveeMaille is set. tracer draws every private component that was created.
 */
using System;
using Noemi.Metier.Volume;

namespace Noemi.Metier.Facadier
{
    public class NiveauDepartPassagePieton : INiveau
    {
        /// <summary>
        /// These block names are skipped by XmlSerializer, so after deserialization they hold
        /// nothing until initBloc sets them.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public String blocPlancherPassagePieton;

        [System.Xml.Serialization.XmlIgnore]
        public String blocPoteau200;
        [System.Xml.Serialization.XmlIgnore]
        public String blocPoteau50;

        [System.Xml.Serialization.XmlIgnore]
        public String blocMoiseCrab;

        /// <summary>
        /// Horizontal members, all using blocMoiseCrab. The bottom pair, front and back, sits at
        /// Z+0.0775, two front-only members at +0.5775 and +1.0775, and the top pair, front and
        /// back, at +2.0775.
        /// </summary>
        private BlocFacadierClassique moiseBasAvant;
        private BlocFacadierClassique moiseBasArriere;
        private BlocFacadierClassique moiseMilieu;
        private BlocFacadierClassique moiseBasMilieu;
        private BlocFacadierClassique moiseHautAvant;
        private BlocFacadierClassique moiseHautArriere;

        private PlancherFacadier plancherPassagePieton;
        private PassagePieton passagePietonG;
        private PassagePieton passagePietonD;

        /// <summary>
        /// Eight posts: at each front/back, left/right corner there is a 50 block low at Z-0.1725
        /// and a 200 block at Z+0.3275, which starts 0.5 above the low one.
        /// </summary>
        private PetitPoteau poteauBasAvGauche;
        private PetitPoteau poteauBasAvDroit;
        private PetitPoteau poteauBasArGauche;
        private PetitPoteau poteauBasArDroit;
        private PetitPoteau poteauHautAvGauche;
        private PetitPoteau poteauHautAvDroit;
        private PetitPoteau poteauHautArGauche;
        private PetitPoteau poteauHautArDroit;

        /// <summary>
        /// Diagonals owned by this class, separate from the inherited diag and diagExt fields that
        /// addDiagPlan and addDiagPlanExt fill.
        /// </summary>
        private Diago diagAvant;
        private Diago diagArriere;

        public NiveauDepartPassagePieton()
            : base()
        {
        }

        public override INiveau copier()
        {
            // Builds a bare instance and lets base.copierNiv copy inherited state. This method
            // sets none of the private component fields, so they stay null on the copy until
            // initNiveau runs on it.
            NiveauDepartPassagePieton copieNiveau = new NiveauDepartPassagePieton();
            base.copierNiv(copieNiveau);
            return copieNiveau;
        }

        public override void initNiveau()
        {
            // Must come before the add calls, since each one reads a block name that initBloc
            // assigns.
            this.initBloc();
            // ce niveau n'a pas de GC et pas de lisses de cote
            this.addMoiseBasAvant();
            this.addMoiseBasArriere();
            this.addMoiseBasMilieu();
            this.addMoiseMilieu();
            this.addMoiseHautAvant();
            this.addMoiseHautArriere();
            // The left passage and the floor on top are always built. The right passage joins them
            // only in the isArriveeMaille branch below.
            this.addPassagePietonG();
            this.addPlancherPassagePieton();

            // All four left posts are always added. The matching right posts wait for
            // isArriveeMaille.
            this.addPoteauBasAvGauche();
            this.addPoteauHautAvGauche();
            this.addPoteauBasArGauche();
            this.addPoteauHautArGauche();
            // isDiag adds this class's front and back diagonals. isDiagInverse, checked inside
            // those methods, moves and mirrors them.
            if (isDiag)
            {
                this.addDiagAvant();
                this.addDiagArriere();
            }
            // Independently of isDiag, every configuration other than departMDS also runs the
            // inherited addDiag and addDiagExt.
            if (configFacadier.idConfig != "departMDS")
            {
                addDiag();
                addDiagExt();//le diag interieur est sur la lisse interieure, on le deplace donc juste sur la lisse exterieure
            }
            if (isArriveeMaille)
            {
                this.addPassagePietonD();
                this.addPoteauBasAvDroit();
                this.addPoteauHautAvDroit();
                this.addPoteauBasArDroit();
                this.addPoteauHautArDroit();
            }
        }

        public override void initBloc()
        {
            // base.initBloc runs before the assignments below, so blocPassagePieton and blocDiag
            // set here overwrite any value the base gave them.
            base.initBloc();
            this.blocPlancherPassagePieton = getBlocPlancherPassagePieton();
            this.blocPassagePieton = getBlocPassagePieton();
            this.blocPoteau50 = getBlocPoteau(true);
            this.blocPoteau200 = getBlocPoteau(false);
            this.blocDiag = getBlocDiag();
            this.blocMoiseCrab = getBlocMoiseCrab();
        }
        public String getBlocMoiseCrab()
        {
            String nomChercheMoise;
            // A width under 100 gets a zero pad so the number keeps three digits: 75 gives lc075
            // and 150 gives lc150.
            if (cmLargeurMaille < 100)
            {
                nomChercheMoise = "lc0" + this.cmLargeurMaille.ToString();

            }
            else
            {
                nomChercheMoise = "lc" + this.cmLargeurMaille.ToString();
            }
            ecrireDxf.CopierFichier(nomChercheMoise, false);
            return nomChercheMoise;
        }
        public String getBlocPlancherPassagePieton()
        {
            // The name is pl, then the width, then 70, e.g. pl25070 for 250. This is the only
            // CopierFichier call in the class that passes true.
            String nomChercheMoise = "pl" + this.cmLargeurMaille.ToString() + "70";

            ecrireDxf.CopierFichier(nomChercheMoise, true);
            return nomChercheMoise;
        }
        public String getBlocPassagePieton()
        {
            // The passage block name is fixed and does not vary with the bay width.
            ecrireDxf.CopierFichier("45pp1600", false);
            return "45pp1600";
        }
        public String getBlocDiag()
        {
            // The name is d, then the width, then 200, e.g. d250200 for a 250 bay.
            String ret = "d" + this.cmLargeurMaille.ToString() + "200";
            ecrireDxf.CopierFichier(ret, false);
            return ret;
        }
        public String getBlocPoteau(bool isPoteau50)
        {
            String ret;
            // true selects the 50 post used for the low positions, and false selects the 200 post
            // used for the high ones.
            if (isPoteau50)
            {
                ret = "25m50";
            }
            else
            {
                ret = "25m200";
            }
            ecrireDxf.CopierFichier(ret, false);
            return ret;
        }
        public override void addDiagPlan()
        {
            PointInsert point = new PointInsert();
            // Places the inherited diagonal at the bay start on Y 0. addDiagPlanExt below puts
            // diagExt on the back row at Y 0.80 with the same block.
            point.X = X;
            point.Y = 0.0f;
            point.Z = Z;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.diag = new DiagFacadier(point, blocDiag);

        }
        public override void addDiagPlanExt()
        {
            PointInsert point = new PointInsert();
            point.X = X;
            point.Y = 0.80f;
            point.Z = Z;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.diagExt = new DiagFacadier(point, blocDiag);
        }
        public void addPoteauBasAvGauche()
        {
            PointInsert point = new PointInsert();
            point.X = X;
            point.Y = -.80f;
            // Low posts start 0.1725 below Z. Y -0.80 is the front row and 0.80 the back row.
            point.Z = Z - 0.1725f;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.poteauBasAvGauche = new PetitPoteau(point, blocPoteau50);
        }
        public void addPoteauHautAvGauche()
        {
            PointInsert point = new PointInsert();
            point.X = X;
            point.Y = -.80f;
            // High posts start at Z+0.3275, exactly 0.5 above the low posts' Z-0.1725.
            point.Z = Z + 0.3275f;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.poteauHautAvGauche = new PetitPoteau(point, blocPoteau200);
        }
        public void addPoteauBasArGauche()
        {
            PointInsert point = new PointInsert();
            point.X = X;
            point.Y = 0.80f;
            point.Z = Z - 0.1725f;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.poteauBasArGauche = new PetitPoteau(point, blocPoteau50);
        }
        public void addPoteauHautArGauche()
        {
            PointInsert point = new PointInsert();
            point.X = X;
            point.Y = 0.80f;
            point.Z = Z + 0.3275f;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.poteauHautArGauche = new PetitPoteau(point, blocPoteau200);
        }
        public void addPoteauBasAvDroit()
        {
            PointInsert point = new PointInsert();
            // Right posts move one bay width along X, e.g. X + 2.5 for cmLargeurMaille 250.
            point.X = X + cmLargeurMaille / 100f;
            point.Y = -.80f;
            point.Z = Z - 0.1725f;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.poteauBasAvDroit = new PetitPoteau(point, blocPoteau50);
        }
        public void addPoteauHautAvDroit()
        {
            PointInsert point = new PointInsert();
            point.X = X + cmLargeurMaille / 100f;
            point.Y = -.80f;
            point.Z = Z + 0.3275f;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.poteauHautAvDroit = new PetitPoteau(point, blocPoteau200);
        }
        public void addPoteauBasArDroit()
        {
            PointInsert point = new PointInsert();
            point.X = X + cmLargeurMaille / 100f;
            point.Y = 0.80f;
            point.Z = Z - 0.1725f;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.poteauBasArDroit = new PetitPoteau(point, blocPoteau50);
        }
        public void addPoteauHautArDroit()
        {
            PointInsert point = new PointInsert();
            point.X = X + cmLargeurMaille / 100f;
            point.Y = 0.80f;
            point.Z = Z + 0.3275f;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.poteauHautArDroit = new PetitPoteau(point, blocPoteau200);
        }
        public void addPlancherPassagePieton()
        {
            PointInsert point = new PointInsert();
            point.X = X;
            point.Y = -.80f;
            // The floor sits at Z+2.8275, 0.5 above the passage block at Z+2.3275 and 0.75 above
            // the top members at Z+2.0775.
            point.Z = Z + 2.8275f;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.plancherPassagePieton = new PlancherFacadier(point, blocPlancherPassagePieton);
        }
        public void addPassagePietonG()
        {
            PointInsert point = new PointInsert();
            point.X = X;
            point.Y = -.80f;
            // The passage block goes on the front row only, at Y -0.80.
            point.Z = Z + 2.3275f;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.passagePietonG = new PassagePieton(point, blocPassagePieton);
        }
        public void addPassagePietonD()
        {
            PointInsert point = new PointInsert();
            point.X = X + cmLargeurMaille / 100f;
            point.Y = -.80f;
            point.Z = Z + 2.3275f;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.passagePietonD = new PassagePieton(point, blocPassagePieton);
        }
        public void addMoiseBasAvant()
        {
            PointInsert point = new PointInsert();
            point.X = X;
            point.Y = -.80f;
            // The bottom member sits at Z+0.0775, which is 0.25 above the low post base at
            // Z-0.1725.
            point.Z = Z + 0.0775f;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.moiseBasAvant = new BlocFacadierClassique(point, blocMoiseCrab);
        }
        public void addMoiseBasArriere()
        {
            PointInsert point = new PointInsert();
            point.X = X;
            point.Y = 0.80f;
            point.Z = Z + 0.0775f;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.moiseBasArriere = new BlocFacadierClassique(point, blocMoiseCrab);
        }
        public void addMoiseBasMilieu()
        {
            PointInsert point = new PointInsert();
            point.X = X;
            point.Y = -.80f;
            // The two middle members exist only on the front row. The back row has just a bottom
            // and a top member.
            point.Z = Z + 0.5775f;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.moiseBasMilieu = new BlocFacadierClassique(point, blocMoiseCrab);
        }
        public void addMoiseMilieu()
        {
            PointInsert point = new PointInsert();
            point.X = X;
            point.Y = -.80f;
            point.Z = Z + 1.0775f;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.moiseMilieu = new BlocFacadierClassique(point, blocMoiseCrab);
        }
        public void addMoiseHautAvant()
        {
            PointInsert point = new PointInsert();
            point.X = X;
            point.Y = -.80f;
            point.Z = Z + 2.0775f;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.moiseHautAvant = new BlocFacadierClassique(point, blocMoiseCrab);
        }
        public void addMoiseHautArriere()
        {
            PointInsert point = new PointInsert();
            point.X = X;
            point.Y = 0.80f;
            point.Z = Z + 2.0775f;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.moiseHautArriere = new BlocFacadierClassique(point, blocMoiseCrab);
        }
        public void addDiagAvant()
        {
            PointInsert point = new PointInsert();
            // The inverse diagonal is anchored at the right end (X + width) and mirrored in X, so
            // it is the reflection of the normal one across the same bay. Otherwise it starts at X
            // unmirrored.
            if (isDiagInverse)
            {
                point.X = X + cmLargeurMaille / 100f;
                point.mirror = Mirror.X;
            }
            else
            {
                point.X = X;
                point.mirror = Mirror.none;
            }
            point.Y = -.80f;
            // The diagonal starts at the bottom member height, Z+0.0775.
            point.Z = Z + 0.0775f;
            point.angle = 0f;
            this.diagAvant = new Diago(point, blocDiag);
        }
        public void addDiagArriere()
        {
            PointInsert point = new PointInsert();
            if (isDiagInverse)
            {
                point.X = X + cmLargeurMaille / 100f;
                point.mirror = Mirror.X;
            }
            else
            {
                point.X = X;
                point.mirror = Mirror.none;
            }
            point.Y = 0.80f;
            point.Z = Z + 0.0775f;
            point.angle = 0f;
            this.diagArriere = new Diago(point, blocDiag);
        }

        public override void tracer(Plan myPlan)
        {
            // Draws only components that exist. Right posts and the right passage stay null unless
            // isArriveeMaille is set, and the diagonals stay null unless isDiag is set. The draw
            // order is posts, members, passages, floor, then diagonals.
            if (poteauBasAvGauche != null)
            {
                this.poteauBasAvGauche.tracer(myPlan);
            }
            if (poteauHautAvGauche != null)
            {
                this.poteauHautAvGauche.tracer(myPlan);
            }
            if (poteauBasArGauche != null)
            {
                this.poteauBasArGauche.tracer(myPlan);
            }
            if (poteauHautArGauche != null)
            {
                this.poteauHautArGauche.tracer(myPlan);
            }
            if (poteauBasAvDroit != null)
            {
                this.poteauBasAvDroit.tracer(myPlan);
            }
            if (poteauHautAvDroit != null)
            {
                this.poteauHautAvDroit.tracer(myPlan);
            }
            if (poteauBasArDroit != null)
            {
                this.poteauBasArDroit.tracer(myPlan);
            }
            if (poteauHautArDroit != null)
            {
                this.poteauHautArDroit.tracer(myPlan);
            }
            if (moiseBasAvant != null)
            {
                this.moiseBasAvant.tracer(myPlan);
            }
            if (moiseBasArriere != null)
            {
                this.moiseBasArriere.tracer(myPlan);
            }
            if (moiseBasMilieu != null)
            {
                this.moiseBasMilieu.tracer(myPlan);
            }
            if (moiseMilieu != null)
            {
                this.moiseMilieu.tracer(myPlan);
            }
            if (moiseHautAvant != null)
            {
                this.moiseHautAvant.tracer(myPlan);
            }
            if (moiseHautArriere != null)
            {
                this.moiseHautArriere.tracer(myPlan);
            }
            if (passagePietonG != null)
            {
                this.passagePietonG.tracer(myPlan);
            }
            if (passagePietonD != null)
            {
                this.passagePietonD.tracer(myPlan);
            }
            if (plancherPassagePieton != null)
            {
                this.plancherPassagePieton.tracer(myPlan);
            }
            if (diagAvant != null)
            {
                this.diagAvant.tracer(myPlan);
            }
            if (diagArriere != null)
            {
                this.diagArriere.tracer(myPlan);
            }

        }
    }
}
