/*
 * Holds a floor block with its insertion point and the isAcces, isInverse and isPorteeX flags.
 * Drawing adds the block once at its point.
 */
namespace Noemi.Metier.Volume
{
    public class PlancherEscalier10pMDS : ITracable
    {
        public PointInsert point;
        public string bloc;
        public bool isAcces;
        public bool isInverse;
        public bool isPorteeX;

        public PlancherEscalier10pMDS()
        {
        }

        public PlancherEscalier10pMDS(PointInsert point, string bloc, bool isAcces, bool isInverse, bool isPorteeX)
        {
            this.point = point;
            this.bloc = bloc;
            this.isAcces = isAcces;
            this.isInverse = isInverse;
            this.isPorteeX = isPorteeX;
        }

        /// <summary>
        /// tracer always takes the same path, so the drawing is identical whatever the three flags
        /// hold.
        /// </summary>
        public void tracer(Plan myPlan)
        {
            this.Tracer_Plancher_Sans_Acces(myPlan);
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
