using Autodesk.AutoCAD.DatabaseServices;

namespace KtimaDGM
{
    public static class GeometryTextExtensions
    {
        /// <summary>
        /// The string of the drawing text a geometry was read from (its UserData holds the text's
        /// ObjectId, as KthmClass sets it); null for anything else.
        /// </summary>
        public static string ReadText(this IGeometry geom)
        {
            if (!(geom.UserData is ObjectId oid) || oid.IsNull)
            {
                return null;
            }
            using (Transaction tr = Active.Database.TransactionManager.StartTransaction())
            {
                string text = null;
                var obj = tr.GetObject(oid, OpenMode.ForRead);
                if (obj is DBText dbText)
                {
                    text = dbText.TextString;
                }
                else if (obj is MText mText)
                {
                    text = mText.Text;
                }
                tr.Commit();
                return text;
            }
        }
    }
}
