// Stands in for Autodesk.AutoCAD.EditorInput prompt options and results, keywords, selection sets and filters.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Runtime;

namespace Autodesk.AutoCAD.EditorInput
{
    public enum PromptStatus { OK = 5100, None = 5000, Keyword = -5005, Cancel = -5002, Error = -5001, Modeless = 5027, Other = 5028 }

    public class Keyword
    {
        public string GlobalName { get; set; }
        public string LocalName { get; set; }
        public string DisplayName { get; set; }
        public bool Visible { get; set; } = true;
        public bool Enabled { get; set; } = true;
    }

    public class KeywordCollection : IEnumerable
    {
        private readonly List<Keyword> list = new List<Keyword>();
        public string Default { get; set; }
        public int Count => list.Count;
        public Keyword this[int i] => list[i];
        public void Add(string globalName) => Add(globalName, globalName, globalName, true, true);
        public void Add(string globalName, string localName) => Add(globalName, localName, localName, true, true);
        public void Add(string globalName, string localName, string displayName) => Add(globalName, localName, displayName, true, true);
        public void Add(string globalName, string localName, string displayName, bool visible, bool enabled) =>
            list.Add(new Keyword { GlobalName = globalName, LocalName = localName, DisplayName = displayName, Visible = visible, Enabled = enabled });
        public void Clear() => list.Clear();
        public IEnumerator GetEnumerator() => list.GetEnumerator();

        /// <summary>Exact name (global or local), else a unique prefix of one, ignoring case.</summary>
        internal string Match(string input)
        {
            if (string.IsNullOrEmpty(input)) return null;
            var live = list.Where(k => k.Enabled).ToList();
            var exact = live.FirstOrDefault(k => string.Equals(k.GlobalName, input, StringComparison.OrdinalIgnoreCase) || string.Equals(k.LocalName, input, StringComparison.OrdinalIgnoreCase));
            if (exact != null) return exact.GlobalName;
            // Any unique prefix of a local name is accepted here; AutoCAD instead takes the
            // capital letters of a keyword as its shortest abbreviation.
            var pre = live.Where(k => k.LocalName.StartsWith(input, StringComparison.OrdinalIgnoreCase)).ToList();
            return pre.Count == 1 ? pre[0].GlobalName : null;
        }

        internal string Display => string.Join("/", list.Where(k => k.Visible).Select(k => k.DisplayName));
    }

    public abstract class PromptOptions
    {
        protected PromptOptions(string message) { Message = message; }
        public string Message { get; set; }
        public KeywordCollection Keywords { get; } = new KeywordCollection();
        public bool AppendKeywordsToMessage { get; set; } = true;
        public bool IsReadOnly => false;

        /// <summary>"Message [K1/K2] &lt;default&gt;: " when there are keywords, else the message as given.</summary>
        internal virtual string Display
        {
            get
            {
                if (Keywords.Count == 0 || !AppendKeywordsToMessage) return Message;
                var m = (Message ?? "").TrimEnd(' ', ':');
                return m + " [" + Keywords.Display + "]" + (Keywords.Default != null ? " <" + Keywords.Default + ">" : "") + ": ";
            }
        }

        public void SetMessageAndKeywords(string messageAndKeywords, string globalKeywords)
        {
            Message = messageAndKeywords;
            AppendKeywordsToMessage = false;
            foreach (var k in globalKeywords.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries)) Keywords.Add(k);
        }
    }

    public class PromptPointOptions : PromptOptions
    {
        public PromptPointOptions(string message) : base(message) { }
        public PromptPointOptions(string messageAndKeywords, string globalKeywords) : base(messageAndKeywords) { SetMessageAndKeywords(messageAndKeywords, globalKeywords); }
        public bool AllowNone { get; set; }
        public bool UseBasePoint { get; set; }
        public Point3d BasePoint { get; set; }
        public bool UseDashedLine { get; set; }
        public bool AllowArbitraryInput { get; set; }
    }

    public class PromptEntityOptions : PromptOptions
    {
        internal readonly List<(Type type, bool exact)> allowed = new List<(Type, bool)>();
        internal string rejectMessage = "\nInvalid selection.";
        public PromptEntityOptions(string message) : base(message) { }
        public bool AllowNone { get; set; }
        public bool AllowObjectOnLockedLayer { get; set; }
        public void SetRejectMessage(string message) => rejectMessage = message;
        /// <summary>
        /// No reject message is required first here, unlike AutoCAD, which throws if
        /// AddAllowedClass is called before SetRejectMessage.
        /// </summary>
        public void AddAllowedClass(Type type, bool exactMatch) => allowed.Add((type, exactMatch));
        public void RemoveAllowedClass(Type type) => allowed.RemoveAll(a => a.type == type);
        internal bool Allows(DBObject o) => allowed.Count == 0 || allowed.Any(a => a.exact ? o.GetType() == a.type : a.type.IsInstanceOfType(o));
    }

    public class PromptStringOptions : PromptOptions
    {
        public PromptStringOptions(string message) : base(message) { }
        public bool AllowSpaces { get; set; }
        public string DefaultValue { get; set; } = "";
        public bool UseDefaultValue { get; set; }
    }

    public class PromptKeywordOptions : PromptOptions
    {
        public PromptKeywordOptions(string message) : base(message) { }
        public PromptKeywordOptions(string messageAndKeywords, string globalKeywords) : base(messageAndKeywords) { SetMessageAndKeywords(messageAndKeywords, globalKeywords); }
        public bool AllowNone { get; set; }
        public bool AllowArbitraryInput { get; set; }
    }

    public abstract class PromptNumericalOptions : PromptOptions
    {
        protected PromptNumericalOptions(string message) : base(message) { }
        public bool AllowNone { get; set; }
        public bool AllowZero { get; set; } = true;
        public bool AllowNegative { get; set; } = true;
        public bool UseDefaultValue { get; set; }
    }

    public class PromptDoubleOptions : PromptNumericalOptions
    {
        public PromptDoubleOptions(string message) : base(message) { }
        public double DefaultValue { get; set; }
    }

    public class PromptIntegerOptions : PromptNumericalOptions
    {
        public PromptIntegerOptions(string message) : base(message) { }
        public int DefaultValue { get; set; }
        public int LowerLimit { get; set; } = int.MinValue;
        public int UpperLimit { get; set; } = int.MaxValue;
    }

    public class PromptSelectionOptions
    {
        public string MessageForAdding { get; set; } = "\nSelect objects: ";
        public string MessageForRemoval { get; set; }
        public bool SingleOnly { get; set; }
        public bool AllowDuplicates { get; set; }
        public bool RejectObjectsOnLockedLayers { get; set; }
        public KeywordCollection Keywords { get; } = new KeywordCollection();
    }

    public class PromptResult
    {
        internal PromptResult(PromptStatus status, string s = "") { Status = status; StringResult = s; }
        public PromptStatus Status { get; }
        public string StringResult { get; }
        public override string ToString() => "(" + Status + "," + StringResult + ")";
    }

    public class PromptPointResult : PromptResult
    {
        internal PromptPointResult(PromptStatus s, Point3d v = default, string kw = "") : base(s, kw) { Value = v; }
        public Point3d Value { get; }
    }

    public class PromptDoubleResult : PromptResult
    {
        internal PromptDoubleResult(PromptStatus s, double v = 0, string kw = "") : base(s, kw) { Value = v; }
        public double Value { get; }
    }

    public class PromptIntegerResult : PromptResult
    {
        internal PromptIntegerResult(PromptStatus s, int v = 0, string kw = "") : base(s, kw) { Value = v; }
        public int Value { get; }
    }

    public class PromptEntityResult : PromptResult
    {
        internal PromptEntityResult(PromptStatus s, ObjectId id = default, Point3d picked = default, string kw = "") : base(s, kw) { ObjectId = id; PickedPoint = picked; }
        public ObjectId ObjectId { get; }
        public Point3d PickedPoint { get; }
    }

    public class PromptSelectionResult
    {
        internal PromptSelectionResult(PromptStatus s, SelectionSet v) { Status = s; Value = v; }
        public PromptStatus Status { get; }
        public SelectionSet Value { get; }
    }

    public class SelectedObject
    {
        internal SelectedObject(ObjectId id) { ObjectId = id; }
        public ObjectId ObjectId { get; }
    }

    public class SelectionSet : IEnumerable
    {
        private readonly List<ObjectId> ids;
        internal SelectionSet(IEnumerable<ObjectId> ids) { this.ids = ids.ToList(); }
        public int Count => ids.Count;
        public SelectedObject this[int i] => new SelectedObject(ids[i]);
        public ObjectId[] GetObjectIds() => ids.ToArray();
        public IEnumerator GetEnumerator() => ids.Select(i => new SelectedObject(i)).GetEnumerator();
        public static SelectionSet FromObjectIds(ObjectId[] ids) => new SelectionSet(ids);
    }

    /// <summary>DXF group codes ANDed together: 0 entity type (DXF name), 8 layer, 2 block name, 62 colour
    /// index. Values are AutoCAD wildcard patterns. Other codes (and -4 operators) are not modelled.</summary>
    public class SelectionFilter
    {
        private readonly TypedValue[] values;
        public SelectionFilter(TypedValue[] value) { values = value ?? new TypedValue[0]; }
        public TypedValue[] GetFilter() => values;

        internal bool Matches(Entity e)
        {
            foreach (var v in values)
            {
                var s = Convert.ToString(v.Value, System.Globalization.CultureInfo.InvariantCulture);
                switch (v.TypeCode)
                {
                    case 0: if (!Wildcard.Match(e.GetRXClass().DxfName, s)) return false; break;
                    case 8: if (!Wildcard.Match(e.Layer, s)) return false; break;
                    case 2: if (!(e is BlockReference br) || !Wildcard.Match(br.Name, s)) return false; break;
                    case 62: if (e.ColorIndex != Convert.ToInt32(v.Value)) return false; break;
                    default: throw new NotSupportedException("selection filter code " + v.TypeCode + " is not modelled by the stand-in");
                }
            }
            return true;
        }
    }

    /// <summary>AutoCAD wildcards (wcmatch): comma-separated patterns; * ? # @ . [..] ~ and ` escapes; case ignored.</summary>
    internal static class Wildcard
    {
        internal static bool Match(string value, string pattern)
        {
            foreach (var p in Regex.Split(pattern ?? "", "(?<!`),"))
            {
                bool neg = p.StartsWith("~") && p.Length > 1;
                var pp = neg ? p.Substring(1) : p;
                var sb = new StringBuilder("^");
                for (int i = 0; i < pp.Length; i++)
                {
                    char c = pp[i];
                    if (c == '`' && i + 1 < pp.Length) sb.Append(Regex.Escape(pp[++i].ToString()));
                    else if (c == '*') sb.Append(".*");
                    else if (c == '?') sb.Append('.');
                    else if (c == '#') sb.Append("[0-9]");
                    else if (c == '@') sb.Append("[A-Za-z]");
                    else if (c == '.') sb.Append("[^A-Za-z0-9]");
                    else if (c == '[') { int j = pp.IndexOf(']', i + 1); if (j < 0) { sb.Append("\\["); continue; } var set = pp.Substring(i + 1, j - i - 1); sb.Append('[').Append(set.StartsWith("~") ? "^" + set.Substring(1) : set).Append(']'); i = j; }
                    else sb.Append(Regex.Escape(c.ToString()));
                }
                bool m = Regex.IsMatch(value ?? "", sb.Append('$').ToString(), RegexOptions.IgnoreCase);
                if (m != neg) return true;
            }
            return false;
        }
    }
}
