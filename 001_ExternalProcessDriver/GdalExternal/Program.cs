/*
 * Runs as a child process that answers one request. It reads the request from the channel named on
 * the command line, runs the matching job and writes the serialized result back over the same
 * channel. Only a Merge request carried by a PCConfigForMerge is answered, by running
 * gdal_merge.py with arguments built from it. The exit code is 0 with a result, 1 with an empty
 * reply, and 2 when no channel was given.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using ExternalProcessDriver;

namespace GdalExternal
{
    /// <summary>
    /// The driver's external half. The only argument names the request: a memory-mapped file name
    /// (GeoProcessCommunicator) or the message file's path (GeoProcessCommunicatiorByFile). The
    /// reply, the JSON of the result, overwrites the request in the same place.
    /// </summary>
    internal static class Program
    {
        private static readonly GeoProcessJavaSerializer Serializer = new GeoProcessJavaSerializer();

        private static int Main(string[] args)
        {
            if (args.Length == 0)
            {
                Console.Error.WriteLine("usage: GdalExternal <memory-mapped file name | message file>");
                return 2;
            }
            // Arguments are rejoined with spaces, so a message file path with spaces that the
            // shell split into several arguments is read back whole.
            var channel = string.Join(" ", args);
            // A channel that names an existing file uses the file communicator; anything else is
            // taken as a memory-mapped file name.
            IGeoProcessCommunicator communicator = File.Exists(channel)
                ? (IGeoProcessCommunicator)new GeoProcessCommunicatiorByFile()
                : new GeoProcessCommunicator();

            object result = null;
            try
            {
                var config = Serializer.DeserializeToConfig(communicator.ReceiveMessage(channel));
                if (config is PCConfigForMerge merge && config.MethodName == "Merge")
                    result = Merge(merge);
                else
                    Console.Error.WriteLine("GdalExternal: no answer for " + config.MethodName + " (" + config.MyTypeFullName + ")");
            }
            catch (Exception ex)
            {
                Console.Error.WriteLine("GdalExternal: " + ex.Message);
            }
            // A failed job answers an empty message, which the caller reads as no result.
            communicator.TransmitMessage(channel, result == null ? "" : Serializer.Serialize(result));
            return result == null ? 1 : 0;
        }

        /// <summary>
        /// Merges the files into OutputFile with gdal_merge, each request field to its option, and
        /// returns OutputFile.
        /// </summary>
        private static string Merge(PCConfigForMerge c)
        {
            var a = new List<string> { "-o", c.OutputFile };
            if (!string.IsNullOrEmpty(c.Format)) a.AddRange(new[] { "-of", c.Format });
            foreach (var o in c.DriverCreateOptions ?? new string[0]) a.AddRange(new[] { "-co", o });
            // Pixel size goes only as exactly two positive values, for example {10, 10} gives -ps
            // "10" "10"; any other length, or a zero, skips the option.
            if (c.PixelSizeForOutputFile != null && c.PixelSizeForOutputFile.Length == 2 && c.PixelSizeForOutputFile.All(v => v > 0))
                a.AddRange(new[] { "-ps" }.Concat(c.PixelSizeForOutputFile.Select(Num)));
            // An all-zero extent, {0,0,0,0}, counts as unset; any other four values go as -ul_lr
            // in the array's order.
            if (c.ExtendsOfOutputFile != null && c.ExtendsOfOutputFile.Length == 4 && c.ExtendsOfOutputFile.Any(v => v != 0))
                a.AddRange(new[] { "-ul_lr" }.Concat(c.ExtendsOfOutputFile.Select(Num)));
            if (c.TargetAlignedPixels) a.Add("-tap");
            if (c.Separate) a.Add("-separate");
            if (c.UseColorTableFromFirstInputImage) a.Add("-pct");
            if (c.NoDataValue.HasValue) a.AddRange(new[] { "-n", Num(c.NoDataValue.Value) });
            if (c.OutputBandsNoDataValue.HasValue) a.AddRange(new[] { "-a_nodata", Num(c.OutputBandsNoDataValue.Value) });
            // All init values go as one quoted argument, so {0, 255} becomes "0 255".
            if (c.PreInitializedValues != null && c.PreInitializedValues.Length > 0)
                a.AddRange(new[] { "-init", string.Join(" ", c.PreInitializedValues.Select(Num)) });
            if (c.CreateOnly) a.Add("-createonly");
            a.AddRange(c.Files);

            // The old output is deleted first, so the File.Exists check after the run only passes
            // for a file this run wrote.
            if (File.Exists(c.OutputFile)) File.Delete(c.OutputFile);
            var psi = new ProcessStartInfo("gdal_merge.py", string.Join(" ", a.Select(Quote)))
            {
                UseShellExecute = false,
                RedirectStandardError = true,
                RedirectStandardOutput = true
            };
            using (var p = Process.Start(psi))
            {
                // Standard output is drained asynchronously while standard error is read to the
                // end, so neither redirected pipe can fill up and stall the child while this
                // process waits on the other.
                var output = p.StandardOutput.ReadToEndAsync();
                var error = p.StandardError.ReadToEnd();
                p.WaitForExit();
                if (p.ExitCode != 0 || !File.Exists(c.OutputFile))
                    throw new InvalidOperationException("gdal_merge failed: " + error.Trim() + " " + output.Result.Trim());
            }
            return c.OutputFile;
        }

        /// <summary>
        /// The round-trip format with the invariant culture keeps the full double and a dot
        /// separator whatever the locale, so 0.5 never becomes "0,5".
        /// </summary>
        private static string Num(double v) => v.ToString("R", CultureInfo.InvariantCulture);

        private static string Quote(string s) => "\"" + s + "\"";
    }
}
