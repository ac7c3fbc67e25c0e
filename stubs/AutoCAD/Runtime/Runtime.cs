// Stands in for Autodesk.AutoCAD.Runtime: RXObject/RXClass (runtime class names), the API's Exception,
// CommandMethodAttribute and IExtensionApplication.
using System;
using System.Collections.Concurrent;
using System.Text.RegularExpressions;

namespace Autodesk.AutoCAD.Runtime
{
    /// <summary>Stand-in only: the ObjectARX class name (and DXF name, for selection filters) of a managed type.
    /// A type without it is named "AcDb" + its .NET name.</summary>
    [AttributeUsage(AttributeTargets.Class, Inherited = false)]
    public sealed class RXNameAttribute : Attribute
    {
        public string Name { get; }
        public string Dxf { get; set; }
        public RXNameAttribute(string name) { Name = name; }
    }

    public class RXClass
    {
        private static readonly ConcurrentDictionary<Type, RXClass> classes = new ConcurrentDictionary<Type, RXClass>();
        internal Type Type { get; }
        public string Name { get; }
        public string DxfName { get; }

        private RXClass(Type t)
        {
            Type = t;
            var a = (RXNameAttribute)Attribute.GetCustomAttribute(t, typeof(RXNameAttribute), false);
            Name = a?.Name ?? "AcDb" + t.Name;
            DxfName = a?.Dxf ?? Regex.Replace(Name, "^AcDb", "").ToUpperInvariant();
        }

        internal static RXClass For(Type t) => classes.GetOrAdd(t, x => new RXClass(x));
        public static RXClass GetClass(Type t) => For(t);
        public RXClass MyParent => Type.BaseType != null && typeof(RXObject).IsAssignableFrom(Type.BaseType) ? For(Type.BaseType) : null;
        public bool IsDerivedFrom(RXClass other) => other != null && other.Type.IsAssignableFrom(Type);
        public static bool operator ==(RXClass a, RXClass b) => ReferenceEquals(a, b) || (!ReferenceEquals(a, null) && !ReferenceEquals(b, null) && a.Type == b.Type);
        public static bool operator !=(RXClass a, RXClass b) => !(a == b);
        public override bool Equals(object o) => o is RXClass c && c.Type == Type;
        public override int GetHashCode() => Type.GetHashCode();
        public override string ToString() => Name;
    }

    public class DisposableWrapper : IDisposable
    {
        public bool IsDisposed { get; private set; }
        public virtual void Dispose() { IsDisposed = true; }
    }

    public class RXObject : DisposableWrapper
    {
        public static RXClass GetClass(Type t) => RXClass.For(t);
        public RXClass GetRXClass() => RXClass.For(GetType());
    }

    public enum ErrorStatus
    {
        OK = 0, NotApplicable, InvalidInput, InvalidExtents, KeyNotFound, DuplicateKey, DuplicateRecordName,
        WasErased, NotOpenForWrite, NoActiveTransactions, NullObjectId, WrongDatabase, NotInDatabase,
        AlreadyInDb, InvalidIndex, OnLockedLayer, NotInBlock
    }

    public class Exception : System.Exception
    {
        public ErrorStatus ErrorStatus { get; }
        public Exception(ErrorStatus status) : base(status.ToString()) { ErrorStatus = status; }
        public Exception(ErrorStatus status, string message) : base(status + ": " + message) { ErrorStatus = status; }
    }

    [Flags]
    public enum CommandFlags { Modal = 0, Transparent = 1, UsePickSet = 2, Redraw = 4, NoPaperSpace = 8, NoTileMode = 16, NoUndoMarker = 32, Session = 0x200000 }

    [AttributeUsage(AttributeTargets.Method, AllowMultiple = true)]
    public sealed class CommandMethodAttribute : Attribute
    {
        public string GlobalName { get; }
        public string GroupName { get; }
        public string LocalizedNameId { get; }
        public CommandFlags Flags { get; }
        public CommandMethodAttribute(string globalName) { GlobalName = globalName; }
        public CommandMethodAttribute(string globalName, CommandFlags flags) { GlobalName = globalName; Flags = flags; }
        public CommandMethodAttribute(string groupName, string globalName, CommandFlags flags) { GroupName = groupName; GlobalName = globalName; Flags = flags; }
        public CommandMethodAttribute(string groupName, string globalName, string localizedNameId, CommandFlags flags) { GroupName = groupName; GlobalName = globalName; LocalizedNameId = localizedNameId; Flags = flags; }
    }

    [AttributeUsage(AttributeTargets.Assembly)]
    public sealed class CommandClassAttribute : Attribute
    {
        public Type Type { get; }
        public CommandClassAttribute(Type type) { Type = type; }
    }

    public interface IExtensionApplication
    {
        void Initialize();
        void Terminate();
    }

    [AttributeUsage(AttributeTargets.Assembly)]
    public sealed class ExtensionApplicationAttribute : Attribute
    {
        public Type Type { get; }
        public ExtensionApplicationAttribute(Type type) { Type = type; }
    }
}
