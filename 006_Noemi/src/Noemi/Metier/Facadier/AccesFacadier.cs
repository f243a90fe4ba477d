/*
 * Holds a block name and an insertion point. When traced, it adds that block at that point to the
 * plan with one AddEntity call. The parameterless constructor leaves both fields null.
 */
namespace Noemi.Metier.Facadier
{
    public class AccesFacadier : ITracable
    {
        public PointInsert point;
        public string bloc;

        public AccesFacadier() { }
        public AccesFacadier(PointInsert point, string bloc)
        {

            this.point = point;
            this.bloc = bloc;

        }
        public void tracer(Plan myPlan)
        {
            tracerAcces(myPlan);
        }
        private void tracerAcces(Plan myPlan)
        {
            myPlan.AddEntity(this.bloc, this.point);
        }
    }
}
