/*
 * Carries a block name and an insertion point. tracer adds that block at that point to the plan
 * through AddEntity. The parameterless constructor leaves both null.
 */
namespace Noemi.Metier.Facadier
{
    public class DiagFacadier : ITracable
    {
        public PointInsert point;
        public string bloc;

        public DiagFacadier() { }
        public DiagFacadier(PointInsert point, string bloc)
        {

            this.point = point;
            this.bloc = bloc;

        }
        public void tracer(Plan myPlan)
        {
            tracerDiag(myPlan);
        }
        private void tracerDiag(Plan myPlan)
        {
            myPlan.AddEntity(this.bloc, this.point);
        }
    }
}
