// Stands in for SharpMap's SharpMap.Layers.TileLayer: draws the tiles of a BruTile tile source
// that cover the map's box, at the level nearest to the map's pixel size.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using BruTile;
using BruTile.Cache;
using NetTopologySuite.Geometries;

namespace SharpMap.Layers
{
    /// <summary>
    /// Render picks the schema level nearest the map's pixel size, lists the tiles in the map's
    /// box, and draws each into the rectangle between its corners' image positions (max Y gives the
    /// top edge), dropping the transparent colour when one is set. Each tile comes from the file
    /// cache, else from the provider, and is then cached; a tile that fails is skipped, with its
    /// message drawn in red when showErrorInTile is set.
    /// </summary>
    public class TileLayer : Layer
    {
        private readonly ITileSource _source;
        private readonly FileCache _fileCache;
        private readonly bool _showErrorInTile;
        private readonly ImageAttributes _imageAttributes = new ImageAttributes();

        public TileLayer(ITileSource tileSource, string layerName)
            : this(tileSource, layerName, new Color(), true, (FileCache)null, ImageFormat.Png)
        {
        }

        public TileLayer(ITileSource tileSource, string layerName, Color transparentColor, bool showErrorInTile)
            : this(tileSource, layerName, transparentColor, showErrorInTile, (FileCache)null, ImageFormat.Png)
        {
        }

        /// <param name="fileCacheDir">Directory of the file cache; null or empty for none.</param>
        public TileLayer(ITileSource tileSource, string layerName, Color transparentColor, bool showErrorInTile, string fileCacheDir)
            : this(tileSource, layerName, transparentColor, showErrorInTile,
                string.IsNullOrEmpty(fileCacheDir) ? null : new FileCache(fileCacheDir, "png"), ImageFormat.Png)
        {
        }

        /// <param name="imgFormat">Unused here: the file cache keeps the bytes as the server sent them.</param>
        public TileLayer(ITileSource tileSource, string layerName, Color transparentColor, bool showErrorInTile, FileCache fileCache, ImageFormat imgFormat)
        {
            _source = tileSource;
            LayerName = layerName;
            _showErrorInTile = showErrorInTile;
            _fileCache = fileCache;
            // Pixels of the transparent colour let the map's back colour show through.
            if (!transparentColor.IsEmpty)
                _imageAttributes.SetColorKey(transparentColor, transparentColor);
        }

        public ITileSource TileSource { get { return _source; } }

        public override Envelope Envelope
        {
            get
            {
                Extent e = _source.Schema.Extent;
                return new Envelope(e.MinX, e.MaxX, e.MinY, e.MaxY);
            }
        }

        public override void Render(Graphics g, Map map)
        {
            ITileSchema schema = _source.Schema;
            Envelope box = map.Envelope;
            var extent = new Extent(box.MinX, box.MinY, box.MaxX, box.MaxY);
            string level = Utilities.GetNearestLevel(schema.Resolutions, map.PixelSize);
            foreach (TileInfo info in schema.GetTilesInView(extent, level).ToList())
            {
                PointF min = map.WorldToImage(new Coordinate(info.Extent.MinX, info.Extent.MinY));
                PointF max = map.WorldToImage(new Coordinate(info.Extent.MaxX, info.Extent.MaxY));
                var dest = new Rectangle((int)Math.Round(min.X), (int)Math.Round(max.Y),
                    (int)Math.Round(max.X) - (int)Math.Round(min.X), (int)Math.Round(min.Y) - (int)Math.Round(max.Y));
                Bitmap bitmap;
                try
                {
                    bitmap = GetTileBitmap(info);
                }
                catch (Exception ex)
                {
                    if (_showErrorInTile)
                    {
                        using (var font = new Font(FontFamily.GenericSansSerif, 8))
                            g.DrawString(ex.Message, font, Brushes.Red, dest);
                    }
                    continue;
                }
                using (bitmap)
                {
                    g.DrawImage(bitmap, dest, 0, 0, bitmap.Width, bitmap.Height, GraphicsUnit.Pixel, _imageAttributes);
                }
            }
        }

        /// <summary>The tile from the file cache, or else from the tile source (then kept in the file cache).</summary>
        private Bitmap GetTileBitmap(TileInfo info)
        {
            byte[] bytes = _fileCache == null ? null : _fileCache.Find(info.Index);
            if (bytes == null)
            {
                bytes = _source.Provider.GetTile(info);
                if (bytes == null)
                    throw new InvalidDataException("No tile data");
                if (_fileCache != null)
                    _fileCache.Add(info.Index, bytes);
            }
            using (var ms = new MemoryStream(bytes))
            using (var img = Image.FromStream(ms))
                return new Bitmap(img);
        }
    }
}
