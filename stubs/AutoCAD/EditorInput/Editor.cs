// Stands in for Autodesk.AutoCAD.EditorInput.Editor: messages go to the command line (standard output);
// prompts take their answer from the next input line, as AutoCAD's command line takes them:
// a point "x,y[,z]" (or "@dx,dy[,dz]" from the last point), a number, a keyword, an entity handle (hex) or
// "last", for a selection "all", "last", handles, or "w x1,y1 x2,y2" / "c x1,y1 x2,y2" windows;
// an empty line answers "none", end of input or "*Cancel*" cancels.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Runtime;

namespace Autodesk.AutoCAD.EditorInput
{
    public sealed partial class Editor
    {
        private static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
        private Point2d viewCenter = new Point2d(0, 0);
        private double viewWidth = 1000, viewHeight = 600, viewTwist;
        private Vector3d viewDirection = Vector3d.ZAxis;
        private Point3d viewTarget;

        internal Editor(Document document) { Document = document; }
        public Document Document { get; }

        public void WriteMessage(string message) => CommandLine.Out.Write(message);
        public void WriteMessage(string message, params object[] parameter) =>
            CommandLine.Out.Write(parameter == null || parameter.Length == 0 ? message : string.Format(message, parameter));

        // ---- view ----
        public ViewTableRecord GetCurrentView() => new ViewTableRecord
        { CenterPoint = viewCenter, Width = viewWidth, Height = viewHeight, ViewDirection = viewDirection, Target = viewTarget, ViewTwist = viewTwist };

        /// <summary>
        /// Only stores the values that GetCurrentView hands back; nothing is redrawn, whereas
        /// AutoCAD changes the view of the active viewport.
        /// </summary>
        public void SetCurrentView(ViewTableRecord value)
        {
            viewCenter = value.CenterPoint; viewWidth = value.Width; viewHeight = value.Height;
            viewDirection = value.ViewDirection; viewTarget = value.Target; viewTwist = value.ViewTwist;
        }

        /// <summary>
        /// These three do nothing in this stub; in AutoCAD they regenerate the drawing and refresh
        /// the screen and tiled viewports from the database.
        /// </summary>
        public void Regen() { }
        public void UpdateScreen() { }
        public void UpdateTiledViewportsFromDatabase() { }

        // ---- prompts ----
        private static string Ask(string prompt) => CommandLine.Ask(prompt);
        private static void Say(string s) => CommandLine.Out.WriteLine(s);

        public PromptPointResult GetPoint(string message) => GetPoint(new PromptPointOptions(message));
        public PromptPointResult GetPoint(PromptPointOptions options)
        {
            while (true)
            {
                var line = Ask(options.Display);
                if (line == null) return new PromptPointResult(PromptStatus.Cancel);
                if (line == "") { if (options.AllowNone) return new PromptPointResult(PromptStatus.None); Say("Point or option keyword required."); continue; }
                var kw = options.Keywords.Match(line);
                if (kw != null) return new PromptPointResult(PromptStatus.Keyword, default, kw);
                if (TryParsePoint(line, out var p))
                {
                    Application.SetSystemVariable("LASTPOINT", p);
                    return new PromptPointResult(PromptStatus.OK, p);
                }
                Say("Invalid point.");
            }
        }

        internal static bool TryParsePoint(string s, out Point3d p)
        {
            p = default;
            bool rel = s.StartsWith("@");
            var parts = s.TrimStart('@').Split(',');
            var v = new double[3];
            if (parts.Length < 2 || parts.Length > 3) return false;
            for (int i = 0; i < parts.Length; i++)
                if (!double.TryParse(parts[i].Trim(), NumberStyles.Float, Inv, out v[i])) return false;
            p = new Point3d(v);
            if (rel) p = (Point3d)Application.GetSystemVariable("LASTPOINT") + (p - Point3d.Origin);
            return true;
        }

        public PromptResult GetString(string message) => GetString(new PromptStringOptions(message));
        public PromptResult GetString(PromptStringOptions options)
        {
            var line = Ask(options.Display);
            if (line == null) return new PromptResult(PromptStatus.Cancel);
            if (line == "" && options.UseDefaultValue) line = options.DefaultValue;
            if (!options.AllowSpaces) line = line.Split(' ')[0];
            return new PromptResult(PromptStatus.OK, line);
        }

        public PromptResult GetKeywords(string message, params string[] globalKeywords)
        {
            var o = new PromptKeywordOptions(message);
            foreach (var k in globalKeywords) o.Keywords.Add(k);
            return GetKeywords(o);
        }
        public PromptResult GetKeywords(PromptKeywordOptions options)
        {
            while (true)
            {
                var line = Ask(options.Display);
                if (line == null) return new PromptResult(PromptStatus.Cancel);
                if (line == "")
                {
                    if (options.Keywords.Default != null) return new PromptResult(PromptStatus.OK, options.Keywords.Default);
                    if (options.AllowNone) return new PromptResult(PromptStatus.None);
                    Say("Invalid option keyword."); continue;
                }
                var kw = options.Keywords.Match(line);
                if (kw != null) return new PromptResult(PromptStatus.OK, kw);
                if (options.AllowArbitraryInput) return new PromptResult(PromptStatus.OK, line);
                Say("Invalid option keyword.");
            }
        }

        public PromptDoubleResult GetDouble(string message) => GetDouble(new PromptDoubleOptions(message));
        public PromptDoubleResult GetDouble(PromptDoubleOptions options)
        {
            while (true)
            {
                var line = Ask(options.Display);
                if (line == null) return new PromptDoubleResult(PromptStatus.Cancel);
                if (line == "")
                {
                    if (options.UseDefaultValue) return new PromptDoubleResult(PromptStatus.OK, options.DefaultValue);
                    if (options.AllowNone) return new PromptDoubleResult(PromptStatus.None);
                    Say("Requires numeric value."); continue;
                }
                var kw = options.Keywords.Match(line);
                if (kw != null) return new PromptDoubleResult(PromptStatus.Keyword, 0, kw);
                if (!double.TryParse(line, NumberStyles.Float, Inv, out var d)) { Say("Requires numeric value."); continue; }
                if (d == 0 && !options.AllowZero) { Say("Value must be nonzero."); continue; }
                if (d < 0 && !options.AllowNegative) { Say("Value must be positive."); continue; }
                return new PromptDoubleResult(PromptStatus.OK, d);
            }
        }

        public PromptIntegerResult GetInteger(string message) => GetInteger(new PromptIntegerOptions(message));
        public PromptIntegerResult GetInteger(PromptIntegerOptions options)
        {
            while (true)
            {
                var line = Ask(options.Display);
                if (line == null) return new PromptIntegerResult(PromptStatus.Cancel);
                if (line == "")
                {
                    if (options.UseDefaultValue) return new PromptIntegerResult(PromptStatus.OK, options.DefaultValue);
                    if (options.AllowNone) return new PromptIntegerResult(PromptStatus.None);
                    Say("Requires an integer value."); continue;
                }
                var kw = options.Keywords.Match(line);
                if (kw != null) return new PromptIntegerResult(PromptStatus.Keyword, 0, kw);
                if (!int.TryParse(line, NumberStyles.Integer, Inv, out var n)) { Say("Requires an integer value."); continue; }
                if ((n == 0 && !options.AllowZero) || (n < 0 && !options.AllowNegative) || n < options.LowerLimit || n > options.UpperLimit) { Say("Value out of range."); continue; }
                return new PromptIntegerResult(PromptStatus.OK, n);
            }
        }

        public PromptEntityResult GetEntity(string message) => GetEntity(new PromptEntityOptions(message));
        public PromptEntityResult GetEntity(PromptEntityOptions options)
        {
            while (true)
            {
                var line = Ask(options.Display);
                if (line == null) return new PromptEntityResult(PromptStatus.Cancel);
                if (line == "") { if (options.AllowNone) return new PromptEntityResult(PromptStatus.None); continue; }
                var kw = options.Keywords.Match(line);
                if (kw != null) return new PromptEntityResult(PromptStatus.Keyword, default, default, kw);
                var ids = ParseIds(line);
                if (ids.Count != 1) { Say("*Invalid selection*"); continue; }
                var ent = (Entity)Document.Database.Get(ids[0]);
                if (!options.Allows(ent)) { CommandLine.Out.Write(options.rejectMessage); Say(""); continue; }
                Point3d picked;
                // The picked point is the centre of the entity's extents, or the origin when it
                // has none, not the spot the user clicked as AutoCAD reports it.
                try { var x = ent.GeometricExtents; picked = x.MinPoint + (x.MaxPoint - x.MinPoint) / 2; } catch (Runtime.Exception) { picked = Point3d.Origin; }
                return new PromptEntityResult(PromptStatus.OK, ids[0], picked);
            }
        }

        public PromptSelectionResult GetSelection() => GetSelection(new PromptSelectionOptions(), null);
        public PromptSelectionResult GetSelection(SelectionFilter filter) => GetSelection(new PromptSelectionOptions(), filter);
        public PromptSelectionResult GetSelection(PromptSelectionOptions options) => GetSelection(options, null);
        public PromptSelectionResult GetSelection(PromptSelectionOptions options, SelectionFilter filter)
        {
            // One answer line makes the whole selection, the Keywords and MessageForRemoval
            // options go unused and duplicates are always dropped, whereas AutoCAD keeps prompting
            // until an empty answer.
            var line = Ask(options.MessageForAdding);
            if (line == null) return new PromptSelectionResult(PromptStatus.Cancel, null);
            var ids = ParseIds(line).Where(i => filter == null || filter.Matches((Entity)Document.Database.Get(i))).Distinct().ToList();
            if (options.SingleOnly) ids = ids.Take(1).ToList();
            Say(ids.Count + " found");
            return Result(ids);
        }

        public PromptSelectionResult SelectAll() => SelectAll(null);
        public PromptSelectionResult SelectAll(SelectionFilter filter) => Result(ModelSpace().Where(e => filter == null || filter.Matches(e)).Select(e => e.ObjectId));
        public PromptSelectionResult SelectWindow(Point3d pt1, Point3d pt2) => SelectWindow(pt1, pt2, null);
        /// <summary>
        /// The window selections search all of model space by extents, whatever the stored view,
        /// whereas AutoCAD's window selections take only what is visible on screen.
        /// </summary>
        public PromptSelectionResult SelectWindow(Point3d pt1, Point3d pt2, SelectionFilter filter) => Result(Window(pt1, pt2, false).Where(e => filter == null || filter.Matches(e)).Select(e => e.ObjectId));
        public PromptSelectionResult SelectCrossingWindow(Point3d pt1, Point3d pt2) => SelectCrossingWindow(pt1, pt2, null);
        public PromptSelectionResult SelectCrossingWindow(Point3d pt1, Point3d pt2, SelectionFilter filter) => Result(Window(pt1, pt2, true).Where(e => filter == null || filter.Matches(e)).Select(e => e.ObjectId));
        /// <summary>There is no pick-first set in the stand-in.</summary>
        public PromptSelectionResult SelectImplied() => Result(Enumerable.Empty<ObjectId>());

        /// <summary>Nothing selected gives status Error, as in AutoCAD.</summary>
        private static PromptSelectionResult Result(IEnumerable<ObjectId> ids)
        {
            var l = ids.ToList();
            return l.Count == 0 ? new PromptSelectionResult(PromptStatus.Error, null) : new PromptSelectionResult(PromptStatus.OK, new SelectionSet(l));
        }

        private IEnumerable<Entity> ModelSpace()
        {
            var db = Document.Database;
            return db.Entities(db.Space(BlockTableRecord.ModelSpace)).ToList();
        }

        /// <summary>By the entities' extents: wholly inside the window, or (crossing) overlapping it.</summary>
        private IEnumerable<Entity> Window(Point3d a, Point3d b, bool crossing)
        {
            double x0 = Math.Min(a.X, b.X), x1 = Math.Max(a.X, b.X), y0 = Math.Min(a.Y, b.Y), y1 = Math.Max(a.Y, b.Y);
            foreach (var e in ModelSpace())
            {
                Extents3d x;
                try { x = e.GeometricExtents; } catch (Runtime.Exception) { continue; }
                bool inside = x.MinPoint.X >= x0 && x.MaxPoint.X <= x1 && x.MinPoint.Y >= y0 && x.MaxPoint.Y <= y1;
                bool overlaps = x.MinPoint.X <= x1 && x.MaxPoint.X >= x0 && x.MinPoint.Y <= y1 && x.MaxPoint.Y >= y0;
                if (crossing ? overlaps : inside) yield return e;
            }
        }

        /// <summary>"all", "last", "w p1 p2", "c p1 p2" or hexadecimal handles of model space entities.</summary>
        private List<ObjectId> ParseIds(string line)
        {
            var words = line.Split(new[] { ' ', ';' }, StringSplitOptions.RemoveEmptyEntries);
            var ids = new List<ObjectId>();
            var ms = ModelSpace().ToList();
            for (int i = 0; i < words.Length; i++)
            {
                var w = words[i].ToLowerInvariant();
                if (w == "all") ids.AddRange(ms.Select(e => e.ObjectId));
                else if (w == "last") { if (ms.Count > 0) ids.Add(ms[ms.Count - 1].ObjectId); }
                else if ((w == "w" || w == "c") && i + 2 < words.Length && TryParsePoint(words[i + 1], out var p1) && TryParsePoint(words[i + 2], out var p2))
                { ids.AddRange(Window(p1, p2, w == "c").Select(e => e.ObjectId)); i += 2; }
                else if (long.TryParse(w, NumberStyles.HexNumber, Inv, out var h) && Document.Database.TryGetObjectId(new Handle(h), out var id)
                         && ms.Any(e => e.ObjectId == id)) ids.Add(id);
                else Say("*Invalid selection* " + words[i]);
            }
            return ids;
        }
    }
}
