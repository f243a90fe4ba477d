/*
 * Plane geometry for placing rectangles: Point is a mutable 2D vector with addition, subtraction,
 * rotation and distance, and Rec holds an anchor point, two side lengths and an angle in radians.
 * LocationRec2p builds a Rec from two opposite corners, and Location3p builds one from a corner, a
 * second point and a direction point. Location2p turns two points into a polar distance and angle.
 * Because Point is a class, a Rec whose anchor is p1 shares that same object with the caller, so
 * changing rec.point changes p1.
 */
using System;

namespace Noemi.Utilitaires.DAO
{
    public class LocationRec2p
    {
        public LocationRec2p()
        {

        }

        /// <summary>
        /// Picks the side order and a multiple of π/2 so that the corner (D1, D2), turned by Angle
        /// with Point.rotate, lands on p2 - p1. For p1 = (0,0) and p2 = (3,-2), D1 = 3 and D2 = 2;
        /// the branch gives Rec(2, 3) at 3π/2, and rotating (2, 3) by 3π/2 yields (3, -2). A zero
        /// component counts as positive, so p2 = p1 gives Rec(0, 0) at angle 0.
        /// </summary>
        public Rec calculerRec(Point p1, Point p2)
        {
            Point V1 = p2 - p1;

            double D1 = Math.Abs(V1.X);
            double D2 = Math.Abs(V1.Y);
            Rec retourRec;

            if( V1.X >= 0)
            {
                
                if ( V1.Y >= 0)
                {
                    retourRec = new Rec(D1, D2);
                    retourRec.Angle = 0;
                }
                else
                {
                    retourRec = new Rec(D2, D1);
                    retourRec.Angle = 3 * Math.PI / 2;
                }
            }                                                
            else
            {
                if (V1.Y >= 0)
                {
                    retourRec = new Rec(D2, D1);                   
                    retourRec.Angle = Math.PI / 2;
                }
                else
                {
                    retourRec = new Rec(D1, D2);
                    retourRec.Angle = Math.PI;
                }
            }

            retourRec.point = p1;      

            return retourRec;
        }

    }

    public class Location2p
    {

        //Caractéristiques Coordonnée Polaire(Coordonnée sphérique dans R3 || Coordonnée cylindrique dans R2)
        public double distance;
        public double angle;

        public Location2p()
        {

        }

        public void calculer(Point p1, Point p2)
        {
            Point V1 = p2 - p1;

            distance = p1.DistanceTo(p2);
            angle = calculerAngle(V1);
        }

        public double calculerAngle(Point v)
        {
            // Atan2 returns radians from −π to π, so (0,1) gives π/2 and (−1,0) gives π.
            return Math.Atan2(v.Y, v.X); //Y d'abord X ne marche pas de la même manière
        }


    }

    public class Location3p
    {
        public Location3p()
        {
        }

        /// <summary>
        /// Lays one side along p3 - p1: D1 is the length of p2 - p1 projected on that line, and D2
        /// is the distance of p2 from the line, found by Pythagoras. With p1 = (0,0) and p3 =
        /// (10,0), p2 = (3,4) gives D1 = 3, D2 = 4, Angle 0 and anchor p1. p2 = (3,-4) gives a
        /// positive AngleBetween, so the anchor moves 4 along Angle - π/2 to (0,-4), which makes p1
        /// and p2 opposite corners.
        /// </summary>
        public Rec calculerRec(Point p1, Point p2, Point p3)
        {

            Point V1 = p2 - p1 ;
            Point V2 = p3 - p1 ;
            System.Windows.Vector V1_Win = new System.Windows.Vector(V1.X, V1.Y);
            System.Windows.Vector V2_Win = new System.Windows.Vector( V2.X, V2.Y);

            // AngleBetween returns signed degrees, and only the sign is used below.
            double angleInter = System.Windows.Vector.AngleBetween(V1_Win, V2_Win);

            // p3 equal to p1 makes V2 zero, so the projection divides by a zero squared norm and
            // yields NaN coordinates.
            Point p_Projection = calculerProjection(V1, V2);

            Point p_aux = p_Projection + p1;
            double dBA = p1.DistanceTo(p2);
            double D1  = p1.DistanceTo(p_aux);
            double D2 = Math.Sqrt(Math.Pow(dBA, 2) - Math.Pow(D1, 2));

            Rec retourRec = new Rec(D1, D2);
            // Angle follows the projection, which points along V2, or the opposite way when p2
            // lies behind p1 with respect to V2.
            retourRec.Angle = calculerAngle(p_Projection);
            retourRec.point = p1;

            if (angleInter > 0)
            {
               double AngleInterioir = retourRec.Angle - (Math.PI / 2);
                retourRec.point = new Point(p1.X + D2 * Math.Cos(AngleInterioir) ,  p1.Y + D2 * Math.Sin(AngleInterioir) );
            }


            return retourRec;
        }
        /// <summary>
        /// Projects v1 onto v2, so the argument order matters: v2 is scaled by (v1·v2)/|v2|², and
        /// v1 = (3,4) with v2 = (10,0) gives (3,0).
        /// </summary>
        public Point calculerProjection(Point v1, Point v2)
        {
            double produitScalaire = v2.X * v1.X + v2.Y * v1.Y;
            double norme2 = Math.Pow(v2.X, 2) + Math.Pow(v2.Y, 2);
            double x = produitScalaire / norme2 * v2.X;
            double y = produitScalaire / norme2 * v2.Y;

            return new Point(x, y);
        }

        public double calculerAngle(Point v)
        {
            return Math.Atan2(v.Y, v.X);
        }

    }

    class Matrice2d
    {
        private float X1;
        private float X2;
        private float Y1;
        private float Y2;

        public Matrice2d(float X1, float X2, float Y1, float Y2)
        {
            this.X1 = X1;
            this.X2 = X2;
            this.Y1 = Y1;
            this.Y2 = Y2;

        }
    }
    public class Point
    {
        public double X;
        public double Y;

        public Point(double x, double y)
        {
            X = x;
            Y = y;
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
        /// Turns the vector counterclockwise about the origin by angle radians and returns a new
        /// Point; (1,0) turned by π/2 gives (0,1) up to rounding.
        /// </summary>
        public Point rotate(double angle)
        {
            double newX = X * Math.Cos(angle) - Math.Sin(angle) * Y;
            double newY = X * Math.Sin(angle) + Math.Cos(angle) * Y;

            return new Point(newX, newY);
        }

        public double DistanceTo(Point point)
        {
            double dX = Math.Pow(X - point.X, 2);
            double dY = Math.Pow(Y - point.Y, 2);
            return Math.Sqrt(dX + dY);
        }

        /// <summary>
        /// Rotates into a frame turned by angle, adds valX along that frame's X axis and rotates
        /// back, which moves the point by valX in direction angle: (0,0) with angle π/2 and valX 2
        /// gives (0,2).
        /// </summary>
        public Point mooveXPointRotate(double angle, double valX)
        {
            double XTempo = X * Math.Cos(-angle) - Math.Sin(-angle) * Y;
            double YTempo = X * Math.Sin(-angle) + Math.Cos(-angle ) * Y ;

            double valXRotate = XTempo + valX;

            double newX = valXRotate * Math.Cos(angle) - Math.Sin(angle) * YTempo;
            double newY = valXRotate * Math.Sin(angle) + Math.Cos(angle) * YTempo;

            return new Point(newX, newY);
        }
        /// <summary>
        /// Uses the same change of frame, but the shift runs along the frame's Y axis, that is, in
        /// direction angle + π/2.
        /// </summary>
        public Point mooveYPointRotate(double angle, double valY)
        {
            double XTempo = X * Math.Cos(-angle) - Math.Sin(-angle) * Y;
            double YTempo = X * Math.Sin(-angle) + Math.Cos(-angle) * Y;

            YTempo += valY;

            double newX = XTempo * Math.Cos(angle) - Math.Sin(angle) * YTempo;
            double newY = XTempo * Math.Sin(angle) + Math.Cos(angle) * YTempo;

            return new Point(newX, newY);
        }

    }
    /// <summary>
    /// D1 is measured from point along Angle and D2 along Angle + π/2, as the corner checks in
    /// LocationRec2p show.
    /// </summary>
    public class Rec
    {
        public Point point;
        public double D1;
        public double D2;
        public double Angle;

        public Rec(double d1, double d2)
        {
            point = new Point(0, 0);
            D1 = d1;
            D2 = d2;
            Angle = 0;
        }

    }
}
