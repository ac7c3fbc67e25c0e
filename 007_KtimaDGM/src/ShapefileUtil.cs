/*
 * Imports features from a shapefile or a JSON file into the AutoCAD drawing as entities. Each
 * command first asks for an optional boundary polyline (ENTER takes the whole file), then for the
 * file. It builds a ParametersOptions from the data for the settings form and passes the form's
 * ReadOptions to TransformFdtToEntities. That method walks each row and each part of its geometry,
 * picks a layer and an elevation, and hands each kept part to EntsListFromBox, which makes
 * polylines, points, texts and hatches. The PromptStatus from the first prompt travels through
 * these calls: None means all features, and OK means only the features that meet the chosen
 * polygon.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Geometry;
using Sydevex.Maps.Extensions;
using KtimaDGM.UI;
using NetTopologySuite;
using NetTopologySuite.Geometries;
using SharpMap.Data;
using SharpMap.Data.Providers;
using Polyline = Autodesk.AutoCAD.DatabaseServices.Polyline;
using Sydevex.Maps.JsonOperations;

namespace KtimaDGM
{
    public static class ShapefileUtil
    {

        /// <summary>
        /// Choices read back from the settings form. Codepage goes to NewShapeFile, and the nested
        /// options drive layer, elevation and centroid handling in TransformFdtToEntities.
        /// </summary>
        public class ReadOptions
        {
            public string Codepage;
            public CentroidOption CentroidOption = new CentroidOption();
            public LayerToChoose LayerToChoose = new LayerToChoose();
            public ElevationOption ElevationOption = new ElevationOption();
        }

        /// <summary>
        /// Describes the source data for the settings form: the geometry kind, a default codepage,
        /// all attribute column names, the numeric ones, and the drawing's layers.
        /// </summary>
        public class ParametersOptions
        {
            public ShapeGeometryTypeEnum ShpType;
            public string Cpg;
            public List<string> ColumnNames = new List<string>();
            public List<string> NumericColumnNames = new List<string>();
            public List<string> Layers = new List<string>();
        }

        /// <summary>
        /// When ShpLayer names an attribute, each feature goes on the layer named by that
        /// attribute's value; when ShpLayer is empty, every feature goes on DwgLayer.
        /// </summary>
        public class LayerToChoose
        {
            public string ShpLayer;
            public string DwgLayer;
        }

        /// <summary>
        /// Controls the point or text placed at a polygon's interior point. Text takes its string
        /// from the CentroidTextField attribute, and Layer is where polygon marks go.
        /// </summary>
        public class CentroidOption
        {
            public string CentroidTextField;
            public double TextHeight;
            public CentroidTypeEnum CentroidType { get; set; }
            public string Layer { get; set; }
        }

        public enum CentroidTypeEnum
        {
            Text,
            Point,
            None
        }

        /// <summary>
        /// If ElevationFromShp is empty, every feature uses DefaultElevation; otherwise the named
        /// attribute is converted to a double for each row.
        /// </summary>
        public class ElevationOption
        {
            public string ElevationFromShp { get; set; }
            public double DefaultElevation { get; set; }
        }

        public enum ShapeGeometryTypeEnum
        {
            Polygon,
            Line,
            Point
        }

        /// <summary>
        /// The command stops early when the polygon prompt is cancelled, no file is chosen, the
        /// shapefile has no features, or the form is not closed with OK.
        /// </summary>
        public static void ReadFromShapeFile()
        {
            var geomPolyAndUserChoice = AskUserForGeomPolygon();
            Polygon geomPolygon = geomPolyAndUserChoice.Item1;

            var promptStat = geomPolyAndUserChoice.Item2;
            if (promptStat == PromptStatus.Cancel)
            {
                return;
            }

            string shpfile = AskUserForShapeFile();
            if (string.IsNullOrEmpty(shpfile))
            {
                return;
            }

            ParametersOptions opts = GetParametersFromShpFile(shpfile);
            if (opts == null)
            {
                Active.Editor.WriteMessage("\nΤο Αρχείο δεν περιέχει κανένα αντικείμενο.");
                return;
            }

            var form = new FrmShapefileSettings(opts, promptStat, shpfile);

            if (form.ShowDialog() != DialogResult.OK)
            {
                return;
            }

            // The form's crop and hatch choices, together with the boundary polygon (null after
            // ENTER), decide which parts are drawn and how.
            Active.AppendEntities(
                TransformShapeFileToEntities(shpfile, form.ReadOptions, promptStat, form.CropOut, form.CreateHatch,
                    geomPolygon), "");

        }


        /// <summary>
        /// Follows the same flow as ReadFromShapeFile, but the features come from KtimaJson as a
        /// FeatureDataTable; a null table ends the command.
        /// </summary>
        public static void ReadFromJson()
        {
            var geomPolyAndUserChoice = AskUserForGeomPolygon();
            Polygon geomPolygon = geomPolyAndUserChoice.Item1;
            var promptStat = geomPolyAndUserChoice.Item2;
            if (promptStat == PromptStatus.Cancel)
            {
                return;
            }

            string jsonFile = AskUserForJsonFile();
            if (string.IsNullOrEmpty(jsonFile))
            {
                return;
            }


            KtimaJson ktimaJson = new KtimaJson();
            FeatureDataTable fdt = ktimaJson.KtimaJsonToFDT(jsonFile);

            if (fdt == null)
            {
                return;
            }

            var form = new FrmShapefileSettings(GetParametersFromFdt(fdt), promptStat);
            if (form.ShowDialog() != DialogResult.OK)
            {
                return;
            }

            var ents = TransformFdtToEntities(fdt, form.ReadOptions, promptStat, form.CreateHatch, form.CropOut,
                geomPolygon);
            Active.AppendEntities(ents, "");

        }


        private static List<Entity> TransformShapeFileToEntities(string shpFile, ReadOptions options,
            PromptStatus promptStat, bool cropOut, bool createHatch, Polygon geomPolygon = null)
        {
            NtsGeometryServices.Instance = new NtsGeometryServices();

            ShapeFile shp = NewShapeFile(shpFile, options.Codepage);

            if (shp.GetFeatureCount() == 0)
                return new List<Entity>();
            // No polygon is passed, so the query spans the whole extent, and filtering by the
            // boundary happens per part in TransformFdtToEntities.
            var shp_and_ds = ExecuteQueryShp(shp);
            var ds = shp_and_ds.Item2;

            if (ds == null || ds.Tables.Count == 0)
            {
                return new List<Entity>();
            }

            // Only the first table of the result is converted.
            return TransformFdtToEntities(ds.Tables[0], options, promptStat, createHatch, cropOut, geomPolygon);
        }

        private static List<Entity> TransformFdtToEntities(FeatureDataTable fdt,
            ReadOptions options, PromptStatus promptStat, bool createHatch, bool cropOut, Polygon geomPolygon = null)
        {
            List<Entity> entities = new List<Entity>();
            for (int i = 0; i < fdt.Rows.Count; i++)
            {
                FeatureDataRow ft = (FeatureDataRow) fdt.Rows[i];
                
                #region Layer

                // Stays "0" when reading the attribute throws, because the catch leaves the value
                // unchanged. If CreateLayer throws instead, the attribute value is still used.
                string layer = "0";
                if (string.IsNullOrEmpty(options.LayerToChoose.ShpLayer))
                {
                    layer = options.LayerToChoose.DwgLayer;
                }
                else
                {
                    try
                    {
                        layer = ft[options.LayerToChoose.ShpLayer].ToString();
                        Active.CreateLayer(layer);
                    }
                    catch
                    {
                        // ignored
                    }
                }

                #endregion

                #region Elevation

                double elev;
                if (string.IsNullOrEmpty(options.ElevationOption.ElevationFromShp))
                {
                    elev = options.ElevationOption.DefaultElevation;
                }
                else
                {
                    elev = Convert.ToDouble(ft[options.ElevationOption.ElevationFromShp]);
                }

                #endregion

                IGeometry geom = ft.Geometry;

                // A multi-part geometry is split so that each part is tested and drawn on its own;
                // a single geometry has one part.
                for (int j = 0; j < geom.NumGeometries; j++) //  metatrepei mulitpolygon se polygons
                {
                    IGeometry geo = geom.GetGeometryN(j);
                    if (promptStat == PromptStatus.None) //Desmefsi oloklirou tou arxeiou
                    {
                        EntsListFromBox(options, entities, ft, layer, elev, geo, createHatch);
                    }
                    else
                    {
                        // With a boundary, a part is kept when it touches the boundary or lies
                        // inside it. With cropOut the part is replaced by its overlap, whose
                        // geometry type can differ from the part's and so picks a different branch
                        // in EntsListFromBox.
                        if (geomPolygon.Intersects(geo) || geomPolygon.Contains(geo))
                        {
                            if (cropOut) geo = geomPolygon.Intersection(geo);

                            EntsListFromBox(options, entities, ft, layer, elev, geo, createHatch, cropOut);
                        }
                    }
                }
            }

            return entities;
        }

        /// <summary>
        /// Only Polyline entities can be picked. ENTER returns None with no polygon, and any status
        /// other than OK or None is reported as Cancel.
        /// </summary>
        private static (Polygon, PromptStatus) AskUserForGeomPolygon()
        {
            PromptEntityOptions opt =
                new PromptEntityOptions("\n Επιλέξτε το πολύγωνο στο οποίο θα εισαχθεί το αρχείο ή ENTER για όλα");
            opt.AllowNone = true;
            opt.SetRejectMessage("Το αντικείμενο δεν είναι πολύγωνο");
            opt.AddAllowedClass(typeof(Polyline), true);

            PromptEntityResult res = Active.Editor.GetEntity(opt);
            if (res.Status == PromptStatus.Cancel)
            {
                return (null, PromptStatus.Cancel);
            }

            if (res.Status == PromptStatus.None)
            {
                return (null, PromptStatus.None);
            }

            if (res.Status == PromptStatus.OK)
            {
                Polygon geomPolygon;
                // The polyline is read inside a transaction and turned into an NTS polygon before
                // the transaction ends.
                using (Transaction tr = Active.Database.TransactionManager.StartTransaction())
                {
                    Polyline pl = (Polyline) res.ObjectId.GetObject(OpenMode.ForRead);
                    geomPolygon = GetPolygon(pl);
                    tr.Commit();
                }

                return (geomPolygon, PromptStatus.OK);
            }

            return (null, PromptStatus.Cancel);
        }

        /// <summary>
        /// Returns null when the dialog is cancelled, which the caller takes as a signal to stop.
        /// </summary>
        private static string AskUserForShapeFile()
        {
            OpenFileDialog openFileDialog = new OpenFileDialog
            {
                Filter = @"Shapefile |*.shp",
                FilterIndex = 2,
                RestoreDirectory = true
            };
            if (openFileDialog.ShowDialog() == DialogResult.Cancel)
            {
                return null;
            }

            return openFileDialog.FileName;
        }

        private static string AskUserForJsonFile()
        {
            OpenFileDialog openFileDialog = new OpenFileDialog
            {
                Filter = @"Json |*.json",
                FilterIndex = 2,
                RestoreDirectory = true,
                CheckFileExists = true
            };
            if (openFileDialog.ShowDialog() == DialogResult.Cancel)
            {
                return null;
            }

            return openFileDialog.FileName;
        }


        /// <summary>
        /// Opens the shapefile with its default encoding only to read the schema and the shape
        /// type. Returns null for a file with no features, so the caller can report it.
        /// </summary>
        internal static ParametersOptions GetParametersFromShpFile(string shpFile)
        {
            ParametersOptions opt = new ParametersOptions();

            NtsGeometryServices.Instance = new NtsGeometryServices();

            ShapeFile shp = new ShapeFile(shpFile);
            ShapeType shpType = shp.ShapeType;
            if (shp.GetFeatureCount() == 0)
            {
                return null;
            }


            // Column names, and which of them are numeric, come from the table of the first
            // feature.
            foreach (DataColumn col in shp.GetFeature(0u).Table.Columns)
            {
                if (IsNumeric(col))
                {
                    opt.NumericColumnNames.Add(col.ColumnName);
                }

                opt.ColumnNames.Add(col.ColumnName);
            }

            // Single and multi variants, with or without M or Z, fold into three kinds; any other
            // shape type throws.
            switch (shpType)
            {
                case ShapeType.Point:
                case ShapeType.PointM:
                case ShapeType.PointZ:
                case ShapeType.Multipoint:
                case ShapeType.MultiPointM:
                case ShapeType.MultiPointZ:
                    opt.ShpType = ShapeGeometryTypeEnum.Point;
                    break;
                case ShapeType.PolyLine:
                case ShapeType.PolyLineM:
                case ShapeType.PolyLineZ:
                    opt.ShpType = ShapeGeometryTypeEnum.Line;
                    break;
                case ShapeType.Polygon:
                case ShapeType.PolygonM:
                case ShapeType.PolygonZ:
                    opt.ShpType = ShapeGeometryTypeEnum.Polygon;
                    break;
                default:
                    throw new Exception("Shapefile is null or multipart, it isn't being supported");
            }

            // windows-1253 is offered as the default codepage, alongside every layer in the
            // drawing.
            opt.Cpg = "windows-1253";
            opt.Layers = Active.ListofAllLayers();
            return opt;
        }

        /// <summary>
        /// The geometry kind comes from the first row only, matched by exact runtime type; later
        /// rows are not checked.
        /// </summary>
        private static ParametersOptions GetParametersFromFdt(FeatureDataTable fdt)
        {
            ParametersOptions opt = new ParametersOptions();
            foreach (DataColumn col in fdt.Columns)
            {
                if (IsNumeric(col))
                {
                    opt.NumericColumnNames.Add(col.ColumnName);
                }

                opt.ColumnNames.Add(col.ColumnName);
            }

            if (fdt.Rows.Count == 0)
            {
                throw new Exception("Feature data table contains no rows");
            }

            Type geoType = ((((FeatureDataRow) fdt.Rows[0]).Geometry)).GetType();
            if (geoType == typeof(Point) || geoType == typeof(MultiPoint))
            {
                opt.ShpType = ShapeGeometryTypeEnum.Point;
            }
            else if (geoType == typeof(Polygon) || geoType == typeof(MultiPolygon))
            {
                opt.ShpType = ShapeGeometryTypeEnum.Polygon;
            }
            else if (geoType == typeof(LinearRing) || geoType == typeof(LineString) || geoType == typeof(MultiLineString))
            {
                opt.ShpType = ShapeGeometryTypeEnum.Line;
            }
            else
            {
                throw new NotSupportedException("Row geometry type " + geoType.Name + " not supported");
            }

            opt.Cpg = "windows-1253";
            opt.Layers = Active.ListofAllLayers();
            return opt;
        }

        /// <summary>
        /// Opens, queries and closes the file inside a using block, so the ShapeFile handed back
        /// has already been disposed.
        /// </summary>
        public static (ShapeFile, FeatureDataSet) ExecuteQueryShp(ShapeFile shp, Polygon geomPolygon = null)
        {
            FeatureDataSet ds = new FeatureDataSet();
            // Starts as an envelope spanning every possible coordinate, so that with no polygon
            // every feature is returned.
            Envelope envelope = new Envelope(new Envelope(Double.MinValue, Double.MaxValue, Double.MinValue,
                Double.MaxValue)); // new envelope to be replaced depending on box
            if (geomPolygon != null) envelope = (Envelope) geomPolygon.EnvelopeInternal;
            using (shp)
            {
                shp.DoTrueIntersectionQuery =
                    true; //provides clipped shapefile at template extent (Alternative: provides a rectangle)
                shp.Open();
                if (geomPolygon == null) shp.ExecuteIntersectionQuery(envelope, ds);
                shp.Close();
            }

            return (shp, ds);
        }

        /// <summary>
        /// Sorted names of every encoding .NET knows; CodepageFromCpg checks the contents of a .cpg
        /// against this list.
        /// </summary>
        public static List<string> GetEncodings()
        {
            return Encoding.GetEncodings().Select(x => x.Name).OrderBy(x => x).ToList();
        }

        public static ShapeFile NewShapeFile(string file, string codepage = "")
        {
            ShapeFile ShpFile = new ShapeFile(file);
            string cpgFile = null;
            // If a readable .cpg exists, the codepage argument is used as-is; an empty codepage
            // takes the .cpg's.
            if (!string.IsNullOrEmpty(ShpFile.CodepageFromCpg()))
            {
                // cpgFile only marks that a readable .cpg exists; the encoding below is read from
                // CodepageFromCpg again.
                cpgFile = Path.Combine(Path.GetDirectoryName(file), Path.GetFileNameWithoutExtension(file)) +
                          ".cpg";
            }

            // With no usable .cpg, a non-empty codepage must be a known encoding name or this
            // throws; an empty one leaves the ShapeFile's encoding unchanged.
            if (string.IsNullOrEmpty(cpgFile))
            {
                if (!string.IsNullOrEmpty(codepage))
                {
                    try //Dwsame grafh dinamika
                    {
                        ShpFile.Encoding = Encoding.GetEncoding(codepage);
                    }
                    catch (Exception)
                    {
                        throw new Exception("codepage not recognized");
                    }
                }
            }
            else
            {
                ShpFile.Encoding = Encoding.GetEncoding(string.IsNullOrEmpty(codepage) ? ShpFile.CodepageFromCpg() : codepage);
            }

            return ShpFile;
        }


        /// <summary>
        /// Adds the entities for one part to the list. Points become centroid marks. Lines and
        /// polygons are converted and given the row's layer and elevation, with optional solid
        /// hatches, and polygons can also get a mark at an interior point.
        /// </summary>
        private static void EntsListFromBox(ReadOptions options, List<Entity> entities, FeatureDataRow ft, string layer,
            double elev, IGeometry geom, bool createHatch, bool cropOut = false)
        {
            //new, Point, LineString,Polygon,MultiPoint,MultiLineString,MultiPolygon GeometryCollection, NonPolygonal,NonPolygonNonLinear
            if (geom.OgcGeometryType == OgcGeometryType.Point)
            {
                // A point feature is drawn only as the chosen centroid mark, on the row's layer,
                // so with CentroidTypeEnum.None nothing is added for it.
                var point = GetCentroid(geom.InteriorPoint.Coordinate, options, ft, layer, elev);
                if (point != null) entities.Add(point);
            }
            else if (geom.OgcGeometryType == OgcGeometryType.LineString)
            {
                foreach (var ent in Active.LowReverseConverter.GetEntities(geom))
                {
                    AppendLayerAndElevationToEnt(entities, elev, ent, layer);
                }

                if (createHatch && ((ILineString)geom).IsClosed)
                {
                    // The geometry is converted a second time for the hatch, whose boundary
                    // polylines CreateHatch appends; only a closed line bounds an area.
                    Active.CreateHatch(layer, "SOLID", 1,
                        Active.LowReverseConverter.GetEntities(geom).Cast<Polyline>().ToList());
                }
            }
            else
            {
                // Every type other than Point or LineString lands here, including polygons,
                // multi-geometries and anything a crop returns.
                foreach (var ent in Active.LowReverseConverter.GetEntities(geom))
                {
                    AppendLayerAndElevationToEnt(entities, elev, ent, layer);
                }
                if (createHatch)
                {
                    // One hatch per polygon: its outer ring and its holes.
                    foreach (var part in geom.Explode<IPolygon>())
                    {
                        Active.CreateHatch(layer, "SOLID", 1,
                            Active.LowReverseConverter.GetEntities(part).Cast<Polyline>().ToList());
                    }
                }
            }

            // Runs only when the part's type is exactly Polygon. Each exploded polygon gets a mark
            // at its interior point, which lies inside the polygon even when it is concave, and
            // the mark goes on the centroid layer. GetCentroid can't return null here because the
            // type is not None.
            if (geom.OgcGeometryType == OgcGeometryType.Polygon && options.CentroidOption.CentroidType !=
                CentroidTypeEnum.None)
            {
                var parts = geom.Explode<IPolygon>();
                foreach (var g in parts)
                {
                    entities.Add(GetCentroid(g.InteriorPoint.Coordinate, options, ft, options.CentroidOption.Layer,
                        elev));
                }
            }
        }

        /// <summary>
        /// Every entity gets the layer. A Polyline takes the elevation as its Elevation and a
        /// DBPoint as its Z, while other entity types keep their own Z. The type is matched by its
        /// class name.
        /// </summary>
        private static void AppendLayerAndElevationToEnt(List<Entity> entities, double elev, Entity ent, string layer)
        {
            ent.Layer = layer;
            var typeName = ent.GetType().Name;
            if (typeName == "Polyline")
            {
                ((Polyline) ent).Elevation = elev;
            }
            else if (typeName == "DBPoint")
            {
                ((DBPoint) ent).Position = new Point3d(((DBPoint) ent).Position.X, ((DBPoint) ent).Position.Y, elev);
            }

            entities.Add(ent);
        }

        /// <summary>
        /// Drops the last coordinate when it repeats the one before it in 2D: A,B,C,A,A becomes
        /// A,B,C,A.
        /// </summary>
        private static Polygon GetPolygon(Polyline pl)
        {
            Coordinate[] ar = Active.LowConverter.GetGeometry(pl).Coordinates;
            if (ar.Last().Equals2D(ar.Skip(ar.Length - 2).FirstOrDefault()))
            {
                ar = ar.Take(ar.Length - 1).ToArray(); //Afairesi tou last coordinate logo tou topological closing
            }

            return new Polygon(new LinearRing(ar));
        }

        private static Entity GetCentroid(Coordinate coordinate, ReadOptions options, FeatureDataRow ft, string layer,
            double elev)
        {
            // Returns null for CentroidTypeEnum.None, which the callers leave out. A point or a
            // text goes on the given layer.
            Entity result = null;
            Point3d point3D = new Point3d(coordinate.X, coordinate.Y, elev);
            if (options.CentroidOption.CentroidType == CentroidTypeEnum.Point)
            {
                result = new DBPoint(point3D) { Layer = layer };
            }
            else if (options.CentroidOption.CentroidType == CentroidTypeEnum.Text)
            {
                // The text is the row's value in CentroidTextField, so that name must be a column
                // of the row.
                DBText dbt = new DBText
                {
                    Position = point3D,
                    Layer = layer,
                    TextString = ft[options.CentroidOption.CentroidTextField].ToString(),
                    Height = options.CentroidOption.TextHeight
                };
                result = dbt;
            }

            return result;
        }

        /// <summary>
        /// Matches the column's exact type against the built-in numeric types; a null column counts
        /// as not numeric.
        /// </summary>
        private static bool IsNumeric(DataColumn col)
        {
            if (col == null)
                return false;

            var numericTypes = new[] {typeof(byte), typeof(decimal), typeof(double),
                typeof(short), typeof(int), typeof(long), typeof(sbyte),
                typeof(float), typeof(ushort), typeof(uint), typeof(ulong)};
            return numericTypes.Contains(col.DataType);
        }

        /// <summary>
        /// Reads the first line of the .cpg file beside the shapefile. It is accepted as written if
        /// .NET knows that encoding name, or with a windows- prefix added, so a line of 1253 gives
        /// windows-1253. A missing file, an empty file or an unknown name gives null, and matching
        /// is exact and case-sensitive.
        /// </summary>
        private static string CodepageFromCpg(this ShapeFile shp)
        {
            string shpFile = shp.Filename;
            string cpgFile = Path.Combine(Path.GetDirectoryName(shpFile), Path.GetFileNameWithoutExtension(shpFile)) +
                             ".cpg";
            if (File.Exists(cpgFile))
            {
                using (StreamReader sr = new StreamReader(cpgFile))
                {
                    string readLine = sr.ReadLine();
                    sr.Close();
                    if (GetEncodings().Contains(readLine)) return readLine;
                    if (GetEncodings().Contains("windows-" + readLine)) return "windows-" + readLine;
                }
            }

            return null;
        }
    }
}
