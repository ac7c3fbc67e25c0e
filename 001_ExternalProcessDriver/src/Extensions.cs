/*
 * Converts between NetTopologySuite coordinates and line strings and the MockCoordinate form that
 * the configurations serialize. Single coordinates convert both ways with X, Y and Z. A list of
 * coordinate lists becomes one LineString per inner list, and back, keeping the order.
 */
using System.Collections.Generic;
using System.Linq;
using NetTopologySuite.Geometries;

namespace ExternalProcessDriver
{
    public static class Extensions
    {
        /// <summary>
        /// Always yields a CoordinateZ, so the Z value survives a round trip through
        /// MockCoordinate.
        /// </summary>
        public static Coordinate ToCoordinate(this MockCoordinate mc) => new CoordinateZ(mc.X, mc.Y, mc.Z);

        public static MockCoordinate ToMockCoordinate(this Coordinate c) => new MockCoordinate(c.X, c.Y, c.Z);

        public static List<ILineString> ToLineString(this List<List<MockCoordinate>> list)
        {
            var result = new List<ILineString>();
            foreach (var lineString in list)
            {
                // Each inner list becomes its own LineString; an empty outer list yields an empty
                // result list.
                var linearRing = lineString.Select(c => c.ToCoordinate()).ToArray();
                result.Add(new LineString(linearRing));
            }

            return result;
        }

        public static List<List<MockCoordinate>> ToListOfMockLineStrings(this List<ILineString> list)
        {
            var result = new List<List<MockCoordinate>>();
            foreach (var lineString in list)
            {
                var mockCoordianteList = lineString.Coordinates.Select(x => x.ToMockCoordinate()).ToList();
                result.Add(mockCoordianteList);
            }

            return result;
        }
    }
}
