/*
 * Runs the GdalExternal driver through the file-based communicator to merge GeoTIFFs and checks
 * the image and world file it writes. Each test gets its own temporary directory, which Dispose
 * deletes with all its files. GeoTiff writes single-colour inputs with world files, and Request
 * builds a merge request for them that writes merged.tif at 0.5-unit pixels with a world file.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using ExternalProcessDriver;
using Xunit;

public class MergeTests : IDisposable
{
    private readonly string _dir = Path.Combine(Path.GetTempPath(), "GdalExternalTests_" + Guid.NewGuid().ToString("N"));
    private readonly IGeoProcessCommunicator _communicator = new GeoProcessCommunicatiorByFile();

    public MergeTests() => Directory.CreateDirectory(_dir);

    public void Dispose() => Directory.Delete(_dir, true);

    /// <summary>A 20x10 image of one colour with its world file: 1 unit pixels, upper-left corner at (left, top).</summary>
    private string GeoTiff(string name, Color colour, double left, double top)
    {
        var file = Path.Combine(_dir, name + ".tif");
        using (var bmp = new Bitmap(20, 10, PixelFormat.Format24bppRgb))
        {
            using (var g = Graphics.FromImage(bmp)) g.Clear(colour);
            bmp.Save(file, ImageFormat.Tiff);
        }
        // The world file holds the pixel sizes (1 and -1), two zero rotation terms and the centre
        // of the upper-left pixel; for the west image that centre is 1000.5, 2009.5.
        File.WriteAllLines(Path.ChangeExtension(file, "tfw"), new[] { "1", "0", "0", "-1", Num(left + 0.5), Num(top - 0.5) });
        return file;
    }

    private static string Num(double v) => v.ToString(CultureInfo.InvariantCulture);

    private PCConfigForMerge Request(params string[] files)
    {
        Assert.True(_communicator.TryLocateExternalProcess("GdalExternal", out var exe));
        return new PCConfigForMerge
        {
            ProcessFile = exe, MethodName = "Merge", Files = files, OutputFile = Path.Combine(_dir, "merged.tif"),
            PixelSizeForOutputFile = new[] { 0.5, 0.5 }, DriverCreateOptions = new[] { "TFW=YES", "COMPRESS=JPEG" }
        };
    }

    [Fact]
    public void TwoImagesSideBySideMergeIntoOneWithItsWorldFile()
    {
        // West covers x 1000–1020 and east covers 1020–1040, both at y 2000–2010. That 40 × 10
        // unit box at 0.5 units a pixel gives the 80 × 20 pixel image checked below, whose first
        // pixel centre is 1000.25, 2009.75.
        var config = Request(GeoTiff("west", Color.Red, 1000, 2010), GeoTiff("east", Color.Blue, 1020, 2010));
        // Another job's driver process, running when this merge starts, runs on.
        var other = Path.Combine(_dir, "GdalExternal");
        // /bin/sleep is copied under the driver's name and run for 60 seconds, then killed once
        // the merge has answered.
        File.Copy("/bin/sleep", other);
        string result;
        using (var running = Process.Start(other, "60"))
        {
            result = _communicator.TransmitToProcess<string>(config);
            Assert.False(running.HasExited);
            running.Kill();
        }

        Assert.Equal(config.OutputFile, result);
        var world = File.ReadAllLines(Path.ChangeExtension(result, "tfw"));
        Assert.Equal(new[] { 0.5, 0, 0, -0.5, 1000.25, 2009.75 }, Array.ConvertAll(world, x => double.Parse(x, CultureInfo.InvariantCulture)));
        using (var merged = new Bitmap(result))
        {
            Assert.Equal(new Size(80, 20), merged.Size);
            // Columns 0–39 come from the west image and 40–79 from the east. The colour checks are
            // loose because the output is JPEG-compressed.
            var west = merged.GetPixel(10, 10);
            var east = merged.GetPixel(70, 10);
            Assert.True(west.R > 200 && west.B < 60, "west " + west);
            Assert.True(east.B > 200 && east.R < 60, "east " + east);
        }
    }

    [Fact]
    public void AMergeWithNoReadableImageAnswersNoFile()
    {
        // Neither input file exists, so there is nothing to merge.
        var config = Request(Path.Combine(_dir, "missing1.tif"), Path.Combine(_dir, "missing2.tif"));

        Assert.Null(_communicator.TransmitToProcess<string>(config));
        Assert.False(File.Exists(config.OutputFile));
    }
}
