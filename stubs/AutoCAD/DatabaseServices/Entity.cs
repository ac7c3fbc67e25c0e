// Stands in for Autodesk.AutoCAD.DatabaseServices.Entity and Curve, and the text/segment enums.
using System;
using System.Globalization;
using System.Linq;
using Autodesk.AutoCAD.Colors;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Runtime;

namespace Autodesk.AutoCAD.DatabaseServices
{
    public abstract partial class Entity : DBObject
    {
        private string layer = "0";
        private Color color = Color.FromColorIndex(ColorMethod.ByLayer, 256);
        private string linetype = "ByLayer";
        private double linetypeScale = 1.0;
        private LineWeight lineWeight = LineWeight.ByLayer;
        private bool visible = true;
        // The drawing whose layer a clone (not in any database) keeps, as the CAD's clone does.
        [NonSerialized] private Database layerDb;

        /// <summary>In a database the layer must exist there (eKeyNotFound otherwise).</summary>
        public string Layer
        {
            get => layer;
            set { if (db != null) CheckLayer(db, value); Set(ref layer, value); }
        }
        public ObjectId LayerId
        {
            get { var d = db ?? layerDb; return d == null ? ObjectId.Null : ((LayerTable)d.Get(d.LayerTableId)).Lookup(layer); }
            set { if (db == null) layerDb = value.db; Layer = ((LayerTableRecord)value.db.Get(value)).Name; }
        }

        public override object Clone()
        {
            var c = (Entity)base.Clone();
            c.layerDb = db ?? layerDb;
            return c;
        }
        public Color Color { get => color; set => Set(ref color, value); }
        public int ColorIndex { get => color.ColorIndex; set => Color = Color.FromColorIndex(ColorMethod.ByAci, (short)value); }
        public string Linetype { get => linetype; set => Set(ref linetype, value); }
        public double LinetypeScale { get => linetypeScale; set => Set(ref linetypeScale, value); }
        public LineWeight LineWeight { get => lineWeight; set => Set(ref lineWeight, value); }
        public bool Visible { get => visible; set => Set(ref visible, value); }
        public ObjectId BlockId => OwnerId;

        internal void CheckLayer(Database d, string name = null)
        {
            name = name ?? layer;
            if (!((LayerTable)d.Get(d.LayerTableId)).Has(name)) throw new Runtime.Exception(ErrorStatus.KeyNotFound, "layer " + name);
        }

        internal bool IsOnLockedLayer()
        {
            var id = LayerId;
            return !id.IsNull && ((LayerTableRecord)db.Get(id)).IsLocked;
        }

        /// <summary>The current layer and the default properties of the working drawing.</summary>
        public void SetDatabaseDefaults() => SetDatabaseDefaults(db ?? HostApplicationServices.WorkingDatabase);
        public void SetDatabaseDefaults(Database d)
        {
            // This stub sets color, linetype, linetype scale and lineweight to fixed ByLayer
            // values and takes only the layer from the drawing (when CLAYER is set), whereas
            // AutoCAD takes all of them from the drawing's current settings such as CECOLOR,
            // CELTYPE, CELTSCALE and CELWEIGHT.
            if (d != null && !d.Clayer.IsNull) Layer = ((LayerTableRecord)d.Get(d.Clayer)).Name;
            Color = Color.FromColorIndex(ColorMethod.ByLayer, 256);
            Linetype = "ByLayer"; LinetypeScale = 1.0; LineWeight = LineWeight.ByLayer;
        }

        public void SetPropertiesFrom(Entity e)
        {
            // Visible is not copied in this stub, unlike AutoCAD, which also copies the source
            // entity's visibility.
            Layer = e.Layer; Color = e.Color; Linetype = e.Linetype; LinetypeScale = e.LinetypeScale; LineWeight = e.LineWeight;
        }

        /// <summary>Box around the entity; types without geometry throw eNotApplicable.</summary>
        public virtual Extents3d GeometricExtents => throw new Runtime.Exception(ErrorStatus.NotApplicable, GetRXClass().Name + " has no extents");

        public virtual void TransformBy(Matrix3d m) => throw new Runtime.Exception(ErrorStatus.NotApplicable, GetRXClass().Name + ".TransformBy");

        public virtual void Explode(DBObjectCollection entitySet) => throw new Runtime.Exception(ErrorStatus.NotApplicable, GetRXClass().Name + ".Explode");

        internal static string F(double v) => Math.Round(v, 4).ToString(CultureInfo.InvariantCulture);
        internal static string F(Point3d p) => "(" + F(p.X) + "," + F(p.Y) + (p.Z == 0 ? "" : "," + F(p.Z)) + ")";
    }

    public abstract class Curve : Entity
    {
        public virtual Point3d StartPoint { get => throw new Runtime.Exception(ErrorStatus.NotApplicable); set => throw new Runtime.Exception(ErrorStatus.NotApplicable); }
        public virtual Point3d EndPoint { get => throw new Runtime.Exception(ErrorStatus.NotApplicable); set => throw new Runtime.Exception(ErrorStatus.NotApplicable); }
        public virtual bool Closed { get => false; set => throw new Runtime.Exception(ErrorStatus.NotApplicable); }
        public virtual double Area => 0;
        public virtual bool IsPlanar => true;
    }

    public enum SegmentType { Line = 0, Arc = 1, Coincident = 2, Point = 3, Empty = 4 }
    public enum Poly2dType { SimplePoly = 0, FitCurvePoly = 1, QuadSplinePoly = 2, CubicSplinePoly = 3 }
    public enum Poly3dType { SimplePoly = 0, QuadSplinePoly = 1, CubicSplinePoly = 2 }
    public enum TextHorizontalMode { TextLeft = 0, TextCenter = 1, TextRight = 2, TextAlign = 3, TextMid = 4, TextFit = 5 }
    public enum TextVerticalMode { TextBase = 0, TextBottom = 1, TextVerticalMid = 2, TextTop = 3 }
    public enum AttachmentPoint
    {
        TopLeft = 1, TopCenter = 2, TopRight = 3, MiddleLeft = 4, MiddleCenter = 5, MiddleRight = 6,
        BottomLeft = 7, BottomCenter = 8, BottomRight = 9, BaseLeft = 10, BaseCenter = 11, BaseRight = 12,
        BaseAlign = 13, BottomAlign = 14, MiddleAlign = 15, TopAlign = 16, BaseFit = 17, BottomFit = 18,
        MiddleFit = 19, TopFit = 20, BaseMid = 21, BottomMid = 22, MiddleMid = 23, TopMid = 24
    }
}
