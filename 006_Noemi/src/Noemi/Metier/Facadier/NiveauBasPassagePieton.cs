/*
 * Ground-level facade level variant, with a fixed height of 2, frame block "45CD80", and frames
 * lowered by 0.1725. Setup goes through initNiveau, which runs the base setup and then adds the
 * inner plinth and guardrail, plus the outer pair only for "extInt" guardrails without an inner
 * console. tracer then draws each part that exists.
 */
using Noemi.Utilitaires.DAO;

namespace Noemi.Metier.Facadier
{
    public class NiveauBasPassagePieton : INiveau
    {
        public NiveauBasPassagePieton()
        {
            // The base constructor runs first, so this value replaces whatever it set.
            this.hauteur = 2;
        }

        public override INiveau copier()
        {
            NiveauBasPassagePieton myNiveau = new NiveauBasPassagePieton();
            // Base state is copied onto the fresh level, so the copy keeps the fixed height and
            // then receives the source's shared fields.
            this.copierNiv(myNiveau);
            return myNiveau;
        }

        public override void initNiveau()
        {
            base.initNiveau();
            this.addPlinthe();
            this.addGC();
            // The outer guardrail and plinth are added only for the "extInt" type when
            // isConsoleInt is false.
            if (this.typeGC == "extInt" && !this.isConsoleInt)
            {
                this.addGCExt();
                this.addPlintheExt();
            }
        }

        public override void initBloc()
        {
            // This is set before base.initBloc runs, so any use of blocCadre there sees this
            // block.
            this.blocCadre = "45CD80";
            base.initBloc();
        }

        public override void addCadre()
        {
            // The left frame is created only on the first bay. The right frame is placed one bay
            // width further, in metres: X 5 with 250 cm gives 7.5.
            if (this.isMailleDebut)
            {
                PointInsert position = new PointInsert();
                position.X = this.X;
                position.Y = 0;
                position.Z = Z - 0.1725f;
                position.mirror = Mirror.none;
                position.angle = 0;
                cadreG = new CadreFacadier(position, blocCadre);
            }
            PointInsert position2 = new PointInsert();
            position2.X = this.X + this.cmLargeurMaille / 100f;
            position2.Y = 0;
            position2.Z = Z - 0.1725f;
            position2.mirror = Mirror.none;
            position2.angle = 0;
            cadreD = new CadreFacadier(position2, blocCadre);
        }

        public override void tracer(Plan myPlan)
        {
            if (this.plancher != null)
                this.plancher.tracer(myPlan);
            // The frames are gated by isCadreD and isCadreG rather than null checks. isCadreG must
            // therefore be true only when addCadre has built cadreG, which it does for the first
            // bay only.
            if (this.isCadreD) this.cadreD.tracer(myPlan);
            if (this.isCadreG) this.cadreG.tracer(myPlan);
            if (this.plintheInt != null)
                this.plintheInt.tracer(myPlan);
            if (this.plintheExt != null)
                this.plintheExt.tracer(myPlan);

            if (this.plintheGauche != null)
                this.plintheGauche.tracer(myPlan);
            if (this.plintheDroite != null)
                this.plintheDroite.tracer(myPlan);
            if (this.gardeCorpsInt != null)
                this.gardeCorpsInt.tracer(myPlan);
            if (this.gardeCorpsExt != null)
                this.gardeCorpsExt.tracer(myPlan);
            if (this.gardeCorpsG != null)
                this.gardeCorpsG.tracer(myPlan);
            if (this.gardeCorpsD != null)
                this.gardeCorpsD.tracer(myPlan);
        }
    }
}
