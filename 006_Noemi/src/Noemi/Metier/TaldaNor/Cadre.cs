/*
 * Holds one block name and one insertion point; tracing adds that block once to the plan at the
 * point exactly as stored.
 */
using System.Windows;
using Noemi.Metier;

namespace Noemi.Metier.TaldaNor
{
    public class Cadre : ITracable
    {
        public PointInsert point;
        public string bloc;

        public Cadre()
        {

        }

        public Cadre(PointInsert point, string bloc)
        {
            this.point = point;
            this.bloc = bloc;
        }

        public void tracer(Plan myPlan)
        {
            this.tracerCadre(myPlan);
        }

        private void tracerCadre(Plan myPlan)
        {
            myPlan.AddEntity(this.bloc, this.point);
        }
    }
}
