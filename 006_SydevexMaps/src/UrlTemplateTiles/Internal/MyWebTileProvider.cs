namespace Sydevex.Maps.UrlTemplateTiles.Internal
{
    using BruTile;
    using BruTile.Cache;
    using BruTile.Extensions;
    using BruTile.Web;

    using System;
    using System.IO;
    using System.Net;

    /// <summary>
    /// Provides tiles from a web tile server
    /// </summary>
    /// <remarks>
    /// This is a very simplistic implementation of a tile provider. It is implemented in one single
    /// file which makes it easier for novice developers to download, extend, debug, etc.
    /// </remarks>
    internal class MyWebTileProvider : ITileProvider
    {
        #region Fields

        /// <summary>
        /// Persistent cache
        /// </summary>
        private readonly ITileCache<byte[]> _persistentCache;

        /// <summary>
        /// Timeout
        /// </summary>
        private readonly int _timeout = 10000;

        /// <summary>
        /// The request
        /// </summary>
        private readonly IRequest _request;

        /// <summary>
        /// Web request factory
        /// </summary>
        private readonly Func<Uri, HttpWebRequest> _webRequestFactory;

        #endregion Fields

        #region Constructors

        /// <summary>
        /// Initializes a new instance for the <see cref="MyWebTileProvider/"> class
        /// </summary>
        /// <param name="request">Http request</param>
        /// <param name="persistentCache">Tile cache</param>
        /// <param name="webRequestFactory">Factory for creating web requests</param>
        internal MyWebTileProvider(IRequest request = null, ITileCache<byte[]> persistentCache = null, Func<Uri, HttpWebRequest> webRequestFactory = null)
        {
            // Every missing dependency gets a default, so the fields are never null.
            _request = request ?? new MyNullRequest();
            _persistentCache = persistentCache ?? new MyNullCache();
            _webRequestFactory = webRequestFactory ?? (uri => (HttpWebRequest)WebRequest.Create(uri));
        }

        #endregion Constructors

        #region Methods

        /// <summary>
        /// Get tile based on info
        /// </summary>
        /// <param name="tileInfo">Info to get tile</param>
        /// <returns>Tile</returns>
        public byte[] GetTile(TileInfo tileInfo)
        {
            // The cache is checked first; a hit means no web request is made.
            byte[] bytes = _persistentCache.Find(tileInfo.Index);
            if (bytes != null)
                return bytes;
            Uri uri = _request.GetUri(tileInfo);
            bytes = FetchImage(_webRequestFactory(uri));
            // Only successful downloads are stored, so the cache never holds a null tile.
            if (bytes != null)
                _persistentCache.Add(tileInfo.Index, bytes);
            return bytes;
        }

        /// <summary>
        /// Fetch an image from the web
        /// </summary>
        /// <param name="webRequest">Request for web page</param>
        /// <returns>Map image for key</returns>
        private byte[] FetchImage(HttpWebRequest webRequest)
        {
            try
            {
                // The response is disposed on every path, including the non-image error path.
                using (HttpWebResponse response = webRequest.GetSyncResponse(_timeout))
                {
                    if (response == null)
                        throw new WebException("No respose");
                    // A non-image response, such as a server's error page, becomes a failure
                    // rather than being treated as tile bytes.
                    if (!response.ContentType.StartsWith("image", StringComparison.OrdinalIgnoreCase))
                        throw new WebResponseFormatException(ErrorMessage(response, webRequest.RequestUri.AbsoluteUri));
                    using (Stream responseStream = response.GetResponseStream())
                        return Utilities.ReadFully(responseStream);
                }
            }
            catch (Exception ex)
            {
                // Every failure, including the format error above, is rethrown as a WebException
                // carrying only the message, so callers need to catch just that one type.
                throw new WebException(ex.Message);
            }
        }

        /// <summary>
        /// Create an error message
        /// </summary>
        /// <param name="webResponse">Error message</param>
        /// <param name="uri">Resource identifier</param>
        /// <returns>error message</returns>
        private static string ErrorMessage(WebResponse webResponse, string uri)
        {
            string text = "Failed to retrieve tile from this uri:\n" + uri + "\n.An image was expected but the received type was '" + webResponse.ContentType + "'.";
            // The body is read only for text responses; for other types the message holds just the
            // URI and content type.
            if (!webResponse.ContentType.StartsWith("text", StringComparison.OrdinalIgnoreCase))
                return text;
            using (Stream responseStream = webResponse.GetResponseStream())
            {
                using (StreamReader streamReader = new StreamReader(responseStream))
                {
                    using (StringWriter stringWriter = new StringWriter())
                    {
                        stringWriter.Write(streamReader.ReadToEnd());
                        text += string.Format("\nThis was returned:\n{0}", stringWriter);
                    }
                }
            }
            return text;
        }

        #endregion Methods
    }
}
