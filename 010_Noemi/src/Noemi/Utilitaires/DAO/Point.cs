/*
 * A mutable 2D point with public X and Y; each operator and transform returns a new Point and
 * leaves the operands unchanged. rotate turns the point about the origin. The two moove methods
 * shift the point along axes turned by the given angle: they rotate into that frame, offset one
 * coordinate and rotate back.
 */
using System;

namespace Noemi.Utilitaires.DAO
{
    public class Point
    {
        public double X;
        public double Y;

        public Point(double x, double y)
        {
            this.X = x;
            this.Y = y;
        }

        public static Point operator +(Point p1, Point p2)
        {
            return new Point(p1.X + p2.X, p1.Y + p2.Y);
        }

        public static Point operator -(Point p1, Point p2)
        {
            return new Point(p1.X - p2.X, p1.Y - p2.Y);
        }

        /// <summary>
        /// Rotates counterclockwise by angle radians in a y-up frame; (1,0) turned by π/2 gives
        /// (0,1), up to rounding.
        /// </summary>
        public Point rotate(double angle)
        {
            double valMulX = this.X * Math.Cos(angle) - Math.Sin(angle) * this.Y;
            double valMulY = this.X * Math.Sin(angle) + Math.Cos(angle) * this.Y;

            return new Point(valMulX, valMulY);
        }

        public double DistanceTo(Point point)
        {
            double PowX = Math.Pow(this.X - point.X, 2);
            double PowY = Math.Pow(this.Y - point.Y, 2);
            return Math.Sqrt(PowX + PowY);
        }

        /// <summary>
        /// Equivalent to adding valX·(cos angle, sin angle). Example: for (1,0), angle π/2 and valX
        /// 2, the turned frame gives (0,-1), the shift gives (2,-1), and turning back gives (1,2).
        /// </summary>
        public Point mooveXPointRotate(double angle, double valX)
        {
            double XTempo = this.X * Math.Cos(-angle) - Math.Sin(-angle) * this.Y;
            double YTempo = this.X * Math.Sin(-angle) + Math.Cos(-angle) * this.Y;

            double valXRotate = XTempo + valX;

            double newX = valXRotate * Math.Cos(angle) - Math.Sin(angle) * YTempo;
            double newY = valXRotate * Math.Sin(angle) + Math.Cos(angle) * YTempo;

            return new Point(newX, newY);
        }

        /// <summary>
        /// Equivalent to adding valY·(-sin angle, cos angle), the direction perpendicular to the
        /// one used by mooveXPointRotate.
        /// </summary>
        public Point mooveYPointRotate(double angle, double valY)
        {
            double XTempo = this.X * Math.Cos(-angle) - Math.Sin(-angle) * this.Y;
            double YTempo = this.X * Math.Sin(-angle) + Math.Cos(-angle) * this.Y;

            double valYRotate = YTempo + valY;

            double newX = XTempo * Math.Cos(angle) - Math.Sin(angle) * valYRotate;
            double newY = XTempo * Math.Sin(angle) + Math.Cos(angle) * valYRotate;

            return new Point(newX, newY);
        }

    }

}
