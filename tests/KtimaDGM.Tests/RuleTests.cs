/*
 * Each test builds a small drawing through the DrawingTest helpers, runs one KthmClass rule on a
 * layer, and checks the outcome. The rule comes either from a semicolon-separated string or from
 * Create. The checks cover whether the rule passes, which geometries and texts it collects, and
 * which entities it draws on the matching "Marksfor" layer. The last test marks an Error directly
 * and checks the circle drawn for a point and the refusal to mark twice.
 */
using System.Linq;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using NetTopologySuite.Geometries;
using Xunit;
using Polyline = Autodesk.AutoCAD.DatabaseServices.Polyline;

namespace KtimaDGM.Tests
{
    /// <summary>KthmClass layer rule sets on drawings with a known fault, and Error's marks.</summary>
    public class RuleTests : DrawingTest
    {
        public RuleTests()
        {
            // xUnit builds a new instance for each test, so every test starts with a tolerance of
            // 0.01 unless it sets its own.
            new ToleranceValueLib { toleranceValue = 0.01 }.copyValueToSettings();
        }

        [Fact]
        public void ClosedOnlyRuleMarksTheOpenPolylineAndKeepsTheOriginal()
        {
            Add(Pl(true, 0, 0, 40, 0, 40, 30, 0, 30), "OT");
            Add(Pl(false, 50, 0, 60, 0, 60, 10), "OT");

            var rule = KthmClass.FromString("OT;AcceptOnlyClosedPolyline;false;false;false;false");

            // The open polyline on the layer makes the rule fail.
            Assert.False(rule.IsOk);
            // Both polylines are counted, even though only the closed one is accepted.
            Assert.Equal(2, rule.Count);
            var mark = Assert.Single(OnLayer<Polyline>("MarksforOT"));
            // The mark has the open polyline's three vertices, drawn with a width of 0.2.
            Assert.Equal(3, mark.NumberOfVertices);
            Assert.Equal(0.2, mark.ConstantWidth);
            // Both originals stay on their layer.
            Assert.Equal(2, OnLayer<Polyline>("OT").Count);
            // A failed rule collects no geometry.
            Assert.Empty(rule.Geometries);
        }

        [Fact]
        public void AcceptedRuleSetCollectsPolygonsAndTexts()
        {
            Add(Pl(true, 0, 0, 40, 0, 40, 30, 0, 30), "BLD");
            Add(Pl(true, 50, 0, 60, 0, 60, 10, 50, 10), "BLD");
            Add(Text(5, 5, "Κ1"), "BLD");
            Add(Text(55, 5, " "), "BLD");

            var rule = KthmClass.Create(new[] { "BLD" }.ToList(), KthmClass.PolylineAcceptEnum.AcceptOnlyClosedPolyline, true, false, false, false);

            Assert.True(rule.IsOk);
            // The polygons come back in drawing order: 40×30 gives 1200 and 10×10 gives 100.
            Assert.Equal(new[] { 1200.0, 100 }, rule.Geometries.Select(g => g.Area));
            // Only the label with text is collected; the blank " " label yields no text geometry.
            Assert.Equal("Κ1", rule.createText(Assert.Single(rule.TxtGeometries)));
            // Two texts were added to the layer, but only one is left on it afterwards.
            Assert.Single(OnLayer<DBText>("BLD"));

            // A second label with the same text at the same place fails the rule.
            Add(Text(5, 5, "Κ1"), "BLD");
            Assert.False(KthmClass.Create(new[] { "BLD" }.ToList(), KthmClass.PolylineAcceptEnum.AcceptOnlyClosedPolyline, true, false, false, false).IsOk);
        }

        [Fact]
        public void NestedTopoPropIsMarked()
        {
            Add(Pl(true, 0, 0, 40, 0, 40, 30, 0, 30), "TOPO_PROP");
            Add(Pl(true, 10, 10, 20, 10, 20, 20, 10, 20), "TOPO_PROP");

            var rule = KthmClass.FromString("TOPO_PROP;AcceptOnlyClosedPolyline;false;false;false;false");

            Assert.False(rule.IsOk);
            // The mark is the outer 40×30 parcel (area 1200), not the inner 10×10 one.
            Assert.Equal(1200, Assert.Single(OnLayer<Polyline>("MarksforTOPO_PROP")).Area);
        }

        [Fact]
        public void OverlappingBuildingsAreMarkedWithTheOverlap()
        {
            Add(Pl(true, 0, 0, 40, 0, 40, 30, 0, 30), "BLD");
            Add(Pl(true, 30, 0, 60, 0, 60, 30, 30, 30), "BLD");

            var rule = KthmClass.FromString("BLD;AcceptOnlyClosedPolyline;false;false;false;false");

            Assert.False(rule.IsOk);
            var marks = OnLayer<Polyline>("MarksforBLD");
            Assert.NotEmpty(marks);
            // The two rectangles share x from 30 to 40 over their full height of 30, so each
            // overlap mark has area 10×30 = 300.
            Assert.All(marks, m => Assert.Equal(300, m.Area, 6));
        }

        [Fact]
        public void DanglingLinesFailAPolygonRuleButOnlyLongOnesAreDrawn()
        {
            // A tolerance of 1.0 places the 0.5-long stub below the limit and the roughly
            // 7.07-long one above it.
            new ToleranceValueLib { toleranceValue = 1.0 }.copyValueToSettings();
            // These three pieces close a 40×30 rectangle only when they are joined end to end.
            Add(new Line(new Point3d(0, 0, 0), new Point3d(40, 0, 0)), "DBOUND_PROP");
            Add(new Line(new Point3d(40, 0, 0), new Point3d(40, 30, 0)), "DBOUND_PROP");
            Add(Pl(false, 40, 30, 0, 30, 0, 0), "DBOUND_PROP");
            Add(new Line(new Point3d(40, 30, 0), new Point3d(45, 35, 0)), "DBOUND_PROP");
            Add(new Line(new Point3d(0, 0, 0), new Point3d(-0.5, 0, 0)), "DBOUND_PROP");

            var rule = KthmClass.FromString("DBOUND_PROP;AcceptPolyline;false;true;true;false");

            Assert.False(rule.IsOk);
            var dangle = Assert.Single(OnLayer<Polyline>("MarksforDBOUND_PROP"));
            // The dangle's vertex order is not fixed, so the test takes whichever end is not
            // (40,30).
            Assert.Equal(new Point2d(45, 35), dangle.GetPoint2dAt(0) == new Point2d(40, 30) ? dangle.GetPoint2dAt(1) : dangle.GetPoint2dAt(0));
        }

        [Fact]
        public void ASelfCrossingParcelFailsTheRuleWithItsPlaceAndIsRepaired()
        {
            // Visiting the corners in this order makes a bow-tie, whose edges cross at (20,15).
            Add(Pl(true, 0, 0, 40, 30, 40, 0, 0, 30), "BLD");

            var rule = KthmClass.FromString("BLD;AcceptOnlyClosedPolyline;false;false;false;false");

            Assert.False(rule.IsOk);
            // The message gives the layer and the crossing point to three decimals.
            Assert.Contains("BLD: Self-intersection (20.000,15.000)", Output.ToString());
            // The repaired bow-tie is collected as a single MultiPolygon, and no mark is drawn for
            // it.
            Assert.IsType<MultiPolygon>(Assert.Single(rule.Geometries));
            Assert.Empty(ModelSpace().Where(e => e.Layer.StartsWith("Marks")));
        }

        [Fact]
        public void OldStylePolylinesCountAsLinesInAClosedOnlyRule()
        {
            Add(Pl(true, 0, 0, 40, 0, 40, 30, 0, 30), "BLD");
            var pts = new Point3dCollection { new Point3d(50, 0, 0), new Point3d(60, 0, 0), new Point3d(60, 10, 0) };
            // This is an open, three-point Polyline2d rather than a lightweight Polyline.
            Add(new Polyline2d(Poly2dType.SimplePoly, pts, 0, false, 0, 0, null), "BLD");

            var rule = KthmClass.FromString("BLD;AcceptOnlyClosedPolyline;false;true;false;false");

            Assert.True(rule.IsOk);
            // The closed polyline is collected as a Polygon and the Polyline2d as a LineString.
            Assert.Equal(new[] { "Polygon", "LineString" }, rule.Geometries.Select(g => g.GeometryType));
        }

        [Fact]
        public void ALineCrossingABuildingIsMarkedWithTheCrossingPiece()
        {
            Add(Pl(true, 0, 0, 40, 0, 40, 30, 0, 30), "BLD");
            Add(new Line(new Point3d(30, 10, 0), new Point3d(50, 10, 0)), "BLD");

            var rule = KthmClass.FromString("BLD;AcceptOnlyClosedPolyline;false;true;false;false");

            Assert.False(rule.IsOk);
            // Only the piece from x=30 to x=40 lies inside the building, so the mark is 10 long.
            Assert.Equal(10, Assert.Single(OnLayer<Polyline>("MarksforBLD")).Length, 6);
        }

        [Fact]
        public void ErrorMarksAPointWithACircleAsWideAsItsParcelCodeAndOnlyOnce()
        {
            Add(Text(10, 10, "0506817", 2), "PST_KAEK");
            var error = new Error("διπλό ΚΑΕΚ", new[] { (Entity)new DBPoint(new Point3d(10, 10, 0)), Pl(false, 0, 0, 5, 5) }.ToList());

            error.ToMarkLayer();

            var circle = Assert.Single(OnLayer<Circle>("Marks"));
            Assert.Equal(new Point3d(10, 10, 0), circle.Center);
            // The radius is the code's 7 characters × 0.6 × the text height of 2, which gives 8.4.
            Assert.Equal(7 * 0.6 * 2, circle.Radius, 6);
            Assert.Single(OnLayer<Polyline>("Marks"));
            // The point is replaced by the circle, while the polyline is drawn as it is.
            Assert.Empty(OnLayer<DBPoint>("Marks"));
            Assert.True(error.IsMarked);
            // A second call throws once IsMarked is set.
            Assert.Equal("Already Marked", Assert.Throws<System.Exception>(() => error.ToMarkLayer()).Message);
        }
    }
}
