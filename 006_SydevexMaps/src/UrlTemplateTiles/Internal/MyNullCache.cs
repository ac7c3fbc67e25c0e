namespace Sydevex.Maps.UrlTemplateTiles.Internal
{
    using BruTile;
    using BruTile.Cache;

    using System;

    /// <summary>
    /// Null cache
    /// </summary>
    internal class MyNullCache : ITileCache<byte[]>
    {
        #region Methods

        /// <summary>
        /// Placebo
        /// </summary>
        /// <param name="index">Index into the tile cache</param>
        /// <param name="image">The image in bytes</param>
        public void Add(TileIndex index, byte[] image)
        {
        }

        /// <summary>
        /// Placebo why find anything when the class is named null
        /// </summary>
        /// <param name="index">Index into the tile cache</param>
        /// <returns>Always null</returns>
        public byte[] Find(TileIndex index)
        {
            // Returning null makes every lookup a miss, so callers always fetch the tile.
            return null;
        }

        /// <summary>
        /// Placebo
        /// </summary>
        /// <param name="index">Index into the tile cache</param>
        /// <exception cref="NotImplementedException">Method not implemented</exception>
        public void Remove(TileIndex index)
        {
            // Any caller that removes tiles through this cache gets an exception, so it must not
            // be used where removal happens.
            throw new NotImplementedException();
        }

        #endregion Methods
    }
}
