// Stands in for Autodesk.AutoCAD.DatabaseServices.Database (an in-memory drawing), HostApplicationServices
// and SymbolUtilityServices.
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Runtime;

namespace Autodesk.AutoCAD.DatabaseServices
{
    public partial class Database : DisposableWrapper
    {
        private readonly Dictionary<long, DBObject> objects = new Dictionary<long, DBObject>();
        private long nextHandle = 0x20;

        /// <summary>Stand-in only: objects added, changed or erased by committed transactions since the last
        /// <see cref="TakeChanges"/> (the host lists them after each command).</summary>
        private readonly List<DBObject> changed = new List<DBObject>();

        public TransactionManager TransactionManager { get; }
        public ObjectId BlockTableId { get; }
        public ObjectId LayerTableId { get; }
        public ObjectId TextStyleTableId { get; }
        public ObjectId ViewTableId { get; }
        public ObjectId Clayer { get; set; }
        public ObjectId Textstyle { get; set; }
        public Point3d Extmin { get; private set; } = new Point3d(1e20, 1e20, 1e20);
        public Point3d Extmax { get; private set; } = new Point3d(-1e20, -1e20, -1e20);
        public Point3d Pextmin { get; private set; } = new Point3d(1e20, 1e20, 1e20);
        public Point3d Pextmax { get; private set; } = new Point3d(-1e20, -1e20, -1e20);
        public string Filename { get; set; } = "";

        /// <summary>A drawing with model and paper space, layer "0" and text style "Standard".</summary>
        public Database(bool buildDefaultDrawing, bool noDocument)
        {
            // Both constructor arguments are ignored, so the model space, paper space, layer "0"
            // and "Standard" records are always built; AutoCAD builds an empty database when
            // buildDefaultDrawing is false.
            TransactionManager = new TransactionManager(this);
            BlockTableId = AddObject(new BlockTable(), ObjectId.Null);
            LayerTableId = AddObject(new LayerTable(), ObjectId.Null);
            TextStyleTableId = AddObject(new TextStyleTable(), ObjectId.Null);
            ViewTableId = AddObject(new ViewTable(), ObjectId.Null);
            ((SymbolTable)Get(BlockTableId)).AddRecord(new BlockTableRecord { Name = BlockTableRecord.ModelSpace });
            ((SymbolTable)Get(BlockTableId)).AddRecord(new BlockTableRecord { Name = BlockTableRecord.PaperSpace });
            Clayer = ((SymbolTable)Get(LayerTableId)).AddRecord(new LayerTableRecord { Name = "0", Color = Colors.Color.FromColorIndex(Colors.ColorMethod.ByAci, 7) });
            Textstyle = ((SymbolTable)Get(TextStyleTableId)).AddRecord(new TextStyleTableRecord { Name = "Standard", FileName = "txt" });
        }

        internal ObjectId AddObject(DBObject o, ObjectId owner)
        {
            if (o.db != null) throw new Runtime.Exception(ErrorStatus.AlreadyInDb);
            o.db = this;
            o.handle = nextHandle++;
            o.ownerId = owner;
            objects[o.handle] = o;
            TransactionManager.TopTransaction?.Created(o);
            o.OnAddedToDatabase();
            return o.ObjectId;
        }

        internal void RemoveObject(DBObject o)
        {
            objects.Remove(o.handle);
            o.db = null; o.writeEnabled = false;
        }

        internal bool TryGet(long handle, out DBObject o) => objects.TryGetValue(handle, out o);
        internal DBObject Get(ObjectId id) => objects[id.handle];

        /// <summary>Finds an object by its hexadecimal handle, as typed at the command line.</summary>
        public bool TryGetObjectId(Handle h, out ObjectId id)
        {
            id = objects.ContainsKey(h.Value) ? new ObjectId(this, h.Value) : ObjectId.Null;
            return !id.IsNull;
        }
        /// <summary>
        /// createIfNotFound and reserved are ignored, so an unknown handle always throws
        /// KeyNotFound here; AutoCAD hands back a new id for that handle when createIfNotFound is
        /// true.
        /// </summary>
        public ObjectId GetObjectId(bool createIfNotFound, Handle h, int reserved) =>
            TryGetObjectId(h, out var id) ? id : throw new Runtime.Exception(ErrorStatus.KeyNotFound, h.ToString());

        internal void NoteChanged(IEnumerable<DBObject> objs) => changed.AddRange(objs);

        /// <summary>Stand-in only: the objects that committed transactions added, changed or erased since the last call.</summary>
        public IList<DBObject> TakeChanges()
        {
            var r = changed.Distinct().ToList();
            changed.Clear();
            return r;
        }

        internal BlockTableRecord Space(string name) =>
            (BlockTableRecord)Get(((BlockTable)Get(BlockTableId)).Lookup(name));

        internal IEnumerable<Entity> Entities(BlockTableRecord btr) =>
            btr.entities.Select(Get).Where(o => !o.IsErased).Cast<Entity>();

        public void UpdateExt(bool bBestFit)
        {
            (Extmin, Extmax) = ExtentsOf(Space(BlockTableRecord.ModelSpace), Extmin, Extmax);
            (Pextmin, Pextmax) = ExtentsOf(Space(BlockTableRecord.PaperSpace), Pextmin, Pextmax);
        }

        private (Point3d, Point3d) ExtentsOf(BlockTableRecord space, Point3d min, Point3d max)
        {
            Extents3d? ext = null;
            foreach (var e in Entities(space))
            {
                Extents3d x;
                try { x = e.GeometricExtents; } catch (Runtime.Exception) { continue; }
                if (ext == null) ext = x; else { var t = ext.Value; t.AddExtents(x); ext = t; }
            }
            return ext == null ? (new Point3d(1e20, 1e20, 1e20), new Point3d(-1e20, -1e20, -1e20)) : (ext.Value.MinPoint, ext.Value.MaxPoint);
        }
    }

    public static class HostApplicationServices
    {
        private static Database working;
        /// <summary>The drawing that API calls work on; by default the active document's.</summary>
        public static Database WorkingDatabase
        {
            get => working ?? ApplicationServices.Application.DocumentManager.MdiActiveDocument?.Database;
            set => working = value;
        }
    }

    public static class SymbolUtilityServices
    {
        public static ObjectId GetBlockModelSpaceId(Database db) => ((BlockTable)db.Get(db.BlockTableId)).Lookup(BlockTableRecord.ModelSpace);
        public static ObjectId GetBlockPaperSpaceId(Database db) => ((BlockTable)db.Get(db.BlockTableId)).Lookup(BlockTableRecord.PaperSpace);
        public static bool IsBlockModelSpaceName(string name) => string.Equals(name, BlockTableRecord.ModelSpace, StringComparison.OrdinalIgnoreCase);
    }
}
