// Part of the stand-in for AutoCAD's raster image support: AutoCAD reads JPEG 2000 images, System.Drawing
// can't, so their pixel size is read from the JP2 header's image header box ('ihdr': height, width).
using System.IO;
using Autodesk.AutoCAD.Geometry;

namespace Autodesk.AutoCAD.DatabaseServices
{
    internal static class Jp2Header
    {
        /// <summary>Width and height of a JP2 file, or null when the file is not JP2.</summary>
        public static Vector2d? Size(string fileName)
        {
            var head = new byte[4096];
            int n;
            using (var s = File.OpenRead(fileName))
                n = s.Read(head, 0, head.Length);
            // The signature box: length 12, type 'jP  ', content 0D 0A 87 0A.
            if (n < 12 || head[4] != 'j' || head[5] != 'P' || head[6] != ' ' || head[7] != ' ') return null;
            for (int i = 12; i + 12 <= n; i++)
            {
                if (head[i] == 'i' && head[i + 1] == 'h' && head[i + 2] == 'd' && head[i + 3] == 'r')
                {
                    long height = (long)head[i + 4] << 24 | (long)head[i + 5] << 16 | (long)head[i + 6] << 8 | head[i + 7];
                    long width = (long)head[i + 8] << 24 | (long)head[i + 9] << 16 | (long)head[i + 10] << 8 | head[i + 11];
                    return new Vector2d(width, height);
                }
            }
            return null;
        }
    }
}
