/*
 * Holds a position, an angle, block names and a level count for a stabiliser, plus the platine
 * size properties. tracer adds nothing to the plan, and TracerStab places the blocks using the
 * private fields.
 */
using Noemi.Metier.Volume;
using System.Xml.Serialization;

namespace Noemi.Metier.Volume
{
    public class StabilisateurVolume : ITracable
    {
        private float X;
        private float Y;
        private float Z;
        private int angle;
        private string BlocEmbase;
        private string BlocMoise;
        private string BlocDiago;
        private int nbNiv;
        #region platine
        public float hauteur { get; set; }
        public float largeur { get; set; }
        public int indexHauteur { get; set; }
        public int indexLargeur { get; set; }
        #endregion
        public StabilisateurVolume()
        {
        }

        public void tracer(Plan myPlan)
        {
            
        }

        /// <summary>
        /// Adds SC_Embase at ground and the embase at Z. Then, for each of nbNiv steps while tempZ
        /// &gt; 0, it adds two moise and one diago at tempZ and steps down by 2. The second moise
        /// goes at Y 0 with a fixed angle of 90. With Z 5 and nbNiv 4 it draws at 5, 3 and 1, and
        /// the fourth step adds nothing.
        /// </summary>
        private void TracerStab(Plan myPlan)
        {
            float tempZ = Z;
            myPlan.AddEntity("SC_Embase", X, Y, 0, 0);
            myPlan.AddEntity(this.BlocEmbase, X, Y, Z, 0);
            for (int i = 0; i < nbNiv; i++)
            {
                if (tempZ > 0)
                {
                    myPlan.AddEntity(this.BlocMoise, X, Y, tempZ, 90 + angle);
                    myPlan.AddEntity(this.BlocDiago, X, Y, tempZ, -90 + angle, true, false, false);
                    myPlan.AddEntity(this.BlocMoise, X, 0, tempZ, 90);
                    tempZ -= 2;
                }
            }
        }

        public StabilisateurVolume copier()
        {
            // The empty initializer means the result holds default values for every field and
            // property.
            return new StabilisateurVolume
            {
                
            };
        }
    }
}
