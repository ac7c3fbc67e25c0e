/*
 * Tests the URL manager control: a list of entries saved to a file and loaded back, the fallback
 * to a single OSM entry, and the translation of its texts by culture. TempFile writes the given
 * lines to a new temporary file for each case.
 */
using System.Globalization;
using System.IO;
using System.Linq;
using Sydevex.Maps.Controls;
using Xunit;

namespace Sydevex.Maps.Tests
{
    public class UrlManagerControlTests
    {
        private static string TempFile(params string[] lines)
        {
            string file = Path.GetTempFileName();
            File.WriteAllLines(file, lines);
            return file;
        }

        [Fact]
        public void SavedListLoadsBack()
        {
            // The middle line has no separator, so loading skips it and only two entries reach the
            // grid.
            string source = TempFile("Topo;http://a/{z}/{x}/{y}.png", "no separator here", "Ortho;https://b/{z}/{x}/{y}.jpg");
            string saved = Path.GetTempFileName();
            using (var control = new UrlManagerControl())
            {
                control.LoadFromFile(source);
                Assert.Equal(new[] { "Topo", "Ortho" }, control.GridEntries.Select(e => e.Name));
                control.SaveToFile(saved);
            }
            // Saving writes one "name;template" line per grid entry, so the skipped line does not
            // come back.
            Assert.Equal(new[] { "Topo;http://a/{z}/{x}/{y}.png", "Ortho;https://b/{z}/{x}/{y}.jpg" }, File.ReadAllLines(saved));
            using (var control = new UrlManagerControl())
            {
                control.LoadFromFile(saved);
                Assert.Equal(new[] { "http://a/{z}/{x}/{y}.png", "https://b/{z}/{x}/{y}.jpg" }, control.GridEntries.Select(e => e.Template));
            }
        }

        [Fact]
        public void FileWithoutEntriesGivesTheOsmEntry()
        {
            using (var control = new UrlManagerControl())
            {
                // A file whose lines hold no valid entry, and a path in a directory that doesn't
                // exist, both leave just the OSM entry.
                control.LoadFromFile(TempFile("", "just text"));
                Assert.Equal("OSM", control.GridEntries.Single().Name);
                control.LoadFromFile(Path.Combine(Path.GetTempPath(), "no-such-dir", "none.txt"));
                Assert.Equal("OSM", control.GridEntries.Single().Name);
            }
        }

        [Fact]
        public void TranslateTakesTextsByControlName()
        {
            using (var control = new UrlManagerControl())
            {
                // Texts are looked up by control name for the given culture; a later call replaces
                // the texts of an earlier one.
                control.Translate(CultureInfo.GetCultureInfo("en-US"));
                Assert.Equal("Name", control.ColUrlName.HeaderText);
                Assert.Equal("Load templates from XML", control.AddFromXml.Text);
                control.Translate(CultureInfo.GetCultureInfo("el-GR"));
                Assert.Equal("Πρότυπο", control.ColUrlTemplate.HeaderText);
                Assert.Equal("Νέο πρότυπο", control.AddTemplate.Text);
            }
        }
    }
}
