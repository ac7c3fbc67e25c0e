// Stands in for SharpMap.Data.Providers.ShapeFile and ShapeType (SharpMap 1.x): the members the
// program calls. Reading is handed on to NetTopologySuite.IO.Esri.Shapefile.
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using NetTopologySuite.Features;
using NetTopologySuite.Geometries;
using NetTopologySuite.IO.Esri.Dbf;
using NetTopologySuite.IO.Esri.Dbf.Fields;
using NetTopologySuite.IO.Esri.Shapefiles.Readers;
using EsriShapefile = NetTopologySuite.IO.Esri.Shapefile;

namespace SharpMap.Data.Providers
{
    /// <summary>The shape types of the ESRI specification, with their numbers.</summary>
    public enum ShapeType
    {
        Null = 0, Point = 1, PolyLine = 3, Polygon = 5, Multipoint = 8,
        PointZ = 11, PolyLineZ = 13, PolygonZ = 15, MultiPointZ = 18,
        PointM = 21, PolyLineM = 23, PolygonM = 25, MultiPointM = 28, MultiPatch = 31
    }

    public class ShapeFile : IDisposable
    {
        private Encoding _encoding;
        private Feature[] _features;
        private DbfField[] _fields;

        public ShapeFile(string filename)
        {
            Filename = filename;
            ShapeType = (ShapeType)(int)EsriShapefile.GetShapeType(filename);
        }

        public string Filename { get; }

        public ShapeType ShapeType { get; }

        /// <summary>Tests each feature's geometry (not only its box) against a query box.</summary>
        public bool DoTrueIntersectionQuery { get; set; }

        public bool IsOpen { get; private set; }

        /// <summary>The .dbf text encoding; by default the one the .cpg or the .dbf header names.</summary>
        public Encoding Encoding
        {
            get { Load(); return _encoding; }
            set { _encoding = value; _features = null; }
        }

        /// <summary>
        /// Open and Close only set IsOpen here; the features are read on first use whether or not
        /// the file is open, unlike SharpMap, whose Open opens the file streams that later reads
        /// use.
        /// </summary>
        public void Open() { IsOpen = true; }

        public void Close() { IsOpen = false; }

        public void Dispose() { Close(); }

        public int GetFeatureCount()
        {
            return Load().Length;
        }

        public FeatureDataRow GetFeature(uint rowId)
        {
            var table = NewTable();
            // rowId indexes only the features Load kept, so a deleted record or one with an empty
            // geometry shifts every later id, unlike SharpMap, where rowId is the record's number
            // in the file.
            return AddRow(table, Load()[rowId]);
        }

        /// <summary>Adds a table of the features whose geometry meets the box.</summary>
        public void ExecuteIntersectionQuery(Envelope box, FeatureDataSet ds)
        {
            var table = NewTable();
            Geometry boxGeometry = null;
            foreach (var f in Load())
            {
                var env = f.Geometry.EnvelopeInternal;
                if (!box.Intersects(env)) continue;
                if (DoTrueIntersectionQuery && !box.Contains(env))
                {
                    boxGeometry = boxGeometry ?? f.Geometry.Factory.ToGeometry(box);
                    if (!boxGeometry.Intersects(f.Geometry)) continue;
                }
                AddRow(table, f);
            }
            ds.Tables.Add(table);
        }

        private Feature[] Load()
        {
            if (_features != null) return _features;
            var options = new ShapefileReaderOptions { Encoding = _encoding };
            using (var reader = EsriShapefile.OpenRead(Filename, options))
            {
                _encoding = reader.Encoding;
                _fields = reader.Fields.ToArray();
                var list = new List<Feature>();
                while (reader.Read(out bool deleted, out Feature feature))
                {
                    if (!deleted && feature.Geometry != null && !feature.Geometry.IsEmpty) list.Add(feature);
                }
                _features = list.ToArray();
            }
            return _features;
        }

        private FeatureDataTable NewTable()
        {
            Load();
            var table = new FeatureDataTable { TableName = System.IO.Path.GetFileNameWithoutExtension(Filename) };
            foreach (var field in _fields)
            {
                table.Columns.Add(field.Name, ColumnType(field));
            }
            return table;
        }

        private static Type ColumnType(DbfField field)
        {
            switch (field.FieldType)
            {
                case DbfType.Numeric:
                case DbfType.Float:
                    return field.NumericScale > 0 || field.FieldType == DbfType.Float ? typeof(double) : typeof(long);
                case DbfType.Logical:
                    return typeof(bool);
                case DbfType.Date:
                    return typeof(DateTime);
                default:
                    return typeof(string);
            }
        }

        private FeatureDataRow AddRow(FeatureDataTable table, Feature feature)
        {
            var row = (FeatureDataRow)table.NewRow();
            foreach (DataColumn col in table.Columns)
            {
                var value = feature.Attributes?.GetOptionalValue(col.ColumnName);
                row[col] = value ?? DBNull.Value;
            }
            row.Geometry = feature.Geometry;
            table.Rows.Add(row);
            return row;
        }
    }
}
