// Stands in for Autodesk.AutoCAD.DatabaseServices.DBObject: identity, open state, erase, clone, and the
// state snapshots that let a transaction abort roll an object back.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using Autodesk.AutoCAD.GraphicsInterface;
using Autodesk.AutoCAD.Runtime;

namespace Autodesk.AutoCAD.DatabaseServices
{
    public abstract class DBObject : Drawable
    {
        // Identity and open state are bookkeeping, not drawing state: a rollback leaves them alone.
        [NonSerialized] internal Database db;
        [NonSerialized] internal long handle;
        [NonSerialized] internal bool writeEnabled;
        internal ObjectId ownerId;
        private bool erased;

        public Database Database => db;
        public ObjectId ObjectId => db == null ? ObjectId.Null : new ObjectId(db, handle);
        public ObjectId Id => ObjectId;
        public ObjectId OwnerId => ownerId;
        public Handle Handle => new Handle(handle);
        public bool IsErased => erased;
        public bool IsNewObject => db == null;
        public bool IsWriteEnabled => db == null || writeEnabled;
        public bool IsReadEnabled => true;

        public void UpgradeOpen()
        {
            if (db != null) db.TransactionManager.OpenForWrite(this);
        }
        public void DowngradeOpen() { }

        public void Erase() => Erase(true);
        public void Erase(bool erasing)
        {
            AssertWriteEnabled();
            erased = erasing;
        }

        /// <summary>Every change to drawing state goes through here: a database-resident object must be open
        /// for write, and the top transaction keeps the state it had before its first change.</summary>
        public void AssertWriteEnabled()
        {
            if (db == null) return;
            if (!writeEnabled) throw new Runtime.Exception(ErrorStatus.NotOpenForWrite, GetRXClass().Name);
            db.TransactionManager.RecordChange(this);
        }

        /// <summary>Property setter helper: checks the open state, then assigns.</summary>
        protected void Set<T>(ref T field, T value)
        {
            AssertWriteEnabled();
            field = value;
        }

        /// <summary>A copy that is not in any database.</summary>
        public virtual object Clone()
        {
            var c = (DBObject)CopyState(this);
            c.db = null; c.handle = 0; c.writeEnabled = false; c.ownerId = ObjectId.Null;
            return c;
        }

        /// <summary>Does nothing: an object stays in its database when its wrapper is disposed.</summary>
        public override void Dispose() { }

        // ---- snapshots (used by Transaction) ----
        private static readonly Dictionary<Type, FieldInfo[]> fieldCache = new Dictionary<Type, FieldInfo[]>();
        private static readonly MethodInfo memberwiseClone = typeof(object).GetMethod("MemberwiseClone", BindingFlags.Instance | BindingFlags.NonPublic);

        private static FieldInfo[] StateFields(Type t)
        {
            lock (fieldCache)
            {
                if (fieldCache.TryGetValue(t, out var f)) return f;
                var list = new List<FieldInfo>();
                for (var x = t; x != null && x != typeof(object); x = x.BaseType)
                    list.AddRange(x.GetFields(BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.DeclaredOnly).Where(i => !i.IsNotSerialized));
                return fieldCache[t] = list.ToArray();
            }
        }

        /// <summary>Member-wise copy whose List/Dictionary/HashSet fields are copied too, so later changes
        /// to the original's collections don't show in the copy.</summary>
        internal static object CopyState(DBObject o)
        {
            var c = memberwiseClone.Invoke(o, null);
            foreach (var f in StateFields(o.GetType()))
            {
                var v = f.GetValue(o);
                if (v == null) continue;
                var t = v.GetType();
                if (!t.IsGenericType) continue;
                var d = t.GetGenericTypeDefinition();
                if (d == typeof(List<>) || d == typeof(HashSet<>)) f.SetValue(c, Activator.CreateInstance(t, v));
                else if (d == typeof(Dictionary<,>)) f.SetValue(c, Activator.CreateInstance(t, v, t.GetProperty("Comparer").GetValue(v)));
            }
            return c;
        }

        internal void RestoreFrom(DBObject snapshot)
        {
            foreach (var f in StateFields(GetType())) f.SetValue(this, f.GetValue(snapshot));
        }

        /// <summary>Called once the object has its id; owners of sub-objects (vertices) add them here.</summary>
        internal virtual void OnAddedToDatabase() { }

        /// <summary>Stand-in only: a one-line description of the object's main geometry, for the host's listing.</summary>
        internal virtual string Describe() => "";
    }
}
