// Stands in for Google Earth's COM automation (EARTHLib ApplicationGE, CameraInfoGE, PointOnTerrainGE): one
// viewer shared by every CreateObject, looking straight down at a focus point from a range. Its first view is
// GOOGLE_EARTH_VIEW="latitude,longitude,range" (degrees, metres), else Athens from 1500 m. The globe is drawn on
// a render window of the primary screen's working area with a 60-degree horizontal field of view.
using System;
using System.Globalization;
using System.Runtime.InteropServices;

namespace EARTHLib
{
    [ProgId("GoogleEarth.CameraInfoGE")]
    public class CameraInfoGE
    {
        public double FocusPointLatitude { get; set; }
        public double FocusPointLongitude { get; set; }
        public double FocusPointAltitude { get; set; }
        public int FocusPointAltitudeMode { get; set; } = 1;
        public double Range { get; set; }
        public double Tilt { get; set; }
        public double Azimuth { get; set; }

        internal CameraInfoGE Copy() => (CameraInfoGE)MemberwiseClone();
    }

    public class PointOnTerrainGE
    {
        public double Latitude { get; set; }
        public double Longitude { get; set; }
        public double Altitude { get; set; }
        public int ProjectedOntoGlobe { get; set; } = 1;
        public int ZeroElevationExaggeration { get; set; }
    }

    [ProgId("GoogleEarth.ApplicationGE")]
    public class ApplicationGE
    {
        private static readonly object Gate = new object();
        private static CameraInfoGE view;
        /// <summary>The viewer's main window, titled "Google Earth" (AppActivate looks for it); shown and hidden once.</summary>
        private static System.Windows.Forms.Form window;

        public ApplicationGE()
        {
            lock (Gate)
            {
                if (window == null)
                {
                    window = new System.Windows.Forms.Form { Text = "Google Earth", ShowInTaskbar = false };
                    window.Show();
                    window.Hide();
                }
                if (view != null) return;
                view = new CameraInfoGE { FocusPointLatitude = 37.9838, FocusPointLongitude = 23.7275, Range = 1500 };
                var p = (Environment.GetEnvironmentVariable("GOOGLE_EARTH_VIEW") ?? "").Split(',');
                if (p.Length == 3)
                {
                    view.FocusPointLatitude = double.Parse(p[0], CultureInfo.InvariantCulture);
                    view.FocusPointLongitude = double.Parse(p[1], CultureInfo.InvariantCulture);
                    view.Range = double.Parse(p[2], CultureInfo.InvariantCulture);
                }
            }
        }

        public bool IsInitialized => true;
        public bool IsOnline => true;
        /// <summary>The globe is drawn at once.</summary>
        public int StreamingProgressPercentage => 100;
        /// <summary>No native window here.</summary>
        public int GetRenderHwnd() => 0;
        public int GetMainHwnd() => 0;

        public CameraInfoGE GetCamera(int considerTerrain)
        {
            lock (Gate) return view.Copy();
        }

        /// <summary>Moves the view (at once, whatever the speed).</summary>
        public void SetCamera(CameraInfoGE camera, double speed)
        {
            lock (Gate) view = camera.Copy();
        }

        public void SetCameraParams(double lat, double lon, double alt, int altMode, double range, double tilt, double azimuth, double speed)
        {
            SetCamera(new CameraInfoGE { FocusPointLatitude = lat, FocusPointLongitude = lon, FocusPointAltitude = alt, FocusPointAltitudeMode = altMode, Range = range, Tilt = tilt, Azimuth = azimuth }, speed);
        }

        /// <summary>
        /// The ground point under a place of the render window given from -1 to 1 (left to right, bottom to top),
        /// for a view straight down (tilt and azimuth are not drawn).
        /// </summary>
        public PointOnTerrainGE GetPointOnTerrainFromScreenCoords(double screenX, double screenY)
        {
            CameraInfoGE c = GetCamera(0);
            var area = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea;
            double halfWidth = c.Range * Math.Tan(Math.PI / 6);
            double halfHeight = halfWidth * area.Height / area.Width;
            const double metresPerDegree = 111320;
            return new PointOnTerrainGE
            {
                Latitude = c.FocusPointLatitude + screenY * halfHeight / metresPerDegree,
                Longitude = c.FocusPointLongitude + screenX * halfWidth / (metresPerDegree * Math.Cos(c.FocusPointLatitude * Math.PI / 180)),
            };
        }
    }
}
