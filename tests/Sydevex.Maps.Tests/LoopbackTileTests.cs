/*
 * A loopback HTTP server records every request it gets and answers with a 256×256 green PNG, or
 * with an HTML page when the URL holds "html". One server is shared by all tests through an xUnit
 * class fixture. The constructor of the test class empties the request queue, so each test
 * dequeues only its own requests. The tests check that a template layer fetches tiles from the
 * server and that a SharpMap map is drawn from them. They also check that Google-template requests
 * go through a proxy with browser headers, and that a non-image answer becomes a WebException.
 */
using System;
using System.Collections.Concurrent;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using BruTile;
using NetTopologySuite.Geometries;
using Sydevex.Maps.UrlTemplateTiles;
using Sydevex.Maps.UrlTemplateTiles.Factory;
using Xunit;

namespace Sydevex.Maps.Tests
{
    /// <summary>A tile server on loopback: answers every request with a green PNG, or with an HTML page when the path holds "html".</summary>
    public sealed class LoopbackTileServer : IDisposable
    {
        private readonly HttpListener _listener = new HttpListener();
        public readonly ConcurrentQueue<HttpListenerRequest> Requests = new ConcurrentQueue<HttpListenerRequest>();
        public readonly int Port;

        public LoopbackTileServer()
        {
            // Binding to port 0 lets the OS choose a free port; it is read, then released so the
            // HttpListener can take it.
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            Port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            // Any host: as the proxy of the Google path it gets requests for other hosts.
            _listener.Prefixes.Add("http://*:" + Port + "/");
            _listener.Start();
            // A background thread does not keep the test process alive after the fixture is
            // disposed.
            new Thread(Serve) { IsBackground = true }.Start();
        }

        private void Serve()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext context;
                // GetContext blocks until a request arrives; once Dispose closes the listener it
                // throws, and the loop ends.
                try { context = _listener.GetContext(); }
                catch (Exception) { return; }
                // Queued before the answer is written, so the request is already there when the
                // client's GetTile returns.
                Requests.Enqueue(context.Request);
                byte[] body;
                // The check is on the whole raw URL, so "html" in the path or the query both
                // select the HTML page.
                if (context.Request.RawUrl.Contains("html"))
                {
                    context.Response.ContentType = "text/html";
                    body = System.Text.Encoding.UTF8.GetBytes("<html>no tile here</html>");
                }
                else
                {
                    context.Response.ContentType = "image/png";
                    using (var bmp = new Bitmap(256, 256))
                    using (var g = Graphics.FromImage(bmp))
                    using (var ms = new MemoryStream())
                    {
                        // Opaque green, the exact colour MapOfTheLayerIsDrawnFromTheTiles expects
                        // at the map's centre.
                        g.Clear(Color.FromArgb(255, 0, 128, 0));
                        bmp.Save(ms, ImageFormat.Png);
                        body = ms.ToArray();
                    }
                }
                context.Response.OutputStream.Write(body, 0, body.Length);
                // Closing the response ends the body, so the client gets the complete image.
                context.Response.Close();
            }
        }

        public void Dispose()
        {
            _listener.Close();
        }
    }

    public class LoopbackTileTests : IClassFixture<LoopbackTileServer>
    {
        private readonly LoopbackTileServer _server;

        public LoopbackTileTests(LoopbackTileServer server)
        {
            _server = server;
            HttpListenerRequest ignored;
            // The server is shared, so requests left over from earlier tests are dropped before
            // this one runs.
            while (_server.Requests.TryDequeue(out ignored)) { }
        }

        private static TileInfo Tile(int col, int row, int level)
        {
            // Only the index is set; the level id is the level as a decimal string, e.g. level 3
            // is "3".
            return new TileInfo { Index = new TileIndex(col, row, level.ToString()) };
        }

        [Fact]
        public void TemplateTileIsFetchedFromTheServer()
        {
            var layer = AlaCarteTileFactory.Create(new UrlEntry("Local", "http://127.0.0.1:" + _server.Port + "/tiles/{z}/{x}/{y}.png"));
            byte[] bytes = layer.TileSource.Provider.GetTile(Tile(1, 2, 3));
            using (var img = new Bitmap(new MemoryStream(bytes)))
                Assert.Equal(256, img.Width);
            HttpListenerRequest request;
            Assert.True(_server.Requests.TryDequeue(out request));
            // Column 1, row 2 and level 3 fill {x}, {y} and {z}, so "/tiles/{z}/{x}/{y}.png"
            // becomes "/tiles/3/1/2.png".
            Assert.Equal("/tiles/3/1/2.png", request.RawUrl);
        }

        [Fact]
        public void MapOfTheLayerIsDrawnFromTheTiles()
        {
            var layer = AlaCarteTileFactory.Create(new UrlEntry("Local", "http://127.0.0.1:" + _server.Port + "/{z}/{x}/{y}.png"));
            // The light-blue background differs from the tile green, so the pixel check fails if
            // no tile was drawn.
            var map = new SharpMap.Map(new Size(200, 100)) { BackColor = Color.LightBlue };
            map.BackgroundLayer.Add(layer);
            // A box of about 2 km around Athens.
            map.ZoomToBox(new Envelope(2640000, 2642000, 4575000, 4576000));
            // (100, 50) is the centre pixel of the 200×100 map.
            using (var bmp = (Bitmap)map.GetMap())
                Assert.Equal(Color.FromArgb(255, 0, 128, 0).ToArgb(), bmp.GetPixel(100, 50).ToArgb());
            HttpListenerRequest request;
            Assert.True(_server.Requests.TryDequeue(out request));
            // The assertion expects a box about 2 km wide over 200 pixels to be drawn from level
            // 14 tiles.
            Assert.StartsWith("/14/", request.RawUrl);
        }

        [Fact]
        public void GoogleTileGoesThroughTheProxyWithBrowserHeaders()
        {
            // The proxy is the loopback server itself, so a request meant for mt1.google.com
            // reaches it and is recorded.
            var proxy = WebProxyFactory.Create("127.0.0.1", _server.Port, "", "");
            var layer = AlaCarteTileFactory.Create(new UrlEntry("Google", "http://mt1.google.com/vt/lyrs=s&x={x}&y={y}&z={z}"), 18, "", proxy);
            Assert.NotNull(layer.TileSource.Provider.GetTile(Tile(3, 5, 7)));
            HttpListenerRequest request;
            Assert.True(_server.Requests.TryDequeue(out request));
            // The proxied request keeps the Google host, which the wildcard prefix accepts.
            Assert.Equal("mt1.google.com", request.Url.Host);
            Assert.Equal("http://maps.google.com/", request.Headers["Referer"]);
            Assert.Contains("Firefox", request.UserAgent);
        }

        [Fact]
        public void NonImageAnswerBecomesWebExceptionWithTheBody()
        {
            var proxy = WebProxyFactory.Create("127.0.0.1", _server.Port, "", "");
            // "html" in the path makes the server answer with its HTML page instead of a PNG.
            var layer = AlaCarteTileFactory.Create(new UrlEntry("Google", "http://mt1.google.com/html?x={x}&y={y}&z={z}"), 18, "", proxy);
            var ex = Assert.Throws<WebException>(() => layer.TileSource.Provider.GetTile(Tile(0, 0, 0)));
            // The message holds both the expected-image text and the returned page body.
            Assert.Contains("An image was expected", ex.Message);
            Assert.Contains("no tile here", ex.Message);
        }
    }
}
