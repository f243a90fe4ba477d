/*
 * Holds a diagonal block name and its insertion point; tracing adds that single block to the plan
 * at the stored point, unchanged.
 */
using System.Windows;
using Noemi.Metier;

namespace Noemi.Metier.TaldaNor
{
    public class Diago : ITracable
    {
        public PointInsert point;
        public string bloc;

        public Diago()
        {

        }

        public Diago(PointInsert point, string bloc)
        {
            this.point = point;
            this.bloc = bloc;
        }

        public void tracer(Plan myPlan)
        {
            this.tracerDiago(myPlan);
        }

        private void tracerDiago(Plan myPlan)
        {
            myPlan.AddEntity(this.bloc, this.point);
        }
    }
}
