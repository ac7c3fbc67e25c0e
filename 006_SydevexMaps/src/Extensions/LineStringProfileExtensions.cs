using System.Collections.Generic;
using NetTopologySuite.Geometries;

namespace Sydevex.Maps.Extensions
{
    public static class LineStringProfileExtensions
    {
        /// <summary>
        /// The section's long profile: each vertex becomes (chainage, Z), where the chainage is the 2D
        /// distance along the section from its start. A vertex without Z breaks the profile, so each
        /// unbroken run of two or more vertices with Z is one line. Example: (0,0,10)-(3,4,12)-(6,8,NaN)-
        /// (9,12,15)-(12,16,11) gives (0,10)-(5,12) and (15,15)-(20,11).
        /// </summary>
        public static IEnumerable<LineString> GetProfile(this LineString section)
        {
            var factory = section.Factory;
            var run = new List<Coordinate>();
            double chainage = 0;
            var coords = section.Coordinates;
            for (int i = 0; i < coords.Length; i++)
            {
                if (i > 0) chainage += coords[i - 1].Distance(coords[i]);
                if (double.IsNaN(coords[i].Z))
                {
                    if (run.Count > 1) yield return factory.CreateLineString(run.ToArray());
                    run = new List<Coordinate>();
                }
                else
                {
                    run.Add(new Coordinate(chainage, coords[i].Z));
                }
            }
            if (run.Count > 1) yield return factory.CreateLineString(run.ToArray());
        }
    }
}
