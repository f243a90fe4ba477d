/*
 * Groups three blocks that are drawn together. tracer adds the diagonal block at point, the post
 * block named by blocPoteau50 at pointPoteau, and the moise block 0.50 higher in Z than point. The
 * caller supplies both points, so the post need not stand at the same corner as the diagonal.
 */
using System.Windows;
using Noemi.Metier;

namespace Noemi.Metier.TaldaNor
{
    public class Bloc50 :ITracable
    {
        public PointInsert point;
        public PointInsert pointPoteau;
        public string blocDiag;
        public string blocMoise;
        /// <summary>
        /// Read from om_TaldaNor each time a Bloc50 is built, including by the empty constructor.
        /// </summary>
        public string blocPoteau50 = om_TaldaNor.getBlocPoteau50();

        public Bloc50()
        {

        }

        public Bloc50(PointInsert point, PointInsert pointPoteau,string blocDiag, string blocMoise)
        {
            this.point = point;
            this.pointPoteau = pointPoteau;
            this.blocDiag = blocDiag;
            this.blocMoise = blocMoise;
        }

        public void tracer(Plan myPlan)
        {
            this.tracerBloc(myPlan);
        }

        private void tracerBloc(Plan myPlan)
        {
            myPlan.AddEntity(this.blocDiag, this.point);
            myPlan.AddEntity(this.blocPoteau50, this.pointPoteau);

            PointInsert newPoint_mDiago = this.point.DeepCopy();
            // The offset is applied to the DeepCopy result, not to this.point: with point.Z = 2.0
            // the moise is inserted at Z = 2.5 while the diagonal stays at 2.0.
            newPoint_mDiago.Z += 0.50f;
            myPlan.AddEntity(this.blocMoise, newPoint_mDiago);

        }
    }
}
