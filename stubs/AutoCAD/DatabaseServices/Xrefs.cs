// Stands in for the external-reference members of Autodesk.AutoCAD.DatabaseServices (Database.AttachXref,
// BindXrefs, DetachXref; BlockTableRecord.XrefStatus, PathName) and BlockReference.Explode. An attached
// xref is a block definition that names a drawing file; no file is read, so its definition is empty
// until entities are appended to it.
using System.Linq;
using Autodesk.AutoCAD.Runtime;

namespace Autodesk.AutoCAD.DatabaseServices
{
    public partial class BlockTableRecord
    {
        private XrefStatus xrefStatus = XrefStatus.NotAnXref;
        private string pathName = "";

        public XrefStatus XrefStatus => xrefStatus;
        public bool IsFromExternalReference => xrefStatus != XrefStatus.NotAnXref;
        public string PathName { get => pathName; set => Set(ref pathName, value ?? ""); }

        internal void SetXrefStatus(XrefStatus status) => Set(ref xrefStatus, status);
    }

    public partial class Database
    {
        /// <summary>Adds a block definition named blockName that refers to the drawing fileName.</summary>
        public ObjectId AttachXref(string fileName, string blockName)
        {
            using (var tr = TransactionManager.StartTransaction())
            {
                var bt = (BlockTable)tr.GetObject(BlockTableId, OpenMode.ForWrite);
                var btr = new BlockTableRecord { Name = blockName, PathName = fileName };
                btr.SetXrefStatus(XrefStatus.Resolved);
                var id = bt.Add(btr);
                tr.AddNewlyCreatedDBObject(btr, true);
                tr.Commit();
                return id;
            }
        }

        /// <summary>Makes each xref an ordinary block of the same name (its references stay).</summary>
        public void BindXrefs(ObjectIdCollection xrefBTRids, bool insertBind)
        {
            using (var tr = TransactionManager.StartTransaction())
            {
                foreach (ObjectId id in xrefBTRids)
                {
                    var btr = (BlockTableRecord)tr.GetObject(id, OpenMode.ForWrite);
                    if (btr.XrefStatus == XrefStatus.NotAnXref) throw new Runtime.Exception(ErrorStatus.InvalidInput, btr.Name + " is not an xref");
                    btr.SetXrefStatus(XrefStatus.NotAnXref);
                    btr.PathName = "";
                }
                tr.Commit();
            }
        }

        /// <summary>Erases the xref's definition and every reference to it.</summary>
        public void DetachXref(ObjectId xrefId)
        {
            using (var tr = TransactionManager.StartTransaction())
            {
                var btr = (BlockTableRecord)tr.GetObject(xrefId, OpenMode.ForWrite);
                if (btr.XrefStatus == XrefStatus.NotAnXref) throw new Runtime.Exception(ErrorStatus.InvalidInput, btr.Name + " is not an xref");
                foreach (var space in ((BlockTable)Get(BlockTableId)).Cast<ObjectId>().Select(i => (BlockTableRecord)Get(i)).ToList())
                {
                    foreach (var br in Entities(space).OfType<BlockReference>().Where(b => b.BlockTableRecord == xrefId).ToList())
                    {
                        tr.GetObject(br.ObjectId, OpenMode.ForWrite).Erase();
                    }
                }
                btr.Erase();
                tr.Commit();
            }
        }
    }

    public partial class BlockReference
    {
        /// <summary>Copies of the definition's entities (attribute definitions too), placed by the
        /// block transform; nested block references come back as references.</summary>
        public override void Explode(DBObjectCollection entitySet)
        {
            var def = Definition ?? throw new Runtime.Exception(ErrorStatus.InvalidInput, "block reference without a definition");
            foreach (var e in def.Database.Entities(def).ToList())
            {
                var copy = (Entity)e.Clone();
                copy.TransformBy(BlockTransform);
                entitySet.Add(copy);
            }
        }
    }
}
