// Stands in for Autodesk.AutoCAD.Windows.PaletteSet (added for 008 TopoWebMaps): a named set of dockable
// panels, each a WinForms control. There is no docking frame here: showing the set writes its panels to
// the command line.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Autodesk.AutoCAD.EditorInput;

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
                visible = value;
                if (value)
                    foreach (var p in palettes)
                        CommandLine.Out.WriteLine("[palette " + Name + "] " + p.Name + " (" + p.Control.GetType().Name + ")");
            }
        }
    }
}
