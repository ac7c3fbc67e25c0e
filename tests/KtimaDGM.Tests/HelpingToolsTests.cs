using System.Collections.Generic;
using System.IO;
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using ExcelGeotem;
using KtimaDGM.Classes;
using KtimaDGM.Classes.GeotemLabeler;
using KtimaDGM.Geometries;
using NetTopologySuite.Geometries;
using Autodesk.AutoCAD.EditorInput;
using Xunit;
using Point = KtimaDGM.Geometries.Point;
using Polyline = Autodesk.AutoCAD.DatabaseServices.Polyline;

namespace KtimaDGM.Tests
{
    /// <summary>HelpingTools: coordinate and area tables, distance dimensions, named points, final parcels.</summary>
    public class HelpingToolsTests : DrawingTest
    {
        private static readonly GeometryFactory F = Active.LowGeometryFactory;

        private static Polygon Box(double x0, double y0, double x1, double y1, params LinearRing[] holes) =>
            F.CreatePolygon(F.CreateLinearRing(new[] { new Coordinate(x0, y0), new Coordinate(x1, y0), new Coordinate(x1, y1), new Coordinate(x0, y1), new Coordinate(x0, y0) }), holes);

        private static readonly List<Point> Named = new List<Point>
        {
            new Point(0, 0, "1", PointLayerEnum.σημείο_TOPO_PROP), new Point(0, 30, "2", PointLayerEnum.σημείο_TOPO_PROP),
            new Point(40, 30, "3", PointLayerEnum.σημείο_TOPO_PROP), new Point(40, 0, "4", PointLayerEnum.σημείο_TOPO_PROP),
            new Point(80, 30, "5", PointLayerEnum.σημείο_DGM_PROP_FINAL), new Point(80, 0, "6", PointLayerEnum.σημείο_DGM_PROP_FINAL),
        };

        private static string[] Row(Table tb, int r) => Enumerable.Range(0, tb.Columns.Count).Select(c => tb.Cells[r, c].TextString).ToArray();

        [Fact]
        public void CoordinateTablesListTheNamedCornersWithDistancesAreaAndOneDimensionPerSide()
        {
            var a = new GeotemWithLabel(Box(0, 0, 40, 30), new[] { "050681726001" }, Geotem.GeotemTypeEnum.DGM_PROP_FINAL, Named, 0.01);
            var b = new GeotemWithLabel(Box(40, 0, 80, 30), new[] { "050681726002" }, Geotem.GeotemTypeEnum.DGM_PROP_FINAL, Named, 0.01);
            var collector = new ExcelGeotemDataCollector();
            var tools = new HelpingTools();

            var first = tools.CreateTableNew(0.01, new List<ObjectId>(), a, DirectionEnum.Clockwise, new List<GeotemWithLabel> { a, b }, 2, 1.5,
                "ΚΑΕΚ 050681726001", new Point3d(100, 50, 0), 5, 10, 20, 20, 1.5, "0.00", 100, true, 30, collector);
            var second = tools.CreateTableNew(0.01, first.Item2, b, DirectionEnum.Clockwise, new List<GeotemWithLabel> { a, b }, 2, 1.5,
                "ΚΑΕΚ 050681726002", new Point3d(200, 50, 0), 5, 10, 20, 20, 1.5, "0.00", 100, true, 30, collector);

            var tb = ModelSpace().OfType<Table>().First();
            Assert.Equal(8, tb.Rows.Count);
            Assert.Equal("ΚΑΕΚ 050681726001", tb.Cells[0, 0].TextString);
            Assert.Equal(new[] { "Σημείο", "Χ", "Y", "Αποστάσεις" }, Row(tb, 1));
            Assert.Equal(new[] { "1", "0.00", "0.00", "" }, Row(tb, 2));
            Assert.Equal(new[] { "2", "0.00", "30.00", "1 - 2: 30.00" }, Row(tb, 3));
            Assert.Equal(new[] { "1", "0.00", "0.00", "4 - 1: 40.00" }, Row(tb, 6));
            Assert.Equal("Ε (1-2-3-4-1): 1200.00 τ.μ.", tb.Cells[7, 0].TextString);
            Assert.Equal(tb.Height, first.Item1[0]);

            var dims = OnLayer<AlignedDimension>("ΑΠΟΣΤΑΣΕΙΣ");
            Assert.Equal(7, dims.Count);
            Assert.Equal(7, second.Item2.Count);
            Assert.Contains("(1-2) =  30.00", dims.Select(d => d.FormattedText));
            Assert.DoesNotContain(dims, d => d.Dimpost == "(4-3) =  <>");

            Assert.Equal(2, collector.Tables.Count);
            var xls = Path.Combine(Dir, "tables.xml");
            collector.Save(xls);
            Assert.Contains("Ε (4-3-5-6-4): 1200.00 τ.μ.", File.ReadAllText(xls));
        }

        [Fact]
        public void AreaTableSetsInitialAgainstFinalAreasAndNewParcels()
        {
            var pst = new Geotem { Poly = Box(0, 0, 40, 30), Codes = new List<string> { "050681726001" }, GeotemType = Geotem.GeotemTypeEnum.PST_KAEK };
            var final = new Geotem { Poly = Box(0, 0, 38, 30), Codes = new List<string> { "050681726001" }, GeotemType = Geotem.GeotemTypeEnum.DGM_PROP_FINAL };
            var added = new Geotem { Poly = Box(38, 0, 40, 30), Codes = new List<string> { "ΝΕΟ1" }, GeotemType = Geotem.GeotemTypeEnum.DGM_PROP_FINAL };

            new HelpingTools().CrtTableResults(new List<Geotem> { pst, final, added }, TopoTypeEnum.dgmDiorthosi, Point3d.Origin, 5, 30, 20, 20, 1.5, "0.00");

            var tb = Assert.Single(ModelSpace().OfType<Table>());
            Assert.StartsWith("ΠΙΝΑΚΑΣ ΑΡΧΙΚΩΝ ΚΑΙ ΤΕΛΙΚΩΝ ΕΜΒΑΔΩΝ ΕΠΗΡΕΑΖΟΜΕΝΩΝ", tb.Cells[0, 0].TextString);
            Assert.Equal(new[] { "ΝΕΟ1", "-", "60.00" }, Row(tb, 2));
            Assert.Equal(new[] { "050681726001", "1200.00", "1140.00" }, Row(tb, 3));
        }

        [Fact]
        public void DivisionLinesSplitTheRegistryParcelsIntoFinalParcelsEvenWithHoles()
        {
            var hole = F.CreateLinearRing(new[] { new Coordinate(5, 5), new Coordinate(10, 5), new Coordinate(10, 10), new Coordinate(5, 10), new Coordinate(5, 5) });
            var pst = new List<Geotem> { new Geotem { Poly = Box(0, 0, 40, 30, hole) } };
            var line = new List<Geotem> { new Geotem { Poly = F.CreateLineString(new[] { new Coordinate(20, 0), new Coordinate(20, 30) }) } };

            new HelpingTools().ComputeDgmPropFinalFromLineXm(pst, line);

            Assert.Equal(new[] { 25.0, 600, 600 }, OnLayer<Polyline>("DGM_PROP_FINAL").Select(p => p.Area).OrderBy(x => x));
        }

        [Fact]
        public void UncoveredRegistryPartsBecomeNewParcelsOrJoinTheNeighbourTheyShareMostWith()
        {
            var code = Add(Text(60, 15, "050681726002"), "PST_KAEK");
            var txt = F.CreatePoint(new Coordinate(60, 15));
            txt.UserData = code;
            var pst = new List<Geotem> { new Geotem { Poly = Box(0, 0, 40, 30) }, new Geotem { Poly = Box(40, 0, 80, 30) } };
            var dgm = new List<Geotem> { new Geotem { Poly = Box(0, 0, 38, 30) } };

            var (added, left) = new HelpingTools().ComputeDgmPropFinalFromPST(pst, dgm, new List<IGeometry> { txt });

            var parcel = Assert.Single(added);
            Assert.Equal(new[] { "050681726002" }, parcel.Codes);
            Assert.Equal(1260, parcel.Area, 6);
            Assert.Empty(left);
        }

        [Fact]
        public void NamedPointsGoIntoOneBlockOnTheirLayersAndCollidingLabelsCanBeLeftOut()
        {
            var a = new GeotemWithLabel(Box(0, 0, 40, 30), new[] { "A" }, Geotem.GeotemTypeEnum.GENERIC, Named, 0.01);
            var b = new GeotemWithLabel(Box(40, 0, 80, 30), new[] { "B" }, Geotem.GeotemTypeEnum.GENERIC, Named, 0.01);
            Named[4].Label.Collides = true;
            try
            {
                new HelpingTools().CrtBlkRef(new List<GeotemWithLabel> { a, b }, 2, true, 0.01);
            }
            finally
            {
                Named[4].Label.Collides = false;
            }

            var reference = Assert.Single(ModelSpace().OfType<BlockReference>());
            using (var tr = Active.Database.TransactionManager.StartTransaction())
            {
                var block = (BlockTableRecord)tr.GetObject(reference.BlockTableRecord, OpenMode.ForRead);
                var ents = block.Cast<ObjectId>().Select(i => (Entity)tr.GetObject(i, OpenMode.ForRead)).ToList();
                Assert.True(block.IsAnonymous);
                Assert.Equal(6, ents.OfType<Circle>().Count());
                Assert.All(ents.OfType<Circle>(), c => Assert.Equal(0.5, c.Radius));
                Assert.Equal(6, ents.OfType<DBPoint>().Count());
                Assert.Equal(new[] { "1", "2", "3", "4", "6" }, ents.OfType<DBText>().Select(t => t.TextString).OrderBy(t => t));
                Assert.Equal(2, ents.OfType<Circle>().Count(c => c.Layer == "σημείο_DGM_PROP_FINAL"));
                var layer = (LayerTableRecord)tr.GetObject(((LayerTable)tr.GetObject(Active.Database.LayerTableId, OpenMode.ForRead))["σημείο_TOPO_PROP"], OpenMode.ForRead);
                Assert.Equal(5, layer.Color.ColorIndex);
            }
        }

        [Fact]
        public void DiagramLayersAreCreatedWithTheirColoursForTheTypedKind()
        {
            CommandLine.In = new StringReader("dgmDiorthosi\n");

            new HelpingTools().CreateLayersToCAD();

            var layers = Active.ListofAllLayers();
            Assert.Contains("AREA_A-labels", layers);
            Assert.Contains("DGM_PROP_FINAL", layers);
            Assert.DoesNotContain("LINE_XM", layers);
            Assert.Equal(27, layers.Count);
        }
    }
}
