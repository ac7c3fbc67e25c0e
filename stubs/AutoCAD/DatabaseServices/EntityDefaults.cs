// Stands in for AutoCAD's defaults of a new entity: like AutoCAD's, a new entity starts on the working
// drawing's current layer (CLAYER), and a new text (DBText, MText) in its current text style (TEXTSTYLE).
namespace Autodesk.AutoCAD.DatabaseServices
{
    public abstract partial class Entity
    {
        protected Entity()
        {
            var d = HostApplicationServices.WorkingDatabase;
            if (d == null) return;
            if (!d.Clayer.IsNull) layer = ((LayerTableRecord)d.Get(d.Clayer)).Name;
            if (d.Textstyle.IsNull) return;
            if (this is DBText text) text.TextStyleId = d.Textstyle;
            else if (this is MText mtext) mtext.TextStyleId = d.Textstyle;
        }
    }
}
