/*
 * POINT entity at (x, y, z) placed on layer Defpoints, with code 62 set to 0.
 */
namespace Noemi.DXF
{
    public class Point : Entity
    {
        public Point(float x, float y, float z) : base("POINT", "Defpoints")
        {
            AddData(new Data(62, 0));
            AddData(new Data(100, "AcDbPoint"));
            AddReplace(10, x);
            AddReplace(20, y);
            AddReplace(30, z);
        }
    }
}
