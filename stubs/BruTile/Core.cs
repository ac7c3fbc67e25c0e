// Stands in for BruTile 0.7 (namespace BruTile): the tile schema, index, extent and source types
// the URL-template tiles and the SharpMap TileLayer stand-in use.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace BruTile
{
    /// <summary>Direction in which tile rows count from the schema origin.</summary>
    public enum AxisDirection
    {
        /// <summary>Rows count upwards from the origin (TMS).</summary>
        Normal,
        /// <summary>Rows count downwards from the origin (Google, OSM).</summary>
        InvertedY
    }

    /// <summary>A box in world units.</summary>
    public struct Extent
    {
        public Extent(double minX, double minY, double maxX, double maxY)
            : this()
        {
            if (minX > maxX || minY > maxY)
                throw new ArgumentException("min is larger than max");
            MinX = minX; MinY = minY; MaxX = maxX; MaxY = maxY;
        }

        public double MinX { get; private set; }
        public double MinY { get; private set; }
        public double MaxX { get; private set; }
        public double MaxY { get; private set; }
        public double Width { get { return MaxX - MinX; } }
        public double Height { get { return MaxY - MinY; } }

        public bool Intersects(Extent box)
        {
            return !(box.MinX > MaxX || box.MaxX < MinX || box.MinY > MaxY || box.MaxY < MinY);
        }

        public Extent Intersect(Extent other)
        {
            return new Extent(Math.Max(MinX, other.MinX), Math.Max(MinY, other.MinY),
                Math.Min(MaxX, other.MaxX), Math.Min(MaxY, other.MaxY));
        }
    }

    /// <summary>One zoom level of a schema: its id and its size of a pixel in world units.</summary>
    public class Resolution
    {
        public string Id { get; set; }
        public double UnitsPerPixel { get; set; }
    }

    /// <summary>Column, row and level of a tile.</summary>
    public struct TileIndex : IEquatable<TileIndex>
    {
        public TileIndex(int col, int row, string levelId)
            : this()
        {
            Col = col; Row = row; LevelId = levelId;
        }

        public int Col { get; private set; }
        public int Row { get; private set; }
        public string LevelId { get; private set; }

        public bool Equals(TileIndex other)
        {
            return Col == other.Col && Row == other.Row && LevelId == other.LevelId;
        }

        public override bool Equals(object obj) { return obj is TileIndex && Equals((TileIndex)obj); }
        public override int GetHashCode() { return Col ^ (Row << 16) ^ (LevelId ?? "").GetHashCode(); }
    }

    /// <summary>A tile: its index and the box it covers.</summary>
    public class TileInfo
    {
        public TileIndex Index { get; set; }
        public Extent Extent { get; set; }
    }

    /// <summary>The grid of tiles at each level.</summary>
    public interface ITileSchema
    {
        string Name { get; }
        string Srs { get; }
        string Format { get; }
        Extent Extent { get; }
        double OriginX { get; }
        double OriginY { get; }
        int Width { get; }
        int Height { get; }
        AxisDirection Axis { get; }
        IList<Resolution> Resolutions { get; }
        IEnumerable<TileInfo> GetTilesInView(Extent extent, string levelId);
    }

    /// <summary>A tile schema with fixed origin, tile size and resolutions.</summary>
    public class TileSchema : ITileSchema
    {
        public TileSchema()
        {
            Resolutions = new List<Resolution>();
            Width = 256;
            Height = 256;
        }

        public string Name { get; set; }
        public string Srs { get; set; }
        public string Format { get; set; }
        public Extent Extent { get; set; }
        public double OriginX { get; set; }
        public double OriginY { get; set; }
        public int Width { get; set; }
        public int Height { get; set; }
        public AxisDirection Axis { get; set; }
        public IList<Resolution> Resolutions { get; private set; }

        /// <summary>The tiles of a level that cover the box, clipped to the schema's extent.</summary>
        public IEnumerable<TileInfo> GetTilesInView(Extent extent, string levelId)
        {
            Resolution resolution = Resolutions.First(r => r.Id == levelId);
            if (!extent.Intersects(Extent))
                yield break;
            Extent view = extent.Intersect(Extent);
            double tileWorldWidth = resolution.UnitsPerPixel * Width;
            double tileWorldHeight = resolution.UnitsPerPixel * Height;
            // A small tolerance keeps a box edge that lies on a tile border out of the next tile.
            const double eps = 1e-9;
            int firstCol = (int)Math.Floor((view.MinX - OriginX) / tileWorldWidth + eps);
            int lastCol = (int)Math.Floor((view.MaxX - OriginX) / tileWorldWidth - eps);
            int firstRow, lastRow;
            if (Axis == AxisDirection.InvertedY)
            {
                firstRow = (int)Math.Floor((OriginY - view.MaxY) / tileWorldHeight + eps);
                lastRow = (int)Math.Floor((OriginY - view.MinY) / tileWorldHeight - eps);
            }
            else
            {
                firstRow = (int)Math.Floor((view.MinY - OriginY) / tileWorldHeight + eps);
                lastRow = (int)Math.Floor((view.MaxY - OriginY) / tileWorldHeight - eps);
            }
            for (int row = firstRow; row <= lastRow; row++)
            {
                for (int col = firstCol; col <= lastCol; col++)
                {
                    double minX = OriginX + col * tileWorldWidth;
                    double minY = Axis == AxisDirection.InvertedY
                        ? OriginY - (row + 1) * tileWorldHeight
                        : OriginY + row * tileWorldHeight;
                    yield return new TileInfo
                    {
                        Index = new TileIndex(col, row, levelId),
                        Extent = new Extent(minX, minY, minX + tileWorldWidth, minY + tileWorldHeight)
                    };
                }
            }
        }
    }

    /// <summary>Gives the bytes of a tile.</summary>
    public interface ITileProvider
    {
        byte[] GetTile(TileInfo tileInfo);
    }

    /// <summary>A tile provider with the schema of its tiles.</summary>
    public interface ITileSource
    {
        ITileProvider Provider { get; }
        ITileSchema Schema { get; }
    }

    /// <summary>Pairs a provider with a schema.</summary>
    public class TileSource : ITileSource
    {
        public TileSource(ITileProvider tileProvider, ITileSchema tileSchema)
        {
            Provider = tileProvider;
            Schema = tileSchema;
        }

        public ITileProvider Provider { get; private set; }
        public ITileSchema Schema { get; private set; }
    }

    public static class Utilities
    {
        /// <summary>Reads a stream to its end.</summary>
        public static byte[] ReadFully(Stream input)
        {
            using (var ms = new MemoryStream())
            {
                input.CopyTo(ms);
                return ms.ToArray();
            }
        }

        /// <summary>The id of the level whose resolution is nearest to the given one (on a log scale).</summary>
        public static string GetNearestLevel(IList<Resolution> resolutions, double resolution)
        {
            if (resolutions.Count == 0)
                throw new ArgumentException("No tile resolutions");
            Resolution best = resolutions[0];
            foreach (Resolution r in resolutions)
            {
                if (Math.Abs(Math.Log(r.UnitsPerPixel / resolution)) < Math.Abs(Math.Log(best.UnitsPerPixel / resolution)))
                    best = r;
            }
            return best.Id;
        }
    }
}
