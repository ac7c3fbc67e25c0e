// Stands in for the slippy-map tile servers (OpenStreetMap, OpenCycleMap, MapQuest, XYZ templates, Bing): any
// request whose path ends in /z/x/y.png (or .jpg/.jpeg), or in a Bing tile name (a letter and the quadkey,
// /a120.jpeg: one digit 0-3 per level, the column bit plus twice the row bit), or that carries x, y and z in
// its query or as &-separated pairs in its path (Google's /vt/lyrs=s&x=1&y=2&z=3), gets a plain 256 x 256
// tile of that format naming its z/x/y.
using System;
using System.Linq;
using System.Net;
using System.Text.RegularExpressions;

namespace MapServer
{
    public class TileService : IHttpService
    {
        private static readonly Regex PathTile = new Regex(@"/(\d+)/(\d+)/(\d+)\.(png|jpe?g)$", RegexOptions.IgnoreCase);
        private static readonly Regex QuadKeyTile = new Regex(@"/[a-z]([0-3]+)\.(png|jpe?g)$", RegexOptions.IgnoreCase);

        private static bool TryTile(HttpListenerRequest request, out int z, out int x, out int y, out string ext)
        {
            var m = PathTile.Match(request.Url.AbsolutePath);
            if (m.Success)
            {
                ext = m.Groups[4].Value;
                return int.TryParse(m.Groups[1].Value, out z) & int.TryParse(m.Groups[2].Value, out x) & int.TryParse(m.Groups[3].Value, out y);
            }
            m = QuadKeyTile.Match(request.Url.AbsolutePath);
            if (m.Success)
            {
                ext = m.Groups[2].Value;
                z = m.Groups[1].Value.Length;
                x = y = 0;
                foreach (char digit in m.Groups[1].Value)
                {
                    x = 2 * x + (digit - '0') % 2;
                    y = 2 * y + (digit - '0') / 2;
                }
                return true;
            }
            ext = "png";
            return int.TryParse(Param(request, "z"), out z) & int.TryParse(Param(request, "x"), out x)
                & int.TryParse(Param(request, "y"), out y);
        }

        /// <summary>The named value of the query, else of the &-separated name=value pairs of the path's last segment.</summary>
        private static string Param(HttpListenerRequest request, string name)
        {
            var path = request.Url.AbsolutePath;
            return Program.Param(request, name) ?? path.Substring(path.LastIndexOf('/') + 1).Split('&').Select(p => p.Split(new[] { '=' }, 2))
                .FirstOrDefault(p => p.Length == 2 && string.Equals(p[0], name, StringComparison.OrdinalIgnoreCase))?[1];
        }

        public bool CanHandle(HttpListenerRequest request)
        {
            return TryTile(request, out _, out _, out _, out _);
        }

        public void Handle(HttpListenerContext context)
        {
            TryTile(context.Request, out int z, out int x, out int y, out string ext);
            long n = 1L << Math.Min(z, 30);
            if (z > 22 || x < 0 || y < 0 || x >= n || y >= n)
            {
                Program.Reply(context, 404, "text/plain", "no tile " + z + "/" + x + "/" + y);
                return;
            }
            var format = PlainImage.Format(ext);
            var bytes = PlainImage.Render(256, 256, format, context.Request.Url.Host + "/" + z, z + "/" + x + "/" + y);
            PlainImage.Reply(context, bytes, PlainImage.Mime(format));
        }
    }
}
