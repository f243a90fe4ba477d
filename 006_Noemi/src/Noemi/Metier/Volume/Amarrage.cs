/*
 * Places one named block at a stored insertion point on a plan, and keeps a long/short flag beside
 * the block and point.
 */
namespace Noemi.Metier.Volume
{
    [System.Xml.Serialization.XmlType(TypeName = "AmarrageNiveauVolume")]
    public class Amarrage : ITracable
    {
        public PointInsert point;
        public string bloc;
        public bool isLong; //true Long/false court

        public Amarrage()
        {
        }

        public Amarrage(PointInsert point, string bloc, bool isLong)
        {
            this.point = point;
            this.bloc = bloc;
            this.isLong = isLong;
        }



        /// <summary>
        /// Drawing adds exactly one entity to the plan: the block name at the stored point.
        /// </summary>
        public void tracer(Plan myPlan)
        {
            this.tracerAmarrage(myPlan);
        }

        private void tracerAmarrage(Plan myPlan)
        {
            myPlan.AddEntity(bloc, point);
        }

        /// <summary>
        /// Replaces all three fields at once. The point is a reference type, so the plan later
        /// draws whatever values that object holds.
        /// </summary>
        public void redefineBloc(PointInsert point, string bloc, bool isLong)
        {
            this.point = point;
            this.bloc = bloc;
            this.isLong = isLong;
        }
    }
}
