/*
 * Pairs a block name with an insertion point, and tracer adds that one block at that point to the
 * given Plan through tracerAcces.
 */
namespace Noemi.Metier.Facadier
{
    public class BlocFacadierClassique: ITracable
    {
        /// <summary>
        /// pas de controle
        /// </summary>
        public PointInsert point;
        public string bloc;

        public BlocFacadierClassique()
        {}

        public BlocFacadierClassique(PointInsert point, string bloc) {
            this.point = point;
            this.bloc = bloc;
        }

        public void tracer(Plan myPlan)
        {
            tracerAcces(myPlan);
        }

        private void tracerAcces(Plan myPlan) {
            myPlan.AddEntity(bloc, point);
        }
    }
}
