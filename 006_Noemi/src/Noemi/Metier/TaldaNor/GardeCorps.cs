/*
 * Describes a guard rail in one of two forms, chosen by the constructor used. The
 * string-and-string form sets isGCMoise and draws a tube block and a moise block at fixed heights.
 * The float form draws one guard-rail block raised by decalageGardeCorps. tracer dispatches on
 * isGCMoise, and both paths change Z only on DeepCopy results of point. The empty constructor
 * leaves isGCMoise false, so such an instance takes the single-block path.
 */
using System.Windows;
using Noemi.Metier;

namespace Noemi.Metier.TaldaNor
{
    public class GardeCorps : ITracable
    {
        public PointInsert point;
        public string blocGardeCorps;
        public string blocMoise;
        public string blocTube;
        public bool isGCMoise;
        public float decalageGardeCorps;
        public GardeCorps()
        {

        }

        /// <summary>
        /// Constructeur pour un garde corps en bois
        /// </summary>
        public GardeCorps(PointInsert point, string blocMoise,string blocTube)
        {
            this.point = point;
            this.blocMoise = blocMoise;
            this.blocTube = blocTube;
            this.isGCMoise = true;
            this.decalageGardeCorps = 0f;
        }

        /// <summary>
        /// Constructeur pour un garde corps en tube
        /// </summary>
        /// <param name="point"></param>
        /// <param name="blocGardeCorps"></param>
        /// <param name="decalageGardeCorps"></param>
        public GardeCorps(PointInsert point, string blocGardeCorps, float decalageGardeCorps)
        {
            this.point = point;
            this.blocGardeCorps = blocGardeCorps;
            this.isGCMoise = false;
            this.decalageGardeCorps = decalageGardeCorps;
        }

        public void tracer(Plan myPlan)
        {
            // isGCMoise is the only switch: the moise path never reads blocGardeCorps or
            // decalageGardeCorps, and the tube path never reads blocMoise or blocTube.
            if(this.isGCMoise)
            {
                this.tracerGardeCorpsMoise(myPlan);
            }
            else
            {
                this.tracerGardeCorps(myPlan);
            }
            
        }

        private void tracerGardeCorps(Plan myPlan)
        {
            PointInsert newPoint = this.point.DeepCopy();
            // Example: point.Z = 4.0 with decalageGardeCorps = 0.1 inserts blocGardeCorps at Z =
            // 4.1; an offset of 0 inserts it at the point's own height.
            newPoint.Z = newPoint.Z + this.decalageGardeCorps;
            myPlan.AddEntity(this.blocGardeCorps, newPoint);
        }

        private void tracerGardeCorpsMoise(Plan myPlan)
        {
            //Le tube
            PointInsert newPoint = this.point.DeepCopy();
            // The tube goes 0.55 and the moise 1.0 above the base, so point.Z = 2.0 gives 2.55 and
            // 3.0. Each block uses its own copy, so the two offsets never add up.
            newPoint.Z = newPoint.Z + 0.55f;
            myPlan.AddEntity(this.blocTube, newPoint);

            //Le moise
            PointInsert newPointMoise = this.point.DeepCopy();
            newPointMoise.Z = newPointMoise.Z + 1f;
            myPlan.AddEntity(this.blocMoise, newPointMoise);
        }
    }
}
