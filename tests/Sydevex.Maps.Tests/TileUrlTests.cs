/*
 * Checks that each request type fills a tile's column, row and level into its template. Generic
 * templates use {x}, {y} and {z}. Google templates are recognised by their host, and Bing
 * templates by a quadkey tag that is replaced by the computed quadkey.
 */
using System;
using BruTile;
using Sydevex.Maps.UrlTemplateTiles.Request;
using Xunit;

namespace Sydevex.Maps.Tests
{
    public class TileUrlTests
    {
        private static TileInfo Tile(int col, int row, int level)
        {
            return new TileInfo { Index = new TileIndex(col, row, level.ToString()) };
        }

        [Fact]
        public void TemplateTagsBecomeColumnRowAndLevel()
        {
            var request = new AlaCarteRequest("http://tile.example.org/hot/{z}/{x}/{y}.png", null, null);
            // Column 3, row 5 and level 7 go into {x}, {y} and {z}, so "/hot/{z}/{x}/{y}.png"
            // becomes "/hot/7/3/5.png".
            Assert.Equal("http://tile.example.org/hot/7/3/5.png", request.GetUri(Tile(3, 5, 7)).AbsoluteUri);
        }

        [Fact]
        public void GoogleTemplateIsKnownByItsHost()
        {
            const string template = "http://mt1.google.com/vt/lyrs=s&x={x}&y={y}&z={z}";
            Assert.True(AlaCarteGoogleRequest.IsGoogleTemplate(template));
            Assert.False(AlaCarteGoogleRequest.IsGoogleTemplate("http://tile.openstreetmap.fr/hot/{z}/{x}/{y}.png"));
            // Google in the path only is not a Google server.
            Assert.False(AlaCarteGoogleRequest.IsGoogleTemplate("http://example.org/google/{z}/{x}/{y}.png"));
            Assert.Equal("http://mt1.google.com/vt/lyrs=s&x=3&y=5&z=7",
                new AlaCarteGoogleRequest(template).GetUri(Tile(3, 5, 7)).AbsoluteUri);
        }

        [Fact]
        public void BingTemplateGetsTheQuadkey()
        {
            // Quadkey trace for the assertion below: x = 3 is 011 and y = 5 is 101; each digit,
            // from the highest bit, is the x bit plus twice the y bit: 0+2, 1+0, 1+2.
            const string template = "http://ecn.t0.tiles.virtualearth.net/tiles/a{q}.jpeg?g=1";
            Assert.True(AlaCarteBingRequest.IsBingTemplate(template));
            // Either {q} or {quadkey} marks a Bing template, whatever the host.
            Assert.True(AlaCarteBingRequest.IsBingTemplate("http://127.0.0.1/tiles/{quadkey}.png"));
            Assert.False(AlaCarteBingRequest.IsBingTemplate("http://tile.openstreetmap.fr/hot/{z}/{x}/{y}.png"));
            // Tile 3,5 at level 3 is quadkey 213.
            Assert.Equal("http://ecn.t0.tiles.virtualearth.net/tiles/a213.jpeg?g=1",
                new AlaCarteBingRequest(template).GetUri(Tile(3, 5, 3)).AbsoluteUri);
        }
    }
}
