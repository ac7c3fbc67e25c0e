namespace Sydevex.Maps.UrlTemplateTiles
{
    using BruTile;
    using BruTile.Cache;
    using BruTile.PreDefined;
    using BruTile.Web;

    using Sydevex.Maps.UrlTemplateTiles.Internal;
    using Sydevex.Maps.UrlTemplateTiles.Request;

    using System;
    using System.Linq;
    using System.Net;

    /// <summary>
    /// TileFactory
    /// </summary>
    public sealed class AlaCarteTileFactory
    {
        #region Constructors

        #endregion Constructors

        #region Methods

        /// <summary>
        /// Create a tile
        /// </summary>
        /// <param name="entry">Entry info</param>
        /// <param name="maxZoom">Maximum zoom level</param>
        /// <param name="fileCacheDir">Location of the cache</param>
        /// <param name="proxy">The proxy</param>
        /// <returns>Tile layer info</returns>
        public static TemplateTileLayer Create(UrlEntry entry, int maxZoom = 18, string fileCacheDir = "", WebProxy proxy = null)
        {
            // A null entry is rejected before either provider check reads its template.
            if (entry == null)
            {
                throw new ArgumentException("entry");
            }

            // Order matters: the two provider checks run before the generic path, so a template
            // matching either never gets the zoom limit applied below.
            if (AlaCarteGoogleRequest.IsGoogleTemplate(entry.Template))
            {
                // Only this path passes the proxy; the other two paths use the default request
                // factory with no proxy set here.
                return GetGoogleTile(entry, fileCacheDir, proxy);
            }
            if (AlaCarteBingRequest.IsBingTemplate(entry.Template))
            {
                return GetBingTile(entry, fileCacheDir);
            }
            return GetGenericTile(entry, maxZoom, fileCacheDir);
        }

        /// <summary>
        /// Create a Google tile
        /// </summary>
        /// <param name="entry">Entry info</param>
        /// <param name="fileCacheDir">The tile cache location</param>
        /// <param name="proxy">The proxy</param>
        /// <returns>Google tile</returns>
        private static TemplateTileLayer GetGoogleTile(UrlEntry entry, string fileCacheDir, WebProxy proxy)
        {
            // No persistent cache is given, so MyWebTileProvider falls back to MyNullCache and
            // every tile is fetched from the web; disk caching is left to the layer's
            // fileCacheDir.
            TileSource tileSource = new TileSource(new MyWebTileProvider(new AlaCarteGoogleRequest(entry.Template), null, uri =>
            {
                var webRequest = (HttpWebRequest)WebRequest.Create(uri);
                // These request headers are sent with every tile request made through this
                // factory.
                webRequest.UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 6.0; en-US; rv:1.9.1.7) Gecko/20091221 Firefox/3.5.7";
                webRequest.Referer = "http://maps.google.com/";
                webRequest.Proxy = proxy;
                return webRequest;
            }), new SphericalMercatorInvertedWorldSchema());
            return new TemplateTileLayer(entry.Template, tileSource, entry.Name, fileCacheDir);
        }

        /// <summary>
        /// Create a Bing tile
        /// </summary>
        /// <param name="entry">Entry info</param>
        /// <param name="fileCacheDir">The tile cache location</param>
        /// <returns>Bing tile</returns>
        private static TemplateTileLayer GetBingTile(UrlEntry entry, string fileCacheDir = "")
        {
            TileSource tileSource = new TileSource(new WebTileProvider(new AlaCarteBingRequest(entry.Template)), new SphericalMercatorInvertedWorldSchema());
            return new TemplateTileLayer(entry.Template, tileSource, entry.Name, fileCacheDir);
        }

        /// <summary>
        /// Create a generic tile
        /// </summary>
        /// <param name="entry">Entry info</param>
        /// <param name="maxZoom">Maximum zoom level</param>
        /// <param name="fileChacheDir">The tile cache location</param>
        /// <returns>Generic tile</returns>
        private static TemplateTileLayer GetGenericTile(UrlEntry entry, int maxZoom, string fileChacheDir)
        {
            // The schema's resolution ids are taken as zoom levels, so each id must parse as an
            // integer or Convert.ToInt32 throws.
            var tileSource = new TileSource(new WebTileProvider(new AlaCarteRequest(entry.Template, null, null)), new SphericalMercatorInvertedWorldSchema());
            var resolutions = tileSource.Schema.Resolutions;
            // Removes every resolution deeper than maxZoom, one per pass; with maxZoom 18, ids 19
            // and up are dropped and 0 to 18 stay. A negative maxZoom removes all of them.
            while (resolutions.Any(x => Convert.ToInt32(x.Id) > maxZoom))
            {
                // FirstOrDefault cannot return null here because the loop condition just found a
                // match.
                resolutions.Remove(resolutions.FirstOrDefault(x => Convert.ToInt32(x.Id) > maxZoom));
            }
            return new TemplateTileLayer(entry.Template, tileSource, entry.Name, fileChacheDir);
        }

        #endregion Methods
    }
}
