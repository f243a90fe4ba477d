/*
 * Holds a floor block name and its insertion point, and draws it by adding that block at that
 * point to a plan.
 */
using Noemi.Utilitaires.DAO;


namespace Noemi.Metier.Facadier
{
    public class PlancherFacadier : ITracable
    {


        public PointInsert point;
        public string bloc;

        public PlancherFacadier() { }
        public PlancherFacadier(PointInsert point, string bloc)
        {
            this.point = point;
            this.bloc = bloc;
        }




        /// <summary>
        /// point and bloc must be set first; the parameterless constructor leaves them unset.
        /// </summary>
        public void tracer(Plan myPlan)
        {
            this.tracerPlancher(myPlan);
        }

        private void tracerPlancher(Plan myPlan)
        {
            myPlan.AddEntity(this.bloc, this.point);
        }



    }
}
