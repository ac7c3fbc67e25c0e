/*
 * Fetches the cadastral parcels inside the bounding box of a user geometry and returns them ready
 * for drawing, with a label position for each parcel. The box is moved through Predefined.Egsa2Wgs
 * and sent to GmlReader.ReadGml as EPSG 4326. Each returned polygon is moved back through
 * Predefined.Wgs2Egsa and rebuilt with Active.LowGeometryFactory. The update dates found are
 * printed to the AutoCAD command line.
 */
using Autodesk.AutoCAD.Geometry;
using Sydevex.Maps.Extensions;
using Sydevex.Maps.Transforms;
using NetTopologySuite.CoordinateSystems.Transformations;
using NetTopologySuite.Geometries;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace KtimaDGM
{
    public static class GetKaeks
    {
        public static List<GmlReader.Result> GetKaeksMain(IGeometry geometryFromUser, double txtHeightValue)
        {
            var bb = geometryFromUser.EnvelopeInternal;
            // Only the envelope is queried, so parcels that touch the box but lie outside a
            // non-rectangular user shape are still returned.
            bb = GeometryTransform.TransformBox(bb ,Predefined.Egsa2Wgs.MathTransform);
            List<GmlReader.Result> returnFeatures = new List<GmlReader.Result>();
            GmlReader g = new GmlReader();
            var features = g.ReadGml(bb.ToPolygon(), "4326");
            // A null result means the download failed or the reply was empty. The user gets a
            // message box, and an empty list is returned. A reply with zero features returns an
            // empty list with no message.
            if (features == null)
            {
                MessageBox.Show("Δεν είναι δυνατή η σύνδεση με τον διακομιστή", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                return returnFeatures;
            }
            else if (features.Count() > 0)
            {
                // Error markers from ReadGml carry no polygon and are dropped here. Because the
                // new objects do not copy IsError, every surviving result has IsError false.
                features = features.Where(x => x.Polygon != null).Select(x => new GmlReader.Result()
                {
                    Date = x.Date,
                    Kaek = x.Kaek,
                    Polygon = (IPolygon)NetTopologySuite.CoordinateSystems.Transformations.GeometryTransform.TransformGeometry(NetTopologySuite.Geometries.GeometryFactory.Default, x.Polygon, Predefined.Wgs2Egsa.MathTransform),
                }).ToList();

                var dates = features.Select(x => x.Date).Distinct().ToList();

                foreach (var item in features)
                {
                    // The rebuilt polygon takes the LowGeometryFactory precision model. The label
                    // position is the polygon's interior point, set at elevation 0.
                    GmlReader.Result f = new GmlReader.Result()
                    {
                        Date = item.Date,
                        IsError = item.IsError,
                        Polygon = Active.LowGeometryFactory.CreatePolygon(item.Polygon.Shell, item.Polygon.Holes),
                        TxtPosition = new Point3d(item.Polygon.InteriorPoint.X, item.Polygon.InteriorPoint.Y, 0),
                        Kaek = item.Kaek,
                    };
                    returnFeatures.Add(f);
                }

                if (features.Any(x => x.Date != null))
                {
                    // Distinct non-null dates are joined with commas in d/M/yyyy form, for example
                    // "5/3/2021,12/11/2020".
                    Active.Editor.WriteMessage("\nΗμερομηνία(ες) τελευταίας ενημέρωσης : " + string.Join(",", dates.Where(x => x != null).Select(x => x.Value.ToString("d/M/yyyy"))));
                }
                else
                {
                    Active.Editor.WriteMessage("\nΔεν βρέθηκε ημερομηνία ενημέρωσης!");
                }
            }

            return returnFeatures;
        }
    }
}
