/*
 * Downloads cadastral parcel features from a WFS GetFeature request for a bounding box and parses
 * the GML reply into Result objects holding the Kaek text, update date and polygon. ReadGml builds
 * the request address, fetches the text over HTTP, then walks each gml:featureMember and reads its
 * fields by fixed child positions, so the reply layout must match exactly. Coordinates are read in
 * pairs with the first value taken as Y, matching the Y-first order used when the box is written.
 * A network failure or an empty reply yields null, while a parse failure ends the walk and returns
 * what was read so far.
 */
using Autodesk.AutoCAD.DatabaseServices;
using NetTopologySuite.Geometries;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Xml;
using AcApp = Autodesk.AutoCAD.ApplicationServices.Application;
using Ap3d = Autodesk.AutoCAD.Geometry.Point3d;

namespace KtimaDGM
{
    public class GmlReader
    {
        private static string test_file = @"C: \Users\alex.sample\Desktop\testshp\gml_raw.xml";

        public static Autodesk.AutoCAD.ApplicationServices.Document Document
        { get { return AcApp.DocumentManager.MdiActiveDocument; } }

        public static Database Database
        { get { return Document.Database; } }

        /// <summary>
        /// The geometry's envelope supplies the box, and epsg is used both as the output CRS and as
        /// the CRS of the box.
        /// </summary>
        public List<Result> ReadGml(IGeometry geometryFromUser, string epsg)
        {
            string uri = CreateURI(geometryFromUser, epsg);
            string content = "";
            List <Result> results = new List<Result>();
            try
            {
                content = GetGmlContentFromWeb(uri);
            }
            catch (System.Exception)
            {
                results = null;
                return null;
            }

            if (content == "")
            {
                results = null;
                return null;
            }

            try
            {
                var doc = new XmlDocument();
                doc.XmlResolver = null;
                doc.LoadXml(content);
                // Features are parsed in document order, and results keeps that order.
                foreach (XmlNode node in doc.GetElementsByTagName("gml:featureMember"))
                {
                    Result r = null;
                    try
                    {
                        DateTime? date = null;

                        var kaek = GetKaek(node);
                        var exteriorStringPoint = GetExteriorPosList(node);
                        var exterior = ParseExteriorRing(exteriorStringPoint);
                        var interiorStringpoints = GetInteriorPosList(node);
                        var interiors = ParseInteriors(interiorStringpoints);

                        Polygon polygon = new Polygon(exterior, interiors);
                        try
                        {
                            date = GetDate(node);
                        }
                        catch
                        {
                            date = null;
                        }

                        r = new Result()
                        {
                            Kaek = kaek,
                            Date = date,
                            Polygon = polygon,
                            IsError = false
                        };
                        results.Add(r);
                    }
                    catch (System.Exception)
                    {
                        // An IsError marker is added and the exception is rethrown, so the outer
                        // catch stops the walk. For example, if the third feature fails, ReadGml
                        // returns two parcels plus one error marker.
                        results.Add(new Result() { IsError = true });
                        throw;
                    }
                }
                return results;
            }
            catch (System.Exception)
            {
                return results;
            }
        }

        private ILinearRing ParseExteriorRing(string stringPoint)
        {
            // Decimal commas become points before the split on whitespace. For example, "38,1
            // 23,7" is read as 38.1 and 23.7.
            stringPoint = stringPoint.Replace(",", ".");
            LinearRing lr = new LinearRing(stringPoint
                .Split((char[])null, StringSplitOptions.RemoveEmptyEntries)
                .ToList()
                .Select(x => double.Parse(x, CultureInfo.InvariantCulture))
                .Select((x, i) => new { Index = i, Value = x })
                .GroupBy(g => g.Index / 2)
                .Select(x => x.Select(y => y.Value).ToList())
                .ToList()
                .Select(x => new Coordinate(x[1],x[0]))
                .ToArray());
            return lr;
        }

        private ILinearRing[] ParseInteriors(List<string> stringPoints)
        {
            List<ILinearRing> l = new List<ILinearRing>();
            // Each interior ring uses the same pair parsing as the exterior, in document order.
            stringPoints.ForEach(x => l.Add(ParseExteriorRing(x)));
            return l.ToArray();
        }

        private string GetKaek(XmlNode featureMember)
        {
            // The Kaek is the text of the sixth child of the feature's first child, so it depends
            // on the exact child order in the reply.
            return featureMember.ChildNodes[0].ChildNodes[5].InnerText;
        }

        private DateTime GetDate(XmlNode featureMember)
        {
            var ci = new CultureInfo("el-GR");
            string[] formats = { "yyyy-MM-ddTHH:mm:ssZ", "yyyy-MM-ddTHH:mm:ss" };
            // The timestamp is the second child of the feature's first child. It is accepted with
            // or without a trailing Z. On failure ReadGml stores a null date instead of dropping
            // the parcel.
            return DateTime.ParseExact(featureMember.ChildNodes[0].ChildNodes[1].InnerText, formats, ci, DateTimeStyles.None);
        }

        private string GetExteriorPosList(XmlNode featureMember)
        {
            XmlNode polygonNode = GetPolygonNode(featureMember);
            // Only the first posList of the first ring under gml:exterior is read.
            XmlNode exterior = polygonNode.ChildNodes[0];
            XmlNode linearRingNode = exterior.ChildNodes[0];
            XmlNode posListNode = linearRingNode.ChildNodes[0];
            return posListNode.InnerText;
        }

        private List<string> GetInteriorPosList(XmlNode featureMember)
        {
            XmlNode polygonNode = GetPolygonNode(featureMember);
            List<string> output = new List<string>();
            foreach (XmlNode child in polygonNode.ChildNodes)
            {
                // Children other than gml:interior are skipped. A polygon without holes gives an
                // empty list.
                if (child.Name == "gml:interior")
                {
                    XmlNode linearRingNode = child.ChildNodes[0];
                    XmlNode posListNode = linearRingNode.ChildNodes[0];
                    output.Add(posListNode.InnerText);
                }
            }
            return output;
        }

        private XmlNode GetPolygonNode(XmlNode featureMember)
        {
            // The polygon is the first child of the third child of the feature's first child.
            return featureMember.ChildNodes[0].ChildNodes[2].ChildNodes[0];
        }

        private static string GetGmlContentFromWeb(string uri)
        {
            var xmlRequest = (HttpWebRequest)WebRequest.Create(uri);
            xmlRequest.ContentType = "application/xml";
            xmlRequest.AutomaticDecompression = DecompressionMethods.GZip | DecompressionMethods.Deflate;

            // The whole reply is read into one string, and any HTTP or network error propagates to
            // ReadGml's catch.
            using (HttpWebResponse response = (HttpWebResponse)xmlRequest.GetResponse())
            using (Stream resposeStream = response.GetResponseStream())
            using (var reader = new StreamReader(resposeStream))
                return reader.ReadToEnd();
        }

        private string FormatBindingBox(IGeometry geometryFromUser)
        {
            Double minx = geometryFromUser.EnvelopeInternal.MinX;
            Double miny = geometryFromUser.EnvelopeInternal.MinY;
            Double maxx = geometryFromUser.EnvelopeInternal.MaxX;
            Double maxy = geometryFromUser.EnvelopeInternal.MaxY;

            // Written as miny,minx,maxy,maxx, so Y comes before X, the same order
            // ParseExteriorRing expects when reading coordinates back.
            return string.Format("{0},{1},{2},{3}", miny.ToString(CultureInfo.InvariantCulture), minx.ToString(CultureInfo.InvariantCulture), maxy.ToString(CultureInfo.InvariantCulture), maxx.ToString(CultureInfo.InvariantCulture));
        }

        private string CreateURI(IGeometry geometryFromUser, string epsg)
        {
            string WFS_IN = FormatBindingBox(geometryFromUser);
            return "http://gis.ktimanet.gr/inspire/rest/services/cadastralparcels/CadastralParcel/MapServer/exts/InspireFeatureDownload/service?SERVICE=WFS&REQUEST=GetFeature&VERSION=1.1.0&TYPENAME=cp:CadastralParcel&SRSNAME=urn:ogc:def:crs:EPSG::" + epsg + "&BBOX=" + WFS_IN + ",urn:ogc:def:crs:EPSG::" + epsg;
        }

        private static void SaveContentToTestFile(string content)
        {
            File.WriteAllText(test_file, content);
        }

        private static string ReadContentFromTestFile()
        {
            return File.ReadAllText(test_file);
        }

        /// <summary>
        /// A single parcel. ReadGml fills Kaek, Date and Polygon. TxtPosition is set only by
        /// GetKaeks. IsError marks a feature that failed to parse and has no polygon.
        /// </summary>
        public class Result
        {
            public string Kaek { get; set; }
            public Ap3d TxtPosition { get; set; }
            public IPolygon Polygon { get; set; }
            public DateTime? Date { get; set; }
            public bool IsError { get; set; }
        }
    }
}
