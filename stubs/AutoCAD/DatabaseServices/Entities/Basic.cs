// Stands in for Autodesk.AutoCAD.DatabaseServices Line, Circle, Arc and DBPoint.
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Runtime;

namespace Autodesk.AutoCAD.DatabaseServices
{
    [RXName("AcDbLine", Dxf = "LINE")]
    public class Line : Curve
    {
        private Point3d start, end;
        public Line() { }
        public Line(Point3d pointer1, Point3d pointer2) { start = pointer1; end = pointer2; }
        public override Point3d StartPoint { get => start; set => Set(ref start, value); }
        public override Point3d EndPoint { get => end; set => Set(ref end, value); }
        public Vector3d Delta => end - start;
        public double Length => Delta.Length;
        public double Angle => new Vector2d(Delta.X, Delta.Y).Angle;
        public override Extents3d GeometricExtents => Extents3d.Of(start, end);
        public override void TransformBy(Matrix3d m) { StartPoint = start.TransformBy(m); EndPoint = end.TransformBy(m); }
        internal override string Describe() => F(start) + "-" + F(end);
    }

    [RXName("AcDbCircle", Dxf = "CIRCLE")]
    public class Circle : Curve
    {
        private Point3d center;
        private double radius;
        private Vector3d normal = Vector3d.ZAxis;
        public Circle() { }
        public Circle(Point3d center, Vector3d normal, double radius) { this.center = center; this.normal = normal; this.radius = radius; }
        public Point3d Center { get => center; set => Set(ref center, value); }
        public double Radius { get => radius; set => Set(ref radius, value); }
        public Vector3d Normal { get => normal; set => Set(ref normal, value); }
        public double Diameter => 2 * radius;
        public double Circumference => 2 * Math.PI * radius;
        public override double Area => Math.PI * radius * radius;
        public override bool Closed => true;
        public override Point3d StartPoint => center + Matrix3d.PlaneToWorld(normal).Apply(Vector3d.XAxis) * radius;
        public override Point3d EndPoint => StartPoint;
        public override Extents3d GeometricExtents
        {
            get
            {
                var w = Matrix3d.PlaneToWorld(normal);
                Vector3d ax = w.Apply(Vector3d.XAxis) * radius, ay = w.Apply(Vector3d.YAxis) * radius;
                return Extents3d.Of(center + ax, center - ax, center + ay, center - ay);
            }
        }
        /// <summary>
        /// Non-uniform scaling is not checked here: the radius is multiplied by m.GetScale() and
        /// the circle stays round, whereas AutoCAD throws eCannotScaleNonUniformly for a circle.
        /// </summary>
        public override void TransformBy(Matrix3d m) { Center = center.TransformBy(m); Radius = radius * m.GetScale(); Normal = normal.TransformBy(m).GetNormal(); }
        internal override string Describe() => "center " + F(center) + " r=" + F(radius);
    }

    /// <summary>Angles are in the plane of Normal (arbitrary axis algorithm); the arc runs counter-clockwise
    /// about Normal from StartAngle to EndAngle.</summary>
    [RXName("AcDbArc", Dxf = "ARC")]
    public class Arc : Curve
    {
        private Point3d center;
        private double radius, startAngle, endAngle;
        private Vector3d normal = Vector3d.ZAxis;
        public Arc() { }
        public Arc(Point3d center, double radius, double startAngle, double endAngle) : this(center, Vector3d.ZAxis, radius, startAngle, endAngle) { }
        public Arc(Point3d center, Vector3d normal, double radius, double startAngle, double endAngle)
        { this.center = center; this.normal = normal; this.radius = radius; this.startAngle = Norm(startAngle); this.endAngle = Norm(endAngle); }

        private static double Norm(double a) { a %= 2 * Math.PI; return a < 0 ? a + 2 * Math.PI : a; }
        public Point3d Center { get => center; set => Set(ref center, value); }
        public double Radius { get => radius; set => Set(ref radius, value); }
        public Vector3d Normal { get => normal; set => Set(ref normal, value); }
        public double StartAngle { get => startAngle; set => Set(ref startAngle, Norm(value)); }
        public double EndAngle { get => endAngle; set => Set(ref endAngle, Norm(value)); }
        public double TotalAngle { get { var t = endAngle - startAngle; return t <= 0 ? t + 2 * Math.PI : t; } }
        public double Length => radius * TotalAngle;
        internal Point3d PointAt(double angle) => center + Matrix3d.PlaneToWorld(normal).Apply(new Vector3d(Math.Cos(angle), Math.Sin(angle), 0)) * radius;
        public override Point3d StartPoint => PointAt(startAngle);
        public override Point3d EndPoint => PointAt(endAngle);

        /// <summary>End points plus every quadrant point the arc passes.</summary>
        public override Extents3d GeometricExtents
        {
            get
            {
                var pts = new List<Point3d> { StartPoint, EndPoint };
                for (int q = 0; q < 8; q++)
                {
                    var a = q * Math.PI / 2;
                    if (a > startAngle && a < startAngle + TotalAngle) pts.Add(PointAt(a));
                }
                return Extents3d.Of(pts.ToArray());
            }
        }

        /// <summary>
        /// Non-uniform scaling is not checked here: the radius takes m.GetScale() and the angles
        /// come from the moved end points, whereas AutoCAD throws eCannotScaleNonUniformly for an
        /// arc.
        /// </summary>
        public override void TransformBy(Matrix3d m)
        {
            Point3d s = StartPoint.TransformBy(m), e = EndPoint.TransformBy(m);
            Center = center.TransformBy(m); Radius = radius * m.GetScale(); Normal = normal.TransformBy(m).GetNormal();
            if (m.Determinant3 < 0) (s, e) = (e, s);
            var toPlane = Matrix3d.WorldToPlane(normal);
            Vector3d vs = (s - center).TransformBy(toPlane), ve = (e - center).TransformBy(toPlane);
            StartAngle = Math.Atan2(vs.Y, vs.X); EndAngle = Math.Atan2(ve.Y, ve.X);
        }

        internal override string Describe() => "center " + F(center) + " r=" + F(radius) + " " + F(StartPoint) + "-" + F(EndPoint);
    }

    [RXName("AcDbPoint", Dxf = "POINT")]
    public class DBPoint : Entity
    {
        private Point3d position;
        public DBPoint() { }
        public DBPoint(Point3d position) { this.position = position; }
        public Point3d Position { get => position; set => Set(ref position, value); }
        public override Extents3d GeometricExtents => new Extents3d(position, position);
        public override void TransformBy(Matrix3d m) => Position = position.TransformBy(m);
        internal override string Describe() => F(position);
    }
}
