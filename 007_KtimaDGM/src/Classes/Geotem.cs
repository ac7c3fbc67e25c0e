using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Colors;

namespace KtimaDGM.Classes
{
    /// <summary>The kind of survey diagram being drawn.</summary>
    public enum TopoTypeEnum
    {
        Topo,
        dgmPraksi,
        dgmDiorthosi
    }

    /// <summary>The orientation wanted of a parcel's outer ring.</summary>
    public enum DirectionEnum
    {
        Clockwise,
        CounterClockwise
    }

    /// <summary>A parcel (γεωτεμάχιο): its geometry and its codes (ΚΑΕΚ).</summary>
    public class Geotem
    {
        public enum GeotemTypeEnum
        {
            GENERIC,
            PST_KAEK,
            DGM_PROP_FINAL
        }

        public IGeometry Poly { get; set; }

        public List<string> Codes { get; set; } = new List<string>();

        /// <summary>The codes joined with "/": a parcel made of several has a combined code.</summary>
        public string Code => string.Join("/", Codes);

        public double Area => Poly == null ? 0 : Poly.Area;

        public GeotemTypeEnum GeotemType { get; set; }
    }

    /// <summary>One row of the initial and final areas table.</summary>
    public class StartEndGeotem
    {
        public string StartCodes { get; set; }
        public string FinalCodes { get; set; }
        public double StartingArea { get; set; }
        public double EndingArea { get; set; }
    }

    /// <summary>The cadastre's standard layers with their colours.</summary>
    public class LayerWithColor
    {
        public LayerWithColor(string layerName, short colorIndex)
        {
            LayerName = layerName;
            CadColor = Color.FromColorIndex(ColorMethod.ByAci, colorIndex);
        }

        public string LayerName { get; }

        public Color CadColor { get; }

        private static readonly (string, short)[] Standard =
        {
            ("BOUND_IMPL", 1), ("BOUND_UNIMPL", 11), ("DBOUND_RYM", 140), ("DBOUND_AIG", 150), ("DBOUND_PRL", 160),
            ("DBOUND_PAIG", 170), ("DBOUND_REM", 180), ("DBOUND_APAL", 190), ("DBOUND_PROP", 200), ("ROAD", 8),
            ("OT", 9), ("PST_KAEK", 6), ("TOPO_PROP", 5), ("TOPO_PROP_NEW", 150), ("LINE_XM", 30), ("BLD", 163),
            ("VST", 84), ("EAS", 94), ("MINE", 44), ("LINE_XM_VST", 34), ("VST_FINAL", 2), ("EAS_FINAL", 92),
            ("MINE_FINAL", 42), ("DGM_PROP_FINAL", 2), ("AREA_A", 3), ("AREA_D", 4), ("OBJ", 7),
            ("AREA_A-labels", 3), ("AREA_D-labels", 4),
        };

        public static IEnumerable<LayerWithColor> GetLayerWithColors()
        {
            return Standard.Select(x => new LayerWithColor(x.Item1, x.Item2)).ToList();
        }
    }
}
