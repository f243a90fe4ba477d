/*
 * Stores a block name and an insertion point and, when tracer runs, adds that block at that point
 * to the plan through AddEntity. With the parameterless constructor both fields stay null until
 * assigned.
 */
namespace Noemi.Metier.Facadier
{
    public class AmarrageFacadier : ITracable
    {
        public PointInsert point;
        public string bloc;

        public AmarrageFacadier() { }
        public AmarrageFacadier(PointInsert point, string bloc)
        {

            this.point = point;
            this.bloc = bloc;

        }
        public void tracer(Plan myPlan)
        {
            tracerAmarrage(myPlan);
        }
        private void tracerAmarrage(Plan myPlan)
        {
            myPlan.AddEntity(this.bloc, this.point);
        }
    }
}
