// Stands in for BruTile 0.7's BruTile.Cache: the tile cache interface and the file cache.
using System.IO;

namespace BruTile.Cache
{
    public interface ITileCache<T>
    {
        void Add(TileIndex index, T image);
        void Remove(TileIndex index);
        T Find(TileIndex index);
    }

    /// <summary>Keeps tiles as files: directory/level/col/row.format.</summary>
    public class FileCache : ITileCache<byte[]>
    {
        private readonly object _syncRoot = new object();
        private readonly string _directory;
        private readonly string _format;

        public FileCache(string directory, string format)
        {
            _directory = directory;
            _format = format;
            Directory.CreateDirectory(_directory);
        }

        public void Add(TileIndex index, byte[] image)
        {
            lock (_syncRoot)
            {
                string file = GetFileName(index);
                Directory.CreateDirectory(Path.GetDirectoryName(file));
                File.WriteAllBytes(file, image);
            }
        }

        public void Remove(TileIndex index)
        {
            lock (_syncRoot)
            {
                if (Exists(index))
                    File.Delete(GetFileName(index));
            }
        }

        public byte[] Find(TileIndex index)
        {
            lock (_syncRoot)
            {
                return Exists(index) ? File.ReadAllBytes(GetFileName(index)) : null;
            }
        }

        public bool Exists(TileIndex index)
        {
            return File.Exists(GetFileName(index));
        }

        public string GetFileName(TileIndex index)
        {
            return Path.Combine(_directory, index.LevelId, index.Col.ToString(), index.Row + "." + _format);
        }
    }
}
