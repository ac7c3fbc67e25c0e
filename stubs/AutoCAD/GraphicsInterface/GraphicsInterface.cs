// Stands in for Autodesk.AutoCAD.GraphicsInterface (Drawable, FontDescriptor).
using Autodesk.AutoCAD.Runtime;

namespace Autodesk.AutoCAD.GraphicsInterface
{
    /// <summary>
    /// This Drawable is empty, unlike AutoCAD's, which declares drawing members such as WorldDraw.
    /// </summary>
    public abstract class Drawable : RXObject { }

    public struct FontDescriptor
    {
        public string TypeFace { get; }
        public bool Bold { get; }
        public bool Italic { get; }
        public int CharacterSet { get; }
        public int PitchAndFamily { get; }
        public FontDescriptor(string typeFace, bool bold, bool italic, int characterSet, int pitchAndFamily)
        { TypeFace = typeFace; Bold = bold; Italic = italic; CharacterSet = characterSet; PitchAndFamily = pitchAndFamily; }
    }
}
