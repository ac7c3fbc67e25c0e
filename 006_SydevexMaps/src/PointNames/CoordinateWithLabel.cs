using NetTopologySuite.Geometries;

namespace Sydevex.Maps.PointNames
{
    /// <summary>
    /// A named point and where its label goes: the label text, the label's centre, its layer, text
    /// height and style, and whether it collides with another label (null when not checked).
    /// Equality is the coordinate's own (2D position), so two labels at one spot count as one.
    /// </summary>
    public class CoordinateWithLabel : Coordinate
    {
        public CoordinateWithLabel() { }

        public CoordinateWithLabel(double x, double y, string label) : base(x, y)
        {
            Label = label;
            LabelCenter = new Coordinate(x, y);
        }

        public string Label { get; set; }
        public Coordinate LabelCenter { get; set; }
        public string Layer { get; set; } = "0";
        public double Height { get; set; } = 1.3;
        public string TextStyle { get; set; } = "Standard";
        public bool? Collides { get; set; }
    }
}
