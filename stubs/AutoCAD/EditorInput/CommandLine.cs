// Stand-in only (no AutoCAD counterpart): the command line that Editor prompts read from and write to.
// Standard input/output by default; the host and tests may point In/Out elsewhere.
using System;
using System.IO;

namespace Autodesk.AutoCAD.EditorInput
{
    public static class CommandLine
    {
        public static TextReader In { get; set; } = Console.In;
        public static TextWriter Out { get; set; } = Console.Out;

        /// <summary>Echo each answer after its prompt (on when input does not come from a terminal).</summary>
        public static bool Echo { get; set; } = Console.IsInputRedirected;

        /// <summary>Writes the prompt and reads one line; null means cancelled (end of input, "*Cancel*" or ESC).</summary>
        public static string Ask(string prompt)
        {
            Out.Write(prompt);
            var line = In.ReadLine();
            if (line == null) { Out.WriteLine(); return null; }
            if (Echo) Out.WriteLine(line);
            line = line.Trim();
            return line == "*Cancel*" || line == "\u001b" ? null : line;
        }
    }
}
