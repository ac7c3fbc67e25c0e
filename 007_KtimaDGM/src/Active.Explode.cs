using Autodesk.AutoCAD.DatabaseServices;

namespace KtimaDGM
{
    public static partial class Active
    {
        /// <summary>
        /// Explodes a block reference into cspace down to its last nested block: nested references
        /// are exploded in turn, visible attributes become texts (their text properties copied),
        /// attribute definitions are dropped, and the reference is erased. A reference on a locked
        /// layer is left as it is. Returns (references exploded, references skipped as locked).
        /// </summary>
        private static (int, int) deepExplode(Database db, Transaction tr, BlockTableRecord cspace, BlockReference br)
        {
            if (!br.ObjectId.IsNull && IsLockedLayer(br.ObjectId))
            {
                return (0, 1);
            }

            int exploded = 1;
            int locked = 0;
            var parts = new DBObjectCollection();
            br.Explode(parts);
            foreach (DBObject part in parts)
            {
                if (part is AttributeDefinition)
                {
                    part.Dispose();
                }
                else if (part is BlockReference inner)
                {
                    var counts = deepExplode(db, tr, cspace, inner);
                    exploded += counts.Item1;
                    locked += counts.Item2;
                }
                else
                {
                    cspace.AppendEntity((Entity)part);
                    tr.AddNewlyCreatedDBObject(part, true);
                }
            }

            foreach (ObjectId attId in br.AttributeCollection)
            {
                var att = (AttributeReference)tr.GetObject(attId, OpenMode.ForRead);
                if (!att.Visible || string.IsNullOrEmpty(att.TextString))
                {
                    continue;
                }
                var text = new DBText();
                text.SetDatabaseDefaults(db);
                copyProps(text, att, PropsToCopy);
                text.Layer = att.Layer;
                text.Color = att.Color;
                cspace.AppendEntity(text);
                tr.AddNewlyCreatedDBObject(text, true);
            }

            if (!br.ObjectId.IsNull)
            {
                br.UpgradeOpen();
                br.Erase();
            }
            return (exploded, locked);
        }
    }
}
