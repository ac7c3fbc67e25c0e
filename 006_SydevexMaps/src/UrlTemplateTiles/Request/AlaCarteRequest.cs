namespace Sydevex.Maps.UrlTemplateTiles.Request
{
    using BruTile;
    using BruTile.Web;

    using System;
    using System.Collections.Generic;
    using System.Globalization;
    using System.Linq;
    using System.Text;

    /// <summary>
    /// Tile request for a URL template with {x}, {y} and {z} tags (OSM/Google tile numbering),
    /// an optional {s} server tag and an optional {k} key tag.
    /// </summary>
    public class AlaCarteRequest : IRequest
    {
        #region Fields

        private readonly string _template;
        private readonly IList<string> _serverNodes;
        private readonly string _apiKey;
        private int _nodeCounter;

        #endregion Fields

        #region Constructors

        /// <summary>
        /// Initializes a new instance for the <see cref="AlaCarteRequest"/> class
        /// </summary>
        /// <param name="template">URL template</param>
        /// <param name="serverNodes">Values for {s} taken in turn; null for none</param>
        /// <param name="apiKey">Value for {k}; null for none</param>
        public AlaCarteRequest(string template, IEnumerable<string> serverNodes, string apiKey)
        {
            if (string.IsNullOrEmpty(template))
                throw new ArgumentException("Template cannot be empty", "template");
            _template = template;
            _serverNodes = serverNodes == null ? new List<string>() : serverNodes.ToList();
            _apiKey = apiKey;
        }

        #endregion Constructors

        #region Methods

        /// <summary>
        /// The URL of a tile
        /// </summary>
        /// <param name="info">Tile info</param>
        /// <returns>Tile URL</returns>
        public virtual Uri GetUri(TileInfo info)
        {
            var url = new StringBuilder(_template);
            ReplaceTileTags(url, info);
            if (_serverNodes.Count > 0)
                url.Replace("{s}", GetNextServerNode());
            if (_apiKey != null)
                url.Replace("{k}", _apiKey);
            return new Uri(url.ToString());
        }

        /// <summary>
        /// Replaces {x}, {y} and {z} with the tile's column, row and level
        /// </summary>
        protected static void ReplaceTileTags(StringBuilder url, TileInfo info)
        {
            url.Replace("{x}", info.Index.Col.ToString(CultureInfo.InvariantCulture));
            url.Replace("{y}", info.Index.Row.ToString(CultureInfo.InvariantCulture));
            url.Replace("{z}", info.Index.LevelId);
        }

        /// <summary>
        /// Host part of a template (text between "://" and the next '/')
        /// </summary>
        protected static string GetHost(string template)
        {
            if (string.IsNullOrEmpty(template))
                return string.Empty;
            int start = template.IndexOf("://", StringComparison.Ordinal);
            start = start < 0 ? 0 : start + 3;
            int end = template.IndexOf('/', start);
            return (end < 0 ? template.Substring(start) : template.Substring(start, end - start)).ToLowerInvariant();
        }

        private string GetNextServerNode()
        {
            string node = _serverNodes[_nodeCounter++ % _serverNodes.Count];
            return node;
        }

        #endregion Methods
    }
}
