// Stands in for Autodesk.AutoCAD.DatabaseServices Transaction and TransactionManager: nested transactions
// where an inner commit hands its changes to the outer one and an abort (or Dispose without Commit) rolls
// back every object it changed and removes the objects it created.
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.Runtime;

namespace Autodesk.AutoCAD.DatabaseServices
{
    public partial class TransactionManager
    {
        private readonly Database db;
        private readonly Stack<Transaction> stack = new Stack<Transaction>();
        private readonly List<DBObject> openedForWrite = new List<DBObject>();

        internal TransactionManager(Database database) { db = database; }

        public Transaction TopTransaction => stack.Count > 0 ? stack.Peek() : null;
        public int NumberOfActiveTransactions => stack.Count;

        public Transaction StartTransaction()
        {
            var t = new Transaction(this, TopTransaction);
            stack.Push(t);
            return t;
        }
        /// <summary>
        /// This stub pushes an ordinary nested transaction, so it becomes TopTransaction and must
        /// end before any outer one. AutoCAD's open-close transaction is a separate kind that is
        /// not put on the transaction stack.
        /// </summary>
        public Transaction StartOpenCloseTransaction() => StartTransaction();

        public DBObject GetObject(ObjectId id, OpenMode mode, bool openErased = false) =>
            (TopTransaction ?? throw new Runtime.Exception(ErrorStatus.NoActiveTransactions)).GetObject(id, mode, openErased);

        internal void OpenForWrite(DBObject o, bool checkLock = true)
        {
            if (TopTransaction == null) throw new Runtime.Exception(ErrorStatus.NoActiveTransactions);
            if (checkLock && o is Entity e && e.IsOnLockedLayer()) throw new Runtime.Exception(ErrorStatus.OnLockedLayer, e.Layer);
            if (!o.writeEnabled) { o.writeEnabled = true; openedForWrite.Add(o); }
        }

        internal void RecordChange(DBObject o) => TopTransaction?.Snapshot(o);

        internal void End(Transaction t, bool commit)
        {
            if (TopTransaction != t) throw new Runtime.Exception(ErrorStatus.NotApplicable, "only the innermost transaction can end");
            stack.Pop();
            if (commit)
            {
                if (t.Parent != null) t.Parent.Merge(t);
                else db.NoteChanged(t.Touched());
            }
            else t.Rollback(db);
            if (stack.Count == 0)
            {
                foreach (var o in openedForWrite) o.writeEnabled = false;
                openedForWrite.Clear();
            }
        }
    }

    public class Transaction : DisposableWrapper
    {
        private readonly TransactionManager tm;
        private readonly Dictionary<DBObject, DBObject> snapshots = new Dictionary<DBObject, DBObject>();
        private readonly List<DBObject> created = new List<DBObject>();
        private readonly HashSet<DBObject> createdSet = new HashSet<DBObject>();
        private bool ended;
        internal Transaction Parent { get; }

        internal Transaction(TransactionManager manager, Transaction parent) { tm = manager; Parent = parent; }

        public TransactionManager TransactionManager => tm;

        public DBObject GetObject(ObjectId id, OpenMode mode) => GetObject(id, mode, false);
        /// <summary>
        /// As in ObjectId.GetObject, forceOpenOnLockedLayer is ignored here, so a write open on a
        /// locked layer throws eOnLockedLayer even when the flag is true, unlike AutoCAD.
        /// </summary>
        public DBObject GetObject(ObjectId id, OpenMode mode, bool openErased, bool forceOpenOnLockedLayer) => GetObject(id, mode, openErased);
        public DBObject GetObject(ObjectId id, OpenMode mode, bool openErased)
        {
            if (id.IsNull) throw new Runtime.Exception(ErrorStatus.NullObjectId);
            if (!id.db.TryGet(id.handle, out var o)) throw new Runtime.Exception(ErrorStatus.KeyNotFound, id.ToString());
            if (o.IsErased && !openErased) throw new Runtime.Exception(ErrorStatus.WasErased, id.ToString());
            if (mode == OpenMode.ForWrite) tm.OpenForWrite(o);
            return o;
        }

        /// <summary>The object must already be in the database (AppendEntity, SymbolTable.Add ...).</summary>
        public void AddNewlyCreatedDBObject(DBObject obj, bool add)
        {
            if (obj.db == null) throw new Runtime.Exception(ErrorStatus.NotInDatabase);
            if (add) Created(obj);
        }

        internal void Created(DBObject o)
        {
            if (createdSet.Add(o)) created.Add(o);
            tm.OpenForWrite(o, false);
        }

        internal void Snapshot(DBObject o)
        {
            if (!createdSet.Contains(o) && !snapshots.ContainsKey(o)) snapshots[o] = (DBObject)DBObject.CopyState(o);
        }

        internal void Merge(Transaction child)
        {
            foreach (var kv in child.snapshots)
                if (!createdSet.Contains(kv.Key) && !snapshots.ContainsKey(kv.Key)) snapshots[kv.Key] = kv.Value;
            foreach (var o in child.created) if (createdSet.Add(o)) created.Add(o);
        }

        internal IEnumerable<DBObject> Touched() => created.Concat(snapshots.Keys);

        internal void Rollback(Database db)
        {
            foreach (var kv in snapshots) kv.Key.RestoreFrom(kv.Value);
            foreach (var o in created) if (o.db != null) o.db.RemoveObject(o);
        }

        public void Commit() { if (!ended) { ended = true; tm.End(this, true); } }
        public void Abort() { if (!ended) { ended = true; tm.End(this, false); } }
        public override void Dispose() { Abort(); base.Dispose(); }
    }
}
