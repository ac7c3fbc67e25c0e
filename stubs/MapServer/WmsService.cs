// Stands in for the WMS servers the program reads (OGC WMS 1.1.1, also asked as 1.3): GetCapabilities
// answers the server's capabilities file, GetMap a plain image of the asked size, format and box, and
// GetFeatureInfo the footprints (data/wms/<layer>.txt) under the asked pixel as GML 2, as GeoServer does.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Security;
using System.Text;
using System.Xml.Linq;

namespace MapServer
{
    /// <summary>
    /// data/wms/servers.txt: one server a line, "host/path;capabilities file[;user:password]" (host * for any).
    /// A server with a user asks for HTTP basic authentication.
    /// </summary>
    public class WmsService : IHttpService
    {
        private class Server
        {
            public string Host, Path, Capabilities, Credentials;
        }

        private readonly string _dir;
        private readonly List<Server> _servers = new List<Server>();

        public WmsService(string dir)
        {
            _dir = dir;
            var list = System.IO.Path.Combine(dir, "servers.txt");
            // A data folder without the list serves no WMS.
            foreach (var line in File.Exists(list) ? File.ReadAllLines(list) : new string[0])
            {
                if (line.Trim() == "" || line.StartsWith("#")) continue;
                var f = line.Split(';');
                int slash = f[0].IndexOf('/');
                _servers.Add(new Server
                {
                    Host = f[0].Substring(0, slash),
                    Path = f[0].Substring(slash).TrimEnd('/'),
                    Capabilities = System.IO.Path.Combine(dir, f[1].Trim()),
                    Credentials = f.Length > 2 ? f[2].Trim() : null,
                });
            }
        }

        private Server Find(HttpListenerRequest request)
        {
            var path = request.Url.AbsolutePath.TrimEnd('/');
            return _servers.FirstOrDefault(s => (s.Host == "*" || string.Equals(s.Host, request.Url.Host, StringComparison.OrdinalIgnoreCase))
                && string.Equals(s.Path, path, StringComparison.OrdinalIgnoreCase));
        }

        public bool CanHandle(HttpListenerRequest request)
        {
            var r = Program.Param(request, "REQUEST");
            return r != null && new[] { "GetCapabilities", "GetMap", "GetFeatureInfo" }.Contains(r, StringComparer.OrdinalIgnoreCase)
                && !string.Equals(Program.Param(request, "SERVICE"), "WFS", StringComparison.OrdinalIgnoreCase)
                && Find(request) != null;
        }

        public void Handle(HttpListenerContext context)
        {
            var request = context.Request;
            var server = Find(request);
            if (server.Credentials != null && !Authorized(request, server.Credentials))
            {
                context.Response.AddHeader("WWW-Authenticate", "Basic realm=\"WMS\"");
                Program.Reply(context, 401, "text/plain", "authentication required");
                return;
            }
            var capabilities = XDocument.Load(server.Capabilities);
            // Layers, and the SRS lists checked for them further down, are found only as
            // un-namespaced Layer and SRS elements, the WMS 1.1.1 form, whatever VERSION a request
            // names. A real WMS 1.3.0 capabilities document puts its elements in the WMS namespace
            // and lists CRS elements instead.
            var layers = capabilities.Descendants("Layer").Where(l => l.Element("Name") != null).ToList();
            var what = Program.Param(request, "REQUEST");
            if (what.Equals("GetCapabilities", StringComparison.OrdinalIgnoreCase))
            {
                Program.Reply(context, 200, "application/vnd.ogc.wms_xml", capabilities.Declaration + capabilities.ToString());
                return;
            }

            var srs = Program.Param(request, "SRS") ?? Program.Param(request, "CRS");
            var bbox = (Program.Param(request, "BBOX") ?? "").Split(',');
            int width, height;
            double[] box;
            if (string.IsNullOrEmpty(srs) || bbox.Length < 4
                || !int.TryParse(Program.Param(request, "WIDTH"), out width) || !int.TryParse(Program.Param(request, "HEIGHT"), out height)
                || (box = bbox.Take(4).Select(s => double.Parse(s, CultureInfo.InvariantCulture)).ToArray()) == null)
            {
                ServiceException(context, "MissingParameterValue", "SRS, BBOX, WIDTH and HEIGHT are required");
                return;
            }
            var asked = (Program.Param(request, what.Equals("GetMap", StringComparison.OrdinalIgnoreCase) ? "LAYERS" : "QUERY_LAYERS") ?? "")
                .Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
            if (asked.Length == 0)
            {
                ServiceException(context, "LayerNotDefined", "No layer was asked for (LAYERS is empty)");
                return;
            }
            foreach (var name in asked)
            {
                var layer = layers.FirstOrDefault(l => l.Element("Name").Value == name);
                if (layer == null)
                {
                    ServiceException(context, "LayerNotDefined", "Could not find layer " + name);
                    return;
                }
                if (!layer.AncestorsAndSelf("Layer").SelectMany(l => l.Elements("SRS")).Any(e => string.Equals(e.Value, srs, StringComparison.OrdinalIgnoreCase)))
                {
                    ServiceException(context, "InvalidSRS", "Layer " + name + " is not offered in " + srs);
                    return;
                }
            }

            if (what.Equals("GetMap", StringComparison.OrdinalIgnoreCase))
            {
                var mime = Program.Param(request, "FORMAT") ?? "";
                var offered = capabilities.Descendants("GetMap").Elements("Format").Select(e => e.Value);
                var format = offered.Contains(mime, StringComparer.OrdinalIgnoreCase) ? PlainImage.Format(mime) : null;
                if (format == null)
                {
                    ServiceException(context, "InvalidFormat", "Format " + mime + " is not offered");
                    return;
                }
                var caption = string.Join(",", asked) + "\n" + srs + "\n" + string.Join(",", bbox.Take(4));
                PlainImage.Reply(context, PlainImage.Render(width, height, format, string.Join(",", asked), caption), PlainImage.Mime(format));
                return;
            }

            // GetFeatureInfo: the pixel (X,Y or I,J, from the upper left) in the box's units.
            int px, py;
            if (!int.TryParse(Program.Param(request, "X") ?? Program.Param(request, "I"), out px)
                || !int.TryParse(Program.Param(request, "Y") ?? Program.Param(request, "J"), out py))
            {
                ServiceException(context, "MissingParameterValue", "X and Y are required");
                return;
            }
            // BBOX is always read as minx,miny,maxx,maxy, whatever VERSION and SRS are asked. WMS
            // 1.3.0 puts latitude first for EPSG:4326, so for a 1.3 request in that CRS this stub
            // takes the axes the other way round from a real server.
            double x = box[0] + (px + 0.5) * (box[2] - box[0]) / width;
            double y = box[3] - (py + 0.5) * (box[3] - box[1]) / height;
            int count;
            if (!int.TryParse(Program.Param(request, "FEATURE_COUNT"), out count)) count = 1;
            var sb = new StringBuilder();
            sb.Append("<?xml version=\"1.0\" encoding=\"UTF-8\"?>");
            sb.Append("<wfs:FeatureCollection xmlns=\"http://www.opengis.net/wfs\" xmlns:wfs=\"http://www.opengis.net/wfs\" xmlns:gml=\"http://www.opengis.net/gml\" xmlns:okxe=\"http://www.okxe.gr\">");
            int fid = 0, found = 0;
            foreach (var name in asked)
            {
                var file = System.IO.Path.Combine(_dir, name.Replace(':', '_') + ".txt");
                if (!File.Exists(file)) continue;
                foreach (var line in File.ReadAllLines(file))
                {
                    if (line.Trim() == "" || line.StartsWith("#")) continue;
                    var f = line.Split(';');
                    var ring = f[2].Trim().Split(' ').Select(p => p.Split(',').Select(v => double.Parse(v, CultureInfo.InvariantCulture)).ToArray()).ToList();
                    fid++;
                    if (!Inside(ring, x, y) || ++found > count) continue;
                    // Attributes first, then the geometry, in the order of the layer's feature type.
                    sb.Append("<gml:featureMember><okxe:").Append(name).Append(" fid=\"").Append(name).Append('.').Append(fid).Append("\">");
                    sb.Append("<okxe:flight_dat>").Append(SecurityElement.Escape(f[0])).Append("</okxe:flight_dat>");
                    sb.Append("<okxe:photo_name>").Append(SecurityElement.Escape(f[1])).Append("</okxe:photo_name>");
                    sb.Append("<okxe:the_geom><gml:MultiPolygon srsName=\"http://www.opengis.net/gml/srs/epsg.xml#").Append(srs.Split(':').Last()).Append("\">");
                    sb.Append("<gml:polygonMember><gml:Polygon><gml:outerBoundaryIs><gml:LinearRing>");
                    sb.Append("<gml:coordinates xmlns:gml=\"http://www.opengis.net/gml\" decimal=\".\" cs=\",\" ts=\" \">");
                    sb.Append(f[2].Trim());
                    sb.Append("</gml:coordinates></gml:LinearRing></gml:outerBoundaryIs></gml:Polygon></gml:polygonMember></gml:MultiPolygon></okxe:the_geom>");
                    sb.Append("</okxe:").Append(name).Append("></gml:featureMember>");
                }
            }
            sb.Append("</wfs:FeatureCollection>");
            Program.Reply(context, 200, "application/vnd.ogc.gml", sb.ToString());
        }

        private static bool Authorized(HttpListenerRequest request, string credentials)
        {
            var header = request.Headers["Authorization"];
            if (header == null || !header.StartsWith("Basic ", StringComparison.OrdinalIgnoreCase)) return false;
            try
            {
                return Encoding.UTF8.GetString(Convert.FromBase64String(header.Substring(6).Trim())) == credentials;
            }
            catch (FormatException)
            {
                return false;
            }
        }

        /// <summary>Ray casting over the ring's edges.</summary>
        private static bool Inside(List<double[]> ring, double x, double y)
        {
            bool inside = false;
            for (int i = 0, j = ring.Count - 1; i < ring.Count; j = i++)
            {
                if ((ring[i][1] > y) != (ring[j][1] > y)
                    && x < (ring[j][0] - ring[i][0]) * (y - ring[i][1]) / (ring[j][1] - ring[i][1]) + ring[i][0])
                    inside = !inside;
            }
            return inside;
        }

        private static void ServiceException(HttpListenerContext context, string code, string message)
        {
            // The report is always the 1.1.1 form with the 1.1.1 content type, even for a 1.3
            // request, where a real WMS 1.3.0 server answers a version 1.3.0 report in the OGC
            // namespace as text/xml.
            Program.Reply(context, 200, "application/vnd.ogc.se_xml",
                "<?xml version=\"1.0\" encoding=\"UTF-8\"?><ServiceExceptionReport version=\"1.1.1\"><ServiceException code=\""
                + code + "\">" + SecurityElement.Escape(message) + "</ServiceException></ServiceExceptionReport>");
        }
    }
}
