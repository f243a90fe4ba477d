/*
 * Places the block named by blocPlinthe at point on the plan through AddEntity when traced. The
 * parameterless constructor leaves both null.
 */
namespace Noemi.Metier.TaldaNor
{
    public class Plinthe : ITracable
    {
        public Plinthe() { }

        public PointInsert point;
        public string blocPlinthe;

        public Plinthe(PointInsert point,string blocPlinthe) 
        {
            this.point = point;
            this.blocPlinthe = blocPlinthe;


        }


        public void tracer(Plan myPlan) 
        {
            tracerPlinthe(myPlan);
        }


        private void tracerPlinthe(Plan myPlan) 
        { 
            myPlan.AddEntity(this.blocPlinthe, point);
        }
    }
}
