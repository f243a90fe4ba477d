/*
 * Builds a SOLID entity on layer 1Cotation from three (x, y) corners at Z = 0. The fourth corner
 * (codes 13/23) repeats the third, so (x2, y2) = (4, 1) is written twice, which yields a triangle.
 */
namespace Noemi.DXF
{
    public class Solid : Entity
    {
        public Solid(float x, float y, float x1, float y1, float x2, float y2) : base("SOLID", "1Cotation")
        {

            AddData(new Data(62, 0));
            AddData(new Data(100, "AcDbTrace"));
            AddData(new Data(10, x));
            AddData(new Data(20, y));
            AddData(new Data(30, 0.0));
            AddData(new Data(11, x1));
            AddData(new Data(21, y1));
            AddData(new Data(31, 0.0));
            AddData(new Data(12, x2));
            AddData(new Data(22, y2));
            AddData(new Data(32, 0.0));
            AddData(new Data(13, x2));
            AddData(new Data(23, y2));
            AddData(new Data(33, 0.0));
        }
    }
}
