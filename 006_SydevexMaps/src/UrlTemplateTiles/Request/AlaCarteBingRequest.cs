namespace Sydevex.Maps.UrlTemplateTiles.Request
{
    using BruTile;

    using System;
    using System.Globalization;
    using System.Text;

    /// <summary>
    /// Tile request for a Bing template: {q} or {quadkey} is the tile's quadkey; {x} {y} {z} are
    /// replaced too.
    /// </summary>
    public class AlaCarteBingRequest : AlaCarteRequest
    {
        private readonly string _template;

        /// <summary>
        /// Initializes a new instance for the <see cref="AlaCarteBingRequest"/> class
        /// </summary>
        /// <param name="template">URL template</param>
        public AlaCarteBingRequest(string template)
            : base(template, null, null)
        {
            _template = template;
        }

        /// <summary>
        /// True when the template holds a quadkey tag or its host is a Bing one
        /// </summary>
        /// <param name="template">URL template</param>
        public static bool IsBingTemplate(string template)
        {
            if (string.IsNullOrEmpty(template))
                return false;
            string host = GetHost(template);
            return template.Contains("{q}") || template.Contains("{quadkey}")
                || host.Contains("virtualearth.net") || host.Contains("bing.");
        }

        /// <summary>
        /// Quadkey of a tile: one digit per level, from the top level down, the column bit plus
        /// twice the row bit.
        /// </summary>
        /// <param name="col">Tile column</param>
        /// <param name="row">Tile row (counted from the top)</param>
        /// <param name="level">Zoom level</param>
        /// <returns>The quadkey</returns>
        private static string QuadKey(int col, int row, int level)
        {
            var key = new StringBuilder(level);
            for (int i = level; i > 0; i--)
            {
                int mask = 1 << (i - 1);
                int digit = ((col & mask) != 0 ? 1 : 0) + ((row & mask) != 0 ? 2 : 0);
                key.Append((char)('0' + digit));
            }
            return key.ToString();
        }

        /// <inheritdoc/>
        public override Uri GetUri(TileInfo info)
        {
            string quadKey = QuadKey(info.Index.Col, info.Index.Row, int.Parse(info.Index.LevelId, CultureInfo.InvariantCulture));
            var url = new StringBuilder(_template);
            url.Replace("{quadkey}", quadKey).Replace("{q}", quadKey);
            ReplaceTileTags(url, info);
            return new Uri(url.ToString());
        }
    }
}
