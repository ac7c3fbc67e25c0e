// Stands in for Autodesk.AutoCAD.ApplicationServices: Application, DocumentCollection, Document, DocumentLock.
using System;
using System.Collections;
using System.Collections.Generic;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Runtime;

namespace Autodesk.AutoCAD.ApplicationServices
{
    public static partial class Application
    {
        private static readonly Dictionary<string, object> systemVariables = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase)
        {
            // CVPORT 2: model space viewport current (1 would mean the paper space layout).
            ["CVPORT"] = (short)2,
            ["LASTPOINT"] = Geometry.Point3d.Origin,
            ["DWGNAME"] = "Drawing1.dwg",
            ["INSUNITS"] = (short)6,
            // The drawing window in pixels.
            ["SCREENSIZE"] = new Geometry.Point2d(1280, 800),
        };

        public static DocumentCollection DocumentManager { get; } = new DocumentCollection();

        /// <summary>The COM application object; the stand-in has no COM automation, so a plain placeholder.</summary>
        public static object AcadApplication { get; } = new object();

        public static object GetSystemVariable(string name) =>
            systemVariables.TryGetValue(name, out var v) ? v : throw new Runtime.Exception(ErrorStatus.InvalidInput, "unknown system variable " + name);

        public static void SetSystemVariable(string name, object value)
        {
            if (systemVariables.TryGetValue(name, out var old) && old != null && value != null && old.GetType() != value.GetType())
                value = Convert.ChangeType(value, old.GetType());
            systemVariables[name] = value;
        }

        /// <summary>Nothing is drawn on a screen here.</summary>
        public static void UpdateScreen() { }

        public static void ShowAlertDialog(string message) => CommandLine.Out.WriteLine("** " + message);
    }

    public sealed class DocumentCollection : IEnumerable
    {
        private readonly List<Document> documents = new List<Document>();
        private Document active;

        internal DocumentCollection() { }

        /// <summary>A first, empty drawing is opened on first use.</summary>
        public Document MdiActiveDocument
        {
            get { if (active == null) Add(""); return active; }
            set => active = value;
        }
        public Document CurrentDocument => MdiActiveDocument;
        public int Count => documents.Count;

        /// <summary>Opens a new empty drawing and makes it the active one.</summary>
        public Document Add(string templateFileName)
        {
            var d = new Document(new Database(true, false), "Drawing" + (documents.Count + 1) + ".dwg");
            documents.Add(d);
            active = d;
            HostApplicationServices.WorkingDatabase = null;
            return d;
        }

        public IEnumerator GetEnumerator() => documents.GetEnumerator();
    }

    public sealed partial class Document
    {
        internal Document(Database db, string name) { Database = db; Name = name; Editor = new Editor(this); db.Filename = name; }
        public Database Database { get; }
        public Editor Editor { get; }
        public string Name { get; }
        public Hashtable UserData { get; } = new Hashtable();
        public DocumentLock LockDocument() => new DocumentLock();
        public DocumentLock LockDocument(DocumentLockMode mode, string globalCommandName, string localCommandName, bool promptIfFails) => new DocumentLock();
    }

    public enum DocumentLockMode { NotLocked = 0, Write = 4, ProtectedAutoWrite = 20, Read = 32, ExclusiveWrite = 64, AutoWrite = 2 }

    /// <summary>Commands run one at a time here, so the lock has nothing to guard.</summary>
    public sealed class DocumentLock : IDisposable
    {
        public void Dispose() { }
    }
}
