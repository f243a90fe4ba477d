/*
 * Builds an MTEXT entity on layer 1Cotation holding the Cotation string at (x, y), with Z fixed at
 * 0. The horizontal flag picks the direction vector in codes 11/21: (1, 0) when true, (0, 1) when
 * false.
 */
namespace Noemi.DXF
{
    public class MText : Entity
    {
        public MText(string Cotation, float x, float y, bool horizontal) : base("MTEXT", "1Cotation")
        {

            AddData(new Data(100, "AcDbMText"));
            AddReplace(10, x);
            AddReplace(20, y);
            AddReplace(30, 0.0);
            AddReplace(40, 0.15);
            AddReplace(41, 0);
            AddReplace(71, 5);
            AddReplace(72, 1);
            AddReplace(1, Cotation);
            if (horizontal)
            {
                AddReplace(11, 1.0);
                AddReplace(21, 0.0);
            }
            else
            {
                AddReplace(11, 0.0);
                AddReplace(21, 1.0);
            }
            AddReplace(31, 0.0);

            AddReplace(73, 1);
            AddReplace(44, 1.0);

        }
    }
}
