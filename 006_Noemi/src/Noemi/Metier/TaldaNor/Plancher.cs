/*
 * Places one floor block at one point on the plan. tracer picks a method from isAcces, and both
 * methods add the bloc at the point through AddEntity.
 */
namespace Noemi.Metier.TaldaNor
{
    public class Plancher : ITracable
    {
        public PointInsert point;
        public string bloc;
        public bool isAcces;
        public bool isPorteeX;

        public Plancher() { }

        public Plancher(PointInsert point, string bloc, bool isAcces, bool isPorteeX)
        {

            this.point = point;
            this.bloc = bloc;
            this.isAcces = isAcces;
            this.isPorteeX = isPorteeX;

        }

        public void tracer(Plan myPlan)
        {
            if (this.isAcces)
            {
                Tracer_Plancher_Acces(myPlan);
            }
            else
            {
                Tracer_Plancher_Sans_Acces(myPlan);
            }
        }

        private void Tracer_Plancher_Sans_Acces(Plan myPlan)
        {
            myPlan.AddEntity(this.bloc, this.point);
        }

        private void Tracer_Plancher_Acces(Plan myPlan)
        {
            myPlan.AddEntity(this.bloc, this.point);
        }
    }
}
