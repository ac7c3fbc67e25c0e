namespace Sydevex.Maps.UrlTemplateTiles
{
    using BruTile;
    using BruTile.Cache;

    using SharpMap.Layers;

    using System.Drawing;
    using System.Drawing.Imaging;

    /// <summary>
    /// Tile for use in Url Template mapping services.
    /// </summary>
    public class TemplateTileLayer : SharpMap.Layers.TileLayer
    {
        #region Properties

        /// <summary>
        /// Gets the template string associated with the tile layer
        /// </summary>
        internal string Template { get; private set; }

        #endregion Properties

        #region Constructors

        /// <summary>
        /// Initializes a new instance for the <see cref="TemplateTileLayer/"> class
        /// </summary>
        /// <param name="template">Entry template</param>
        /// <param name="tileSource">Tile source</param>
        /// <param name="layerName">Layer name</param>
        internal TemplateTileLayer(string template, ITileSource tileSource, string layerName)
            : base(tileSource, layerName)
        {
            // Template is kept so the layer can be tied back to the entry it was built from.
            Template = template;
        }

        /// <summary>
        /// Initializes a new instance for the <see cref="TemplateTileLayer/"> class
        /// </summary>
        /// <param name="template">Entry template</param>
        /// <param name="tileSource">Tile source</param>
        /// <param name="layerName">Layer name</param>
        /// <param name="fileCacheDir">File cache directory</param>
        internal TemplateTileLayer(string template, ITileSource tileSource, string layerName, string fileCacheDir)
            : base(tileSource, layerName, Color.White, true, fileCacheDir)
        {
            // Missing tiles are filled with white and error text is drawn into tiles that fail to
            // load; both come from the fixed base arguments.
            Template = template;
        }

        /// <summary>
        /// Initializes a new instance for the <see cref="TemplateTileLayer/"> class
        /// </summary>
        /// <param name="template">Entry template</param>
        /// <param name="tileSource">
        /// The <see cref="BruTile.ITileSource"/> of the tiles to use (<see cref="BruTile.TileServer"/> e.g.)
        /// </param>
        /// <param name="layerName">A name of the layer</param>
        /// <param name="transparentColor">The <see cref="System.Drawing.Color"/> of missing tile image.</param>
        /// <param name="showErrorInTile">
        /// True = fill tile image with content of error message if tile image cannot be downloaded.
        /// False = leave original tile-image untouched
        /// </param>
        internal TemplateTileLayer(string template, ITileSource tileSource, string layerName, Color transparentColor, bool showErrorInTile)
            : base(tileSource, layerName, transparentColor, showErrorInTile)
        {
            // No file cache is passed on this path, so only the base layer's own handling applies.
            Template = template;
        }

        /// <summary>
        /// Initializes a new instance for the <see cref="TemplateTileLayer/"> class
        /// </summary>
        /// <param name="template">Entry template</param>
        /// <param name="tileSource">
        /// The <see cref="BruTile.ITileSource"/> of the tiles to use (<see cref="BruTile.TileServer"/> e.g.)
        /// </param>
        /// <param name="layerName">A name of the layer</param>
        /// <param name="transparentColor">The <see cref="System.Drawing.Color"/> of missing tile image.</param>
        /// <param name="showErrorInTile">
        /// True = fill tile image with content of error message if tile image cannot be downloaded.
        /// False = leave original tile-image untouched
        /// </param>
        /// <param name="fileCacheDir">
        /// Path of the filecache where to store the tiles. If this is set to NULL than NO file cache
        /// is utilized
        /// </param>
        internal TemplateTileLayer(
            string template,
            ITileSource tileSource,
            string layerName,
            Color transparentColor,
            bool showErrorInTile,
            string fileCacheDir)
            : base(tileSource, layerName, transparentColor, showErrorInTile, fileCacheDir)
        {
            // Per the parameter docs, a null fileCacheDir turns the file cache off rather than
            // failing.
            Template = template;
        }

        /// <summary>
        /// Initializes a new instance for the <see cref="TemplateTileLayer/"> class
        /// </summary>
        /// <param name="template">Entry template</param>
        /// <param name="tileSource">
        /// The <see cref="BruTile.ITileSource"/> of the tiles to use (<see cref="BruTile.TileServer"/> e.g.)
        /// </param>
        /// <param name="layerName">A name of the layer</param>
        /// <param name="transparentColor">The <see cref="System.Drawing.Color"/> of missing tile image.</param>
        /// <param name="showErrorInTile">
        /// True = fill tile image with content of error message if tile image cannot be downloaded.
        /// False = leave original tile-image untouched
        /// </param>
        /// <param name="fileCache">
        /// The file cache to use; if NULL than NO file cache is utilized
        /// </param>
        /// <param name="imgFormat">
        /// The image format of the tiles in the cache. This is only used if Image is NULL. Use Jpeg
        /// to gain some performance.
        /// </param>
        internal TemplateTileLayer(
            string template,
            ITileSource tileSource,
            string layerName,
            Color transparentColor,
            bool showErrorInTile,
            FileCache fileCache,
            ImageFormat imgFormat)
            : base(tileSource, layerName, transparentColor, showErrorInTile, fileCache, imgFormat)
        {
            // The image format only matters when tiles are written to or read from the given file
            // cache.
            Template = template;
        }

        #endregion Constructors
    }
}
