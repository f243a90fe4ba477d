/*
 * Stores a block name, an insertion point and an isLong flag. Tracing hands off to a private
 * helper, which adds that one block to the plan at the stored point with no offset or rotation of
 * its own.
 */
using System.Windows;
using Noemi.Metier;

namespace Noemi.Metier.TaldaNor
{
    public class Amarrage : ITracable
    {
        public PointInsert point;
        public string bloc;
        public bool isLong;

        public Amarrage()
        {
            
        }
        public Amarrage(PointInsert point, string bloc,bool isLong)
        {
            this.point = point;
            this.bloc = bloc;
            this.isLong = isLong;
        }

        public void tracer(Plan myPlan)
        {
            this.tracerAmarrage(myPlan);
        }

        private void tracerAmarrage(Plan myPlan)
        {
            myPlan.AddEntity(this.bloc, this.point);
        }
    }
}
