/*
 * Draws a diagonal block at the base point and a moise block at a copy of that point raised by
 * hauteur. hauteur is 1.0 unless the four-argument constructor supplies another value. NiveauTec50
 * passes its own level height, which puts the moise on top of that level.
 */
using System.Windows;
using Noemi.Metier;

namespace Noemi.Metier.TaldaNor
{
    public class MoiseDiago : ITracable
    {
        public PointInsert point;
        public string blocMoise;
        public string blocDiago;
        public float hauteur;

        public MoiseDiago()
        {
            this.hauteur = 1.0f;
        }

        public MoiseDiago(PointInsert point, string blocMoise,string blocDiago)
        {
            this.point = point;
            this.blocMoise = blocMoise;
            this.blocDiago = blocDiago;
            this.hauteur = 1.0f;
        }

        public MoiseDiago(PointInsert point, float hauteur, string blocMoise, string blocDiago)
        {
            this.point = point;
            this.blocMoise = blocMoise;
            this.blocDiago = blocDiago;
            this.hauteur = hauteur;
        }

        public void tracer(Plan myPlan)
        {
            this.tracerMD(myPlan);
        }

        private void tracerMD(Plan myPlan)
        {
            myPlan.AddEntity(this.blocDiago, this.point);
            PointInsert point_moise = this.point.DeepCopy();
            // Example: point.Z = 3.0 and hauteur = 0.5 put the moise at Z = 3.5, while the
            // diagonal stays at 3.0.
            point_moise.Z = point_moise.Z + hauteur;
            myPlan.AddEntity(this.blocMoise, point_moise);
        }
    }
}
