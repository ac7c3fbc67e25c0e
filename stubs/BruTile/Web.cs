// Stands in for BruTile 0.7's BruTile.Web and BruTile.Extensions: URL requests, the web tile
// provider and the synchronous HTTP response helper.
using System;
using System.IO;
using System.Net;
using BruTile.Cache;
using BruTile.Extensions;

namespace BruTile.Web
{
    /// <summary>Builds the URL of a tile.</summary>
    public interface IRequest
    {
        Uri GetUri(TileInfo info);
    }

    /// <summary>The server answered with something other than an image.</summary>
    public class WebResponseFormatException : Exception
    {
        public WebResponseFormatException(string message, Exception innerException = null)
            : base(message, innerException)
        {
        }
    }

    /// <summary>Fetches tiles over HTTP, through an optional persistent cache.</summary>
    public class WebTileProvider : ITileProvider
    {
        private readonly IRequest _request;
        private readonly ITileCache<byte[]> _persistentCache;
        private readonly Func<Uri, HttpWebRequest> _webRequestFactory;
        private const int Timeout = 10000;

        public WebTileProvider(IRequest request, ITileCache<byte[]> persistentCache = null, Func<Uri, HttpWebRequest> webRequestFactory = null)
        {
            if (request == null)
                throw new ArgumentNullException("request");
            _request = request;
            _persistentCache = persistentCache;
            _webRequestFactory = webRequestFactory ?? (uri => (HttpWebRequest)WebRequest.Create(uri));
        }

        public byte[] GetTile(TileInfo tileInfo)
        {
            byte[] bytes = _persistentCache == null ? null : _persistentCache.Find(tileInfo.Index);
            if (bytes != null)
                return bytes;
            HttpWebRequest webRequest = _webRequestFactory(_request.GetUri(tileInfo));
            using (HttpWebResponse response = webRequest.GetSyncResponse(Timeout))
            {
                if (response.ContentType == null || !response.ContentType.StartsWith("image", StringComparison.OrdinalIgnoreCase))
                    throw new WebResponseFormatException("An image was expected from " + webRequest.RequestUri + " but the received type was '" + response.ContentType + "'.");
                using (Stream stream = response.GetResponseStream())
                    bytes = Utilities.ReadFully(stream);
            }
            if (_persistentCache != null)
                _persistentCache.Add(tileInfo.Index, bytes);
            return bytes;
        }
    }
}

namespace BruTile.Extensions
{
    public static class HttpWebRequestExtensions
    {
        /// <summary>Sends the request and waits for its response at most timeout milliseconds.</summary>
        public static HttpWebResponse GetSyncResponse(this HttpWebRequest request, int timeout)
        {
            request.Timeout = timeout;
            request.ReadWriteTimeout = timeout;
            return (HttpWebResponse)request.GetResponse();
        }
    }
}
