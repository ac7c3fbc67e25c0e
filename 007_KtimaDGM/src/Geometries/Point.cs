using System.Collections.Generic;
using NetTopologySuite.Geometries;

namespace KtimaDGM.Geometries
{
    /// <summary>The drawing layer of a named survey point (its name is the layer name).</summary>
    public enum PointLayerEnum
    {
        σημείο_TOPO_PROP,
        σημείο_τομής,
        σημείο_DGM_PROP_FINAL,
        σημείο_GENERIC,
        σημείο_BLD,
        σημείο_DASIKA,
        σημείο_Rest
    }

    public enum AngleUnits
    {
        Degrees,
        Grads,
        Radians
    }

    /// <summary>The name of a point and where it is written.</summary>
    public class PointLabel
    {
        public PointLabel(string text, Coordinate labelCenter)
        {
            Text = text;
            LabelCenter = labelCenter;
        }

        public string Text { get; set; }

        public Coordinate LabelCenter { get; set; }

        /// <summary>True when the label would overlap another label.</summary>
        public bool Collides { get; set; }
    }

    /// <summary>A named survey point: a coordinate with its label and its layer.</summary>
    public class Point : Coordinate
    {
        public Point(double x, double y, string name, PointLayerEnum layer = PointLayerEnum.σημείο_GENERIC) : base(x, y)
        {
            Label = new PointLabel(name, new Coordinate(x, y));
            PointLayer = layer;
        }

        public PointLabel Label { get; }

        public PointLayerEnum PointLayer { get; set; }
    }

    /// <summary>Points within the tolerance of each other are equal (a constant hash keeps a HashSet correct).</summary>
    public class PointEqualityComparer : IEqualityComparer<Point>
    {
        private readonly double _tolerance;

        public PointEqualityComparer(double tolerance)
        {
            _tolerance = tolerance;
        }

        public bool Equals(Point x, Point y)
        {
            if (ReferenceEquals(x, y)) return true;
            if (x is null || y is null) return false;
            return x.Equals2D(y, _tolerance);
        }

        public int GetHashCode(Point obj) => 0;
    }
}
