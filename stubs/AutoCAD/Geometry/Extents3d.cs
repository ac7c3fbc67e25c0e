// Stands in for Autodesk.AutoCAD.Geometry.Extents3d and CircularArc3d.
using System;
using System.Linq;

namespace Autodesk.AutoCAD.Geometry
{
    public struct Extents3d
    {
        public Point3d MinPoint { get; private set; }
        public Point3d MaxPoint { get; private set; }

        public Extents3d(Point3d min, Point3d max)
        {
            if (min.X > max.X || min.Y > max.Y || min.Z > max.Z)
                throw new Runtime.Exception(Runtime.ErrorStatus.InvalidExtents);
            MinPoint = min; MaxPoint = max;
        }

        /// <summary>Extents holding exactly the given points.</summary>
        public static Extents3d Of(params Point3d[] points)
        {
            // AutoCAD's Extents3d has no such static factory; here the box starts as the first
            // point alone and then grows to take in each point.
            var e = new Extents3d(points[0], points[0]);
            foreach (var p in points) e.AddPoint(p);
            return e;
        }

        public void AddPoint(Point3d p)
        {
            MinPoint = new Point3d(Math.Min(MinPoint.X, p.X), Math.Min(MinPoint.Y, p.Y), Math.Min(MinPoint.Z, p.Z));
            MaxPoint = new Point3d(Math.Max(MaxPoint.X, p.X), Math.Max(MaxPoint.Y, p.Y), Math.Max(MaxPoint.Z, p.Z));
        }

        public void AddExtents(Extents3d e) { AddPoint(e.MinPoint); AddPoint(e.MaxPoint); }

        /// <summary>The box around the eight transformed corners.</summary>
        public void TransformBy(Matrix3d m)
        {
            Point3d a = MinPoint, b = MaxPoint;
            var corners = from x in new[] { a.X, b.X } from y in new[] { a.Y, b.Y } from z in new[] { a.Z, b.Z } select m.Apply(new Point3d(x, y, z));
            this = Of(corners.ToArray());
        }

        public bool IsInside(Point3d p) => p.X >= MinPoint.X && p.X <= MaxPoint.X && p.Y >= MinPoint.Y && p.Y <= MaxPoint.Y && p.Z >= MinPoint.Z && p.Z <= MaxPoint.Z;
        public override string ToString() => "(" + MinPoint + "," + MaxPoint + ")";
    }

    /// <summary>A circular arc: points at angle t are Center + R (cos t Ref + sin t (Normal x Ref)), t from StartAngle to EndAngle.</summary>
    public class CircularArc3d
    {
        public Point3d Center { get; private set; }
        public Vector3d Normal { get; private set; }
        public Vector3d ReferenceVector { get; private set; }
        public double Radius { get; private set; }
        public double StartAngle { get; private set; }
        public double EndAngle { get; private set; }

        public CircularArc3d(Point3d center, Vector3d normal, Vector3d referenceVector, double radius, double startAngle, double endAngle)
        {
            Center = center; Normal = normal.GetNormal(); ReferenceVector = referenceVector.GetNormal(); Radius = radius; StartAngle = startAngle; EndAngle = endAngle;
        }

        /// <summary>The arc from p1 through p2 to p3.</summary>
        public CircularArc3d(Point3d p1, Point3d p2, Point3d p3)
        {
            Vector3d a = p1 - p3, b = p2 - p3;
            var axb = a.CrossProduct(b);
            if (axb.Length < 1e-12) throw new Runtime.Exception(Runtime.ErrorStatus.InvalidInput, "collinear points");
            // circumcentre of the triangle
            var c = p3 + ((b * a.DotProduct(a) - a * b.DotProduct(b)).CrossProduct(axb)) / (2 * axb.DotProduct(axb));
            Center = c; Normal = axb.GetNormal(); Radius = (p1 - c).Length; ReferenceVector = (p1 - c).GetNormal();
            StartAngle = 0; EndAngle = AngleOf(p3);
        }

        private double AngleOf(Point3d p)
        {
            var v = p - Center;
            var a = Math.Atan2(v.DotProduct(Normal.CrossProduct(ReferenceVector)), v.DotProduct(ReferenceVector));
            return a < 0 ? a + 2 * Math.PI : a;
        }

        public Point3d PointAt(double angle) => Center + (ReferenceVector * Math.Cos(angle) + Normal.CrossProduct(ReferenceVector) * Math.Sin(angle)) * Radius;
        public Point3d StartPoint => PointAt(StartAngle);
        public Point3d EndPoint => PointAt(EndAngle);
    }
}
