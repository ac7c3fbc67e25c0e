// Stands in for Autodesk.AutoCAD.DatabaseServices Polyline (LWPOLYLINE), Polyline2d, Polyline3d, their
// vertices, and Mline.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Runtime;

namespace Autodesk.AutoCAD.DatabaseServices
{
    internal static class PolyMath
    {
        /// <summary>The arc from p1 to p2 with bulge b (tan of a quarter of the included angle, positive = counter-clockwise).</summary>
        internal static CircularArc3d BulgeArc(Point3d p1, Point3d p2, double b)
        {
            var chord = p2 - p1;
            double c = chord.Length, theta = 4 * Math.Atan(Math.Abs(b)), r = c / (2 * Math.Sin(theta / 2));
            var left = new Vector3d(-chord.Y / c, chord.X / c, 0);
            var center = p1 + chord / 2 + left * (c / 2 * (1 - b * b) / (2 * b));
            return new CircularArc3d(center, b > 0 ? Vector3d.ZAxis : -Vector3d.ZAxis, (p1 - center).GetNormal(), r, 0, theta);
        }

        /// <summary>The same arc as an Arc entity (always counter-clockwise about +Z).</summary>
        internal static Arc ArcEntity(Point3d p1, Point3d p2, double b)
        {
            var a = BulgeArc(p1, p2, b);
            double Ang(Point3d p) => Math.Atan2(p.Y - a.Center.Y, p.X - a.Center.X);
            return b > 0 ? new Arc(a.Center, a.Radius, Ang(p1), Ang(p2)) : new Arc(a.Center, a.Radius, Ang(p2), Ang(p1));
        }

        internal static Extents3d Union(IEnumerable<Entity> parts)
        {
            Extents3d? ext = null;
            foreach (var e in parts) { var x = e.GeometricExtents; if (ext == null) ext = x; else { var t = ext.Value; t.AddExtents(x); ext = t; } }
            return ext ?? throw new Runtime.Exception(ErrorStatus.NotApplicable, "no vertices");
        }

        internal static string Describe(IEnumerable<Point3d> pts, bool closed)
        {
            var l = pts.ToList();
            return l.Count + " vertices " + string.Join("-", l.Take(6).Select(Entity.F)) + (l.Count > 6 ? "-..." : "") + (closed ? " closed" : "");
        }
    }

    /// <summary>Lightweight polyline: 2D vertices with bulges and widths at one Elevation.</summary>
    [RXName("AcDbPolyline", Dxf = "LWPOLYLINE")]
    public class Polyline : Curve
    {
        private struct V { public Point2d P; public double Bulge, StartWidth, EndWidth; }
        private List<V> vertices = new List<V>();
        private bool closed;
        private double elevation;
        private Vector3d normal = Vector3d.ZAxis;

        public Polyline() { }
        public Polyline(int vertices) { this.vertices = new List<V>(vertices); }

        public int NumberOfVertices => vertices.Count;
        public override bool Closed { get => closed; set => Set(ref closed, value); }
        public double Elevation { get => elevation; set => Set(ref elevation, value); }
        public Vector3d Normal { get => normal; set => Set(ref normal, value); }

        public void AddVertexAt(int index, Point2d pt, double bulge, double startWidth, double endWidth)
        {
            AssertWriteEnabled();
            vertices.Insert(index, new V { P = pt, Bulge = bulge, StartWidth = startWidth, EndWidth = endWidth });
        }
        public void RemoveVertexAt(int index) { AssertWriteEnabled(); vertices.RemoveAt(Check(index)); }

        private int Check(int i) => i >= 0 && i < vertices.Count ? i : throw new Runtime.Exception(ErrorStatus.InvalidIndex, i.ToString());
        private void Change(int i, Func<V, V> f) { AssertWriteEnabled(); vertices[Check(i)] = f(vertices[i]); }

        public Point2d GetPoint2dAt(int i) => vertices[Check(i)].P;
        /// <summary>
        /// Normal is ignored: the point is (X, Y, Elevation) as if the polyline lay in the world XY
        /// plane, whereas AutoCAD maps the vertex from the polyline's own plane into world
        /// coordinates; segments, extents and Explode inherit this.
        /// </summary>
        public Point3d GetPoint3dAt(int i) => new Point3d(GetPoint2dAt(i).X, GetPoint2dAt(i).Y, elevation);
        public void SetPointAt(int i, Point2d pt) => Change(i, v => { v.P = pt; return v; });
        public double GetBulgeAt(int i) => vertices[Check(i)].Bulge;
        public void SetBulgeAt(int i, double bulge) => Change(i, v => { v.Bulge = bulge; return v; });
        public double GetStartWidthAt(int i) => vertices[Check(i)].StartWidth;
        public double GetEndWidthAt(int i) => vertices[Check(i)].EndWidth;
        public void SetStartWidthAt(int i, double w) => Change(i, v => { v.StartWidth = w; return v; });
        public void SetEndWidthAt(int i, double w) => Change(i, v => { v.EndWidth = w; return v; });

        /// <summary>Width shared by every vertex; setting it sets all widths.</summary>
        public double ConstantWidth
        {
            get => vertices.Count == 0 ? 0 : vertices[0].StartWidth;
            set { AssertWriteEnabled(); vertices = vertices.Select(v => { v.StartWidth = v.EndWidth = value; return v; }).ToList(); }
        }

        private int Next(int i) => i + 1 < vertices.Count ? i + 1 : (closed ? 0 : -1);

        /// <summary>Point for a single vertex, Empty for the last vertex of an open polyline, Coincident for a zero-length segment.</summary>
        public SegmentType GetSegmentType(int index)
        {
            Check(index);
            if (vertices.Count == 1) return SegmentType.Point;
            int n = Next(index);
            if (n < 0) return SegmentType.Empty;
            if (vertices[index].P.IsEqualTo(vertices[n].P)) return SegmentType.Coincident;
            return vertices[index].Bulge != 0 ? SegmentType.Arc : SegmentType.Line;
        }

        /// <summary>The arc segment starting at the vertex; a clockwise segment has normal -Z.</summary>
        public CircularArc3d GetArcSegmentAt(int index)
        {
            if (GetSegmentType(index) != SegmentType.Arc) throw new Runtime.Exception(ErrorStatus.InvalidInput, "not an arc segment");
            return PolyMath.BulgeArc(GetPoint3dAt(index), GetPoint3dAt(Next(index)), vertices[index].Bulge);
        }

        public override Point3d StartPoint => GetPoint3dAt(0);
        public override Point3d EndPoint => closed ? GetPoint3dAt(0) : GetPoint3dAt(vertices.Count - 1);

        private IEnumerable<Entity> Segments()
        {
            for (int i = 0; i < vertices.Count; i++)
            {
                var t = GetSegmentType(i);
                if (t == SegmentType.Line) yield return new Line(GetPoint3dAt(i), GetPoint3dAt(Next(i)));
                else if (t == SegmentType.Arc) yield return PolyMath.ArcEntity(GetPoint3dAt(i), GetPoint3dAt(Next(i)), vertices[i].Bulge);
            }
        }

        public double Length => Segments().Sum(s => s is Line l ? l.Length : ((Arc)s).Length);

        /// <summary>Enclosed area (as if closed), arc segments included.</summary>
        public override double Area
        {
            get
            {
                double a = 0;
                for (int i = 0; i < vertices.Count; i++)
                {
                    var p = vertices[i].P; var q = vertices[(i + 1) % vertices.Count].P;
                    a += p.X * q.Y - q.X * p.Y;
                }
                a /= 2;
                for (int i = 0; i < vertices.Count; i++)
                    if (GetSegmentType(i) == SegmentType.Arc)
                    {
                        var arc = GetArcSegmentAt(i);
                        double th = arc.EndAngle;
                        a += Math.Sign(vertices[i].Bulge) * arc.Radius * arc.Radius / 2 * (th - Math.Sin(th));
                    }
                return Math.Abs(a);
            }
        }

        public override void Explode(DBObjectCollection entitySet)
        {
            foreach (var s in Segments()) { s.SetPropertiesFrom(this); entitySet.Add(s); }
        }

        public override Extents3d GeometricExtents =>
            vertices.Count == 1 ? new Extents3d(GetPoint3dAt(0), GetPoint3dAt(0)) : PolyMath.Union(Segments());

        public override void TransformBy(Matrix3d m)
        {
            AssertWriteEnabled();
            // Normal is never updated and each vertex keeps only the X and Y of its moved point,
            // with Elevation taken from the first vertex, so a transform that tilts the plane
            // flattens the polyline; AutoCAD moves the plane itself by updating Normal and
            // Elevation.
            bool mirror = m.Determinant3 < 0;
            var pts = vertices.Select((v, i) => GetPoint3dAt(i).TransformBy(m)).ToList();
            vertices = vertices.Select((v, i) => { v.P = pts[i].Convert2d(); if (mirror) v.Bulge = -v.Bulge; return v; }).ToList();
            if (pts.Count > 0) elevation = pts[0].Z;
        }

        internal override string Describe() => PolyMath.Describe(Enumerable.Range(0, vertices.Count).Select(GetPoint3dAt), closed);
    }

    public abstract class Vertex : Entity { }

    public enum Vertex2dType { SimpleVertex = 0, CurveFitVertex = 1, SplineFitVertex = 2, SplineControlVertex = 3 }
    public enum Vertex3dType { SimpleVertex = 0, ControlVertex = 1, FitVertex = 2 }

    [RXName("AcDb2dVertex", Dxf = "VERTEX")]
    public class Vertex2d : Vertex
    {
        private Point3d position;
        private double bulge, startWidth, endWidth;
        private Vertex2dType vertexType;
        public Vertex2d() { }
        /// <summary>
        /// The tangent argument is dropped because no tangent is kept here, whereas AutoCAD stores
        /// it as the vertex's Tangent.
        /// </summary>
        public Vertex2d(Point3d position, double bulge, double startWidth, double endWidth, double tangent)
        { this.position = position; this.bulge = bulge; this.startWidth = startWidth; this.endWidth = endWidth; }
        public Point3d Position { get => position; set => Set(ref position, value); }
        public double Bulge { get => bulge; set => Set(ref bulge, value); }
        public double StartWidth { get => startWidth; set => Set(ref startWidth, value); }
        public double EndWidth { get => endWidth; set => Set(ref endWidth, value); }
        public Vertex2dType VertexType { get => vertexType; set => Set(ref vertexType, value); }
        public override Extents3d GeometricExtents => new Extents3d(position, position);
        internal override string Describe() => F(position);
    }

    [RXName("AcDb3dPolylineVertex", Dxf = "VERTEX")]
    public class PolylineVertex3d : Vertex
    {
        private Point3d position;
        private Vertex3dType vertexType;
        public PolylineVertex3d() { }
        public PolylineVertex3d(Point3d position) { this.position = position; }
        public Point3d Position { get => position; set => Set(ref position, value); }
        public Vertex3dType VertexType { get => vertexType; set => Set(ref vertexType, value); }
        public override Extents3d GeometricExtents => new Extents3d(position, position);
        internal override string Describe() => F(position);
    }

    /// <summary>Base of the old-style polylines: vertices are separate objects owned by the polyline; the
    /// polyline enumerates their ids. Vertices given before the polyline is in a database are added with it.
    /// Explode follows the vertices (spline fitting is not modelled).</summary>
    public abstract class VertexPolyline<TVertex> : Curve, IEnumerable where TVertex : Vertex
    {
        internal List<ObjectId> vertexIds = new List<ObjectId>();
        [NonSerialized] internal List<TVertex> pending = new List<TVertex>();
        private bool closed;

        public override bool Closed { get => closed; set => Set(ref closed, value); }

        public ObjectId AppendVertex(TVertex vertex)
        {
            // A polyline that is not yet in a database queues the vertex and returns
            // ObjectId.Null, whereas AutoCAD refuses to append a vertex until the polyline is in a
            // database.
            if (db == null) { pending.Add(vertex); return ObjectId.Null; }
            AssertWriteEnabled();
            var id = db.AddObject(vertex, ObjectId);
            vertexIds.Add(id);
            return id;
        }

        internal override void OnAddedToDatabase()
        {
            var p = pending; pending = new List<TVertex>();
            foreach (var v in p) { var id = db.AddObject(v, ObjectId); vertexIds.Add(id); }
        }

        /// <summary>The copy carries copies of the vertices, added with it to a database.</summary>
        public override object Clone()
        {
            var c = (VertexPolyline<TVertex>)base.Clone();
            c.pending = Vertices.Select(v => (TVertex)v.Clone()).ToList();
            c.vertexIds = new List<ObjectId>();
            return c;
        }

        internal IList<TVertex> Vertices => db == null ? (IList<TVertex>)pending : vertexIds.Where(i => !i.IsErased).Select(i => (TVertex)db.Get(i)).ToList();
        internal abstract Point3d PositionOf(TVertex v);
        internal virtual double BulgeOf(TVertex v) => 0;

        public IEnumerator GetEnumerator() => vertexIds.Where(i => !i.IsErased).ToList().GetEnumerator();

        public override Point3d StartPoint => PositionOf(Vertices[0]);
        public override Point3d EndPoint => closed ? StartPoint : PositionOf(Vertices[Vertices.Count - 1]);

        private IEnumerable<Entity> Segments()
        {
            var v = Vertices;
            int n = closed ? v.Count : v.Count - 1;
            for (int i = 0; i < n; i++)
            {
                Point3d a = PositionOf(v[i]), b = PositionOf(v[(i + 1) % v.Count]);
                if (a.IsEqualTo(b)) continue;
                yield return BulgeOf(v[i]) == 0 ? (Entity)new Line(a, b) : PolyMath.ArcEntity(a, b, BulgeOf(v[i]));
            }
        }

        public double Length => Segments().Sum(s => s is Line l ? l.Length : ((Arc)s).Length);
        public override void Explode(DBObjectCollection entitySet) { foreach (var s in Segments()) { s.SetPropertiesFrom(this); entitySet.Add(s); } }
        public override Extents3d GeometricExtents => PolyMath.Union(Vertices.Select(v => (Entity)new DBPoint(PositionOf(v))).Concat(Segments()));
        internal override string Describe() => PolyMath.Describe(Vertices.Select(PositionOf), closed);
    }

    [RXName("AcDb2dPolyline", Dxf = "POLYLINE")]
    public class Polyline2d : VertexPolyline<Vertex2d>
    {
        private Poly2dType polyType;
        private double elevation;
        public Polyline2d() { }
        public Polyline2d(Poly2dType type, Point3dCollection vertices, double elevation, bool closed, double startWidth, double endWidth, DoubleCollection bulges)
        {
            polyType = type; this.elevation = elevation; Closed = closed;
            for (int i = 0; i < vertices.Count; i++)
                pending.Add(new Vertex2d(new Point3d(vertices[i].X, vertices[i].Y, elevation), bulges != null && i < bulges.Count ? bulges[i] : 0, startWidth, endWidth, 0));
        }
        public Poly2dType PolyType { get => polyType; set => Set(ref polyType, value); }
        public double Elevation { get => elevation; set => Set(ref elevation, value); }
        internal override Point3d PositionOf(Vertex2d v) => v.Position;
        internal override double BulgeOf(Vertex2d v) => v.Bulge;
    }

    [RXName("AcDb3dPolyline", Dxf = "POLYLINE")]
    public class Polyline3d : VertexPolyline<PolylineVertex3d>
    {
        private Poly3dType polyType;
        public Polyline3d() { }
        public Polyline3d(Poly3dType type, Point3dCollection vertices, bool closed)
        {
            polyType = type; Closed = closed;
            foreach (var p in vertices) pending.Add(new PolylineVertex3d(p));
        }
        public Poly3dType PolyType { get => polyType; set => Set(ref polyType, value); }
        internal override Point3d PositionOf(PolylineVertex3d v) => v.Position;
    }

    [RXName("AcDbMline", Dxf = "MLINE")]
    public class Mline : Entity
    {
        private List<Point3d> vertices = new List<Point3d>();
        private bool isClosed;
        private double scale = 1;
        public int NumberOfVertices => vertices.Count;
        public Point3d VertexAt(int index) => vertices[index];
        public void AppendSegment(Point3d newVertex) { AssertWriteEnabled(); vertices.Add(newVertex); }
        public bool IsClosed { get => isClosed; set => Set(ref isClosed, value); }
        public double Scale { get => scale; set => Set(ref scale, value); }
        /// <summary>
        /// The extents cover only the vertices, ignoring Scale, whereas AutoCAD's extents also
        /// cover the offset lines that the multiline style draws on each side.
        /// </summary>
        public override Extents3d GeometricExtents => Extents3d.Of(vertices.ToArray());
        internal override string Describe() => PolyMath.Describe(vertices, isClosed);
    }
}
