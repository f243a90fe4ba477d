using System;
using System.Windows.Media.Media3D;

namespace VALRATIA.Bibliotheque
{
    /// <summary>
    /// Système de coordonnées utilisateur (SCU): an origin and an X axis in the plan, set from two
    /// picked points (in metres, see GestionSCU.choisirSCU) or from an angle typed in degrees.
    /// Coordinates are turned into the SCU's axes by a rotation only, so the callers may give feet
    /// or metres alike (they use the results as differences and angles).
    /// </summary>
    public class SCU
    {
        // The origin is kept as numbers so that the class itself loads without WPF.
        private double origineX, origineY, origineZ;
        private double angleRad;

        public SCU()
        {
            reinitSCU();
        }

        /// <summary>The SCU has its origin at p1 and its X axis towards p2.</summary>
        public void configSCU(Point3D p1, Point3D p2)
        {
            origineX = p1.X;
            origineY = p1.Y;
            origineZ = p1.Z;
            angleRad = getAngleRotation(p1, p2);
        }

        /// <summary>Back to the project's axes.</summary>
        public void reinitSCU()
        {
            origineX = origineY = origineZ = 0;
            angleRad = 0;
        }

        /// <summary>Angle of the SCU's X axis, in degrees.</summary>
        public double getAngleRotationSCU() { return angleRad * 180 / Math.PI; }

        public double getAngleRotationSCURad() { return angleRad; }

        /// <summary>Sets the angle of the SCU's X axis, in degrees.</summary>
        public void setAngleRotationSCU(double angle) { angleRad = angle * Math.PI / 180; }

        /// <summary>The point's coordinates along the SCU's axes.</summary>
        public Point3D getNewCoordonees(Point3D p)
        {
            double cos = Math.Cos(-angleRad), sin = Math.Sin(-angleRad);
            return new Point3D(p.X * cos - p.Y * sin, p.X * sin + p.Y * cos, p.Z);
        }

        public double getDistanceXPointSCU(Point3D p1, Point3D p2)
        {
            return Math.Abs(getNewCoordonees(p2).X - getNewCoordonees(p1).X);
        }

        public double getDistanceYPointSCU(Point3D p1, Point3D p2)
        {
            return Math.Abs(getNewCoordonees(p2).Y - getNewCoordonees(p1).Y);
        }

        public double getDistanceZPointSCU(Point3D p1, Point3D p2)
        {
            return Math.Abs(p2.Z - p1.Z);
        }

        /// <summary>Angle in the plan of the line from p1 to p2, in radians.</summary>
        public double getAngleRotation(Point3D p1, Point3D p2)
        {
            return Math.Atan2(p2.Y - p1.Y, p2.X - p1.X);
        }

        /// <summary>
        /// Third corner of the rectangle in the SCU's axes whose opposite corners are p1 and p2: it
        /// is dx from p1 along the SCU's X axis, towards p2 (dy is the other side).
        /// </summary>
        public Point3D getPoint3SCU(Point3D p1, Point3D p2, double dx, double dy)
        {
            double sens = getNewCoordonees(p2).X >= getNewCoordonees(p1).X ? 1 : -1;
            return new Point3D(p1.X + sens * dx * Math.Cos(angleRad), p1.Y + sens * dx * Math.Sin(angleRad), p1.Z);
        }
    }
}
