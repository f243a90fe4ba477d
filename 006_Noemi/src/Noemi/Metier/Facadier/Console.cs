/*
 * Places one block at one point on the plan: tracer passes the public bloc and point fields
 * straight to AddEntity.
 */
using System;

namespace Noemi.Metier.Facadier
{
    public class Console : ITracable
    {
        public PointInsert point;
        public string bloc;

        public Console() { }

        public Console(PointInsert _point, string _bloc)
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
