/*
 * Keeps a block name, an insertion point, and a length and height set only by the constructor.
 * Tracing passes all four unchanged to Plan.addEntityTubeCollier.
 */
using Noemi.Metier.Volume;

namespace Noemi.Metier.TaldaNor
{
    public class TubeCollier :ITracable
    {
        public PointInsert point;
        public string bloc;

        private double longueur;
        private double hauteur;

        public TubeCollier(PointInsert _point, string _bloc, double _longueur, double _hauteur)
        {
            this.point = _point;
            this.bloc = _bloc;
            this.longueur = _longueur;
            this.hauteur = _hauteur;
        }

        public void tracer(Plan myPlan)
        {
            this.tracerTubeCollier(myPlan);
        }

        private void tracerTubeCollier(Plan myPlan)
        {
            myPlan.addEntityTubeCollier(this.bloc, this.point, this.longueur, this.hauteur);
        }
    }
}
