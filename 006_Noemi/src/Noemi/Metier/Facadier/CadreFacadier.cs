/*
 * Keeps one block name and one insertion point. tracer hands both to the plan's AddEntity so the
 * block is placed at that point. The empty constructor leaves them null.
 */
namespace Noemi.Metier.Facadier
{
    public class CadreFacadier : ITracable
    {
        public PointInsert point;
        public string bloc;

        public CadreFacadier() { }
        public CadreFacadier(PointInsert point, string bloc)
        {

            this.point = point;
            this.bloc = bloc;

        }
        public void tracer(Plan myPlan)
        {
            tracerCadre(myPlan);
        }
        private void tracerCadre(Plan myPlan)
        {
            myPlan.AddEntity(this.bloc, this.point);
        }
    }
}
