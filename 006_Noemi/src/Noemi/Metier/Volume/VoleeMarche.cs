/*
 * Represents a stair flight drawn as one named block at its insertion point. NiveauDepartEscAlu
 * chooses both the point and the block.
 */
using System.Windows.Forms;

namespace Noemi.Metier.Volume
{
    public class VoleeMarche : ITracable
    {
        public PointInsert point;
        public string bloc;

        public VoleeMarche()
        {
        }

        /// <summary>
        /// The point is stored by reference, so changes made to it later move the drawn flight.
        /// </summary>
        public VoleeMarche(PointInsert point, string bloc)
        {
            this.point = point;
            this.bloc = bloc;
        }

        public void tracer(Plan myPlan)
        {
            this.tracerVolee(myPlan);
        }

        private void tracerVolee(Plan myPlan)
        {
            myPlan.AddEntity(this.bloc, point);
        }
    }
}
