/*
 * Places one block at one point on the plan. The fields are private, so only the two-argument
 * constructor can give them values before tracer passes them to AddEntity.
 */
namespace Noemi.Metier.Facadier
{
    public class CouvreJoint : ITracable
    {
        private PointInsert point;
        private string bloc;

        public CouvreJoint() { }

        public CouvreJoint(PointInsert _point, string _bloc)
        {
            point = _point;
            bloc = _bloc;
        }

        public void tracer(Plan myPlan)
        {
            myPlan.AddEntity(bloc, point);
        }
    }
}
