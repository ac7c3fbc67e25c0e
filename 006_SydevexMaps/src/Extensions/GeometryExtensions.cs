using System.Collections.Generic;
using System.Linq;
using NetTopologySuite.Algorithm;
using NetTopologySuite.Geometries;
using NetTopologySuite.Geometries.Utilities;
using NetTopologySuite.Operation.Union;

namespace Sydevex.Maps.Extensions
{
    /// <summary>
    /// Geometry helpers for parcel work: box to polygon, parts of a type, union of many, and the
    /// line clean-up steps (snap, node, drop zero-length segments) that come before polygonizing.
    /// </summary>
    public static class GeometryExtensions
    {
        public static Geometry ToPolygon(this Envelope envelope)
        {
            return GeometryFactory.Default.ToGeometry(envelope);
        }

        /// <summary>The parts of type T, nested collections flattened.</summary>
        public static IEnumerable<T> Explode<T>(this Geometry geometry) where T : Geometry
        {
            for (int i = 0; i < geometry.NumGeometries; i++)
            {
                var part = geometry.GetGeometryN(i);
                if (part is GeometryCollection && part != geometry)
                {
                    foreach (var p in part.Explode<T>()) yield return p;
                }
                else if (part is T t)
                {
                    yield return t;
                }
            }
        }

        /// <summary>Union of all geometries; an empty input gives an empty collection.</summary>
        public static Geometry Union(this IEnumerable<Geometry> geometries)
        {
            var list = geometries.Where(g => g != null).ToList();
            if (list.Count == 0) return GeometryFactory.Default.CreateGeometryCollection();
            return UnaryUnionOp.Union(list);
        }

        public static IEnumerable<Polygon> ExtractPolygons(this Geometry geometry)
        {
            return PolygonExtracter.GetPolygons(geometry).Cast<Polygon>();
        }

        /// <summary>
        /// Vertices closer than the tolerance become one: each takes the first vertex met within
        /// the tolerance, so lines that nearly meet share exact end and corner points.
        /// </summary>
        public static List<LineString> Snap(this List<LineString> lines, double tolerance)
        {
            var kept = new List<Coordinate>();
            Coordinate SnapTo(Coordinate c)
            {
                var k = kept.FirstOrDefault(x => x.Distance(c) <= tolerance);
                if (k == null) kept.Add(k = c.Copy());
                return k.Copy();
            }
            return lines.Select(l => l.Factory.CreateLineString(l.Coordinates.Select(SnapTo).ToArray())).ToList();
        }

        /// <summary>
        /// Each line keeps its shape and ends but gains a vertex wherever another line crosses it
        /// or has a vertex within the tolerance of it, so that shared edges have the same vertices.
        /// </summary>
        public static List<LineString> NodeLines(this List<Geometry> lines, List<Geometry> others, double tolerance)
        {
            var result = new List<LineString>();
            var li = new RobustLineIntersector();
            var allOthers = others.SelectMany(g => g.Explode<LineString>()).ToList();
            foreach (var line in lines.SelectMany(g => g.Explode<LineString>()))
            {
                var otherLines = allOthers
                    .Where(o => o != line && o.EnvelopeInternal.Distance(line.EnvelopeInternal) <= tolerance).ToList();
                var pm = line.Factory.PrecisionModel;
                var c = line.Coordinates;
                var coords = new CoordinateList { c[0] };
                for (int i = 1; i < c.Length; i++)
                {
                    var seg = new LineSegment(c[i - 1], c[i]);
                    var extra = new List<Coordinate>();
                    foreach (var o in otherLines)
                    {
                        var oc = o.Coordinates;
                        foreach (var v in oc)
                            if (seg.Distance(v) <= tolerance && v.Distance(seg.P0) > tolerance && v.Distance(seg.P1) > tolerance)
                                extra.Add(v.Copy());
                        for (int j = 1; j < oc.Length; j++)
                        {
                            li.ComputeIntersection(seg.P0, seg.P1, oc[j - 1], oc[j]);
                            if (li.IsProper)
                            {
                                var p = li.GetIntersection(0).Copy();
                                pm.MakePrecise(p);
                                extra.Add(p);
                            }
                        }
                    }
                    foreach (var p in extra.OrderBy(p => seg.ProjectionFactor(p)))
                        coords.Add(p, false);
                    coords.Add(c[i].Copy(), false);
                }
                result.Add(line.Factory.CreateLineString(coords.ToCoordinateArray()));
            }
            return result;
        }

        /// <summary>
        /// Drops repeated consecutive vertices; lines left with no length (and rings left with
        /// fewer than three corners) are dropped. Other geometries pass unchanged.
        /// </summary>
        public static IEnumerable<Geometry> DeleteZeroLengthSegments(this List<Geometry> geometries)
        {
            foreach (var g in geometries)
            {
                if (!(g is LineString line))
                {
                    yield return g;
                    continue;
                }
                var coords = CoordinateArrays.RemoveRepeatedPoints(line.Coordinates);
                if (coords.Length < 2 || (line.IsClosed && coords.Length < 4)) continue;
                yield return line.Factory.CreateLineString(coords);
            }
        }
    }
}
