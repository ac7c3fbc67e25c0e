using System;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using Autodesk.AutoCAD.DatabaseServices;
using NetTopologySuite.Geometries;
using Sydevex.Maps.Transforms;
using Xunit;
using Polyline = Autodesk.AutoCAD.DatabaseServices.Polyline;

namespace KtimaDGM.Tests
{
    /// <summary>
    /// GetKaeksMain against the cadastre WFS stand-in (stubs/MapServer, started here on a free
    /// loopback port with a parcel file written here), reached through the http_proxy setting.
    /// </summary>
    public class CadastreTests : DrawingTest
    {
        private Process _server;

        /// <summary>Parcels as EGSA87 boxes, written to the server's file in WGS84 as the cadastre serves them.</summary>
        private void StartServer(params (string kaek, double x0, double y0, double x1, double y1)[] parcels)
        {
            var data = Path.Combine(Dir, "mapserver");
            Directory.CreateDirectory(data);
            string Pos(double x, double y)
            {
                var p = Predefined.Egsa2Wgs.MathTransform.Transform(new[] { x, y });
                return string.Format(CultureInfo.InvariantCulture, "[{0:R},{1:R}]", p[0], p[1]);
            }
            var features = parcels.Select(p => "{\"type\":\"Feature\",\"properties\":{\"KAEK\":\"" + p.kaek + "\",\"DATE\":\"2021-03-15\"},\"geometry\":{\"type\":\"Polygon\",\"coordinates\":[["
                + string.Join(",", Pos(p.x0, p.y0), Pos(p.x1, p.y0), Pos(p.x1, p.y1), Pos(p.x0, p.y1), Pos(p.x0, p.y0)) + "]]}}");
            File.WriteAllText(Path.Combine(data, "parcels.geojson"), "{\"type\":\"FeatureCollection\",\"features\":[" + string.Join(",", features) + "]}");

            int port = FreePort();
            var exe = Path.Combine(Path.GetDirectoryName(typeof(CadastreTests).Assembly.Location), "MapServer.exe");
            _server = Process.Start(new ProcessStartInfo("mono", "\"" + exe + "\" --port " + port + " --ftp-port " + FreePort() + " --parcels \"" + Path.Combine(data, "parcels.geojson") + "\"")
            { UseShellExecute = false, RedirectStandardOutput = true });
            Assert.StartsWith("listening on", _server.StandardOutput.ReadLine());
            UseProxy(port);
        }

        private static int FreePort()
        {
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            return port;
        }

        /// <summary>The proxy Mono builds from http_proxy.</summary>
        private static void UseProxy(int port)
        {
            Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" + port + "/");
            WebRequest.DefaultWebProxy = WebRequest.GetSystemWebProxy();
        }

        public override void Dispose()
        {
            if (_server != null && !_server.HasExited) _server.Kill();
            base.Dispose();
        }

        private static Polygon Box(double x0, double y0, double x1, double y1) =>
            new Polygon(new LinearRing(new[] { new Coordinate(x0, y0), new Coordinate(x1, y0), new Coordinate(x1, y1), new Coordinate(x0, y1), new Coordinate(x0, y0) }));

        [Fact]
        public void GetKaeksMainBringsTheParcelsOfTheAreaInTheNationalGrid()
        {
            StartServer(("050681726001", 476000, 4205000, 476040, 4205030), ("050681726002", 476040, 4205000, 476080, 4205030),
                ("050681726099", 477000, 4206000, 477040, 4206030));

            var parcels = GetKaeks.GetKaeksMain(Box(476010, 4205010, 476070, 4205020), 2.0);

            Assert.Equal(new[] { "050681726001", "050681726002" }, parcels.Select(p => p.Kaek).OrderBy(k => k));
            var first = parcels.Single(p => p.Kaek == "050681726001");
            Assert.True(first.Polygon.EqualsExact(Box(476000, 4205000, 476040, 4205030), 0.01));
            Assert.Equal(1200, first.Polygon.Area, 1);
            Assert.True(first.Polygon.Contains(new NetTopologySuite.Geometries.Point(first.TxtPosition.X, first.TxtPosition.Y)));
            Assert.Equal(new DateTime(2021, 3, 15), first.Date);
            Assert.False(first.IsError);
            Assert.Contains("15/3/2021", Output.ToString());
        }

        [Fact]
        public void AParcelThatFailsToReadIsLeftOutAndTheOthersAreKept()
        {
            StartServer(("050681726001", 476000, 4205000, 476040, 4205030), ("050681726002", 476040, 4205000, 476080, 4205030));
            // The second parcel's ring loses its closing position.
            var file = Path.Combine(Dir, "mapserver", "parcels.geojson");
            var json = File.ReadAllText(file);
            int lastPosition = json.LastIndexOf(",["), ringEnd = json.LastIndexOf("]]]");
            File.WriteAllText(file, json.Remove(lastPosition, ringEnd - lastPosition + 1));

            var parcels = GetKaeks.GetKaeksMain(Box(476010, 4205010, 476070, 4205020), 2.0);

            Assert.Equal("050681726001", Assert.Single(parcels).Kaek);
        }

        [Fact]
        public void ParcelsAreRebuiltOnSnappedLinesAndDrawnWithTheirCodes()
        {
            // The second parcel starts 2 cm off the first: snapping closes the gap.
            StartServer(("050681726001", 476000, 4205000, 476040, 4205030), ("050681726002", 476040.02, 4205000, 476080, 4205030));
            var parcels = GetKaeks.GetKaeksMain(Box(476010, 4205010, 476070, 4205020), 2.0);

            var lines = HelpingTools.CleanUpPstGeoms(parcels, 0.05);
            var rebuilt = HelpingTools.RecreatePstGeoms(parcels, lines, 2.0);

            Assert.Equal(new[] { "050681726001", "050681726002" }, rebuilt.Select(r => r.Kaek).OrderBy(k => k));
            Assert.Equal(1200 + 1200, rebuilt.Sum(r => r.Polygon.Area), 0);
            Assert.True(rebuilt[0].Polygon.Touches(rebuilt[1].Polygon));
            Assert.Equal(2, OnLayer<Polyline>("PST_KAEK").Count);
            Assert.Equal(new[] { "050681726001", "050681726002" }, OnLayer<DBText>("PST_KAEK").Select(t => t.TextString).OrderBy(k => k));
            Assert.All(rebuilt, r => Assert.True(r.Polygon.Contains(new NetTopologySuite.Geometries.Point(r.TxtPosition.X, r.TxtPosition.Y))));
        }

        [Fact]
        public void RebuildingKeepsTeesHolesAndIslandsOnceAndNamesAnEmptyHoleAHole()
        {
            // A has two holes: one empty, one filled by the island parcel D.
            var holes = new[] { Box(5, 5, 10, 10).Shell, Box(20, 5, 25, 10).Shell };
            var parcels = new[] { ("A", new Polygon(Box(0, 0, 40, 30).Shell, holes)), ("B", Box(40, 0, 80, 15)), ("C", Box(40, 15, 80, 30)), ("D", Box(20, 5, 25, 10)) }
                .Select(p => new GmlReader.Result { Kaek = p.Item1, Polygon = p.Item2, Date = new DateTime(2021, 3, 15) }).ToList();

            var lines = HelpingTools.CleanUpPstGeoms(parcels, 0.05);
            var rebuilt = HelpingTools.RecreatePstGeoms(parcels, lines, 2.0);

            Assert.Equal(6, lines[0].NumPoints);
            Assert.Equal(new[] { ("A", 1150.0), ("B", 600), ("C", 600), ("D", 25), ("ΤΡΥΠΑ", 25) }, rebuilt.Select(r => (r.Kaek, r.Polygon.Area)).OrderBy(r => r.Kaek));
            Assert.Equal(5, OnLayer<Polyline>("PST_KAEK").Count);
            Assert.Equal(new[] { "A", "B", "C", "D", "ΤΡΥΠΑ" }, OnLayer<DBText>("PST_KAEK").Select(t => t.TextString).OrderBy(t => t));
        }

        [Fact]
        public void ReadGmlGivesNullWhenTheServerCantBeReached()
        {
            UseProxy(FreePort());

            Assert.Null(new GmlReader().ReadGml(Box(23.7, 37.9, 23.8, 38.0), "4326"));
        }

        [Fact]
        public void PosListsWithSurroundingWhitespaceParseAsLatitudeLongitudePairs()
        {
            var parse = typeof(GmlReader).GetMethod("ParseExteriorRing", BindingFlags.NonPublic | BindingFlags.Instance);
            var ring = (LinearRing)parse.Invoke(new GmlReader(), new object[] { "\n   37.9 23.7  37.9 23.8\n 38,0 23.8 37.9 23.7 \n" });

            Assert.Equal(new[] { (23.7, 37.9), (23.8, 37.9), (23.8, 38.0), (23.7, 37.9) }, ring.Coordinates.Select(c => (c.X, c.Y)));
        }
    }
}
