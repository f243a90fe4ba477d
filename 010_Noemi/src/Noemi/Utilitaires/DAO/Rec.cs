/*
 * Describes a rectangle by an anchor point, two side lengths D1 and D2 and a rotation Angle in
 * radians; the anchor defaults to the origin and the angle to 0.
 */
namespace Noemi.Utilitaires.DAO
{
    public class Rec
    {
        public Point point;
        public double D1;
        public double D2;
        public double Angle;
        public Rec(double d1, double d2)
        {
            this.point = new Point( 0, 0);
            this.D1 = d1;
            this.D2 = d2;
            this.Angle = 0;
        }
    }

}
