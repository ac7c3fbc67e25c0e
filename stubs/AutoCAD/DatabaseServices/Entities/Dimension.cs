// Stands in for Autodesk.AutoCAD.DatabaseServices Dimension and AlignedDimension: the measured distance
// and the dimension variables the callers set; the shown text is Dimpost with "<>" replaced by the
// measurement (Dimdec decimals, Dimdsep separator).
using System;
using System.Globalization;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Runtime;

namespace Autodesk.AutoCAD.DatabaseServices
{
    public abstract class Dimension : Entity
    {
        private ObjectId dimensionStyle;
        private string dimensionText = "", dimpost = "";
        private bool suppressTrailingZeros, dimsd1, dimsd2, dimse1, dimse2, dimtix, dimtoh = true, dimtih = true;
        private double dimtxt = 0.18;
        private char dimdsep = '.';
        private int dimtad, dimdec = 4;

        /// <summary>
        /// The style id is only stored and no dimension variable is read from it, so every variable
        /// starts from the fixed field values above; AutoCAD takes any variable that is not
        /// overridden from the style record.
        /// </summary>
        public ObjectId DimensionStyle { get => dimensionStyle; set => Set(ref dimensionStyle, value); }
        public string DimensionText { get => dimensionText; set => Set(ref dimensionText, value ?? ""); }
        public string Dimpost { get => dimpost; set => Set(ref dimpost, value ?? ""); }
        public bool SuppressTrailingZeros { get => suppressTrailingZeros; set => Set(ref suppressTrailingZeros, value); }
        public double Dimtxt { get => dimtxt; set => Set(ref dimtxt, value); }
        public bool Dimsd1 { get => dimsd1; set => Set(ref dimsd1, value); }
        public bool Dimsd2 { get => dimsd2; set => Set(ref dimsd2, value); }
        public bool Dimse1 { get => dimse1; set => Set(ref dimse1, value); }
        public bool Dimse2 { get => dimse2; set => Set(ref dimse2, value); }
        public char Dimdsep { get => dimdsep; set => Set(ref dimdsep, value); }
        public int Dimtad { get => dimtad; set => Set(ref dimtad, value); }
        public bool Dimtix { get => dimtix; set => Set(ref dimtix, value); }
        public int Dimdec { get => dimdec; set => Set(ref dimdec, value); }
        public bool Dimtoh { get => dimtoh; set => Set(ref dimtoh, value); }
        public bool Dimtih { get => dimtih; set => Set(ref dimtih, value); }

        public abstract double Measurement { get; }

        /// <summary>Stand-in only: the text the dimension shows.</summary>
        public string FormattedText
        {
            get
            {
                var value = Math.Round(Measurement, dimdec).ToString("F" + dimdec, CultureInfo.InvariantCulture);
                if (suppressTrailingZeros && value.Contains(".")) value = value.TrimEnd('0').TrimEnd('.');
                value = value.Replace('.', dimdsep);
                var text = dimensionText == "" ? "<>" : dimensionText;
                if (dimpost != "") text = text.Replace("<>", dimpost.Contains("<>") ? dimpost : "<>" + dimpost);
                return text.Replace("<>", value);
            }
        }
    }

    [RXName("AcDbAlignedDimension", Dxf = "DIMENSION")]
    public class AlignedDimension : Dimension
    {
        private Point3d xLine1, xLine2, dimLine;
        public AlignedDimension() { }
        public AlignedDimension(Point3d xLine1Point, Point3d xLine2Point, Point3d dimensionLinePoint, string dimensionText, ObjectId dimensionStyle)
        {
            xLine1 = xLine1Point; xLine2 = xLine2Point; dimLine = dimensionLinePoint;
            DimensionText = dimensionText; DimensionStyle = dimensionStyle;
        }
        public Point3d XLine1Point { get => xLine1; set => Set(ref xLine1, value); }
        public Point3d XLine2Point { get => xLine2; set => Set(ref xLine2, value); }
        public Point3d DimLinePoint { get => dimLine; set => Set(ref dimLine, value); }
        public override double Measurement => xLine1.DistanceTo(xLine2);
        /// <summary>
        /// The extents here cover only the two extension-line points and the dimension-line point;
        /// AutoCAD's extents also take in the dimension text and the arrowheads.
        /// </summary>
        public override Extents3d GeometricExtents => Extents3d.Of(xLine1, xLine2, dimLine);
        public override void TransformBy(Matrix3d m) { XLine1Point = xLine1.TransformBy(m); XLine2Point = xLine2.TransformBy(m); DimLinePoint = dimLine.TransformBy(m); }
        internal override string Describe() => "\"" + FormattedText + "\" " + F(xLine1) + "-" + F(xLine2);
    }
}
