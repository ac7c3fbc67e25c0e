// Stands in for Autodesk.AutoCAD.Colors (Color, ColorMethod).
namespace Autodesk.AutoCAD.Colors
{
    public enum ColorMethod : byte { ByBlock = 193, ByLayer = 192, ByColor = 194, ByAci = 195, ByPen = 196, Foreground = 197, None = 200 }

    public sealed partial class Color
    {
        public ColorMethod ColorMethod { get; }
        public short ColorIndex { get; }
        public byte Red { get; }
        public byte Green { get; }
        public byte Blue { get; }

        private Color(ColorMethod method, short index, byte r = 0, byte g = 0, byte b = 0) { ColorMethod = method; ColorIndex = index; Red = r; Green = g; Blue = b; }

        /// <summary>Method and index are kept as given (ByLayer is usually index 256, ByBlock 0).</summary>
        public static Color FromColorIndex(ColorMethod method, short index) => new Color(method, index);

        public static Color FromRgb(byte r, byte g, byte b) => new Color(ColorMethod.ByColor, -1, r, g, b);
        public bool IsByLayer => ColorMethod == ColorMethod.ByLayer;
        public bool IsByBlock => ColorMethod == ColorMethod.ByBlock;
        public bool IsByAci => ColorMethod == ColorMethod.ByAci;

        public override bool Equals(object o) => o is Color c && c.ColorMethod == ColorMethod && c.ColorIndex == ColorIndex && c.Red == Red && c.Green == Green && c.Blue == Blue;
        public override int GetHashCode() => (int)ColorMethod * 1000 + ColorIndex;
        public override string ToString() => IsByLayer ? "BYLAYER" : IsByBlock ? "BYBLOCK" : ColorMethod == ColorMethod.ByColor ? $"{Red},{Green},{Blue}" : ColorIndex.ToString();
    }
}
