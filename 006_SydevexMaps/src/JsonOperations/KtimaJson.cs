/*
 * Parses a whole GeoJSON FeatureCollection with JavaScriptSerializer and turns it into a
 * FeatureDataTable named after the file, for example "parcels" for parcels.json. Column types are
 * inferred from the union of all features' property keys. Each feature then becomes a row holding
 * its properties and a geometry rebuilt by ReadGeometry. Coordinates are taken as they are, with
 * no reprojection.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Web.Script.Serialization;
using NetTopologySuite.Geometries;
using SharpMap.Data;

namespace Sydevex.Maps.JsonOperations
{
    /// <summary>
    /// Reads a cadastre (Ktimatologio) JSON file, a GeoJSON FeatureCollection in the drawing's
    /// coordinates, into a feature table: one column per property, one row per feature.
    /// </summary>
    public class KtimaJson
    {
        private readonly GeometryFactory _factory = GeometryFactory.Default;

        /// <summary>Null when the file can't be read, isn't a FeatureCollection, or has no features.</summary>
        public FeatureDataTable KtimaJsonToFDT(string path)
        {
            List<Dictionary<string, object>> features;
            try
            {
                // MaxJsonLength is raised so large files are not refused by the serializer's
                // length limit. A parse error, an unreadable file or a root that is not an object
                // all end in null.
                var root = new JavaScriptSerializer { MaxJsonLength = int.MaxValue }.DeserializeObject(File.ReadAllText(path)) as Dictionary<string, object>;
                if (root == null || !root.TryGetValue("features", out var list) || !(list is object[] items)) return null;
                // Features whose geometry key is missing or null are dropped here and get no row.
                features = items.OfType<Dictionary<string, object>>().Where(f => f.TryGetValue("geometry", out var g) && g != null).ToList();
            }
            catch (Exception)
            {
                return null;
            }
            if (features.Count == 0) return null;

            var props = features.Select(f => f.TryGetValue("properties", out var p) ? p as Dictionary<string, object> : null)
                .Select(p => p ?? new Dictionary<string, object>()).ToList();
            var table = new FeatureDataTable { TableName = Path.GetFileNameWithoutExtension(path) };
            // A column's type comes from that key's non-null values across all features: all
            // numbers gives double, all booleans gives bool, and anything else, including a key
            // that is always null, gives string. So 12 and 12.5 make a double column, but 12 and
            // "12" make a string one.
            foreach (var name in props.SelectMany(p => p.Keys).Distinct())
            {
                var values = props.Where(p => p.ContainsKey(name) && p[name] != null).Select(p => p[name]).ToList();
                Type type = values.Count > 0 && values.All(IsNumber) ? typeof(double)
                    : values.Count > 0 && values.All(v => v is bool) ? typeof(bool) : typeof(string);
                table.Columns.Add(name, type);
            }
            for (int i = 0; i < features.Count; i++)
            {
                var row = (FeatureDataRow)table.NewRow();
                // Every key has a column because the columns were made from the union of all keys;
                // a key a feature lacks leaves that cell at its default value.
                foreach (var kv in props[i])
                {
                    var col = table.Columns[kv.Key];
                    // Nulls become DBNull, nested objects and arrays in string columns are stored
                    // as their JSON text, and ints or decimals in double columns are converted to
                    // double.
                    row[col] = kv.Value == null ? DBNull.Value
                        : col.DataType == typeof(string) && (kv.Value is IDictionary || kv.Value is object[]) ? new JavaScriptSerializer().Serialize(kv.Value)
                        : col.DataType == typeof(double) ? Convert.ToDouble(kv.Value) : kv.Value;
                }
                // Geometry errors, such as an unsupported type or a malformed coordinate array,
                // are not caught here, so they reach the caller instead of giving null.
                row.Geometry = ReadGeometry((Dictionary<string, object>)features[i]["geometry"]);
                table.Rows.Add(row);
            }
            return table;
        }

        private static bool IsNumber(object v) => v is int || v is long || v is decimal || v is double;

        private Geometry ReadGeometry(Dictionary<string, object> g)
        {
            var c = g.TryGetValue("coordinates", out var raw) ? raw as object[] : null;
            switch (g["type"] as string)
            {
                case "Point": return _factory.CreatePoint(Coord(c));
                case "MultiPoint": return _factory.CreateMultiPointFromCoords(c.Select(Coord).ToArray());
                case "LineString": return _factory.CreateLineString(Coords(c));
                case "MultiLineString": return _factory.CreateMultiLineString(c.Select(l => _factory.CreateLineString(Coords(l))).ToArray());
                case "Polygon": return PolygonOf(c);
                case "MultiPolygon": return _factory.CreateMultiPolygon(c.Select(PolygonOf).ToArray());
                case "GeometryCollection":
                    return _factory.CreateGeometryCollection(((object[])g["geometries"]).Select(x => ReadGeometry((Dictionary<string, object>)x)).ToArray());
                default: throw new NotSupportedException("GeoJSON geometry " + g["type"]);
            }
        }

        private Polygon PolygonOf(object rings)
        {
            var r = ((object[])rings).Select(x => _factory.CreateLinearRing(Coords(x))).ToArray();
            // The first ring is the shell and any further rings are holes, as GeoJSON orders them.
            return _factory.CreatePolygon(r[0], r.Skip(1).ToArray());
        }

        private static Coordinate[] Coords(object list) => ((object[])list).Select(Coord).ToArray();

        private static Coordinate Coord(object position)
        {
            var p = (object[])position;
            // A position with three or more numbers takes Z from the third and ignores any after
            // it; two numbers give a 2D coordinate.
            return p.Length > 2
                ? new CoordinateZ(Convert.ToDouble(p[0]), Convert.ToDouble(p[1]), Convert.ToDouble(p[2]))
                : new Coordinate(Convert.ToDouble(p[0]), Convert.ToDouble(p[1]));
        }
    }
}
