// Stands in for Autodesk.AutoCAD.DatabaseServices.HyperLink / HyperLinkCollection, Entity.Hyperlinks,
// Database.GroupDictionaryId and TransactionManager.QueueForGraphicsFlush (added for 008 TopoWebMaps).
using System.Collections.ObjectModel;

namespace Autodesk.AutoCAD.DatabaseServices
{
    public class HyperLink
    {
        public string Name { get; set; } = "";
        public string Description { get; set; } = "";
        public string SubLocation { get; set; } = "";
    }

    public class HyperLinkCollection : Collection<HyperLink> { }

    public abstract partial class Entity
    {
        private HyperLinkCollection hyperlinks = new HyperLinkCollection();
        /// <summary>The links attached to the entity (URL or file in Name).</summary>
        public HyperLinkCollection Hyperlinks => hyperlinks;
    }

    public partial class Database
    {
        /// <summary>The drawing's group dictionary (ACAD_GROUP), made on first use.</summary>
        public ObjectId GroupDictionaryId => DBDictionary.Named(this, "ACAD_GROUP", true);
    }

    public partial class TransactionManager
    {
        /// <summary>Nothing is drawn here.</summary>
        public void QueueForGraphicsFlush() { }
    }
}
