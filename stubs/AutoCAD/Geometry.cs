// Stand-in for the host's geometry types (Autodesk.AutoCAD.Geometry): only what the add-ins call.
using System;
using System.Globalization;
using System.Runtime.CompilerServices;

namespace Autodesk.AutoCAD.Geometry
{
    public struct Point3d
    {
        private readonly double x, y, z;

        public Point3d(double x, double y, double z) { this.x = x; this.y = y; this.z = z; }

        public static Point3d Origin => new Point3d(0, 0, 0);
        public double X => x;
        public double Y => y;
        public double Z => z;

        // Read both as Pt(0) and as Pt.Coordinate(0) by the add-ins.
        [IndexerName("Coordinate")]
        public double this[int index]
        {
            get
            {
                switch (index)
                {
                    case 0: return x;
                    case 1: return y;
                    case 2: return z;
                    default: throw new IndexOutOfRangeException();
                }
            }
        }

        public double DistanceTo(Point3d point)
        {
            double dx = point.x - x, dy = point.y - y, dz = point.z - z;
            return Math.Sqrt(dx * dx + dy * dy + dz * dz);
        }

        public Point3d TransformBy(Matrix3d m) => m.Apply(this);

        /// <summary>
        /// Coordinates are compared exactly in this stub, so points that differ by rounding are
        /// unequal, unlike AutoCAD, whose == compares points within the global tolerance.
        /// </summary>
        public static bool operator ==(Point3d a, Point3d b) => a.x == b.x && a.y == b.y && a.z == b.z;
        public static bool operator !=(Point3d a, Point3d b) => !(a == b);
        public override bool Equals(object obj) => obj is Point3d p && p == this;
        public override int GetHashCode() => x.GetHashCode() ^ (y.GetHashCode() * 31) ^ (z.GetHashCode() * 17);
        public override string ToString() =>
            string.Format(CultureInfo.InvariantCulture, "({0},{1},{2})", x, y, z);
    }

    public struct Vector3d
    {
        public Vector3d(double x, double y, double z) { X = x; Y = y; Z = z; }
        public double X { get; }
        public double Y { get; }
        public double Z { get; }
        public static Vector3d ZAxis => new Vector3d(0, 0, 1);
    }

    public struct Matrix3d
    {
        // Row-major 3x3 linear part and translation.
        private double[] m;

        // Rotation by angle (radians, counter-clockwise seen from the axis tip) about an axis through center.
        public static Matrix3d Rotation(double angle, Vector3d axis, Point3d center)
        {
            double len = Math.Sqrt(axis.X * axis.X + axis.Y * axis.Y + axis.Z * axis.Z);
            double ux = axis.X / len, uy = axis.Y / len, uz = axis.Z / len;
            double c = Math.Cos(angle), s = Math.Sin(angle), t = 1 - c;
            var r = new double[]
            {
                t * ux * ux + c,      t * ux * uy - s * uz, t * ux * uz + s * uy,
                t * ux * uy + s * uz, t * uy * uy + c,      t * uy * uz - s * ux,
                t * ux * uz - s * uy, t * uy * uz + s * ux, t * uz * uz + c,
                0, 0, 0
            };
            // p' = R (p - c) + c, so the translation is c - R c.
            r[9] = center.X - (r[0] * center.X + r[1] * center.Y + r[2] * center.Z);
            r[10] = center.Y - (r[3] * center.X + r[4] * center.Y + r[5] * center.Z);
            r[11] = center.Z - (r[6] * center.X + r[7] * center.Y + r[8] * center.Z);
            return new Matrix3d { m = r };
        }

        internal Point3d Apply(Point3d p)
        {
            if (m == null) return p; // default(Matrix3d) is the identity
            return new Point3d(
                m[0] * p.X + m[1] * p.Y + m[2] * p.Z + m[9],
                m[3] * p.X + m[4] * p.Y + m[5] * p.Z + m[10],
                m[6] * p.X + m[7] * p.Y + m[8] * p.Z + m[11]);
        }
    }
}
