// Stand-in only (no AutoCAD counterpart): lets the command line answer WinForms dialogs, since no one can
// click on the host's (virtual) screen. While a modal dialog is open, a WinForms timer of the host's main
// thread ticks inside the dialog's message loop: the dialog and its controls are written to the command
// line, and each answer line is applied: "name=value" sets a control (a list or drop-down takes an item's
// text or its number), a button's text or name clicks it, an empty line clicks the default (accept)
// button if there is one, "*Cancel*" or the end of input closes the dialog with Cancel.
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
        // The dialogs being answered; a button may open another dialog on top (answered first).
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
            try { Answer(form); }
            finally { driving.Remove(form); }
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
                if (eq > 0)
                {
                    var name = line.Substring(0, eq).Trim();
                    var control = Controls(form).FirstOrDefault(c => string.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase)) ?? Labelled(form, name);
                    var error = control == null ? "no control " + name : Set(control, line.Substring(eq + 1).Trim());
                    if (error != null) CommandLine.Out.WriteLine("  " + error);
                    continue;
                }
                var button = Buttons(form).FirstOrDefault(b => string.Equals(Plain(b.Text), line, StringComparison.OrdinalIgnoreCase) || string.Equals(b.Name, line, StringComparison.OrdinalIgnoreCase));
                if (button == null) { CommandLine.Out.WriteLine("  no button " + line); continue; }
                Click(form, button);
                if (!form.IsDisposed && form.Visible && form.DialogResult == DialogResult.None) CommandLine.Out.WriteLine(Describe(form));
            }
        }

        /// <summary>Clicks the button. A timer does not tick again while its own tick runs (Mono), so a
        /// dialog the click opens is answered through a timer of its own.</summary>
        private static void Click(Form form, Button button)
        {
            using (var nested = new Timer { Interval = 150 })
            {
                nested.Tick += (s, e) => Drive();
                nested.Start();
                button.PerformClick();
                Application.DoEvents();
                nested.Stop();
            }
        }

        private static void Close(Form form, DialogResult result)
        {
            var cancel = form.CancelButton as Button;
            if (result == DialogResult.Cancel && cancel != null) Click(form, cancel);
            if (!form.IsDisposed && form.Visible) form.DialogResult = result;
        }

        private static string Plain(string text) => (text ?? "").Replace("&", "").Trim();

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
            return sb.ToString();
        }

        private static string Value(Control c)
        {
            switch (c)
            {
                case Label l when !(c is LinkLabel) && Plain(l.Text) != "": return Plain(l.Text);
                case TextBox t: return (t.Name == "" ? "" : t.Name + "=") + (t.UseSystemPasswordChar || t.PasswordChar != '\0' ? "***" : t.Text);
                case CheckBox k: return k.Name + "=" + (k.Checked ? "True" : "False") + "  (" + Plain(k.Text) + ")";
                case RadioButton r: return r.Name + "=" + (r.Checked ? "True" : "False") + "  (" + Plain(r.Text) + ")";
                case NumericUpDown n: return n.Name + "=" + n.Value.ToString(CultureInfo.InvariantCulture);
                case ComboBox b: return b.Name + "=" + b.Text + Items(b.Items);
                case CheckedListBox x: return x.Name + ": " + string.Join(", ", x.Items.Cast<object>().Select((o, i) => i + (x.GetItemChecked(i) ? "[x] " : "[ ] ") + o));
                case ListBox x: return x.Name + "=" + (x.SelectedItem ?? "") + Items(x.Items);
                case DataGridView g: return g.Name + ": " + string.Join("; ", g.Rows.Cast<DataGridViewRow>().Select(r => string.Join(",", r.Cells.Cast<DataGridViewCell>().Select(k => k.Value))));
            }
            return null;
        }

        private static string Items(System.Collections.IList items) =>
            items.Count == 0 ? "" : "  {" + string.Join(" | ", items.Cast<object>().Take(40).Select((o, i) => i + ": " + o)) + (items.Count > 40 ? " | ..." : "") + "}";

        /// <summary>Sets a control from text; returns an error text or null.</summary>
        private static string Set(Control c, string v)
        {
            bool Bool() => v == "1" || v.Equals("true", StringComparison.OrdinalIgnoreCase) || v.Equals("yes", StringComparison.OrdinalIgnoreCase) || v.Equals("x", StringComparison.OrdinalIgnoreCase);
            switch (c)
            {
                case TextBox t: t.Text = v; return null;
                case CheckBox k: k.Checked = Bool(); return null;
                case RadioButton r: r.Checked = Bool(); return null;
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
            }
            return c.Name + " cannot be set";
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
