// Stands in for Autodesk.AutoCAD.EditorInput.Editor.DrawVector (added for 008 TopoWebMaps): a temporary
// vector on the drawing window, gone at the next regen; the stand-in writes it to the command line.
using System.Globalization;
using Autodesk.AutoCAD.Geometry;

namespace Autodesk.AutoCAD.EditorInput
{
    public sealed partial class Editor
    {
        public void DrawVector(Point3d from, Point3d to, int color, bool drawHighlighted) =>
            CommandLine.Out.WriteLine(string.Format(CultureInfo.InvariantCulture, "\n[vector color {0}{1}] {2}-{3}", color, drawHighlighted ? " highlighted" : "", from, to));
    }
}
