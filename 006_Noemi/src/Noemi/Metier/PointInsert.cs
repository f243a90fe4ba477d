/*
 * Holds an insertion point: a position, a rotation in degrees and three mirror flags, with two
 * ways to get an independent copy.
 */
using System;
using Noemi.Utilitaires;

namespace Noemi.Metier
{
    public class PointInsert : IDeepCopyable<PointInsert>
    {
    	
    	#region Propriétés
        public float X { get; set; }
        public float Y { get; set; }
        public float Z { get; set; }
        public float angle { get; set; }
        public bool mirrorX { get; set; }
        public bool mirrorY { get; set; }
        public bool mirrorZ { get; set; }
        /// <summary>
        /// Write-only: it sets the flag matching X, Y or Z and clears the other two, and any other
        /// value clears all three.
        /// </summary>
        public Mirror mirror { set { mirrorX = value == Mirror.X; mirrorY = value == Mirror.Y; mirrorZ = value == Mirror.Z; } }
        /// <summary>
        /// Converts degrees to radians, so 90 gives about 1.5708.
        /// </summary>
        public float angleRad
        {
            get
            {
                return (float)(angle * Math.PI / 180);
            }
        }
        #endregion

    	#region Constructeurs 
    	public PointInsert() 
        {
            X = 0;
            Y = 0;
            Z = 0;
            mirrorX = false;
            mirrorY = false;
            mirrorZ = false;
            angle = 0;
    	}
        #endregion

        #region Méthodes publiques
        /// <summary>
        /// Adds the delta, then wraps once by 360, so rotat(20) from 350 gives 10. Exactly 360 or
        /// -360 is kept, and a result still past ±360 after one wrap stays as it is.
        /// </summary>
        public void rotat(float angle)
        {
            this.angle += angle;
            if (this.angle > 360)
                this.angle -= 360;
            if (this.angle < -360)
                this.angle += 360;
        }
        
        /// <summary>
        /// Every member is a float or a bool, so the shallow clone does not depend on the source.
        /// </summary>
        public PointInsert DeepCopy()
        {
            return MemberwiseClone() as PointInsert;
        }

        public PointInsert copier()
        {
            PointInsert pt = new PointInsert()
            {
                X = this.X,
                Y = this.Y,
                Z = this.Z,
                mirrorX = this.mirrorX,
                mirrorY = this.mirrorY,
                mirrorZ = this.mirrorZ,
                angle = this.angle
            };
            
            return pt;
        }
        #endregion
    }
}
