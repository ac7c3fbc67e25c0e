using NetTopologySuite.Geometries;

namespace Sydevex.Maps.Topology
{
    /// <summary>One straight piece of a noded line network (length and ToGeometry come from LineSegment).</summary>
    public class LineSegmentData : LineSegment
    {
        public LineSegmentData(Coordinate p0, Coordinate p1) : base(p0, p1)
        {
        }
    }
}
