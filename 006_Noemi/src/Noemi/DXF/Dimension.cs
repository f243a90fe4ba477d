/*
 * Builds a DIMENSION entity on layer 1Cotation from a name, two points and a third point, writing
 * group codes after the subclass markers AcDbDimension, then AcDbAlignedDimension, then
 * AcDbRotatedDimension. The second constructor also writes a rotation angle to code 50 and builds
 * the code 14/24 point differently.
 */
namespace Noemi.DXF
{
    public class Dimension : Entity
    {
        public Dimension(string nom, float x0, float y0, float x1, float y1, float x3, float y3) : base("DIMENSION", "1Cotation")
        {
            // Code 67 = 1 is inserted at index 2 rather than appended, so it sits before the
            // AcDbDimension marker added next.
            InsertData(2, new Data(67, 1));
            AddData(new Data(100, "AcDbDimension"));

            // Code 2 takes the given name; codes 30 and 31 pin both points to Z = 0.
            AddReplace(2, nom);
            AddReplace(10, x0);
            AddReplace(20, y0);
            AddReplace(30, 0.0);
            AddReplace(11, x1);
            AddReplace(21, y1);
            AddReplace(31, 0.0);
            AddReplace(70, 0);
            AddReplace(71, 5);
            AddReplace(1, "");
            AddReplace(53, 0.0);
            AddReplace(3, "Standard");

            AddData(new Data(100, "AcDbAlignedDimension"));
            AddReplace(13, x3);
            AddReplace(23, y3);
            AddReplace(33, 0.0);
            AddReplace(14, x0);
            AddReplace(24, y3);
            AddReplace(34, 0.0);

            AddData(new Data(100, "AcDbRotatedDimension"));
        }

        public Dimension(string nom, float x0, float y0, float x1, float y1, float x3, float y3, float angle) : base("DIMENSION", "1Cotation")
        {
            InsertData(2, new Data(67, 1));
            AddData(new Data(100, "AcDbDimension"));

            AddReplace(2, nom);
            AddReplace(10, x0);
            AddReplace(20, y0);
            AddReplace(30, 0.0);
            AddReplace(11, x1);
            AddReplace(21, y1);
            AddReplace(31, 0.0);
            AddReplace(70, 0);
            AddReplace(71, 5);
            AddReplace(1, "");
            AddReplace(53, 0.0);
            AddReplace(3, "Standard");

            AddData(new Data(100, "AcDbAlignedDimension"));
            AddReplace(13, x3);
            AddReplace(23, y3);
            AddReplace(33, 0.0);
            // Unlike the first constructor, the code 14/24 point uses x3 and y0: with x0=0, y0=0,
            // x3=5, y3=2 it is (5, 0) here and (0, 2) there.
            AddReplace(14, x3);
            AddReplace(24, y0);
            AddReplace(34, 0.0);
            AddReplace(50, angle);

            AddData(new Data(100, "AcDbRotatedDimension"));
        }
    }
}
