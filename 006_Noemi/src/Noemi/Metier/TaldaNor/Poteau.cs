/*
 * Keeps a block name and an insertion point, and tracer adds that block at that point to the plan
 * via AddEntity.
 */
namespace Noemi.Metier.TaldaNor
{
    public class Poteau : ITracable
    {
        public PointInsert point;
        public string bloc;
        public Poteau() { }
        public Poteau(PointInsert point, string bloc)
        {

            this.point = point;
            this.bloc = bloc;

        }
        public void tracer(Plan myPlan)
        {
            tracerPoteau(myPlan);
        }
        private void tracerPoteau(Plan myPlan)
        {
            myPlan.AddEntity(this.bloc, this.point);
        }
    }
}
