// Stands in for Autodesk.AutoCAD.DatabaseServices.Spline (added for 008 TopoWebMaps): a spline kept as its
// fit points; its extents and transforms follow them.
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Runtime;

namespace Autodesk.AutoCAD.DatabaseServices
{
    [RXName("AcDbSpline", Dxf = "SPLINE")]
    public class Spline : Curve
    {
        private List<Point3d> fitPoints = new List<Point3d>();
        private int degree = 3;
        public Spline() { }
        /// <summary>
        /// fitTolerance is ignored here, whereas AutoCAD fits the curve to the points within that
        /// tolerance.
        /// </summary>
        public Spline(Point3dCollection fitPoints, int order, double fitTolerance) { this.fitPoints = fitPoints.ToList(); degree = order; }
        public int Degree => degree;
        public int NumFitPoints => fitPoints.Count;
        public Point3d GetFitPointAt(int index) => fitPoints[index];
        public override Point3d StartPoint => fitPoints.First();
        public override Point3d EndPoint => fitPoints.Last();
        public override Extents3d GeometricExtents => Extents3d.Of(fitPoints.ToArray());
        public override void TransformBy(Matrix3d m) { AssertWriteEnabled(); fitPoints = fitPoints.Select(p => p.TransformBy(m)).ToList(); }
        internal override string Describe() => string.Join(" ", fitPoints.Select(F));
    }
}
