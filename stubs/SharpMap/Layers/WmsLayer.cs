// Stands in for SharpMap's SharpMap.Layers.WmsLayer and SharpMap.Web.Wms.Client.WmsServerLayer (added for 008
// TopoWebMaps): reads a WMS 1.1.1 server's capabilities (layers, image formats, access constraints) and
// renders GetMap images for the map's box and size.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Xml.Linq;
using NetTopologySuite.Geometries;
using SharpMap.Web.Wms.Client;

namespace SharpMap.Web.Wms.Client
{
    public struct WmsServerLayer
    {
        public string Name;
        public string Title;
        public string Abstract;
        public string[] CRS;
        public bool Queryable;
        public WmsServerLayer[] ChildLayers;
    }
}

namespace SharpMap.Web.Wms
{
    public struct WmsServiceDescription
    {
        public string Title;
        public string Abstract;
        public string AccessConstraints;
        public string Fees;
    }
}

namespace SharpMap.Layers
{
    public class WmsLayer : Layer
    {
        private readonly string url;
        private readonly IWebProxy proxy;
        private readonly ICredentials credentials;
        private readonly List<string> layers = new List<string>();
        private readonly HashSet<string> known = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        private string imageFormat;

        public WmsLayer(string layername, string url) : this(layername, url, TimeSpan.Zero, null, null) { }

        /// <summary>Reads the server's capabilities; a server that does not answer throws.</summary>
        public WmsLayer(string layername, string url, TimeSpan cachetime, IWebProxy proxy, ICredentials credentials)
        {
            LayerName = layername;
            this.url = url;
            this.proxy = proxy;
            this.credentials = credentials;
            OutputFormats = new Collection<string>();
            ContinueOnError = true;
            TimeOut = 10000;
            // cachetime is ignored in this stub, so each new layer fetches the capabilities again,
            // unlike SharpMap, which can keep them cached for that time.
            ReadCapabilities(XDocument.Parse(System.Text.Encoding.UTF8.GetString(Fetch(AddQuery(url, "SERVICE=WMS&VERSION=1.1.1&REQUEST=GetCapabilities"), out _))));
        }

        public Collection<string> OutputFormats { get; }
        public bool ContinueOnError { get; set; }
        /// <summary>Milliseconds.</summary>
        public int TimeOut { get; set; }
        public WmsServerLayer RootLayer { get; private set; }
        public Web.Wms.WmsServiceDescription ServiceDescription { get; private set; }
        public override Envelope Envelope => null;

        public void SetImageFormat(string mimeType)
        {
            if (!OutputFormats.Contains(mimeType)) throw new ArgumentException("Image format " + mimeType + " is not offered by the server");
            imageFormat = mimeType;
        }

        /// <summary>Adds a named layer of the server to the request; an unknown name throws.</summary>
        public void AddLayer(string name)
        {
            if (!known.Contains(name)) throw new ArgumentException("Layer " + name + " is not offered by the server");
            layers.Add(name);
        }

        public string GetRequestUrl(Envelope box, Size size)
        {
            var ci = CultureInfo.InvariantCulture;
            var q = string.Format(ci, "SERVICE=WMS&VERSION=1.1.1&REQUEST=GetMap&LAYERS={0}&STYLES=&SRS=EPSG:{1}&BBOX={2},{3},{4},{5}&WIDTH={6}&HEIGHT={7}&FORMAT={8}",
                string.Join(",", layers.Select(Uri.EscapeDataString)), SRID, box.MinX, box.MinY, box.MaxX, box.MaxY, size.Width, size.Height,
                Uri.EscapeDataString(imageFormat ?? OutputFormats.FirstOrDefault() ?? "image/png"));
            return AddQuery(url, q);
        }

        public override void Render(Graphics g, Map map)
        {
            try
            {
                var data = Fetch(GetRequestUrl(map.Envelope, map.Size), out var contentType);
                if (contentType != null && !contentType.StartsWith("image", StringComparison.OrdinalIgnoreCase))
                    throw new WebException("The WMS server answered " + contentType + " instead of an image: "
                        + System.Text.Encoding.UTF8.GetString(data));
                using (var img = Image.FromStream(new MemoryStream(data)))
                    g.DrawImage(img, new Rectangle(0, 0, map.Size.Width, map.Size.Height));
            }
            catch (Exception) when (ContinueOnError) { }
        }

        private static string AddQuery(string baseUrl, string query)
        {
            if (!baseUrl.Contains("?")) return baseUrl + "?" + query;
            return baseUrl.EndsWith("?") || baseUrl.EndsWith("&") ? baseUrl + query : baseUrl + "&" + query;
        }

        /// <summary>GET; the answer's bytes.</summary>
        private byte[] Fetch(string requestUrl, out string contentType)
        {
            var req = (HttpWebRequest)WebRequest.Create(requestUrl);
            req.Timeout = TimeOut;
            if (proxy != null) req.Proxy = proxy;
            if (credentials != null) req.Credentials = credentials;
            using (var resp = (HttpWebResponse)req.GetResponse())
            using (var s = resp.GetResponseStream())
            using (var ms = new MemoryStream())
            {
                contentType = resp.ContentType;
                s.CopyTo(ms);
                return ms.ToArray();
            }
        }

        private void ReadCapabilities(XDocument doc)
        {
            XElement El(XElement parent, string name) => parent?.Elements().FirstOrDefault(e => e.Name.LocalName == name);
            string Val(XElement parent, string name) => El(parent, name)?.Value ?? "";
            var root = doc.Root;
            var service = El(root, "Service");
            ServiceDescription = new Web.Wms.WmsServiceDescription
            {
                Title = Val(service, "Title"), Abstract = Val(service, "Abstract"),
                AccessConstraints = Val(service, "AccessConstraints").Trim(),
                Fees = Val(service, "Fees")
            };
            var capability = El(root, "Capability");
            foreach (var f in El(El(El(capability, "Request"), "GetMap"), "Format")?.Parent.Elements().Where(e => e.Name.LocalName == "Format") ?? Enumerable.Empty<XElement>())
                OutputFormats.Add(f.Value.Trim());
            WmsServerLayer Read(XElement l)
            {
                var layer = new WmsServerLayer
                {
                    Name = Val(l, "Name"), Title = Val(l, "Title"), Abstract = Val(l, "Abstract"),
                    Queryable = (string)l.Attribute("queryable") == "1",
                    CRS = l.Elements().Where(e => e.Name.LocalName == "SRS" || e.Name.LocalName == "CRS").Select(e => e.Value.Trim()).ToArray(),
                    ChildLayers = l.Elements().Where(e => e.Name.LocalName == "Layer").Select(Read).ToArray()
                };
                if (layer.Name != "") known.Add(layer.Name);
                return layer;
            }
            var top = El(capability, "Layer");
            RootLayer = top == null ? new WmsServerLayer { Title = "", ChildLayers = new WmsServerLayer[0] } : Read(top);
        }
    }
}
