// Example host of Sydevex.Maps.Controls.UrlManagerControl: the list of URL templates, kept in the
// user's urlTemplates.txt by the Save button and read back at the next start.
using System;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using Sydevex.Maps.Controls;

namespace UrlManagerExample
{
    internal static class Program
    {
        [STAThread]
        private static void Main()
        {
            Application.EnableVisualStyles();
            var manager = new UrlManagerControl { Dock = DockStyle.Fill };
            manager.Translate(CultureInfo.CurrentUICulture);
            var save = new Button { Text = "Save", Dock = DockStyle.Bottom, Height = 30 };
            save.Click += (s, e) => manager.SaveToFile();
            var form = new Form { Text = "URL templates", ClientSize = new Size(480, 260) };
            form.Controls.Add(manager);
            form.Controls.Add(save);
            Application.Run(form);
        }
    }
}
