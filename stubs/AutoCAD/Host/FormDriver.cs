// Stand-in only (no AutoCAD counterpart): lets the command line answer WinForms dialogs, since no one can
// click on the host's (virtual) screen. While a modal dialog is open, a WinForms timer of the host's main
// thread ticks inside the dialog's message loop: the dialog and its controls are written to the command
// line, and each answer line is applied: "name=value" sets a control (a list or drop-down takes an item's
// text or its number, a tab control a tab's, a tree view a node's text, path or number, a grid the number
// of the row to select), "grid[row,column]=value" types into a grid's cell (the column by its name,
// header or number; the new row's number adds a row) and "grid[row,column]" clicks it, a button's or
// menu item's or link's text or name clicks it, "Folder=<path>" chooses a folder chooser's folder, an
// empty line clicks the default (accept) button if there is one, "*Cancel*" or the end of input closes
// the dialog with Cancel. A dialog shown again is answered anew.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using Autodesk.AutoCAD.EditorInput;

namespace AcadHost
{
    public static class FormDriver
    {
        private static Timer timer;
        // The dialogs being answered in their current showing; a button may open another dialog on top
        // (answered first). A dialog leaves the set when it closes, so that it is answered again when shown again;
        // one that a button hides and shows again (to pick in the drawing) stays.
        private static readonly HashSet<Form> driving = new HashSet<Form>();

        public static void Start()
        {
            if (timer != null) return;
            timer = new Timer { Interval = 150 };
            timer.Tick += (s, e) => Drive();
            timer.Start();
        }

        private static void Drive()
        {
            var form = Application.OpenForms.Cast<Form>().LastOrDefault(f => f.Modal && f.Visible && !f.IsDisposed && !driving.Contains(f));
            if (form == null) return;
            driving.Add(form);
            FormClosedEventHandler closed = null;
            closed = (s, e) =>
            {
                driving.Remove(form);
                form.FormClosed -= closed;
            };
            form.FormClosed += closed;
            // Mono's ShowDialog keeps the result of the form's previous showing.
            form.DialogResult = DialogResult.None;
            Answer(form);
        }

        private static void Answer(Form form)
        {
            CommandLine.Out.WriteLine();
            CommandLine.Out.WriteLine(Describe(form));
            while (!form.IsDisposed && form.Visible && form.DialogResult == DialogResult.None)
            {
                var line = CommandLine.Ask("Dialog> ");
                if (line == null || line == "*Cancel*") { Close(form, DialogResult.Cancel); return; }
                if (line == "")
                {
                    if (form.AcceptButton is Button accept) Click(form, accept);
                    else CommandLine.Out.WriteLine("  no default button: type a button's text, name=value, or *Cancel*");
                    continue;
                }
                var eq = line.IndexOf('=');
                // "name" or "name[row,column]", before any "=value".
                var name = (eq > 0 ? line.Substring(0, eq) : line).Trim();
                string cell = null;
                var bracket = name.IndexOf('[');
                if (bracket > 0 && name.EndsWith("]")) { cell = name.Substring(bracket + 1, name.Length - bracket - 2); name = name.Substring(0, bracket).Trim(); }
                var control = Controls(form).FirstOrDefault(c => string.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase)) ?? (eq > 0 ? Labelled(form, name) ?? (string.Equals(name, "Folder", StringComparison.OrdinalIgnoreCase) ? Controls(form).FirstOrDefault(c => Chooser(c) != null) : null) : null);
                if (eq > 0)
                {
                    var value = line.Substring(eq + 1).Trim();
                    var error = control == null ? "no control " + name
                        : cell == null ? Set(control, value)
                        : control is DataGridView grid ? Type(grid, cell, value) : name + " has no cells";
                    if (error != null) CommandLine.Out.WriteLine("  " + error);
                    // Another tab shows other controls.
                    else if (control is TabControl) CommandLine.Out.WriteLine(Describe(form));
                    continue;
                }
                if (cell != null && control is DataGridView clicked)
                {
                    var error = Cell(clicked, cell, out var row, out var column);
                    if (error != null) { CommandLine.Out.WriteLine("  " + error); continue; }
                    Click(form, () => ClickCell(clicked, row, column.Index));
                    if (!form.IsDisposed && form.Visible && form.DialogResult == DialogResult.None) CommandLine.Out.WriteLine(Describe(form));
                    continue;
                }
                var button = Buttons(form).FirstOrDefault(b => Named(b.Text, b.Name, line));
                var item = button != null ? null : MenuItems(form).FirstOrDefault(m => Named(m.Text, m.Name, line));
                var link = button != null || item != null ? null : Links(form).FirstOrDefault(l => Named(l.Text, l.Name, line));
                if (button == null && item == null && link == null) { CommandLine.Out.WriteLine("  no button " + line); continue; }
                if (button != null) Click(form, button);
                else if (item != null) Click(form, item.PerformClick);
                // A user's click on the link raises its LinkClicked.
                else Click(form, () => OnLinkClicked.Invoke(link, new object[] { new LinkLabelLinkClickedEventArgs(link.Links.Count > 0 ? link.Links[0] : null) }));
                if (!form.IsDisposed && form.Visible && form.DialogResult == DialogResult.None) CommandLine.Out.WriteLine(Describe(form));
            }
        }

        /// <summary>Clicks the button. A timer does not tick again while its own tick runs (Mono), so a
        /// dialog the click opens is answered through a timer of its own.</summary>
        private static void Click(Form form, Button button) => Click(form, button.PerformClick);

        private static void Click(Form form, Action click)
        {
            using (var nested = new Timer { Interval = 150 })
            {
                nested.Tick += (s, e) => Drive();
                nested.Start();
                click();
                Application.DoEvents();
                nested.Stop();
            }
        }

        private static void Close(Form form, DialogResult result)
        {
            var cancel = form.CancelButton as Button;
            if (result == DialogResult.Cancel && cancel != null) Click(form, cancel);
            // Mono raises FormClosing as the result is set: a dialog that it opens is answered as a click's is.
            if (!form.IsDisposed && form.Visible) Click(form, () => form.DialogResult = result);
        }

        private static string Plain(string text) => (text ?? "").Replace("&", "").Trim();

        /// <summary>Whether the answer names the control or item by its text or its name.</summary>
        private static bool Named(string text, string name, string line) =>
            string.Equals(Plain(text), line, StringComparison.OrdinalIgnoreCase) || string.Equals(name, line, StringComparison.OrdinalIgnoreCase);

        private static IEnumerable<Control> Controls(Control parent)
        {
            foreach (Control c in parent.Controls)
            {
                yield return c;
                foreach (var d in Controls(c)) yield return d;
            }
        }

        /// <summary>An unnamed control right of the label with that text, on its row ("File name" in file dialogs).</summary>
        private static Control Labelled(Form form, string label)
        {
            var l = Controls(form).OfType<Label>().FirstOrDefault(x => x.Visible && string.Equals(Plain(x.Text).TrimEnd(':'), label, StringComparison.OrdinalIgnoreCase));
            return l == null ? null : Controls(form).Where(c => c.Name == "" && c.Visible && !(c is Label) && c.Parent == l.Parent && Math.Abs(c.Top - l.Top) < 8 && c.Left > l.Left).OrderBy(c => c.Left).FirstOrDefault();
        }

        private static IEnumerable<Button> Buttons(Form form) => Controls(form).OfType<Button>().Where(b => b.Visible && b.Enabled);

        private static IEnumerable<LinkLabel> Links(Form form) => Controls(form).OfType<LinkLabel>().Where(l => l.Visible && l.Enabled);

        /// <summary>The enabled menu items without submenus, of the menus and tool strips on the form.</summary>
        private static IEnumerable<ToolStripItem> MenuItems(Form form) =>
            Controls(form).OfType<ToolStrip>().Where(s => s.Visible).SelectMany(s => MenuItems(s.Items));

        private static IEnumerable<ToolStripItem> MenuItems(ToolStripItemCollection items)
        {
            foreach (ToolStripItem i in items)
            {
                var sub = (i as ToolStripDropDownItem)?.DropDownItems;
                if (sub != null && sub.Count > 0) foreach (var j in MenuItems(sub)) yield return j;
                else if (i.Enabled && Plain(i.Text) != "" && !(i is ToolStripSeparator)) yield return i;
            }
        }

        /// <summary>The folder chooser (FolderBrowserDialog) whose folder tree this is (Mono keeps it in the tree), else null.</summary>
        private static FolderBrowserDialog Chooser(Control c) => c.GetType().GetField("parentDialog", BindingFlags.Instance | BindingFlags.NonPublic)?.GetValue(c) as FolderBrowserDialog;

        /// <summary>Every node of the tree, parents before their children.</summary>
        private static List<TreeNode> Nodes(TreeNodeCollection nodes)
        {
            var all = new List<TreeNode>();
            foreach (TreeNode n in nodes) { all.Add(n); all.AddRange(Nodes(n.Nodes)); }
            return all;
        }

        private static string Describe(Form form)
        {
            var sb = new StringBuilder("[dialog] " + form.Text);
            // A message box draws its text itself.
            var message = form.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic)?.GetValue(form) as string;
            if (!string.IsNullOrEmpty(message)) sb.Append("\n  " + message.Replace("\n", "\n  "));
            foreach (var c in Controls(form).Where(c => c.Visible))
            {
                var v = Value(c);
                if (v != null) sb.Append("\n  " + v);
            }
            sb.Append("\n  buttons: " + string.Join(" | ", Buttons(form).Select(b => (Plain(b.Text) != "" ? Plain(b.Text) : b.Name) + (form.AcceptButton == b ? " (default)" : ""))));
            var links = Links(form).ToList();
            if (links.Count > 0) sb.Append("\n  links: " + string.Join(" | ", links.Select(l => Plain(l.Text) + " (" + l.Name + ")")));
            var items = MenuItems(form).ToList();
            if (items.Count > 0) sb.Append("\n  menu: " + string.Join(" | ", items.Select(m => Plain(m.Text) + " (" + m.Name + ")")));
            return sb.ToString();
        }

        private static string Value(Control c)
        {
            switch (c)
            {
                case Label l when !(c is LinkLabel) && Plain(l.Text) != "": return Plain(l.Text);
                case TextBox t: return (t.Name == "" ? "" : t.Name + "=") + (t.UseSystemPasswordChar || t.PasswordChar != '\0' ? "***" : t.Text);
                case TextBoxBase t: return (t.Name == "" ? "" : t.Name + "=") + t.Text;
                case CheckBox k: return k.Name + "=" + (k.Checked ? "True" : "False") + "  (" + Plain(k.Text) + ")";
                case RadioButton r: return r.Name + "=" + (r.Checked ? "True" : "False") + "  (" + Plain(r.Text) + ")";
                case NumericUpDown n: return n.Name + "=" + n.Value.ToString(CultureInfo.InvariantCulture);
                case ComboBox b: return b.Name + "=" + b.Text + Items(b.Items);
                case CheckedListBox x: return x.Name + ": " + string.Join(", ", x.Items.Cast<object>().Select((o, i) => i + (x.GetItemChecked(i) ? "[x] " : "[ ] ") + o));
                case ListBox x: return x.Name + "=" + (x.SelectedItem ?? "") + Items(x.Items);
                case TabControl t: return t.Name + "=" + t.SelectedTab?.Text + Items(t.TabPages.Cast<TabPage>().Select(p => p.Text).ToList());
                case TreeView t when Chooser(t) is FolderBrowserDialog chooser: return "Folder=" + chooser.SelectedPath;
                case TreeView t: return t.Name + "=" + t.SelectedNode?.FullPath + Items(Nodes(t.Nodes).Select(n => n.FullPath).ToList());
                case DataGridView g:
                    return g.Name + "=" + g.CurrentCell?.RowIndex + "  columns {" + string.Join(" | ", g.Columns.Cast<DataGridViewColumn>().Select(k => k.Index + ": " + (k.Name == "" ? k.HeaderText : k.Name + (k.HeaderText != "" && k.HeaderText != k.Name ? " (" + k.HeaderText + ")" : "")))) + "}" +
                           string.Concat(g.Rows.Cast<DataGridViewRow>().Select(r => "\n    " + r.Index + (r.IsNewRow ? " (new)" : "") + ": " + string.Join(",", r.Cells.Cast<DataGridViewCell>().Select(k => k.Value))));
            }
            return null;
        }

        private static string Items(System.Collections.IList items) =>
            items.Count == 0 ? "" : "  {" + string.Join(" | ", items.Cast<object>().Take(40).Select((o, i) => i + ": " + o)) + (items.Count > 40 ? " | ..." : "") + "}";

        /// <summary>Sets a control from text; returns an error text or null.</summary>
        private static string Set(Control c, string v)
        {
            switch (c)
            {
                case TextBoxBase t: t.Text = v; return null;
                case CheckBox k: k.Checked = Bool(v); return null;
                case RadioButton r: r.Checked = Bool(v); return null;
                case NumericUpDown n:
                    if (!decimal.TryParse(v, NumberStyles.Number, CultureInfo.InvariantCulture, out var d)) return "not a number: " + v;
                    n.Value = Math.Max(n.Minimum, Math.Min(n.Maximum, d)); return null;
                case CheckedListBox x:
                    foreach (var part in v.Split(','))
                        if (int.TryParse(part.Trim(), out var i) && i >= 0 && i < x.Items.Count) x.SetItemChecked(i, true);
                    return null;
                case ListBox x: return Select(x.Items, v, i => x.SelectedIndex = i);
                case ComboBox b:
                    if (b.DropDownStyle == ComboBoxStyle.DropDownList) return Select(b.Items, v, i => b.SelectedIndex = i);
                    b.Text = v; return null;
                // A user's click on a tab selects it and raises the control's Click.
                case TabControl t: return Select(t.TabPages.Cast<TabPage>().Select(p => p.Text).ToList(), v, i => { t.SelectedIndex = i; OnClick.Invoke(t, new object[] { EventArgs.Empty }); });
                // A folder chooser takes the folder's path; one not there yet is made, as its Make New Folder does.
                case TreeView t when Chooser(t) is FolderBrowserDialog chooser:
                    try { System.IO.Directory.CreateDirectory(v); } catch (Exception e) { return e.Message; }
                    chooser.SelectedPath = v; return null;
                case TreeView t:
                    var nodes = Nodes(t.Nodes);
                    var node = nodes.FirstOrDefault(n => string.Equals(n.Text, v, StringComparison.OrdinalIgnoreCase));
                    return node != null ? Select(() => t.SelectedNode = node) : Select(nodes.Select(n => n.FullPath).ToList(), v, i => t.SelectedNode = nodes[i]);
                case DataGridView g:
                    if (!int.TryParse(v, out var row) || row < 0 || row >= g.Rows.Count) return "no row " + v;
                    return Current(g, row, g.Columns.Cast<DataGridViewColumn>().FirstOrDefault(k => k.Visible)?.Index ?? 0);
            }
            return c.Name + " cannot be set";
        }

        private static readonly MethodInfo OnClick = typeof(Control).GetMethod("OnClick", BindingFlags.Instance | BindingFlags.NonPublic);
        private static readonly MethodInfo OnLinkClicked = typeof(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.Instance | BindingFlags.NonPublic);

        private static string Select(Action select) { select(); return null; }

        private static bool Bool(string v) => v == "1" || v.Equals("true", StringComparison.OrdinalIgnoreCase) || v.Equals("yes", StringComparison.OrdinalIgnoreCase) || v.Equals("x", StringComparison.OrdinalIgnoreCase);

        /// <summary>Makes the cell current, which selects its row (and moves a bound grid's position).</summary>
        private static string Current(DataGridView g, int row, int column)
        {
            g.CurrentCell = g.Rows[row].Cells[column];
            if (g.DataSource != null && !g.Rows[row].IsNewRow) ((CurrencyManager)g.BindingContext[g.DataSource, g.DataMember]).Position = row;
            return null;
        }

        /// <summary>The cell "row,column": the column by its name, header or number.</summary>
        private static string Cell(DataGridView g, string cell, out int row, out DataGridViewColumn column)
        {
            var parts = cell.Split(',');
            column = null;
            if (parts.Length != 2 || !int.TryParse(parts[0].Trim(), out row) || row < 0 || row >= g.Rows.Count) { row = -1; return "no row " + cell; }
            var name = parts[1].Trim();
            column = g.Columns.Cast<DataGridViewColumn>().FirstOrDefault(k => string.Equals(k.Name, name, StringComparison.OrdinalIgnoreCase) || string.Equals(k.HeaderText, name, StringComparison.OrdinalIgnoreCase))
                     ?? (int.TryParse(name, out var i) && i >= 0 && i < g.Columns.Count ? g.Columns[i] : null);
            return column == null ? "no column " + name : null;
        }

        /// <summary>A user's click on a cell: it becomes current, then the grid raises CellClick and CellContentClick.</summary>
        private static void ClickCell(DataGridView g, int row, int column)
        {
            Current(g, row, column);
            var e = new DataGridViewCellEventArgs(column, row);
            foreach (var name in new[] { "OnCellClick", "OnCellContentClick" })
                typeof(DataGridView).GetMethod(name, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(g, new object[] { e });
        }

        /// <summary>Types v into the cell "row,column", as a user does: typing into the new row adds a row.</summary>
        private static string Type(DataGridView g, string cell, string v)
        {
            var error = Cell(g, cell, out var row, out var column);
            if (error != null) return error;
            if (column.ReadOnly) return column.Name + " is read-only";
            if (g.Rows[row].IsNewRow)
            {
                if (g.DataSource != null) ((CurrencyManager)g.BindingContext[g.DataSource, g.DataMember]).AddNew();
                else g.Rows.Add();
            }
            Current(g, row, column.Index);
            var c = g.Rows[row].Cells[column.Index];
            var type = Nullable.GetUnderlyingType(c.ValueType ?? typeof(string)) ?? c.ValueType ?? typeof(string);
            try
            {
                c.Value = c is DataGridViewCheckBoxCell ? Bool(v) : type == typeof(object) || type == typeof(string) ? v : Convert.ChangeType(v, type, CultureInfo.CurrentCulture);
            }
            catch (FormatException) { return "not a " + type.Name + ": " + v; }
            if (g.DataSource != null) ((CurrencyManager)g.BindingContext[g.DataSource, g.DataMember]).EndCurrentEdit();
            return null;
        }

        private static string Select(System.Collections.IList items, string v, Action<int> select)
        {
            for (int i = 0; i < items.Count; i++)
                if (string.Equals(items[i]?.ToString(), v, StringComparison.OrdinalIgnoreCase)) { select(i); return null; }
            if (int.TryParse(v, out var n) && n >= 0 && n < items.Count) { select(n); return null; }
            return "no item " + v;
        }
    }
}
