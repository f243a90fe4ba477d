/*
 * Holds one liaison's settings (offset, height, pitch and whether it is the lower one) and checks
 * the pitch against the shorter side of a Tec. The constructor sets height 1, pitch 4 and not
 * lower. initLiaison replaces the pitch with the upper bound of the range verifLiaison accepts.
 */
using System;
using System.Linq;

namespace Noemi.Presentation.TaldaNor
{
    public class InfoLiaison
    {
        private int decHaut;

        public int DecHaut
        {
            get { return decHaut; }
            set { decHaut = value; }
        }

        private int height;        

        public int Height
        {
            get { return height; }
            set { height = value; }
        }
        private int pitch;       

        public int Pitch
        {
            get { return pitch; }
            set { pitch = value; }
        }

        private bool isLiaisonInf;
        public bool IsLiaisonInf
        {
            get { return isLiaisonInf; }
            set { isLiaisonInf = value; }
        }

        public InfoLiaison()
        {
            height = 1;
            pitch = 4;
            isLiaisonInf = false;
        }
        public Boolean verifLiaison(float heightTec, float widthTec)
        {
            //Il faut vérifier si le pitch est plus petit que la largeur ou la longueur du tec                
            float sh = Math.Min(heightTec, widthTec);
            // Accepts a pitch above 1 and strictly below 3.5 times the shorter side, so a shorter
            // side of 2 allows 2 to 6.
            return (pitch > 1) && (pitch < (3.5f * sh));
        }
        public void initLiaison(float heightTec, float widthTec)
        {
            pitch = getLiaisonMax(heightTec, widthTec);
        }
        /// <summary>
        /// Liaison Maximum est incluses
        /// </summary>
        public int getLiaisonMax(float heightTec, float widthTec)
        {           
            float sh = Math.Min(heightTec, widthTec);
            // This gives the largest integer strictly below 3.5 times the shorter side: 2 gives 7
            // - 1 = 6, and 1.5 gives ceil(5.25) - 1 = 5.
            return (int)Math.Ceiling((double)(3.5f * sh)) - 1;            
        }
    }
}
