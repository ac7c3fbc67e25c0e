namespace Sydevex.Maps.UrlTemplateTiles.Request
{
    using System;

    /// <summary>
    /// Tile request for a Google template: {x} {y} {z} as in OSM numbering.
    /// </summary>
    public class AlaCarteGoogleRequest : AlaCarteRequest
    {
        /// <summary>
        /// Initializes a new instance for the <see cref="AlaCarteGoogleRequest"/> class
        /// </summary>
        /// <param name="template">URL template</param>
        public AlaCarteGoogleRequest(string template)
            : base(template, null, null)
        {
        }

        /// <summary>
        /// True when the template's host is a Google one
        /// </summary>
        /// <param name="template">URL template</param>
        public static bool IsGoogleTemplate(string template)
        {
            return GetHost(template).Contains("google");
        }
    }
}
