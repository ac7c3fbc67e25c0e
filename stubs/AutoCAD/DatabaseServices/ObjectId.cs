// Stands in for Autodesk.AutoCAD.DatabaseServices ObjectId, Handle, OpenMode, the id/object collections,
// TypedValue and the small enums the code names.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using Autodesk.AutoCAD.Runtime;

namespace Autodesk.AutoCAD.DatabaseServices
{
    public enum OpenMode { ForRead = 0, ForWrite = 1, ForNotify = 2 }

    public struct Handle
    {
        public long Value { get; }
        public Handle(long value) { Value = value; }
        public override string ToString() => Value.ToString("X");
    }

    /// <summary>An object's identity: its database and handle. Equal ids refer to the same object.</summary>
    public struct ObjectId : IEquatable<ObjectId>
    {
        internal readonly Database db;
        internal readonly long handle;
        internal ObjectId(Database database, long h) { db = database; handle = h; }

        public static ObjectId Null => default(ObjectId);
        public bool IsNull => db == null;
        public Database Database => db;
        public Handle Handle => new Handle(handle);
        public bool IsValid => db != null && db.TryGet(handle, out _);
        public bool IsErased => db != null && db.TryGet(handle, out var o) && o.IsErased;
        public RXClass ObjectClass => db != null && db.TryGet(handle, out var o) ? o.GetRXClass() : null;

        /// <summary>Opens the object through the database's top transaction.</summary>
        public DBObject GetObject(OpenMode mode) => GetObject(mode, false);
        public DBObject GetObject(OpenMode mode, bool openErased)
        {
            if (db == null) throw new Runtime.Exception(ErrorStatus.NullObjectId);
            var tr = db.TransactionManager.TopTransaction ?? throw new Runtime.Exception(ErrorStatus.NoActiveTransactions);
            return tr.GetObject(this, mode, openErased);
        }
        /// <summary>
        /// The forceOpenOnLockedLayer argument is ignored in this stub, so opening an entity on a
        /// locked layer for write still throws eOnLockedLayer; AutoCAD lets it open when the flag
        /// is true.
        /// </summary>
        public DBObject GetObject(OpenMode mode, bool openErased, bool forceOpenOnLockedLayer) => GetObject(mode, openErased);

        public bool Equals(ObjectId o) => o.db == db && o.handle == handle;
        public override bool Equals(object o) => o is ObjectId id && Equals(id);
        public override int GetHashCode() => handle.GetHashCode();
        public static bool operator ==(ObjectId a, ObjectId b) => a.Equals(b);
        public static bool operator !=(ObjectId a, ObjectId b) => !a.Equals(b);
        /// <summary>
        /// This stub prints the handle in hex, e.g. handle 255 gives "(FF)", and "(0)" for a null
        /// id, whereas AutoCAD prints the id's internal numeric value.
        /// </summary>
        public override string ToString() => IsNull ? "(0)" : "(" + handle.ToString("X", CultureInfo.InvariantCulture) + ")";
    }

    public class ObjectIdCollection : Collection<ObjectId>
    {
        public ObjectIdCollection() { }
        public ObjectIdCollection(ObjectId[] ids) { foreach (var i in ids) Add(i); }
    }

    public class DBObjectCollection : Collection<DBObject>, IDisposable
    {
        public void Dispose() { }
    }

    /// <summary>Base of the stand-in's list-like collections (typed indexer, Add, Count, enumeration).</summary>
    public class Collection<T> : System.Collections.ObjectModel.Collection<T> { }

    public enum DxfCode
    {
        Operator = -4, Start = 0, Text = 1, BlockName = 2, AttributeTag = 2, LayerName = 8, LinetypeName = 6,
        TextStyleName = 7, Color = 62, ExtendedDataRegAppName = 1001
    }

    public struct TypedValue
    {
        public short TypeCode { get; }
        public object Value { get; }
        public TypedValue(int typeCode, object value) { TypeCode = (short)typeCode; Value = value; }
        public TypedValue(int typeCode) : this(typeCode, null) { }
        public override string ToString() => "(" + TypeCode + "," + Value + ")";
    }

    public sealed class ResultBuffer : IEnumerable, IDisposable
    {
        private readonly List<TypedValue> values = new List<TypedValue>();
        public ResultBuffer(params TypedValue[] v) { values.AddRange(v); }
        public void Add(TypedValue v) => values.Add(v);
        public TypedValue[] AsArray() => values.ToArray();
        public IEnumerator GetEnumerator() => values.GetEnumerator();
        public void Dispose() { }
    }

    public enum LineWeight
    {
        ByLineWeightDefault = -3, ByBlock = -2, ByLayer = -1, LineWeight000 = 0, LineWeight005 = 5, LineWeight009 = 9,
        LineWeight013 = 13, LineWeight015 = 15, LineWeight018 = 18, LineWeight020 = 20, LineWeight025 = 25,
        LineWeight030 = 30, LineWeight035 = 35, LineWeight040 = 40, LineWeight050 = 50, LineWeight053 = 53,
        LineWeight060 = 60, LineWeight070 = 70, LineWeight080 = 80, LineWeight090 = 90, LineWeight100 = 100,
        LineWeight106 = 106, LineWeight120 = 120, LineWeight140 = 140, LineWeight158 = 158, LineWeight200 = 200, LineWeight211 = 211
    }

    public enum XrefStatus { NotAnXref = 0, Resolved = 1, Unloaded = 2, Unreferenced = 3, FileNotFound = 4, Unresolved = 5 }
}
