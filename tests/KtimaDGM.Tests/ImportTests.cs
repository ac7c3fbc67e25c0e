using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using NetTopologySuite.Features;
using NetTopologySuite.Geometries;
using NetTopologySuite.IO.Esri;
using SharpMap.Data;
using Sydevex.Maps.JsonOperations;
using Xunit;
using static KtimaDGM.ShapefileUtil;
using Polyline = Autodesk.AutoCAD.DatabaseServices.Polyline;

namespace KtimaDGM.Tests
{
    /// <summary>
    /// ReadFromJson and ReadFromShapeFile, from the read file on: the steps between the file and
    /// settings dialogs (which a test can't answer) are called as the commands call them.
    /// </summary>
    public class ImportTests : DrawingTest
    {
        private const string Parcels = @"{""type"":""FeatureCollection"",""features"":[
{""type"":""Feature"",""properties"":{""KAEK"":""050681726001"",""LAYER"":""ΓΕΩΤΕΜΑΧΙΑ"",""ELEV"":12.5},
 ""geometry"":{""type"":""Polygon"",""coordinates"":[[[0,0],[40,0],[40,30],[0,30],[0,0]],[[10,10],[20,10],[20,20],[10,20],[10,10]]]}},
{""type"":""Feature"",""properties"":{""KAEK"":""050681726002"",""LAYER"":""ΓΕΩΤΕΜΑΧΙΑ"",""ELEV"":13},
 ""geometry"":{""type"":""Polygon"",""coordinates"":[[[40,0],[80,0],[80,30],[40,30],[40,0]]]}}]}";

        private static ReadOptions Options(string shpLayer, string dwgLayer, string elevationField, CentroidTypeEnum centroid, string textField = null, string centroidLayer = "0", string codepage = "")
        {
            var o = new ReadOptions { Codepage = codepage };
            o.LayerToChoose.ShpLayer = shpLayer;
            o.LayerToChoose.DwgLayer = dwgLayer;
            o.ElevationOption.ElevationFromShp = elevationField;
            o.CentroidOption.CentroidType = centroid;
            o.CentroidOption.CentroidTextField = textField;
            o.CentroidOption.TextHeight = 2;
            o.CentroidOption.Layer = centroidLayer;
            return o;
        }

        private string Write(string name, string text)
        {
            var path = Path.Combine(Dir, name);
            File.WriteAllText(path, text, Encoding.UTF8);
            return path;
        }

        [Fact]
        public void ReadFromJsonDrawsParcelsWithLayerElevationCodeAndOneHatchEach()
        {
            FeatureDataTable fdt = new KtimaJson().KtimaJsonToFDT(Write("parcels.json", Parcels));
            var opts = (ParametersOptions)Call(typeof(ShapefileUtil), "GetParametersFromFdt", fdt);
            Assert.Equal(ShapeGeometryTypeEnum.Polygon, opts.ShpType);
            Assert.Equal(new[] { "ELEV" }, opts.NumericColumnNames);

            Active.CreateLayer("KAEK_TXT");
            var ents = (List<Entity>)Call(typeof(ShapefileUtil), "TransformFdtToEntities", fdt,
                Options("LAYER", null, "ELEV", CentroidTypeEnum.Text, "KAEK", "KAEK_TXT"), PromptStatus.None, true, false, null);
            Active.AppendEntities(ents, "");

            var rings = OnLayer<Polyline>("ΓΕΩΤΕΜΑΧΙΑ");
            Assert.Equal(new[] { 12.5, 12.5, 13 }, rings.Select(p => p.Elevation));
            Assert.Equal(new[] { 1200.0, 100, 1200 }, rings.Select(p => p.Area));
            var codes = OnLayer<DBText>("KAEK_TXT");
            Assert.Equal(new[] { "050681726001", "050681726002" }, codes.Select(t => t.TextString));
            var hatches = ModelSpace().OfType<Hatch>().ToList();
            Assert.Equal(new[] { 2, 1 }, hatches.Select(h => h.NumberOfLoops));
            Assert.Equal(new[] { 1100.0, 1200 }, hatches.Select(h => h.Area));
            Assert.All(hatches, h => Assert.Equal("SOLID", h.PatternName));
        }

        [Fact]
        public void ReadFromShapeFileImportsPointsInThePickedPolygonOnTheChosenLayer()
        {
            var shp = Path.Combine(Dir, "points.shp");
            var features = new[] { (10.0, 10.0, "Σ1", 101.5), (30, 20, "Σ2", 102.25), (90, 90, "Σ3", 99) }.Select(p =>
                new Feature(new NetTopologySuite.Geometries.Point(p.Item1, p.Item2), new AttributesTable { { "NAME", p.Item3 }, { "H", p.Item4 } }));
            Shapefile.WriteAllFeatures(features, shp, encoding: Encoding.GetEncoding(1253));
            File.WriteAllText(Path.ChangeExtension(shp, ".cpg"), "1253");

            var opts = (ParametersOptions)Call(typeof(ShapefileUtil), "GetParametersFromShpFile", shp);
            Assert.Equal(ShapeGeometryTypeEnum.Point, opts.ShpType);
            Assert.Equal(new[] { "NAME", "H" }, opts.ColumnNames);
            Assert.Equal(new[] { "H" }, opts.NumericColumnNames);

            Active.CreateLayer("ΣΗΜΕΙΑ");
            var area = new Polygon(new LinearRing(new[] { new Coordinate(0, 0), new Coordinate(50, 0), new Coordinate(50, 50), new Coordinate(0, 50), new Coordinate(0, 0) }));
            var points = (List<Entity>)Call(typeof(ShapefileUtil), "TransformShapeFileToEntities", shp,
                Options(null, "ΣΗΜΕΙΑ", "H", CentroidTypeEnum.Point), PromptStatus.OK, false, false, area);
            var names = (List<Entity>)Call(typeof(ShapefileUtil), "TransformShapeFileToEntities", shp,
                Options(null, "ΣΗΜΕΙΑ", "", CentroidTypeEnum.Text, "NAME", "ΣΗΜΕΙΑ"), PromptStatus.None, false, false, null);
            Active.AppendEntities(points.Concat(names), "");

            var drawn = OnLayer<DBPoint>("ΣΗΜΕΙΑ");
            Assert.Equal(new[] { (10.0, 10.0, 101.5), (30, 20, 102.25) }, drawn.Select(p => (p.Position.X, p.Position.Y, p.Position.Z)));
            Assert.Equal(new[] { "Σ1", "Σ2", "Σ3" }, OnLayer<DBText>("ΣΗΜΕΙΑ").Select(t => t.TextString));
        }

        [Fact]
        public void PointFeaturesWithNoCentroidAddNothingAndTheRestStillAppends()
        {
            var fdt = new KtimaJson().KtimaJsonToFDT(Write("p.json",
                @"{""type"":""FeatureCollection"",""features"":[{""type"":""Feature"",""properties"":{""N"":""A""},""geometry"":{""type"":""Point"",""coordinates"":[1,2]}},
                  {""type"":""Feature"",""properties"":{""N"":""B""},""geometry"":{""type"":""LineString"",""coordinates"":[[0,0],[5,5]]}}]}"));
            var ents = (List<Entity>)Call(typeof(ShapefileUtil), "TransformFdtToEntities", fdt,
                Options(null, "0", null, CentroidTypeEnum.None), PromptStatus.None, true, false, null);

            Active.AppendEntities(ents, "");
            Assert.Single(ents);
            Assert.IsType<Polyline>(Assert.Single(ModelSpace()));
        }

        [Fact]
        public void ShapefileTakesTheCodepageOfItsCpgWhenNoneIsGivenAndRefusesAnUnknownOne()
        {
            var shp = Path.Combine(Dir, "names.shp");
            Shapefile.WriteAllFeatures(new[] { new Feature(new NetTopologySuite.Geometries.Point(1, 1), new AttributesTable { { "NAME", "Οδός" } }) }, shp, encoding: Encoding.GetEncoding(1253));
            File.WriteAllText(Path.ChangeExtension(shp, ".cpg"), "1253");
            Assert.Equal(1253, ShapefileUtil.NewShapeFile(shp, "").Encoding.CodePage);
            Assert.Equal("Οδός", ShapefileUtil.NewShapeFile(shp, "").GetFeature(0)["NAME"]);

            File.Delete(Path.ChangeExtension(shp, ".cpg"));
            var e = Assert.Throws<System.Exception>(() => ShapefileUtil.NewShapeFile(shp, "no-such-codepage"));
            Assert.Equal("codepage not recognized", e.Message);
        }

        [Fact]
        public void CadastreJsonThatIsNotAFeatureCollectionGivesNoTable()
        {
            Assert.Null(new KtimaJson().KtimaJsonToFDT(Write("bad.json", "{\"type\":\"Feature\"}")));
            Assert.Null(new KtimaJson().KtimaJsonToFDT(Write("broken.json", "{ not json")));
            var fdt = new KtimaJson().KtimaJsonToFDT(Write("mixed.json",
                @"{""type"":""FeatureCollection"",""features"":[{""type"":""Feature"",""properties"":{},""geometry"":{""type"":""GeometryCollection"",""geometries"":[]}}]}"));
            Assert.Throws<System.NotSupportedException>(() => Call(typeof(ShapefileUtil), "GetParametersFromFdt", fdt));
        }
    }
}
