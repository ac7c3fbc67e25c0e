// Stands in for Autodesk.AutoCAD.Colors.Color's comparison operators and System.Drawing conversions
// (added for 008 TopoWebMaps). ACI colours convert through the first nine standard colours, grey otherwise.
namespace Autodesk.AutoCAD.Colors
{
    public sealed partial class Color
    {
        private static readonly System.Drawing.Color[] aci =
        {
            System.Drawing.Color.Black, System.Drawing.Color.Red, System.Drawing.Color.Yellow, System.Drawing.Color.Lime,
            System.Drawing.Color.Cyan, System.Drawing.Color.Blue, System.Drawing.Color.Magenta, System.Drawing.Color.White,
            System.Drawing.Color.FromArgb(128, 128, 128), System.Drawing.Color.FromArgb(192, 192, 192)
        };

        public static bool operator ==(Color a, Color b) => ReferenceEquals(a, b) || (!ReferenceEquals(a, null) && a.Equals(b));
        public static bool operator !=(Color a, Color b) => !(a == b);

        public static Color FromColor(System.Drawing.Color c) => FromRgb(c.R, c.G, c.B);

        /// <summary>The RGB value: the true colour, or the ACI colour's standard value.</summary>
        public System.Drawing.Color ColorValue =>
            ColorMethod == ColorMethod.ByColor ? System.Drawing.Color.FromArgb(Red, Green, Blue)
            : ColorIndex >= 0 && ColorIndex < aci.Length ? aci[ColorIndex] : System.Drawing.Color.FromArgb(128, 128, 128);
    }
}
