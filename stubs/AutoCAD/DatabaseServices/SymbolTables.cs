// Stands in for Autodesk.AutoCAD.DatabaseServices symbol tables: BlockTable/BlockTableRecord, LayerTable,
// TextStyleTable and ViewTable with their records.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Colors;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.GraphicsInterface;
using Autodesk.AutoCAD.Runtime;

namespace Autodesk.AutoCAD.DatabaseServices
{
    /// <summary>Records are kept in insertion order and looked up by name, ignoring case; erased records
    /// are skipped unless IncludingErased is used.</summary>
    public abstract class SymbolTable : DBObject, IEnumerable
    {
        internal List<ObjectId> records = new List<ObjectId>();

        private IEnumerable<SymbolTableRecord> Live => records.Select(i => (SymbolTableRecord)db.Get(i)).Where(r => !r.IsErased);

        /// <summary>
        /// Erased records never match here, whereas AutoCAD's Has and indexer can also find an
        /// erased record of that name.
        /// </summary>
        internal ObjectId Lookup(string name) =>
            Live.FirstOrDefault(r => string.Equals(r.Name, name, StringComparison.OrdinalIgnoreCase))?.ObjectId ?? ObjectId.Null;

        public bool Has(string name) => !Lookup(name).IsNull;
        public bool Has(ObjectId id) => records.Contains(id) && !id.IsErased;

        public ObjectId this[string name]
        {
            get { var id = Lookup(name); return id.IsNull ? throw new Runtime.Exception(ErrorStatus.KeyNotFound, name) : id; }
        }

        public ObjectId Add(SymbolTableRecord record)
        {
            AssertWriteEnabled();
            return AddRecord(record);
        }

        internal ObjectId AddRecord(SymbolTableRecord record)
        {
            if (string.IsNullOrEmpty(record.Name)) throw new Runtime.Exception(ErrorStatus.InvalidInput, "empty name");
            // A block record named exactly "*U" gets the table's record count appended, e.g. "*U4"
            // when four records are already there; AutoCAD numbers anonymous blocks itself.
            if (record.Name == "*U" && record is BlockTableRecord) record.name = "*U" + records.Count;
            if (Has(record.Name)) throw new Runtime.Exception(ErrorStatus.DuplicateRecordName, record.Name);
            var id = db.AddObject(record, ObjectId);
            records.Add(id);
            return id;
        }

        public IEnumerator GetEnumerator() => Live.Select(r => r.ObjectId).ToList().GetEnumerator();
        public IEnumerable<ObjectId> IncludingErased => records.ToList();
    }

    public abstract class SymbolTableRecord : DBObject
    {
        internal string name = "";
        public string Name { get => name; set => Set(ref name, value); }
        internal override string Describe() => Name;
    }

    [RXName("AcDbBlockTable")] public class BlockTable : SymbolTable { }
    [RXName("AcDbLayerTable")] public class LayerTable : SymbolTable { }
    [RXName("AcDbTextStyleTable")] public class TextStyleTable : SymbolTable { }
    [RXName("AcDbViewTable")] public class ViewTable : SymbolTable { }

    /// <summary>A block definition (or model/paper space): an ordered list of entities.</summary>
    [RXName("AcDbBlockTableRecord")]
    public partial class BlockTableRecord : SymbolTableRecord, IEnumerable
    {
        public const string ModelSpace = "*Model_Space";
        public const string PaperSpace = "*Paper_Space";

        internal List<ObjectId> entities = new List<ObjectId>();
        private Point3d origin;
        private string comments = "";

        public Point3d Origin { get => origin; set => Set(ref origin, value); }
        public string Comments { get => comments; set => Set(ref comments, value ?? ""); }
        public bool IsAnonymous => Name.StartsWith("*U", StringComparison.OrdinalIgnoreCase);
        public bool IsLayout => Name.Equals(ModelSpace, StringComparison.OrdinalIgnoreCase) || Name.Equals(PaperSpace, StringComparison.OrdinalIgnoreCase);
        public bool HasAttributeDefinitions => db != null && db.Entities(this).Any(e => e is AttributeDefinition);

        public ObjectId AppendEntity(Entity entity)
        {
            if (db == null) throw new Runtime.Exception(ErrorStatus.NotInDatabase, "the block must be in a database");
            AssertWriteEnabled();
            entity.CheckLayer(db);
            var id = db.AddObject(entity, ObjectId);
            entities.Add(id);
            return id;
        }

        public IEnumerator GetEnumerator() => entities.Where(i => !i.IsErased).ToList().GetEnumerator();
        public IEnumerable<ObjectId> IncludingErased => entities.ToList();
    }

    [RXName("AcDbLayerTableRecord")]
    public class LayerTableRecord : SymbolTableRecord
    {
        private Color color = Color.FromColorIndex(ColorMethod.ByAci, 7);
        private LineWeight lineWeight = LineWeight.ByLineWeightDefault;
        private bool isFrozen, isLocked, isOff;
        private string description = "";
        public Color Color { get => color; set => Set(ref color, value); }
        public LineWeight LineWeight { get => lineWeight; set => Set(ref lineWeight, value); }
        public bool IsFrozen { get => isFrozen; set => Set(ref isFrozen, value); }
        public bool IsLocked { get => isLocked; set => Set(ref isLocked, value); }
        public bool IsOff { get => isOff; set => Set(ref isOff, value); }
        public string Description { get => description; set => Set(ref description, value); }
    }

    [RXName("AcDbTextStyleTableRecord")]
    public class TextStyleTableRecord : SymbolTableRecord
    {
        private FontDescriptor font;
        private string fileName = "";
        private double textSize, xScale = 1;
        public FontDescriptor Font { get => font; set => Set(ref font, value); }
        public string FileName { get => fileName; set => Set(ref fileName, value); }
        public double TextSize { get => textSize; set => Set(ref textSize, value); }
        public double XScale { get => xScale; set => Set(ref xScale, value); }
    }

    public abstract class AbstractViewTableRecord : SymbolTableRecord
    {
        private Point2d centerPoint;
        private double width = 1, height = 1, viewTwist;
        private Vector3d viewDirection = Vector3d.ZAxis;
        private Point3d target;
        public Point2d CenterPoint { get => centerPoint; set => Set(ref centerPoint, value); }
        public double Width { get => width; set => Set(ref width, value); }
        public double Height { get => height; set => Set(ref height, value); }
        public Vector3d ViewDirection { get => viewDirection; set => Set(ref viewDirection, value); }
        public Point3d Target { get => target; set => Set(ref target, value); }
        public double ViewTwist { get => viewTwist; set => Set(ref viewTwist, value); }
    }

    [RXName("AcDbViewTableRecord")]
    public class ViewTableRecord : AbstractViewTableRecord { }
}
