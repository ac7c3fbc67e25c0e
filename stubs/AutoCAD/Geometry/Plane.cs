// Stands in for Autodesk.AutoCAD.Geometry.Plane and the Matrix3d / Point3d members that use it (added for
// 008 TopoWebMaps).
namespace Autodesk.AutoCAD.Geometry
{
    /// <summary>A plane through a point with a normal; New() is the XY plane.</summary>
    public class Plane
    {
        public Plane() : this(Point3d.Origin, Vector3d.ZAxis) { }
        public Plane(Point3d origin, Vector3d normal) { PointOnPlane = origin; Normal = normal.GetNormal(); }
        public Point3d PointOnPlane { get; }
        public Vector3d Normal { get; }
    }

    public partial struct Matrix3d
    {
        public double ElementAt(int row, int column) => this[row, column];
    }
}
