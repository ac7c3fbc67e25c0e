// Stands in for Autodesk.AutoCAD.DatabaseServices.DBObject.Drawable (here on Entity): the object as the
// graphics system draws it, which is the object itself.
using Autodesk.AutoCAD.GraphicsInterface;

namespace Autodesk.AutoCAD.DatabaseServices
{
    public abstract partial class Entity
    {
        public Drawable Drawable => this;
    }
}
