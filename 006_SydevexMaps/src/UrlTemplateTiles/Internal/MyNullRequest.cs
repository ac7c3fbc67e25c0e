namespace Sydevex.Maps.UrlTemplateTiles.Internal
{
    using BruTile;
    using BruTile.Web;

    using System;

    /// <summary>
    /// Null request
    /// </summary>
    internal class MyNullRequest : IRequest
    {
        #region Methods

        /// <summary>
        /// Placebo
        /// </summary>
        /// <param name="info">Tile info</param>
        /// <returns>Not implemented</returns>
        /// <exception cref="NotImplementedException">Method not implemented</exception>
        public Uri GetUri(TileInfo info)
        {
            // Stands in when no request is given; the first tile fetch through it throws.
            throw new NotImplementedException("NullRequest is a placeholder in order to instantiate tile providers.");
        }

        #endregion Methods
    }
}
