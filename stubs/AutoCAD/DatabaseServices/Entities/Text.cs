// Stands in for Autodesk.AutoCAD.DatabaseServices DBText, MText, AttributeDefinition and AttributeReference.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Runtime;

namespace Autodesk.AutoCAD.DatabaseServices
{
    /// <summary>Single-line text. Position is kept as set (no AdjustAlignment). Extents assume a stand-in
    /// font whose characters are 0.6 x Height wide.</summary>
    [RXName("AcDbText", Dxf = "TEXT")]
    public class DBText : Entity
    {
        internal const double CharWidth = 0.6;
        private Point3d position, alignmentPoint;
        private string textString = "";
        private double height = 2.5, rotation, widthFactor = 1, oblique;
        private TextHorizontalMode horizontalMode = TextHorizontalMode.TextLeft;
        private TextVerticalMode verticalMode = TextVerticalMode.TextBase;
        private ObjectId textStyleId;

        public Point3d Position { get => position; set => Set(ref position, value); }
        public Point3d AlignmentPoint { get => alignmentPoint; set => Set(ref alignmentPoint, value); }
        public string TextString { get => textString; set => Set(ref textString, value ?? ""); }
        public double Height { get => height; set => Set(ref height, value); }
        public double Rotation { get => rotation; set => Set(ref rotation, value); }
        public double WidthFactor { get => widthFactor; set => Set(ref widthFactor, value); }
        public double Oblique { get => oblique; set => Set(ref oblique, value); }
        public TextHorizontalMode HorizontalMode { get => horizontalMode; set => Set(ref horizontalMode, value); }
        public TextVerticalMode VerticalMode { get => verticalMode; set => Set(ref verticalMode, value); }
        public ObjectId TextStyleId { get => textStyleId; set => Set(ref textStyleId, value); }
        public bool IsDefaultAlignment => horizontalMode == TextHorizontalMode.TextLeft && verticalMode == TextVerticalMode.TextBase;

        private static readonly Dictionary<AttachmentPoint, (TextHorizontalMode, TextVerticalMode)> justify = new Dictionary<AttachmentPoint, (TextHorizontalMode, TextVerticalMode)>
        {
            [AttachmentPoint.BaseLeft] = (TextHorizontalMode.TextLeft, TextVerticalMode.TextBase),
            [AttachmentPoint.BaseCenter] = (TextHorizontalMode.TextCenter, TextVerticalMode.TextBase),
            [AttachmentPoint.BaseRight] = (TextHorizontalMode.TextRight, TextVerticalMode.TextBase),
            [AttachmentPoint.BaseAlign] = (TextHorizontalMode.TextAlign, TextVerticalMode.TextBase),
            [AttachmentPoint.BaseFit] = (TextHorizontalMode.TextFit, TextVerticalMode.TextBase),
            [AttachmentPoint.BaseMid] = (TextHorizontalMode.TextMid, TextVerticalMode.TextBase),
            [AttachmentPoint.BottomLeft] = (TextHorizontalMode.TextLeft, TextVerticalMode.TextBottom),
            [AttachmentPoint.BottomCenter] = (TextHorizontalMode.TextCenter, TextVerticalMode.TextBottom),
            [AttachmentPoint.BottomRight] = (TextHorizontalMode.TextRight, TextVerticalMode.TextBottom),
            [AttachmentPoint.MiddleLeft] = (TextHorizontalMode.TextLeft, TextVerticalMode.TextVerticalMid),
            [AttachmentPoint.MiddleCenter] = (TextHorizontalMode.TextCenter, TextVerticalMode.TextVerticalMid),
            [AttachmentPoint.MiddleRight] = (TextHorizontalMode.TextRight, TextVerticalMode.TextVerticalMid),
            [AttachmentPoint.TopLeft] = (TextHorizontalMode.TextLeft, TextVerticalMode.TextTop),
            [AttachmentPoint.TopCenter] = (TextHorizontalMode.TextCenter, TextVerticalMode.TextTop),
            [AttachmentPoint.TopRight] = (TextHorizontalMode.TextRight, TextVerticalMode.TextTop),
        };

        public AttachmentPoint Justify
        {
            get => justify.Where(kv => kv.Value == (horizontalMode, verticalMode)).Select(kv => kv.Key).DefaultIfEmpty(AttachmentPoint.BaseLeft).First();
            set { if (!justify.TryGetValue(value, out var m)) throw new Runtime.Exception(ErrorStatus.InvalidInput, value.ToString()); HorizontalMode = m.Item1; VerticalMode = m.Item2; }
        }

        public override Extents3d GeometricExtents
        {
            get
            {
                double w = textString.Length * height * CharWidth * widthFactor, h = height;
                var anchor = IsDefaultAlignment ? position : alignmentPoint;
                // TextAlign and TextFit get no offset and keep the 0.6-per-character width from
                // AlignmentPoint. AutoCAD spans such text between Position and AlignmentPoint
                // instead.
                double dx = horizontalMode == TextHorizontalMode.TextCenter || horizontalMode == TextHorizontalMode.TextMid ? -w / 2 : horizontalMode == TextHorizontalMode.TextRight ? -w : 0;
                double dy = horizontalMode == TextHorizontalMode.TextMid || verticalMode == TextVerticalMode.TextVerticalMid ? -h / 2 : verticalMode == TextVerticalMode.TextTop ? -h : 0;
                var rot = Matrix3d.Rotation(rotation, Vector3d.ZAxis, anchor);
                return Extents3d.Of(new[] { (dx, dy), (dx + w, dy), (dx, dy + h), (dx + w, dy + h) }
                    .Select(c => new Point3d(anchor.X + c.Item1, anchor.Y + c.Item2, anchor.Z).TransformBy(rot)).ToArray());
            }
        }

        public override void TransformBy(Matrix3d m)
        {
            var x = Vector3d.XAxis.TransformBy(m);
            Position = position.TransformBy(m); AlignmentPoint = alignmentPoint.TransformBy(m);
            Height = height * m.GetScale(); Rotation = rotation + Math.Atan2(x.Y, x.X);
        }

        internal override string Describe() => "\"" + textString + "\" at " + F(IsDefaultAlignment ? position : alignmentPoint) + " h=" + F(height);
    }

    [RXName("AcDbAttributeDefinition", Dxf = "ATTDEF")]
    public class AttributeDefinition : DBText
    {
        private string tag = "", prompt = "";
        private bool constant, invisible;
        public AttributeDefinition() { }
        public AttributeDefinition(Point3d position, string text, string tag, string prompt, ObjectId style)
        { Position = position; TextString = text; this.tag = tag; this.prompt = prompt; TextStyleId = style; }
        public string Tag { get => tag; set => Set(ref tag, value); }
        public string Prompt { get => prompt; set => Set(ref prompt, value); }
        public bool Constant { get => constant; set => Set(ref constant, value); }
        public bool Invisible { get => invisible; set => Set(ref invisible, value); }
        internal override string Describe() => Tag + " " + base.Describe();
    }

    [RXName("AcDbAttribute", Dxf = "ATTRIB")]
    public class AttributeReference : DBText
    {
        private string tag = "";
        private bool invisible;
        public AttributeReference() { }
        public string Tag { get => tag; set => Set(ref tag, value); }
        public bool Invisible { get => invisible; set => Set(ref invisible, value); }

        /// <summary>Takes the definition's text, tag and properties, placed by the block reference's transform.</summary>
        public void SetAttributeFromBlock(AttributeDefinition definition, Matrix3d blockTransform)
        {
            // Oblique is not copied from the definition in this stub, though AutoCAD's attribute
            // takes it along with the other text properties. TransformBy then applies the block
            // transform's scale and rotation to height and rotation.
            SetPropertiesFrom(definition);
            Tag = definition.Tag; Invisible = definition.Invisible; Visible = definition.Visible;
            TextString = definition.TextString; Height = definition.Height; Rotation = definition.Rotation;
            WidthFactor = definition.WidthFactor; HorizontalMode = definition.HorizontalMode; VerticalMode = definition.VerticalMode;
            TextStyleId = definition.TextStyleId; Position = definition.Position; AlignmentPoint = definition.AlignmentPoint;
            TransformBy(blockTransform);
        }

        internal override string Describe() => Tag + "=" + base.Describe() + (Visible ? "" : " (hidden)");
    }

    /// <summary>Multi-line text. Text is Contents without formatting codes.</summary>
    [RXName("AcDbMText", Dxf = "MTEXT")]
    public class MText : Entity
    {
        private Point3d location;
        private string contents = "";
        private double textHeight = 2.5, width, rotation;
        private AttachmentPoint attachment = AttachmentPoint.TopLeft;
        private ObjectId textStyleId;

        public Point3d Location { get => location; set => Set(ref location, value); }
        public string Contents { get => contents; set => Set(ref contents, value ?? ""); }
        public double TextHeight { get => textHeight; set => Set(ref textHeight, value); }
        public double Width { get => width; set => Set(ref width, value); }
        public double Rotation { get => rotation; set => Set(ref rotation, value); }
        public AttachmentPoint Attachment { get => attachment; set => Set(ref attachment, value); }
        public ObjectId TextStyleId { get => textStyleId; set => Set(ref textStyleId, value); }

        public string Text
        {
            get
            {
                var s = contents.Replace("\\\\", "\u0004").Replace("\\{", "\u0002").Replace("\\}", "\u0003");
                s = s.Replace("\\P", "\n").Replace("\\~", " ");
                s = Regex.Replace(s, @"\\[ACcFfHhQqTtWp][^;]*;", "");
                s = Regex.Replace(s, @"\\[LlOoKk]", "");
                s = s.Replace("{", "").Replace("}", "");
                return s.Replace("\u0004", "\\").Replace("\u0002", "{").Replace("\u0003", "}");
            }
        }

        public override Extents3d GeometricExtents
        {
            get
            {
                var lines = Text.Split('\n');
                double w = width > 0 ? width : lines.Max(l => l.Length) * textHeight * DBText.CharWidth;
                // Lines break only at \P codes. Width is used for the extents but never wraps text
                // as in AutoCAD, and line spacing is fixed at 5/3 of the text height. Example:
                // three lines at height 2.5 give 2.5×(1+2×5/3) ≈ 10.83.
                double h = textHeight * (1 + (lines.Length - 1) * 5.0 / 3);
                int a = (int)attachment - 1;
                double dx = -(a % 3) * w / 2, dy = (a / 3) * h / 2 - h;
                return Extents3d.Of(new Point3d(location.X + dx, location.Y + dy, location.Z), new Point3d(location.X + dx + w, location.Y + dy + h, location.Z));
            }
        }

        internal override string Describe() => "\"" + Text.Replace("\n", "\\n") + "\" at " + F(location) + " h=" + F(textHeight);
    }
}
