/*
 * Tests that the factory turns a name-and-template entry into a layer whose schema is cut at a
 * maximum zoom, and that Google and Bing templates keep every level whatever that zoom. It also
 * tests how UrlEntry parses and formats "name;template" strings, checks templates and restores
 * escaped tags. The Levels helper turns a layer's schema into plain level numbers so the cut can
 * be compared directly.
 */
using System;
using System.Linq;
using BruTile.Web;
using Sydevex.Maps.UrlTemplateTiles;
using Xunit;

namespace Sydevex.Maps.Tests
{
    public class FactoryAndEntryTests
    {
        /// <summary>
        /// Each resolution Id holds its level as a decimal string; parsing them gives the array the
        /// cut assertions compare, e.g. max zoom 12 gives 0, 1, …, 12.
        /// </summary>
        private static int[] Levels(TemplateTileLayer layer)
        {
            return layer.TileSource.Schema.Resolutions.Select(r => int.Parse(r.Id)).ToArray();
        }

        [Fact]
        public void GenericEntryGivesLayerCutAtMaxZoom()
        {
            var layer = AlaCarteTileFactory.Create(new UrlEntry("OSM", "http://tile.openstreetmap.fr/hot/{z}/{x}/{y}.png"), 12);
            Assert.Equal("OSM", layer.LayerName);
            Assert.IsType<WebTileProvider>(layer.TileSource.Provider);
            // The cut is inclusive: max zoom 12 keeps levels 0 through 12, which is 13 levels.
            Assert.Equal(Enumerable.Range(0, 13), Levels(layer));
            // Past the schema's deepest level nothing is cut; below zero everything is.
            Assert.Equal(19, Levels(AlaCarteTileFactory.Create(new UrlEntry("a", "http://h/{z}/{x}/{y}.png"), 30)).Length);
            Assert.Empty(Levels(AlaCarteTileFactory.Create(new UrlEntry("a", "http://h/{z}/{x}/{y}.png"), -1)));
        }

        [Fact]
        public void GoogleAndBingEntriesKeepAllLevels()
        {
            var google = AlaCarteTileFactory.Create(new UrlEntry("G", "http://mt1.google.com/vt/lyrs=s&x={x}&y={y}&z={z}"), 10);
            var bing = AlaCarteTileFactory.Create(new UrlEntry("B", "http://ecn.t0.tiles.virtualearth.net/tiles/a{q}.jpeg?g=1"), 10);
            // Both keep all 19 levels although max zoom is 10, but only Bing ends up with a
            // WebTileProvider.
            Assert.Equal(19, Levels(google).Length);
            Assert.Equal(19, Levels(bing).Length);
            Assert.IsNotType<WebTileProvider>(google.TileSource.Provider);
            Assert.IsType<WebTileProvider>(bing.TileSource.Provider);
        }

        [Fact]
        public void NullEntryIsRejected()
        {
            Assert.Throws<ArgumentException>(() => AlaCarteTileFactory.Create(null));
        }

        [Fact]
        public void FromStringReadsNameAndTemplate()
        {
            var entry = UrlEntry.FromString("Topo;https://h/{z}/{x}/{y}.png");
            Assert.Equal("Topo", entry.Name);
            Assert.Equal("https://h/{z}/{x}/{y}.png", entry.Template);
            Assert.Equal("Topo;https://h/{z}/{x}/{y}.png", entry.ToString());
            // A string without a separator, and one with a second ';', both give null rather than
            // an exception.
            Assert.Null(UrlEntry.FromString("Topo"));
            Assert.Null(UrlEntry.FromString("Topo;http://h/a;b"));
        }

        [Fact]
        public void InvalidPartsNameTheFaultyParameter()
        {
            // ParamName tells which part failed: an empty name reports "Name", a non-http scheme
            // reports "Template", and when both are empty the name is reported.
            Assert.Equal("Name", Assert.Throws<ArgumentException>(() => UrlEntry.FromString(";http://h/{z}/{x}/{y}.png")).ParamName);
            Assert.Equal("Template", Assert.Throws<ArgumentException>(() => UrlEntry.FromString("Topo;ftp://h/{z}.png")).ParamName);
            Assert.Equal("Name", Assert.Throws<ArgumentException>(() => new UrlEntry("", "")).ParamName);
        }

        [Fact]
        public void OnlyAbsoluteHttpUrisAreTemplates()
        {
            Assert.True(UrlEntry.IsUri("http://h/{z}/{x}/{y}.png"));
            Assert.True(UrlEntry.IsUri("https://h/{z}/{x}/{y}.png"));
            Assert.False(UrlEntry.IsUri("tiles/{z}/{x}/{y}.png"));
            Assert.False(UrlEntry.IsUri("file:///tmp/{z}.png"));
            Assert.False(UrlEntry.IsUriValid(null));
        }

        [Fact]
        public void SanitizeUriRestoresEncodedTags()
        {
            Assert.Equal("http://h/{z}/{x}/{y}.png", UrlEntry.SanitizeUri("http://h/%7Bz%7D/%7Bx%7D/%7By%7D.png"));
            // Only the upper-case %7B and %7D escapes are turned back into braces; lower-case ones
            // pass through unchanged, and null gives an empty string.
            Assert.Equal("http://h/%7bz%7d.png", UrlEntry.SanitizeUri("http://h/%7bz%7d.png"));
            Assert.Equal(string.Empty, UrlEntry.SanitizeUri(null));
        }
    }
}
