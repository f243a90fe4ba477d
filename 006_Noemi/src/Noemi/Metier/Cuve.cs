/*
 * Holds a tank's diameter and height plus an insertion point; the constructor zeroes the sizes and
 * creates a fresh PointInsert.
 */
namespace Noemi.Metier
{
    using Noemi.DXF;
    using System.Resources;
    using Noemi.Metier.Volume;

    public class Cuve
    {

        public float diametre { get; set; }
        public float hauteur { get; set; }

        public PointInsert pointInsert { get; set; }


        public Cuve() 
        {
            diametre = 0;
            hauteur = 0;
            pointInsert = new PointInsert();
        }
    }
}
