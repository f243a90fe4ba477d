/*
 * Holds a moise block name and its insertion point; tracing adds that one block at the stored
 * point with no adjustment.
 */
using System.Windows;
using Noemi.Metier;

namespace Noemi.Metier.TaldaNor
{
    public class Moise : ITracable
    {
        public PointInsert point;
        public string bloc;

        public Moise()
        {

        }

        public Moise(PointInsert point, string bloc)
        {
            this.point = point;
            this.bloc = bloc;
        }

        public void tracer(Plan myPlan)
        {
            this.tracerMoise(myPlan);
        }

        private void tracerMoise(Plan myPlan)
        {
            myPlan.AddEntity(this.bloc, this.point);
        }
    }
}
