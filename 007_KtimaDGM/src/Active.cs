/*
 * Static helpers that act on whichever drawing is active in AutoCAD. Every property re-reads the
 * active document, so results follow a switch of drawing between calls. Most operations open their
 * own transaction on that drawing's database and commit it once, and the ones that add entities
 * also lock the document. Layer helpers create or list layers, entity helpers append to model
 * space, and the cleanup helpers erase OLE frames, bind or detach xrefs and explode block
 * references, each returning a pair of counts. The Low* members hand out new geometry objects that
 * share one fixed precision scale.
 */
using Autodesk.AutoCAD.Colors;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Sydevex.Maps.Dwg;
using NetTopologySuite.Geometries;
using System.Collections.Generic;
using System.Linq;
using ADB = Autodesk.AutoCAD.DatabaseServices;
using AG = Autodesk.AutoCAD.Geometry;
using RXO = Autodesk.AutoCAD.Runtime.RXObject;

namespace KtimaDGM
{
    public static partial class Active
    {
        public static Autodesk.AutoCAD.ApplicationServices.Document Document
        { get { return Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument; } }

        public static Database Database
        { get { return Document.Database; } }

        /// <summary>
        /// Scale of the fixed PrecisionModel behind the Low* members. With 100000000.0, coordinates
        /// are meant to snap to multiples of 0.00000001. It is a mutable public field, so changing
        /// it affects every factory built afterwards.
        /// </summary>
        public static double LowPrecision = 100000000.0;

        /// <summary>
        /// Each read builds a new factory. The converter properties below do the same, so no
        /// instance is shared between callers.
        /// </summary>
        public static GeometryFactory LowGeometryFactory => new GeometryFactory(new PrecisionModel(LowPrecision));

        public static DwgToGeom LowConverter => new DwgToGeom(LowGeometryFactory);

        public static GeomToDwg LowReverseConverter => new GeomToDwg(LowGeometryFactory);

        public static Editor Editor
        {
            get { return Document.Editor; }
        }

        /// <summary>
        /// Creates the layer only if no layer of that name exists. An existing layer keeps its own
        /// color and lineweight even when other values are passed. Unlike the append helpers, it
        /// does not lock the document.
        /// </summary>
        public static void CreateLayer(string layerName, Color color = null, LineWeight lineWeight = LineWeight.ByLineWeightDefault)
        {
            using (Transaction tr = Database.TransactionManager.StartTransaction())
            {
                LayerTable lt = (ADB.LayerTable)tr.GetObject(Database.LayerTableId, OpenMode.ForRead);

                if (!lt.Has(layerName))
                {
                    LayerTableRecord rec = new LayerTableRecord();
                    rec.Name = layerName;
                    if (color == null)
                    {
                        // With no color given, the layer gets color index 7, set with the ByLayer
                        // method.
                        rec.Color = Autodesk.AutoCAD.Colors.Color.FromColorIndex(Autodesk.AutoCAD.Colors.ColorMethod.ByLayer, 7);
                    }
                    else
                    {
                        rec.Color = color;
                    }
                    rec.LineWeight = lineWeight;
                    rec.IsFrozen = false;
                    // The table is opened for read and upgraded only here, so calls for a layer
                    // that already exists never write to it.
                    lt.UpgradeOpen();
                    lt.Add(rec);
                    tr.AddNewlyCreatedDBObject(rec, true);
                }
                tr.Commit();
            }
        }

        /// <summary>
        /// Adds one new, not yet database-resident entity to model space in its own locked
        /// transaction and returns the new id. CreateHatch calls this while its own transaction is
        /// open, so this one runs nested inside it.
        /// </summary>
        public static ObjectId AppendEntity(Entity entity)
        {
            ObjectId id;
            using (Document.LockDocument())
            using (Transaction tr = Database.TransactionManager.StartTransaction())
            {
                BlockTable blockTable = (BlockTable)tr.GetObject(Database.BlockTableId, OpenMode.ForRead);
                BlockTableRecord blockDefinition = (BlockTableRecord)tr.GetObject(blockTable[BlockTableRecord.ModelSpace], OpenMode.ForWrite, false);
                id = blockDefinition.AppendEntity(entity);
                tr.AddNewlyCreatedDBObject(entity, true);
                tr.Commit();
            }
            return id;
        }

        /// <summary>
        /// Appends all entities in one transaction, so an exception part-way leaves none of them
        /// committed. An empty layerName keeps each entity's own layer; any other value overrides
        /// it for every entity. The ids come back in input order.
        /// </summary>
        public static List<ObjectId> AppendEntities(IEnumerable<Entity> entities, string layerName = "")
        {
            List<ObjectId> ids = new List<ObjectId>();
            using (Document.LockDocument())
            using (Transaction tr = Database.TransactionManager.StartTransaction())
            {
                BlockTable blockTable = (BlockTable)tr.GetObject(Database.BlockTableId, OpenMode.ForRead);
                BlockTableRecord blockDefinition = (BlockTableRecord)tr.GetObject(blockTable[BlockTableRecord.ModelSpace], OpenMode.ForWrite, false);
                foreach (var entity in entities)
                {
                    if (layerName != "")
                        entity.Layer = layerName;

                    ids.Add(blockDefinition.AppendEntity(entity));
                    tr.AddNewlyCreatedDBObject(entity, true);
                }
                tr.Commit();
            }

            return ids;
        }

        /// <summary>
        /// Text-related property names meant for copyProps, which copies them by reflection and
        /// skips any that a given pair of objects lacks.
        /// </summary>
        private static string[] PropsToCopy =
        {
            "VerticalMode", "HorizontalMode", "Position", "Normal", "Rotation",
            "Height", "WidthFactor", "Thickness",
            "TextStyle", "TextStyleId", "TextString",
            "Oblique", "AlignmentPoint"
        };

        /// <summary>
        /// Lists the names of all layers, in layer-table order. The transaction is never committed,
        /// which only matters for reads: nothing is changed here.
        /// </summary>
        public static List<string> ListofAllLayers()
        {
            List<string> LayerNames = new List<string>();

            using (Transaction acTrans = Database.TransactionManager.StartTransaction())
            {
                ADB.LayerTable acLyrTbl = (ADB.LayerTable)acTrans.GetObject(Database.LayerTableId, OpenMode.ForRead);

                foreach (ADB.ObjectId acObjId in acLyrTbl)
                {
                    LayerTableRecord acLyrTblRec = (LayerTableRecord)acTrans.GetObject(acObjId, OpenMode.ForRead);

                    if (acObjId.IsValid)
                    {
                        LayerNames.Add(acLyrTblRec.Name);
                    }
                }
            }
            return LayerNames;
        }

        /// <summary>
        /// Copies only layer, color, linetype and linetype scale. newEnt must be writable, for
        /// example a new entity not yet added to the database.
        /// </summary>
        public static void MatchProperties(Entity sourceEnt, Entity newEnt)
        {
            newEnt.Layer = sourceEnt.Layer;
            newEnt.Color = sourceEnt.Color;
            newEnt.Linetype = sourceEnt.Linetype;
            newEnt.LinetypeScale = sourceEnt.LinetypeScale;
        }

        /// <summary>
        /// Erases OLE frames from every block table record, including model space, paper space
        /// layouts and block definitions. Returns (erased, left because on a locked layer).
        /// </summary>
        public static (int, int) DetachAllOle()
        {
            int countErase = 0;
            int countLocked = 0;

            using (Transaction tr = Database.TransactionManager.StartTransaction())
            {
                ObjectIdCollection ids = new ObjectIdCollection();

                BlockTable bt = tr.GetObject(Database.BlockTableId, OpenMode.ForRead) as BlockTable;
                Autodesk.AutoCAD.Runtime.RXClass classToFind = RXO.GetClass(typeof(Ole2Frame));
                ObjectIdCollection toBeErase = new ObjectIdCollection();

                // Ids are only collected in this pass and erased in the next, so no record is
                // changed while it is being enumerated.
                foreach (ObjectId btrId in bt)
                {
                    BlockTableRecord btr = tr.GetObject(btrId, OpenMode.ForRead) as BlockTableRecord;
                    foreach (ObjectId entId in btr)
                    {
                        if (entId.ObjectClass == classToFind)
                        {
                            Ole2Frame frame = tr.GetObject(entId, OpenMode.ForRead) as Ole2Frame;
                            toBeErase.Add(entId);
                        }
                    }
                }

                foreach (ObjectId id in toBeErase)
                {
                    // IsLockedLayer opens its own nested transaction for each frame, so the layer
                    // table is scanned once per frame.
                    if (!IsLockedLayer(id))
                    {
                        DBObject obj = tr.GetObject(id, OpenMode.ForRead);
                        if (obj != null)
                        {
                            countErase++;
                            // Opened for read, the object is upgraded to write here to be erased.
                            obj.UpgradeOpen();
                            obj.Erase();
                        }
                    }
                    else
                    {
                        countLocked++;
                    }
                }

                tr.Commit();
            }

            return (countErase, countLocked);
        }

        /// <summary>
        /// Returns (xrefs bound, 0); the second value is never counted here. Every resolved xref is
        /// bound in one call; an unloaded or unresolved one can't be bound and is left.
        /// </summary>
        public static (int, int) BindAllXrefs()
        {
            int countBind = 0;
            int countLocked = 0;

            using (Transaction tr = Database.TransactionManager.StartTransaction())
            {
                ObjectIdCollection ids = new ObjectIdCollection();

                // Only Resolved records are collected. The count is taken before binding, so if
                // BindXrefs throws, the exception leaves the method and the transaction is not
                // committed.
                foreach (ObjectId btrId in Database.BlockTableId.GetObject(OpenMode.ForRead) as BlockTable)
                {
                    if ((btrId.GetObject(OpenMode.ForRead) as BlockTableRecord).XrefStatus == XrefStatus.Resolved)
                    {
                        ids.Add(btrId);
                        countBind++;

                    }
                }
                if (ids.Count != 0)
                {
                    try
                    {
                        // Passing true binds in insert mode, so the xref's symbols are merged
                        // without the xref-name prefix that plain binding adds.
                        Database.BindXrefs(ids, true);
                    }
                    catch (System.Exception e)
                    {
                        throw e;
                    }
                }
                tr.Commit();
            }
            return (countBind, countLocked);
        }

        /// <summary>
        /// Returns (xrefs detached, 0). The document is locked while the xrefs are detached.
        /// </summary>
        public static (int, int) DetachAllXrefs()
        {
            int countBind = 0;
            int countLocked = 0;

            using (Document.LockDocument())
            {
                using (Transaction tr = Database.TransactionManager.StartTransaction())
                {
                    ObjectId id = Database.BlockTableId;
                    foreach (ObjectId btrId in id.GetObject(OpenMode.ForRead) as BlockTable)
                    {
                        // Any status other than NotAnXref qualifies, so unloaded and unresolved
                        // xrefs are detached as well, unlike in BindAllXrefs. countBind counts
                        // detached xrefs, and countLocked stays 0.
                        if ((btrId.GetObject(OpenMode.ForRead) as BlockTableRecord).XrefStatus != XrefStatus.NotAnXref)
                        {
                            Database.DetachXref(btrId);
                            countBind++;
                        }
                    }
                    tr.Commit();
                }
            }

            return (countBind, countLocked);
        }

        /// <summary>
        /// Copies one property by name through reflection. Any failure is swallowed, including a
        /// missing property on either side, a read-only target or a type mismatch, so copyProps
        /// carries on with the next name.
        /// </summary>
        private static void tryCopyProp(object target, object source, string p)
        {
            try
            {
                object val = source.GetType().GetProperty(p).GetValue(source, null);
                target.GetType().GetProperty(p).SetValue(target, val, null);
            }
            catch
            {
            }
        }

        private static void copyProps(object target, object source, string[] names)
        {
            foreach (string pn in names)
                tryCopyProp(target, source, pn);
        }

        /// <summary>
        /// Finds the entity's layer by comparing names across the whole layer table. It returns
        /// false when no layer name matches.
        /// </summary>
        private static bool IsLockedLayer(ObjectId entityId)
        {
            bool result = false;
            using (var trans = Database.TransactionManager.StartTransaction())
            {
                var layerTable = (LayerTable)trans.GetObject(Database.LayerTableId, OpenMode.ForRead);
                Entity ent = (Entity)entityId.GetObject(OpenMode.ForRead);
                foreach (ObjectId layerId in layerTable)
                {
                    LayerTableRecord ltr = (LayerTableRecord)trans.GetObject(layerId, OpenMode.ForRead);
                    if (ltr.Name == ent.Layer)
                    {
                        result = ltr.IsLocked;
                    }
                }
                trans.Commit();
            }
            return result;
        }

        /// <summary>
        /// Each id in sset must be a BlockReference, or the cast throws. Each one is handed to
        /// deepExplode with cspace, and the (erased, locked) pairs it returns are summed. An empty
        /// list still commits and returns (0, 0).
        /// </summary>
        public static (int, int) superBurst(List<ADB.ObjectId> sset, BlockTableRecord cspace)
        {
            int countErase = 0;
            int countLocked = 0;

            using (Transaction trans = Database.TransactionManager.StartTransaction())
            {
                if (sset.Count > 0)
                {
                    foreach (ObjectId btrId in sset)
                    {
                        BlockReference t = (BlockReference)trans.GetObject(btrId, OpenMode.ForRead, false);

                        var b = deepExplode(Database, trans, cspace, t);
                        countErase += b.Item1;
                        countLocked += b.Item2;
                    }
                }
                trans.Commit();
            }
            return (countErase, countLocked);
        }

        public static void CreateHatch(string layer, string pattern, double scale, List<Polyline> OuterAndInner)
        {
            // The hatch is added to model space before any loop, because associative loops refer
            // to boundary entities in the same database.
            using (Transaction trans = Database.TransactionManager.StartTransaction())
            {
                ObjectId id = Database.BlockTableId;
                id = ((BlockTable)id.GetObject(OpenMode.ForRead))[BlockTableRecord.ModelSpace];
                BlockTableRecord model = (BlockTableRecord)id.GetObject(OpenMode.ForWrite);

                Hatch hatch = new Hatch()
                {
                    Layer = layer,
                };

                hatch.Normal = new AG.Vector3d(0.0, 0.0, 1.0);
                hatch.Elevation = 0.0;
                // The user scale is divided by 200; for example, a scale of 100 gives a pattern
                // scale of 0.5.
                hatch.PatternScale = scale / 200.0;
                hatch.SetHatchPattern(HatchPatternType.PreDefined, pattern);
                model.AppendEntity(hatch);
                trans.AddNewlyCreatedDBObject(hatch, true);

                // Sorting by area, largest first, makes the first loop the outer boundary and the
                // smaller polylines the holes inside it.
                OuterAndInner = OuterAndInner.OrderByDescending(x => x.Area).ToList();

                foreach (var item in OuterAndInner)
                {
                    ObjectIdCollection _idCol = new ObjectIdCollection();
                    // Each boundary polyline is itself added to model space through AppendEntity's
                    // nested transaction, so the hatch can reference it by ObjectId.
                    AppendEntity(item);
                    _idCol.Add(item.ObjectId);

                    hatch.Associative = true;
                    hatch.AppendLoop(HatchLoopTypes.Default, _idCol);

                    // The hatch is re-evaluated after every added loop, so its fill reflects all
                    // loops added so far.
                    hatch.EvaluateHatch(true);
                }

                trans.Commit();
            }
        }
    }
}
