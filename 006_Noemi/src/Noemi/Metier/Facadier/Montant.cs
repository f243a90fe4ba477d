/*
 * Holds a block name and insertion point, and tracer adds that block at that point to the Plan.
 */
namespace Noemi.Metier.Facadier
{
    public class Montant: ITracable
    {
        private PointInsert point = null;
        private string bloc = null;

        public Montant() { }

        public Montant(PointInsert p, string _bloc) {
            point = p;
            bloc = _bloc;
        }

        

        public void tracer(Plan myPlan)
        {
            myPlan.AddEntity(bloc, this.point);
        }

    }
}
