using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using NetTopologySuite.Algorithm;
using NetTopologySuite.Geometries;
using Sydevex.Maps.Extensions;
using Point = KtimaDGM.Geometries.Point;

namespace KtimaDGM.Classes.GeotemLabeler
{
    /// <summary>A parcel (or a line) with the named survey points that lie on it.</summary>
    public class GeotemWithLabel : Geotem
    {
        /// <summary>
        /// The named points met at the geometry's vertices (within the tolerance), in vertex order
        /// along its lines, the outer ring first, then the holes. A ring's closing vertex repeats
        /// its first point: the coordinate table lists it again, with the distance of the last side.
        /// </summary>
        public GeotemWithLabel(IGeometry poly, IEnumerable<string> codes, GeotemTypeEnum type, IEnumerable<Point> points, double tolerance)
        {
            Poly = poly;
            Codes = codes.ToList();
            GeotemType = type;
            var all = points.ToList();
            ListOfNamedPoints = Lines().SelectMany(l => l.Coordinates)
                .Select(c => all.FirstOrDefault(x => x.Equals2D(c, tolerance)))
                .Where(p => p != null).ToList().AsReadOnly();
        }

        public ReadOnlyCollection<Point> ListOfNamedPoints { get; }

        public bool IsPolygon => Poly is Polygon;

        /// <summary>The polygon with its outer ring turned the given way and its holes the other.</summary>
        public IGeometry GetPoly(DirectionEnum direction)
        {
            var polygon = (Polygon)Poly;
            bool ccw = direction == DirectionEnum.CounterClockwise;
            var shell = Orient(polygon.Shell, ccw);
            var holes = polygon.Holes.Select(h => Orient(h, !ccw)).ToArray();
            return polygon.Factory.CreatePolygon(shell, holes);
        }

        /// <summary>The names of the named vertices along the ring, e.g. "1-2-3-4-1".</summary>
        public string ZippedNamedVertices(ILineString ring, double tolerance)
        {
            var names = new List<string>();
            foreach (var c in ring.Coordinates)
            {
                var p = ListOfNamedPoints.FirstOrDefault(x => x.Equals2D(c, tolerance));
                if (p != null && (names.Count == 0 || names[names.Count - 1] != p.Label.Text)) names.Add(p.Label.Text);
            }
            return string.Join("-", names);
        }

        private IEnumerable<LineString> Lines()
        {
            if (Poly is Polygon polygon) return new[] { polygon.Shell }.Concat(polygon.Holes);
            return Poly.Explode<LineString>();
        }

        private static LinearRing Orient(LinearRing ring, bool ccw)
        {
            return Orientation.IsCCW(ring.CoordinateSequence) == ccw ? ring : (LinearRing)ring.Reverse();
        }
    }
}
