using System;

namespace Noemi.Utilitaires.DAO
{
    /// <summary>
    /// Mutable point; the operators always return new instances.
    /// </summary>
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
        /// Rotates counterclockwise about the origin, angle in radians.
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
        /// Moves along the X axis of a frame rotated by angle. That is the same as adding
        /// (valX·cos, valX·sin). Example: (0,0) with angle π/2 and valX 2 gives (0,2).
        /// </summary>
        public Point mooveXPointRotate(double angle, double valX)
        {
            double val1 = this.X * Math.Cos(-angle) - Math.Sin(-angle) * this.Y;
            double val2 = this.X * Math.Sin(-angle) + Math.Cos(-angle) * this.Y;

            double val3 = val1 + valX;

            double valX2 = val3 * Math.Cos(angle) - Math.Sin(angle) * val2;
            double valY2 = val3 * Math.Sin(angle) + Math.Cos(angle) * val2;

            return new Point(valX2, valY2);
        }

        /// <summary>
        /// Same as above along the rotated Y axis, which adds (-valY·sin, valY·cos).
        /// </summary>
        public Point mooveYPointRotate(double angle, double valY)
        {
            double val1 = this.X * Math.Cos(-angle) - Math.Sin(-angle) * this.Y;
            double val2 = this.X * Math.Sin(-angle) + Math.Cos(-angle) * this.Y;

            double val3 = val2 + valY;

            double valX2 = val1 * Math.Cos(angle) - Math.Sin(angle) * val3;
            double valY2 = val1 * Math.Sin(angle) + Math.Cos(angle) * val3;

            return new Point(valX2, valY2);
        }

    }

}
