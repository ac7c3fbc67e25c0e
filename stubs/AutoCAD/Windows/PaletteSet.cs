// Stands in for Autodesk.AutoCAD.Windows.PaletteSet (added for 008 TopoWebMaps): a named set of dockable
// panels, each a WinForms control. There is no docking frame here: showing the set shows its panels in a
// window of their own, modal until it is closed, which the host answers from the command line as a dialog.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Autodesk.AutoCAD.Windows
{
    public class Palette
    {
        internal Palette(string name, Control control) { Name = name; Control = control; }
        public string Name { get; set; }
        public Control Control { get; }
    }

    public class PaletteSet
    {
        private readonly List<Palette> palettes = new List<Palette>();
        private bool visible;

        public PaletteSet(string name) { Name = name; }
        public PaletteSet(string name, Guid toolId) : this(name) { }

        public string Name { get; set; }
        public int Count => palettes.Count;
        public Palette this[int index] => palettes[index];
        public Size Size { get; set; } = new Size(300, 400);
        public Size MinimumSize { get; set; }

        public Palette Add(string name, Control control)
        {
            var p = new Palette(name, control);
            palettes.Add(p);
            return p;
        }

        public void Remove(int index) => palettes.RemoveAt(index);

        public bool Visible
        {
            get => visible;
            set
            {
                if (!value || visible) { visible = value; return; }
                visible = true;
                using (var window = new Form { Text = Name, ClientSize = Size, StartPosition = FormStartPosition.CenterScreen })
                {
                    var panels = new FlowLayoutPanel { Dock = DockStyle.Fill, AutoScroll = true };
                    foreach (var p in palettes) panels.Controls.Add(p.Control);
                    window.Controls.Add(panels);
                    window.ShowDialog();
                    // The panels stay the set's, for its next showing.
                    panels.Controls.Clear();
                }
                visible = false;
            }
        }
    }
}
