// Stands in for Autodesk.AutoCAD.DatabaseServices RasterImage, RasterImageDef, DBDictionary and Group, and
// Autodesk.AutoCAD.Geometry.CoordinateSystem3d / Point2dCollection (added for 008 TopoWebMaps).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Runtime;

namespace Autodesk.AutoCAD.Geometry
{
    public struct CoordinateSystem3d
    {
        public Point3d Origin { get; }
        public Vector3d Xaxis { get; }
        public Vector3d Yaxis { get; }
        public Vector3d Zaxis => Xaxis.CrossProduct(Yaxis);
        public CoordinateSystem3d(Point3d origin, Vector3d xAxis, Vector3d yAxis) { Origin = origin; Xaxis = xAxis; Yaxis = yAxis; }
    }

    public class Point2dCollection : System.Collections.ObjectModel.Collection<Point2d>
    {
        public Point2dCollection() { }
        public Point2dCollection(Point2d[] points) { foreach (var p in points) Add(p); }
    }
}

namespace Autodesk.AutoCAD.DatabaseServices
{
    /// <summary>A dictionary of named objects (the image and group dictionaries of a drawing).</summary>
    [RXName("AcDbDictionary")]
    public class DBDictionary : DBObject, IEnumerable
    {
        internal Dictionary<string, ObjectId> entries = new Dictionary<string, ObjectId>(StringComparer.OrdinalIgnoreCase);

        public bool Contains(string name) => entries.TryGetValue(name, out var id) && !id.IsErased;
        public bool Contains(ObjectId id) => entries.ContainsValue(id);
        public int Count => entries.Count;
        public ObjectId GetAt(string name) => entries.TryGetValue(name, out var id) ? id : throw new Runtime.Exception(ErrorStatus.KeyNotFound, name);

        /// <summary>Adds the object to the drawing (if new) under the name and returns its id.</summary>
        public ObjectId SetAt(string name, DBObject value)
        {
            AssertWriteEnabled();
            var id = value.db == null ? db.AddObject(value, ObjectId) : value.ObjectId;
            entries[name] = id;
            return id;
        }

        public void Remove(string name) { AssertWriteEnabled(); entries.Remove(name); }

        /// <summary>
        /// Enumerates DictionaryEntry pairs of name and ObjectId in this stub, and erased entries
        /// are included. AutoCAD's DBDictionary yields DBDictionaryEntry items instead.
        /// </summary>
        public IEnumerator GetEnumerator() => entries.Select(e => new DictionaryEntry(e.Key, e.Value)).ToList().GetEnumerator();

        /// <summary>Stand-in only: the drawing's named dictionaries (ACAD_IMAGE_DICT, ACAD_GROUP), made on first use.</summary>
        private static readonly ConditionalWeakTable<Database, Dictionary<string, ObjectId>> named = new ConditionalWeakTable<Database, Dictionary<string, ObjectId>>();
        internal static ObjectId Named(Database d, string name, bool create)
        {
            var map = named.GetOrCreateValue(d);
            if (map.TryGetValue(name, out var id)) return id;
            if (!create) return ObjectId.Null;
            return map[name] = d.AddObject(new DBDictionary(), ObjectId.Null);
        }
    }

    /// <summary>A named set of entities.</summary>
    [RXName("AcDbGroup")]
    public class Group : DBObject
    {
        private string name = "";
        private bool selectable = true;
        internal List<ObjectId> ids = new List<ObjectId>();
        public Group() { }
        public Group(string name, bool selectable) { this.name = name; this.selectable = selectable; }
        public string Name { get => name; set => Set(ref name, value); }
        public bool Selectable { get => selectable; set => Set(ref selectable, value); }
        public int NumEntities => ids.Count;
        public void Append(ObjectId id) { AssertWriteEnabled(); ids.Add(id); }
        public void Append(ObjectIdCollection ids) { foreach (ObjectId id in ids) Append(id); }
        public ObjectId[] GetAllEntityIds() => ids.ToArray();
        internal override string Describe() => name + " (" + ids.Count + " entities)";
    }

    /// <summary>An image file attached to the drawing. Load reads the image's pixel size with System.Drawing.</summary>
    [RXName("AcDbRasterImageDef")]
    public class RasterImageDef : DBObject
    {
        private string sourceFileName = "";
        private Vector2d size;
        private bool loaded;

        public string SourceFileName { get => sourceFileName; set => Set(ref sourceFileName, value); }
        public string ActiveFileName => sourceFileName;
        public bool IsLoaded => loaded;
        /// <summary>Width and height in pixels, once loaded.</summary>
        public Vector2d Size => size;
        /// <summary>
        /// Always (1,1) in this stub. AutoCAD reports the resolution stored in the image file.
        /// </summary>
        public Vector2d ResolutionMMPerPixel => new Vector2d(1, 1);

        public void Load()
        {
            AssertWriteEnabled();
            try
            {
                var jp2 = Jp2Header.Size(sourceFileName);
                if (jp2 != null) size = jp2.Value;
                else using (var img = System.Drawing.Image.FromFile(sourceFileName))
                    size = new Vector2d(img.Width, img.Height);
                loaded = true;
            }
            catch (System.Exception e) when (!(e is Runtime.Exception))
            {
                throw new Runtime.Exception(ErrorStatus.InvalidInput, "cannot read image " + sourceFileName);
            }
        }
        /// <summary>
        /// The modifyDatabase argument is ignored and no write check is made. Only the loaded flag
        /// is cleared, so Size keeps its last value.
        /// </summary>
        public void Unload(bool modifyDatabase) => loaded = false;

        public static ObjectId GetImageDictionary(Database db) => DBDictionary.Named(db, "ACAD_IMAGE_DICT", false);
        public static ObjectId CreateImageDictionary(Database db) => DBDictionary.Named(db, "ACAD_IMAGE_DICT", true);
        internal override string Describe() => sourceFileName;
    }

    /// <summary>
    /// An image placed in the drawing: Orientation's origin is the lower-left corner and its axes the whole
    /// bottom and left edges. Pixel space has the upper-left pixel's centre at (0,0), columns to the right and
    /// rows downward (AutoCAD's convention).
    /// </summary>
    [RXName("AcDbRasterImage", Dxf = "IMAGE")]
    public class RasterImage : Entity
    {
        private ObjectId imageDefId;
        private CoordinateSystem3d orientation = new CoordinateSystem3d(Point3d.Origin, Vector3d.XAxis, Vector3d.YAxis);
        private bool showImage = true;
        private List<Point2d> clip;
        private static bool reactors;

        public ObjectId ImageDefId { get => imageDefId; set => Set(ref imageDefId, value); }
        public CoordinateSystem3d Orientation { get => orientation; set => Set(ref orientation, value); }
        public bool ShowImage { get => showImage; set => Set(ref showImage, value); }
        public bool IsClipped => clip != null;

        private RasterImageDef Def => imageDefId.IsNull ? null : (RasterImageDef)imageDefId.db.Get(imageDefId);
        public string Name => Def == null ? "" : System.IO.Path.GetFileNameWithoutExtension(Def.SourceFileName);
        /// <summary>The image file's path, as the definition holds it.</summary>
        public string Path => Def?.ActiveFileName ?? "";
        public double ImageWidth => Def?.Size.X ?? 0;
        public double ImageHeight => Def?.Size.Y ?? 0;
        public double Width => orientation.Xaxis.Length;
        public double Height => orientation.Yaxis.Length;

        /// <summary>
        /// Only stores a flag in this stub, and no image reads it. In AutoCAD it turns on the
        /// reactors that keep images tied to their definitions.
        /// </summary>
        public static void EnableReactors(bool enable) => reactors = enable;
        public void AssociateRasterDef(RasterImageDef def) { if (def.db != null) ImageDefId = def.ObjectId; }

        public Matrix3d PixelToModelTransform
        {
            get
            {
                double w = ImageWidth > 0 ? ImageWidth : 1, h = ImageHeight > 0 ? ImageHeight : 1;
                Vector3d col = orientation.Xaxis / w, row = orientation.Yaxis / (-h);
                var upperLeftCentre = orientation.Origin + orientation.Yaxis + col * 0.5 + row * 0.5;
                return Matrix3d.AlignCoordinateSystem(Point3d.Origin, Vector3d.XAxis, Vector3d.YAxis, Vector3d.ZAxis,
                    upperLeftCentre, col, row, col.CrossProduct(row).GetNormal());
            }
        }

        /// <summary>The clip outline in pixel space, closed (5 points); the whole image unless clipped.</summary>
        public Point2dCollection GetClipBoundary()
        {
            if (clip != null) return new Point2dCollection(clip.ToArray());
            double w = ImageWidth - 0.5, h = ImageHeight - 0.5;
            return new Point2dCollection(new[] { new Point2d(-0.5, -0.5), new Point2d(w, -0.5), new Point2d(w, h), new Point2d(-0.5, h), new Point2d(-0.5, -0.5) });
        }

        /// <summary>
        /// The clip type is ignored in this stub and the points are kept exactly as given. AutoCAD
        /// treats Rectangle and Poly boundaries differently.
        /// </summary>
        public void SetClipBoundary(ClipBoundaryType type, Point2dCollection points) { AssertWriteEnabled(); clip = points.ToList(); }
        public void SetClipBoundaryToWholeImage() { AssertWriteEnabled(); clip = null; }

        private Point3d[] Corners => new[] { orientation.Origin, orientation.Origin + orientation.Xaxis, orientation.Origin + orientation.Xaxis + orientation.Yaxis, orientation.Origin + orientation.Yaxis };
        public override Extents3d GeometricExtents => Extents3d.Of(Corners);

        public override void TransformBy(Matrix3d m)
        {
            var o = orientation.Origin.TransformBy(m);
            Orientation = new CoordinateSystem3d(o, (orientation.Origin + orientation.Xaxis).TransformBy(m) - o, (orientation.Origin + orientation.Yaxis).TransformBy(m) - o);
        }

        internal override string Describe() => Name + " " + F(orientation.Origin) + " " + F(orientation.Origin + orientation.Xaxis + orientation.Yaxis) + (showImage ? "" : " (frame only)");
    }

    public enum ClipBoundaryType { Invalid = 0, Rectangle = 1, Poly = 2 }
}
