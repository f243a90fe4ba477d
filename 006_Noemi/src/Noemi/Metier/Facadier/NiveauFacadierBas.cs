/*
 * Builds the ground-level bay of the facade scaffold with hauteur 2.0: frames, diagonals, an
 * access floor, rails and, under the departMDS configuration, guard rails. initNiveau runs the
 * base build first. It then picks diagonals and rails from configFacadier.idConfig, typeDiag,
 * typeGC, gcInt and isConsoleInt. The add overrides place each part from X, Z and cmLargeurMaille.
 * tracer repeats the departMDS tests, so guard rails are drawn only under departMDS and the
 * exterior rail only outside it.
 */
using System;

namespace Noemi.Metier.Facadier
{
    public class NiveauFacadierBas : INiveau
    {
        public NiveauFacadierBas()
            :base()
        {
            // Fixed at 2.0 for every ground bay. copier gets it again through this constructor.
            hauteur = 2.0f;
        }

        public override INiveau copier()
        {
            NiveauFacadierBas copieNiveau = new NiveauFacadierBas();

            base.copierNiv(copieNiveau);
            return copieNiveau;
        }
        public override void initNiveau()
        {
            // base.initNiveau runs first, and the branches below add parts on top of what it
            // built.
            base.initNiveau();
            if (configFacadier.idConfig != "departMDS")
            {
                addDiag();
            }
            // The exterior diagonal for typeDiag extInt is skipped only when the config is
            // departMDS and typeGC is extInt. For example, departMDS with any other typeGC still
            // gets it.
            if (typeDiag == "extInt")
            {
                if ((configFacadier.idConfig != "departMDS") || (typeGC != "extInt"))
                {
                    addDiagExt();//le diag interieur est sur la lisse interieure, on le deplace donc juste sur la lisse exterieure
                }
            }
            if (configFacadier.idConfig == "departMDS")
            {
                //GC
                addGC();
                // With an interior guard rail and no interior console, the exterior guard rail is
                // added and the method returns before addLisseInt. That bay ends with two guard
                // rails and no interior rail. Every other departMDS case falls through to
                // addLisseInt.
                if (typeGC == "extInt" || this.gcInt)
                {
                    //pas de console
                    if (!isConsoleInt)
                    {
                        addGCExt();
                        return;
                    }
                }
                //sans GC int ou sur consol il ya un GC mais pas de lisse
                addLisseInt();//et lisseCote
            }
            else//sans MDS
            {
                addLisseExt();
                addLisseInt();
            }
        }
        public override void initBloc()
        {
            // blocCadre is assigned before base.initBloc runs, so any value the base call assigns
            // afterwards would replace it.
            blocCadre = "45CD80";
            base.initBloc();
        }
        public override void tracer(Plan myPlan)
        {
            // Frames are drawn by the isCadreD and isCadreG flags rather than null checks, so the
            // matching frame must exist whenever its flag is set.
            if (isCadreD)
            {
                cadreD.tracer(myPlan);
            }
            if (isCadreG)
            {
                cadreG.tracer(myPlan);
            }
            if ((gardeCorpsInt != null) && (configFacadier.idConfig == "departMDS"))
            {
                gardeCorpsInt.tracer(myPlan);
            }
            if ((gardeCorpsExt != null) && (configFacadier.idConfig == "departMDS"))
            {
                gardeCorpsExt.tracer(myPlan);
            }
            // The diagonal pair is chosen by isDiagInverse. diagInverse has no null check, so it
            // must exist whenever isDiag and isDiagInverse are both set.
            if (isDiag && !isDiagInverse && diag != null)
            {
                diag.tracer(myPlan);
            }
            if (isDiag && isDiagInverse)
            {
                diagInverse.tracer(myPlan);
            }
            if (isDiag && !isDiagInverse && (diagExt != null))
            {
                diagExt.tracer(myPlan);
            }
            if (isDiag && isDiagInverse && (diagInverseExt != null))
            {
                diagInverseExt.tracer(myPlan);
            }
            if (amarrageD != null)
            { amarrageD.tracer(myPlan); }
            if (amarrageG != null)
            { amarrageG.tracer(myPlan); }
            if (plancher != null)
            {
                plancher.tracer(myPlan);
            }
            if (acces != null)
            {
                acces.tracer(myPlan);
            }
            if (lisseAccesExt != null)
            {
                lisseAccesExt.tracer(myPlan);
            }
            if (lisseAccesInt != null)
            {
                lisseAccesInt.tracer(myPlan);
            }
            // The exterior rail is drawn only outside departMDS, matching initNiveau, which adds
            // it only in that branch.
            if (lisseExt != null && configFacadier.idConfig != "departMDS")
            {
                lisseExt.tracer(myPlan);
            }
            if (lisseInt != null)
            {
                lisseInt.tracer(myPlan);
            }
        }
        public override void addLisseAccesInt()
        {
            PointInsert point = new PointInsert();
            point.X = X;
            // Access rails sit 1.0 above Z: the interior one at Y 0.80 and the exterior one at Y
            // 0.
            point.Y = 0.80f;
            point.Z = Z + 1.0f;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.lisseAccesInt = new BlocFacadierClassique(point, blocLisse);
        }
        public override void addLisseAccesExt()
        {
            PointInsert point = new PointInsert();
            point.X = X;
            point.Y = 0f;
            point.Z = Z + 1.0f;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.lisseAccesExt = new BlocFacadierClassique(point, blocLisse);
        }
        public override void addGC()
        {
            PointInsert point = new PointInsert();
            point.X = X;
            point.Y = 00f;
            point.Z = Z + 1.0f;
            point.mirror = Mirror.none;
            point.angle = 0;
            // This guard rail is at Y 0, anchored at X. addGCExt puts the other one at Y 0.80,
            // anchored at the right end X + width and turned 180°.
            this.gardeCorpsInt = new GardeCorpsFacadier(point, configFacadier, cmLargeurMaille);
        }
        public override void addGCExt()
        {
            PointInsert point = new PointInsert();
            point.X = X + cmLargeurMaille / 100f;
            point.Y = 0.80f;
            point.Z = Z + 1.0f;
            point.mirror = Mirror.none;
            point.angle = 180f;
            this.gardeCorpsExt = new GardeCorpsFacadier(point, configFacadier, cmLargeurMaille);
        }
        public override void addDiagPlan()
        {
            PointInsert point = new PointInsert();
            point.X = X;
            point.Y = 0.0f;
            point.Z = Z;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.diag = new DiagFacadier(point, blocDiag);

        }
        public override void addDiagInversePlan()
        {
            PointInsert point = new PointInsert();
            // The inverse diagonal is anchored at the bay's right end, mirrored in Y and turned
            // 180°. Its Ext version repeats this at Y 0.80.
            point.X = X + cmLargeurMaille / 100f;
            point.Y = 0.0f;
            point.Z = Z;
            point.mirrorY = true;
            point.angle = 180f;
            this.diagInverse = new DiagFacadier(point, blocDiag);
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
        public override void addDiagInversePlanExt()
        {
            PointInsert point = new PointInsert();
            point.X = X + cmLargeurMaille / 100f;
            point.Y = 0.80f;
            point.Z = Z;
            point.mirrorY = true;
            point.angle = 180f;
            this.diagInverseExt = new DiagFacadier(point, blocDiag);
        }
        public override void addPlancher()//au rdc pas de plancher
        {
            return;
        }
        public override void addAcces(bool isRotate = false)
        {
            // The ground bay's floor comes from here instead of addPlancher. It stores a
            // PlancherFacadier with blocPlancher into the plancher field, at Y 0 and level Z.
            PointInsert point = new PointInsert();
            point.X = X;
            point.Y = 0f;
            point.Z = Z;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.plancher = new PlancherFacadier(point, blocPlancher);
        }
        public override void addCadre()
        {
            PointInsert point;
            // The left frame is added only for the first bay. The right frame is always added, at
            // X + width, and both start 0.1725 below Z.
            if (isMailleDebut)
            {
                point = new PointInsert();
                point.X = X;
                point.Y = 0f;
                point.Z = Z - 0.1725f;
                point.mirror = Mirror.none;
                point.angle = 0f;
                this.cadreG = new CadreFacadier(point, blocCadre);
            }
            point = new PointInsert();
            point.X = X + cmLargeurMaille / 100f;
            point.Y = 0f;
            point.Z = Z - 0.1725f;
            point.mirror = Mirror.none;
            point.angle = 0f;
            this.cadreD = new CadreFacadier(point, blocCadre);
        }
    }
}
