// Stands in for BruTile 0.7's BruTile.PreDefined schemas (spherical mercator, EPSG:900913).
namespace BruTile.PreDefined
{
    /// <summary>The world in spherical mercator, 19 levels ("0" to "18"), rows counted from the bottom.</summary>
    public class SphericalMercatorWorldSchema : TileSchema
    {
        private const double HalfWorld = 20037508.342789;

        public SphericalMercatorWorldSchema()
        {
            double unitsPerPixel = 2 * HalfWorld / 256;
            for (int level = 0; level <= 18; level++)
            {
                Resolutions.Add(new Resolution { Id = level.ToString(), UnitsPerPixel = unitsPerPixel });
                unitsPerPixel /= 2;
            }
            Extent = new Extent(-HalfWorld, -HalfWorld, HalfWorld, HalfWorld);
            OriginX = -HalfWorld;
            OriginY = -HalfWorld;
            Axis = AxisDirection.Normal;
            Name = "WorldSphericalMercator";
            Format = "png";
            Srs = "EPSG:900913";
        }
    }

    /// <summary>The same schema with rows counted from the top (Google, OSM, Bing tiles).</summary>
    public class SphericalMercatorInvertedWorldSchema : SphericalMercatorWorldSchema
    {
        public SphericalMercatorInvertedWorldSchema()
        {
            Axis = AxisDirection.InvertedY;
            OriginY = -OriginY;
            Name = "WorldSphericalMercatorInverted";
        }
    }
}
