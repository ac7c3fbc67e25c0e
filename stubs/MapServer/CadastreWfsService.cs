// Stands in for the cadastre's INSPIRE cadastral-parcels WFS (GetFeature of cp:CadastralParcel for
// a box in EPSG:4326): answers with the parcels of parcels.geojson whose box meets the asked box.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Security;
using System.Text;
using System.Web.Script.Serialization;

namespace MapServer
{
    /// <summary>
    /// parcels.geojson: a GeoJSON FeatureCollection of Polygons in WGS84 (lon, lat), with the
    /// properties KAEK (the parcel code) and DATE (its last update, yyyy-MM-dd).
    /// </summary>
    public class CadastreWfsService : IHttpService
    {
        private readonly string _file;

        public CadastreWfsService(string file)
        {
            _file = file;
        }

        public bool CanHandle(HttpListenerRequest request)
        {
            return string.Equals(Program.Param(request, "SERVICE"), "WFS", StringComparison.OrdinalIgnoreCase)
                && string.Equals(Program.Param(request, "REQUEST"), "GetFeature", StringComparison.OrdinalIgnoreCase)
                && string.Equals(Program.Param(request, "TYPENAME"), "cp:CadastralParcel", StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>
        /// Only SERVICE, REQUEST, TYPENAME and BBOX are read. MAXFEATURES, SRSNAME and a crs given
        /// as BBOX's fifth value are ignored, so every match comes back unlimited and in EPSG:4326,
        /// where a WFS would limit the count, reproject, and read the box in the crs asked.
        /// </summary>
        public void Handle(HttpListenerContext context)
        {
            // BBOX=minLat,minLon,maxLat,maxLon[,crs]: EPSG:4326 takes latitude first.
            var box = (Program.Param(context.Request, "BBOX") ?? "").Split(',');
            if (box.Length < 4)
            {
                Program.Reply(context, 400, "text/plain", "BBOX missing");
                return;
            }
            var b = box.Take(4).Select(s => double.Parse(s, CultureInfo.InvariantCulture)).ToArray();
            double minLat = b[0], minLon = b[1], maxLat = b[2], maxLon = b[3];

            var sb = new StringBuilder();
            sb.Append("<?xml version=\"1.0\" encoding=\"utf-8\"?>");
            sb.Append("<wfs:FeatureCollection xmlns:wfs=\"http://www.opengis.net/wfs\" xmlns:gml=\"http://www.opengis.net/gml\" xmlns:cp=\"urn:x-inspire:specification:gmlas:CadastralParcels:3.0\">");
            foreach (var parcel in ReadParcels())
            {
                var all = parcel.Rings.SelectMany(r => r).ToList();
                if (all.Max(p => p[0]) < minLon || all.Min(p => p[0]) > maxLon || all.Max(p => p[1]) < minLat || all.Min(p => p[1]) > maxLat)
                    continue;
                // Child order is the INSPIRE schema's: areaValue, beginLifespanVersion, geometry,
                // inspireId, label, nationalCadastralReference.
                sb.Append("<gml:featureMember><cp:CadastralParcel gml:id=\"CP.").Append(SecurityElement.Escape(parcel.Kaek)).Append("\">");
                // The area is always written as 0, whereas INSPIRE's areaValue carries the
                // parcel's area.
                sb.Append("<cp:areaValue uom=\"m2\">0</cp:areaValue>");
                sb.Append("<cp:beginLifespanVersion>").Append(parcel.Date).Append("</cp:beginLifespanVersion>");
                sb.Append("<cp:geometry><gml:Polygon srsName=\"urn:ogc:def:crs:EPSG::4326\">");
                for (int i = 0; i < parcel.Rings.Count; i++)
                {
                    var tag = i == 0 ? "gml:exterior" : "gml:interior";
                    sb.Append('<').Append(tag).Append("><gml:LinearRing><gml:posList>");
                    sb.Append(string.Join(" ", parcel.Rings[i].Select(p => p[1].ToString("R", CultureInfo.InvariantCulture) + " " + p[0].ToString("R", CultureInfo.InvariantCulture))));
                    sb.Append("</gml:posList></gml:LinearRing></").Append(tag).Append('>');
                }
                sb.Append("</gml:Polygon></cp:geometry>");
                sb.Append("<cp:inspireId>").Append(SecurityElement.Escape(parcel.Kaek)).Append("</cp:inspireId>");
                sb.Append("<cp:label>").Append(SecurityElement.Escape(parcel.Kaek)).Append("</cp:label>");
                sb.Append("<cp:nationalCadastralReference>").Append(SecurityElement.Escape(parcel.Kaek)).Append("</cp:nationalCadastralReference>");
                sb.Append("</cp:CadastralParcel></gml:featureMember>");
            }
            sb.Append("</wfs:FeatureCollection>");
            Program.Reply(context, 200, "text/xml", sb.ToString());
        }

        private class Parcel
        {
            public string Kaek;
            public string Date;
            public List<List<double[]>> Rings;
        }

        private IEnumerable<Parcel> ReadParcels()
        {
            var root = (Dictionary<string, object>)new JavaScriptSerializer { MaxJsonLength = int.MaxValue }.DeserializeObject(File.ReadAllText(_file));
            foreach (Dictionary<string, object> f in (object[])root["features"])
            {
                var props = (Dictionary<string, object>)f["properties"];
                var geometry = (Dictionary<string, object>)f["geometry"];
                var date = props.TryGetValue("DATE", out var d) && d != null ? d.ToString() : null;
                yield return new Parcel
                {
                    Kaek = props["KAEK"].ToString(),
                    Date = date == null ? "" : date.Length == 10 ? date + "T00:00:00Z" : date,
                    Rings = ((object[])geometry["coordinates"]).Cast<object[]>()
                        .Select(r => r.Cast<object[]>().Select(p => new[] { Convert.ToDouble(p[0]), Convert.ToDouble(p[1]) }).ToList()).ToList(),
                };
            }
        }
    }
}
