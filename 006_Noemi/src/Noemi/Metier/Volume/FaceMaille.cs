/*
 * Holds a per-face diagonal offset that starts at 0 and is carried over by copier.
 */
using System.Windows.Media.Media3D;

namespace Noemi.Metier.Volume
{
    public class FaceMaille
    {

        public float decalageDiag;

        public FaceMaille()
        {
            this.decalageDiag = 0;
        }

        public FaceMaille copier()
        {
            return new FaceMaille() { decalageDiag = decalageDiag };
        }
    }
}
