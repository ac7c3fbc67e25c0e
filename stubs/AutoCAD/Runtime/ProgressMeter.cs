// Stands in for Autodesk.AutoCAD.Runtime.ProgressMeter (added for 008 TopoWebMaps): the status-bar
// progress meter, written to the command line as a start line, percent steps and an end line.
using Autodesk.AutoCAD.EditorInput;

namespace Autodesk.AutoCAD.Runtime
{
    public class ProgressMeter : DisposableWrapper
    {
        private int limit, position, lastPercent = -1;

        public void Start() => Start("");
        public void Start(string displayString) { position = 0; lastPercent = -1; CommandLine.Out.WriteLine(displayString); }
        public void SetLimit(int max) => limit = max;

        public void MeterProgress()
        {
            position++;
            if (limit <= 0) return;
            var percent = System.Math.Min(100, position * 100 / limit) / 25 * 25;
            if (percent != lastPercent) { lastPercent = percent; CommandLine.Out.WriteLine("  " + percent + "%"); }
        }

        public void Stop() => CommandLine.Out.WriteLine("  done");
    }
}
