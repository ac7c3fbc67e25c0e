using System.Collections.Generic;
using System.Linq;
using NetTopologySuite.Geometries;
using NetTopologySuite.Operation.Union;

namespace Sydevex.Maps.Topology
{
    public static class CleanupOperations
    {
        /// <summary>
        /// Nodes the lines at every crossing and touch, and returns the network as straight
        /// segments, each once (overlapping pieces merge), ready for a polygonizer.
        /// </summary>
        public static List<LineSegmentData> BreakCrossing(this List<LineString> lines)
        {
            var result = new List<LineSegmentData>();
            if (lines.Count == 0) return result;
            var noded = UnaryUnionOp.Union(lines.Cast<Geometry>().ToList());
            var seen = new HashSet<LineSegment>();
            for (int i = 0; i < noded.NumGeometries; i++)
            {
                if (!(noded.GetGeometryN(i) is LineString part)) continue;
                var c = part.Coordinates;
                for (int j = 1; j < c.Length; j++)
                {
                    var seg = new LineSegmentData(c[j - 1].Copy(), c[j].Copy());
                    var key = new LineSegment(seg.P0, seg.P1);
                    key.Normalize();
                    if (seg.Length > 0 && seen.Add(key)) result.Add(seg);
                }
            }
            return result;
        }
    }
}
