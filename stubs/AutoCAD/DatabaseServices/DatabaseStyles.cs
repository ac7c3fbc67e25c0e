// Stands in for the current table and dimension styles of Autodesk.AutoCAD.DatabaseServices.Database
// (Tablestyle, Dimstyle): ids the drawing hands to new tables and dimensions; no style records exist.
namespace Autodesk.AutoCAD.DatabaseServices
{
    public partial class Database
    {
        public ObjectId Tablestyle { get; set; }
        public ObjectId Dimstyle { get; set; }
    }
}
