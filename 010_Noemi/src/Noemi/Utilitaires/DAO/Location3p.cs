/*
 * Builds a Rec from three points. The base side runs from p1 along the line towards p3; D1 is how
 * far p2 projects onto that line, and D2 is p2's distance from it. Point resolves to the DAO Point
 * of this namespace, not System.Windows.Point.
 */
using System;
using System.Windows;

namespace Noemi.Utilitaires.DAO
{
    public class Location3p
    {
        public Location3p()
        {

        }

        public Rec calculerRec(Point p1, Point p2, Point p3)
        {
            Point distP1P2 = p2 - p1;
            Point distP1P3 = p3 - p1;

            System.Windows.Vector vectDistp1P2 = new System.Windows.Vector(distP1P2.X, distP1P2.Y);
            System.Windows.Vector vectDistp1P3 = new System.Windows.Vector(distP1P3.X, distP1P3.Y);

            // Signed angle in degrees from the p1→p2 vector to the p1→p3 vector; only its sign is
            // used below.
            double angleP1 = System.Windows.Vector.AngleBetween(vectDistp1P2, vectDistp1P3);

            Point projection = calculerProjection(distP1P2, distP1P3);
            Point projectionReel = projection + p1;

            double distP1P2Reel = p1.DistanceTo(p2);
            double distP1ProjectionReel = p1.DistanceTo(projectionReel);
            double distProjectionP2 = Math.Sqrt(Math.Pow(distP1P2Reel, 2) - Math.Pow(distP1ProjectionReel, 2));

            Rec rec = new Rec(distP1ProjectionReel, distProjectionP2);

            rec.Angle = calculerAngle(projection);

            rec.point = p1;

            // A positive angle means p3 lies counterclockwise of p2 in a y-up frame, so the anchor
            // moves by D2 perpendicular to the base direction. Example with p1 (0,0) and p3
            // (10,0): p2 (3,4) gives D1 3, D2 4, angle 0 and no shift; p2 (3,-4) gives a positive
            // angle and the anchor (0,-4).
            if (angleP1 > 0)
            {
                double angleDeCalcul = rec.Angle - (Math.PI / 2);
                rec.point = new Point(p1.X + distProjectionP2 * Math.Cos(angleDeCalcul), p1.Y + distProjectionP2 * Math.Sin(angleDeCalcul));
                
            }

            return rec;
        }

        /// <summary>
        /// Projects v1 onto v2 as (v1·v2 / |v2|²)·v2. A zero v2, meaning p3 equals p1, divides zero
        /// by zero and gives NaN coordinates.
        /// </summary>
        public Point calculerProjection(Point v1, Point v2)
        {
            double ps = ((v2.X * v1.X) + (v2.Y * v1.Y));
            double victN = Math.Pow(v2.X, 2) + Math.Pow(v2.Y, 2);
            double ProjectionX = (ps / victN) * v2.X;
            double ProjectionY = (ps / victN) * v2.Y;

            return new Point(ProjectionX, ProjectionY);
        }

        public double calculerAngle(Point v)
        {
            return Math.Atan2(v.Y, v.X);
        }

    }

}
