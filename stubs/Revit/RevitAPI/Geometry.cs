// Stand-in for part of Revit's RevitAPI assembly (Autodesk.Revit.DB): points, vectors, transforms,
// lines, planes and boxes, with only the members the VALRATIA add-in calls. Lengths are in feet,
// angles in radians, as in Revit.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;

namespace Autodesk.Revit.DB
{
    public class XYZ
    {
        public XYZ() : this(0, 0, 0) { }
        public XYZ(double x, double y, double z) { X = x; Y = y; Z = z; }

        public double X { get; }
        public double Y { get; }
        public double Z { get; }

        public static XYZ Zero => new XYZ(0, 0, 0);
        public static XYZ BasisX => new XYZ(1, 0, 0);
        public static XYZ BasisY => new XYZ(0, 1, 0);
        public static XYZ BasisZ => new XYZ(0, 0, 1);

        public double this[int i] => i == 0 ? X : i == 1 ? Y : Z;

        public XYZ Add(XYZ o) => new XYZ(X + o.X, Y + o.Y, Z + o.Z);
        public XYZ Subtract(XYZ o) => new XYZ(X - o.X, Y - o.Y, Z - o.Z);
        public XYZ Multiply(double f) => new XYZ(X * f, Y * f, Z * f);
        public XYZ Divide(double f) => new XYZ(X / f, Y / f, Z / f);
        public XYZ Negate() => new XYZ(-X, -Y, -Z);
        public double GetLength() => Math.Sqrt(X * X + Y * Y + Z * Z);
        public double DistanceTo(XYZ o) => Subtract(o).GetLength();
        public double DotProduct(XYZ o) => X * o.X + Y * o.Y + Z * o.Z;
        public XYZ CrossProduct(XYZ o) => new XYZ(Y * o.Z - Z * o.Y, Z * o.X - X * o.Z, X * o.Y - Y * o.X);
        public XYZ Normalize() { double l = GetLength(); return l == 0 ? Zero : Divide(l); }
        public bool IsZeroLength() => GetLength() < 1e-9;
        public bool IsUnitLength() => Math.Abs(GetLength() - 1) < 1e-9;
        public bool IsAlmostEqualTo(XYZ o) => DistanceTo(o) < 1e-9;
        public bool IsAlmostEqualTo(XYZ o, double tolerance) => DistanceTo(o) < tolerance;
        public double AngleTo(XYZ o)
        {
            double d = DotProduct(o) / (GetLength() * o.GetLength());
            return Math.Acos(Math.Max(-1, Math.Min(1, d)));
        }
        public double AngleOnPlaneTo(XYZ right, XYZ normal)
        {
            double a = Math.Atan2(normal.DotProduct(CrossProduct(right)), DotProduct(right));
            return a < 0 ? a + 2 * Math.PI : a;
        }

        public static XYZ operator +(XYZ a, XYZ b) => a.Add(b);
        public static XYZ operator -(XYZ a, XYZ b) => a.Subtract(b);
        public static XYZ operator -(XYZ a) => a.Negate();
        public static XYZ operator *(XYZ a, double f) => a.Multiply(f);
        public static XYZ operator *(double f, XYZ a) => a.Multiply(f);
        public static XYZ operator /(XYZ a, double f) => a.Divide(f);

        public override string ToString() =>
            string.Format(CultureInfo.InvariantCulture, "({0:0.######}, {1:0.######}, {2:0.######})", X, Y, Z);
    }

    public class UV
    {
        public UV(double u, double v) { U = u; V = v; }
        public double U { get; }
        public double V { get; }
    }

    /// <summary>An affine transform: three basis vectors and an origin.</summary>
    public class Transform : IDisposable
    {
        public Transform(Transform source)
        {
            BasisX = source.BasisX; BasisY = source.BasisY; BasisZ = source.BasisZ; Origin = source.Origin;
        }
        private Transform() { }

        public XYZ BasisX { get; set; } = XYZ.BasisX;
        public XYZ BasisY { get; set; } = XYZ.BasisY;
        public XYZ BasisZ { get; set; } = XYZ.BasisZ;
        public XYZ Origin { get; set; } = XYZ.Zero;

        public static Transform Identity => new Transform();

        public bool HasReflection => BasisX.CrossProduct(BasisY).DotProduct(BasisZ) < 0;
        public double Determinant => BasisX.CrossProduct(BasisY).DotProduct(BasisZ);

        public static Transform CreateTranslation(XYZ v) => new Transform { Origin = v };

        /// <summary>Rotation about an axis through the origin.</summary>
        public static Transform CreateRotation(XYZ axis, double angle) => CreateRotationAtPoint(axis, angle, XYZ.Zero);

        public static Transform CreateRotationAtPoint(XYZ axis, double angle, XYZ origin)
        {
            XYZ u = axis.Normalize();
            Func<XYZ, XYZ> rot = v => v * Math.Cos(angle) + u.CrossProduct(v) * Math.Sin(angle) + u * (u.DotProduct(v) * (1 - Math.Cos(angle)));
            var t = new Transform { BasisX = rot(XYZ.BasisX), BasisY = rot(XYZ.BasisY), BasisZ = rot(XYZ.BasisZ) };
            t.Origin = origin - t.OfVector(origin);
            return t;
        }

        public static Transform CreateReflection(Plane plane)
        {
            XYZ n = plane.Normal.Normalize();
            Func<XYZ, XYZ> refl = v => v - n * (2 * n.DotProduct(v));
            var t = new Transform { BasisX = refl(XYZ.BasisX), BasisY = refl(XYZ.BasisY), BasisZ = refl(XYZ.BasisZ) };
            t.Origin = plane.Origin - t.OfVector(plane.Origin);
            return t;
        }

        public XYZ OfVector(XYZ v) => BasisX * v.X + BasisY * v.Y + BasisZ * v.Z;
        public XYZ OfPoint(XYZ p) => Origin + OfVector(p);

        /// <summary>this * right: applies right first.</summary>
        public Transform Multiply(Transform right) => new Transform
        {
            BasisX = OfVector(right.BasisX), BasisY = OfVector(right.BasisY), BasisZ = OfVector(right.BasisZ),
            Origin = OfPoint(right.Origin)
        };
        public static Transform operator *(Transform l, Transform r) => l.Multiply(r);

        public Transform Inverse
        {
            get
            {
                // Rows of the inverse 3x3 by the adjugate.
                XYZ a = BasisX, b = BasisY, c = BasisZ;
                double det = a.CrossProduct(b).DotProduct(c);
                XYZ r0 = b.CrossProduct(c) / det, r1 = c.CrossProduct(a) / det, r2 = a.CrossProduct(b) / det;
                var t = new Transform
                {
                    BasisX = new XYZ(r0.X, r1.X, r2.X),
                    BasisY = new XYZ(r0.Y, r1.Y, r2.Y),
                    BasisZ = new XYZ(r0.Z, r1.Z, r2.Z)
                };
                t.Origin = -t.OfVector(Origin);
                return t;
            }
        }

        public void Dispose() { }
    }

    public abstract class GeometryObject : IDisposable
    {
        public bool Visibility => true;
        public void Dispose() { }
    }

    public abstract class Curve : GeometryObject
    {
        public abstract XYZ GetEndPoint(int index);
        public bool IsBound { get; protected set; }
        public double Length => GetEndPoint(1).DistanceTo(GetEndPoint(0));
        public Reference Reference => null;
    }

    public class Line : Curve
    {
        private XYZ origin, end;
        public XYZ Origin => origin;
        public XYZ Direction { get; private set; }

        /// <summary>
        /// No minimum length is checked: equal or nearly equal points give a line whose Direction
        /// is zero, while Revit throws for a curve shorter than its short-curve tolerance.
        /// </summary>
        public static Line CreateBound(XYZ p0, XYZ p1) =>
            new Line { origin = p0, end = p1, Direction = (p1 - p0).Normalize(), IsBound = true };
        public static Line CreateUnbound(XYZ origin, XYZ direction) =>
            new Line { origin = origin, end = origin + direction, Direction = direction.Normalize(), IsBound = false };

        public override XYZ GetEndPoint(int index) => index == 0 ? origin : end;
    }

    public class Plane : GeometryObject
    {
        public XYZ Origin { get; private set; }
        public XYZ Normal { get; private set; }
        public XYZ XVec { get; private set; }
        public XYZ YVec => Normal.CrossProduct(XVec);

        public static Plane CreateByNormalAndOrigin(XYZ normal, XYZ origin)
        {
            XYZ n = normal.Normalize();
            XYZ x = Math.Abs(n.Z) < 0.9 ? XYZ.BasisZ.CrossProduct(n).Normalize() : XYZ.BasisX;
            return new Plane { Origin = origin, Normal = n, XVec = x };
        }

        public static Plane CreateByThreePoints(XYZ p1, XYZ p2, XYZ p3)
        {
            XYZ n = (p2 - p1).CrossProduct(p3 - p1);
            if (n.IsZeroLength())
                throw new Autodesk.Revit.Exceptions.ArgumentException("The points are collinear.");
            return new Plane { Origin = p1, Normal = n.Normalize(), XVec = (p2 - p1).Normalize() };
        }
    }

    public class BoundingBoxXYZ
    {
        public XYZ Min { get; set; }
        public XYZ Max { get; set; }
        public Transform Transform { get; set; } = Transform.Identity;
        public bool Enabled { get; set; } = true;
    }

    public class Outline
    {
        public Outline(XYZ min, XYZ max) { MinimumPoint = min; MaximumPoint = max; }
        public XYZ MinimumPoint { get; set; }
        public XYZ MaximumPoint { get; set; }
        public bool Contains(XYZ p, double tolerance) =>
            p.X >= MinimumPoint.X - tolerance && p.Y >= MinimumPoint.Y - tolerance && p.Z >= MinimumPoint.Z - tolerance &&
            p.X <= MaximumPoint.X + tolerance && p.Y <= MaximumPoint.Y + tolerance && p.Z <= MaximumPoint.Z + tolerance;
        public bool Intersects(Outline o, double tolerance) =>
            MinimumPoint.X <= o.MaximumPoint.X + tolerance && o.MinimumPoint.X <= MaximumPoint.X + tolerance &&
            MinimumPoint.Y <= o.MaximumPoint.Y + tolerance && o.MinimumPoint.Y <= MaximumPoint.Y + tolerance &&
            MinimumPoint.Z <= o.MaximumPoint.Z + tolerance && o.MinimumPoint.Z <= MaximumPoint.Z + tolerance;
    }

    public enum ViewDetailLevel { Undefined, Coarse, Medium, Fine }

    public class Options
    {
        public bool ComputeReferences { get; set; }
        public bool IncludeNonVisibleObjects { get; set; }
        public ViewDetailLevel DetailLevel { get; set; }
        public View View { get; set; }
    }

    /// <summary>
    /// The geometry of an element. The stand-in keeps no solids: a family instance's geometry is one
    /// GeometryInstance carrying its transform, whose symbol geometry is empty.
    /// </summary>
    public class GeometryElement : GeometryObject, IEnumerable<GeometryObject>
    {
        private readonly List<GeometryObject> objects = new List<GeometryObject>();
        internal GeometryElement(IEnumerable<GeometryObject> objects) { this.objects.AddRange(objects); }
        public IEnumerator<GeometryObject> GetEnumerator() => objects.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => objects.GetEnumerator();
        /// <summary>
        /// The transform is ignored and this same object is returned, unlike Revit, which returns a
        /// copy with the transform applied.
        /// </summary>
        public GeometryElement GetTransformed(Transform t) => this;
    }

    public class GeometryInstance : GeometryObject
    {
        internal GeometryInstance(Transform t) { Transform = t; }
        public Transform Transform { get; }
        /// <summary>
        /// Instance geometry is empty too, so neither call gives the solids Revit would return.
        /// </summary>
        public GeometryElement GetInstanceGeometry() => new GeometryElement(new GeometryObject[0]);
        public GeometryElement GetSymbolGeometry() => new GeometryElement(new GeometryObject[0]);
    }

    public class Solid : GeometryObject
    {
        /// <summary>
        /// Always 0 in this stub, unlike Revit, which computes the solid's volume.
        /// </summary>
        public double Volume => 0;
    }

    public class Face : GeometryObject { }
}
