/*
 * Holds a wall's length, width and height plus an insertion point; the constructor zeroes the
 * sizes and creates a new PointInsert.
 */
namespace Noemi.Metier
{
    using Noemi.DXF;
    using System.Resources;
    using Noemi.Metier.Volume;

    public class Mur
    {
        public float longueur { get; set; }
        public float largeur { get; set; }
        public float hauteur { get; set; }

        public PointInsert pointInsert { get; set; }


        public Mur() 
        {
            longueur = 0;
            largeur = 0;
            hauteur = 0;
            pointInsert = new PointInsert();
        }

    }
}
