/*
 * Checks the external-process driver's plumbing without running a driver. The serializer turns
 * each request type into text and back, and DeserializeToConfig picks the concrete request class
 * again. The line-string extensions convert to lists of MockCoordinate and back.
 * GeoProcessCommunicator passes a message through a named memory-mapped file and reports when it
 * cannot find a driver executable. Each test builds its own serializer or communicator, and the
 * mapped-file tests use a fresh name, so no state passes between tests.
 */
using System;
using System.Collections.Generic;
using System.IO.MemoryMappedFiles;
using ExternalProcessDriver;
using NetTopologySuite.Geometries;
using Xunit;

public class SerializerTests
{
    private readonly GeoProcessJavaSerializer _serializer = new GeoProcessJavaSerializer();

    [Fact]
    public void MergeRequestComesBackAsMerge()
    {
        var merge = new PCConfigForMerge
        {
            ProcessFile = "GdalExternal.exe", MethodName = "Merge", OutputFile = "out.tif",
            Files = new[] { "a.tif", "b.tif" }, PixelSizeForOutputFile = new[] { 0.5, 0.5 },
            DriverCreateOptions = new[] { "TFW=YES", "COMPRESS=JPEG" }
        };
        var back = Assert.IsType<PCConfigForMerge>(_serializer.DeserializeToConfig(_serializer.Serialize(merge)));
        Assert.Equal("Merge", back.MethodName);
        Assert.Equal(new[] { "a.tif", "b.tif" }, back.Files);
        Assert.Equal(new[] { 0.5, 0.5 }, back.PixelSizeForOutputFile);
        Assert.Equal(new[] { "TFW=YES", "COMPRESS=JPEG" }, back.DriverCreateOptions);
        // Format is never set on the request, yet it comes back as "GTiff".
        Assert.Equal("GTiff", back.Format);
    }

    [Fact]
    public void SampleRequestsComeBackWithTheirCoordinates()
    {
        var line = new LineString(new Coordinate[] { new CoordinateZ(1, 2, 3), new CoordinateZ(4, 5, 6) });
        var points = new PConfigForSamplePoints
        {
            Filename = "dem.tif", Points = new List<Coordinate> { new CoordinateZ(7, 8, 9) },
            ExcludePoints = null, LStrings = new List<LineString> { line }
        };
        var p = Assert.IsType<PConfigForSamplePoints>(_serializer.DeserializeToConfig(_serializer.Serialize(points)));
        Assert.Equal("dem.tif", p.Filename);
        Assert.Equal(9, p.Points[0].Z);
        // ExcludePoints was sent as null but comes back as an empty list, not null.
        Assert.Empty(p.ExcludePoints);
        Assert.Equal(6, p.LStrings[0].Coordinates[1].Z);

        var section = new PConfigForSampleSection { Filename = "dem.tif", LStrings = new List<LineString> { line } };
        var s = Assert.IsType<PConfigForSampleSection>(_serializer.DeserializeToConfig(_serializer.Serialize(section)));
        // NetTopologySuite's Coordinate.Equals compares only X and Y, so this passes for (4, 5)
        // whether or not the height 6 survived the section request.
        Assert.Equal(new Coordinate(4, 5), s.LStrings[0].Coordinates[1]);

        var file = Assert.IsType<PConfigWithFile>(_serializer.DeserializeToConfig(_serializer.Serialize(new PConfigWithFile { Filename = "x" })));
        Assert.Equal("x", file.Filename);
    }

    [Fact]
    public void UnknownTypeNameGivesTheBaseRequest()
    {
        // Because "Other" names no known request class, the result falls back to the base
        // PConfiguration and still fills the fields it shares, such as MethodName.
        var config = _serializer.DeserializeToConfig("{\"MyTypeFullName\":\"Other\",\"MethodName\":\"M\"}");
        Assert.Equal(typeof(PConfiguration), config.GetType());
        Assert.Equal("M", config.MethodName);
    }

    [Fact]
    public void NullOrEmptyReplyGivesDefault()
    {
        Assert.Null(_serializer.Deserialize<string>(null));
        Assert.Null(_serializer.Deserialize<string>(""));
        // A null or empty reply gives default(T): null for string, 0 for int.
        Assert.Equal(0, _serializer.Deserialize<int>(""));
        // The C# literal is the JSON text "C:\\x.tif", and its escaped backslash decodes to the
        // single one in C:\x.tif.
        Assert.Equal("C:\\x.tif", _serializer.Deserialize<string>("\"C:\\\\x.tif\""));
    }
}

public class ExtensionsTests
{
    [Fact]
    public void LineStringsKeepTheirHeights()
    {
        var lines = new List<LineString> { new LineString(new Coordinate[] { new CoordinateZ(1, 2, 3), new CoordinateZ(4, 5, 6) }) };
        var mock = lines.ToListOfMockLineStrings();
        Assert.Equal(3, mock[0][0].Z);
        var back = mock.ToLineString();
        Assert.Equal(6, back[0].GetCoordinateN(1).Z);
        Assert.Equal(4, back[0].GetCoordinateN(1).X);
    }

    [Fact]
    public void OnePointLineThrows()
    {
        var mock = new List<List<MockCoordinate>> { new List<MockCoordinate> { new MockCoordinate(1, 2, 3) } };
        // ThrowsAny passes for ArgumentException or any class derived from it.
        Assert.ThrowsAny<ArgumentException>(() => mock.ToLineString());
    }
}

public class CommunicatorTests
{
    [Fact]
    public void MessageRoundTripsThroughTheMappedFile()
    {
        // A new Guid for each test keeps tests from sharing a mapped file.
        var name = Guid.NewGuid().ToString();
        // The using keeps the map open for the whole test while the communicator writes to it and
        // reads from it by name.
        using (MemoryMappedFile.CreateNew(name, 4096))
        {
            var communicator = new GeoProcessCommunicator();
            // The "ä" is a non-ASCII character, so the text must survive the round trip through
            // bytes unchanged.
            communicator.TransmitMessage(name, "\"äb\"");
            Assert.Equal("\"äb\"", communicator.ReceiveMessage(name));
        }
    }

    [Fact]
    public void FullMappedFileIsReadToItsEnd()
    {
        var name = Guid.NewGuid().ToString();
        using (var mmf = MemoryMappedFile.CreateNew(name, 4096))
        {
            long capacity;
            using (var accessor = mmf.CreateViewAccessor())
            {
                // The view's capacity is read back rather than assumed to be 4096, because the
                // view can be larger than the size asked for.
                capacity = accessor.Capacity;
                var bytes = new byte[capacity];
                // Every byte is 'a', with no zero byte to end the text, so the reply must run to
                // the end of the view and be as long as its capacity.
                for (var i = 0; i < bytes.Length; i++) bytes[i] = (byte)'a';
                accessor.WriteArray(0, bytes, 0, bytes.Length);
            }
            Assert.Equal(capacity, new GeoProcessCommunicator().ReceiveMessage(name).Length);
        }
    }

    [Fact]
    public void MissingProcessIsNotLocated()
    {
        var communicator = new GeoProcessCommunicator();
        Assert.False(communicator.TryLocateExternalProcess("", out _));
        Assert.False(communicator.TryLocateExternalProcess("NoSuchProcess", out var file));
        // Even when the lookup fails, the out path is filled in and ends with the name plus
        // ".exe".
        Assert.EndsWith("NoSuchProcess.exe", file);
    }
}
