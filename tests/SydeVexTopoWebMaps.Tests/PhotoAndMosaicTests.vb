Imports System.Globalization
Imports System.IO
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports SydeVex.TopoWebMaps
Imports Xunit

''' <summary>Geotagged photos (TwGeoRefImages) and the in-process mosaic (TwImageMergeOld), behind the licence check.</summary>
Public Class PhotoAndMosaicTests
    ''' <summary>
    ''' Each test gets its own folder from a new GUID, for its photos, images and mosaic output.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "twm-photo-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Fixture.Init()
        Directory.CreateDirectory(Dir)
    End Sub

    ''' <summary>
    ''' Returns the model-space entities of type T, read in one transaction that is then committed.
    ''' </summary>
    Private Shared Function ModelSpace(Of T As Entity)() As List(Of T)
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim ms As BlockTableRecord = tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(db), OpenMode.ForRead)
            Dim list As List(Of T) = ms.Cast(Of ObjectId).Select(Function(id) tr.GetObject(id, OpenMode.ForRead)).OfType(Of T).ToList()
            tr.Commit()
            Return list
        End Using
    End Function

    ''' <summary>
    ''' A JPEG with an EXIF GPS block (Intel byte order) whose latitude and longitude are the given
    ''' rationals: degrees, minutes and seconds, each numerator then denominator.
    ''' </summary>
    Private Function Photo(name As String, lat As UInteger(), lon As UInteger()) As String
        Dim tiff As New List(Of Byte)
        Dim u16 = Sub(v As Integer) tiff.AddRange(BitConverter.GetBytes(CUShort(v)))
        Dim u32 = Sub(v As UInteger) tiff.AddRange(BitConverter.GetBytes(v))
        ' The 8-byte TIFF header ends with the offset of IFD0, which starts right after it, at 8.
        tiff.AddRange({&H49, &H49, 42, 0}) : u32(8)
        ' IFD0 holds only the GPS IFD's offset (26); that IFD's four entries point at the rationals (80, 104).
        u16(1) : u16(&H8825) : u16(4) : u32(1) : u32(26) : u32(0)
        ' Offsets in this block: IFD0 is a 2-byte count, one 12-byte entry and a 4-byte next
        ' offset, so 8 + 18 = 26. The GPS IFD is 2 + 4 × 12 + 4 = 54 bytes, so 26 + 54 = 80.
        ' Latitude's six 4-byte values take 24 bytes, so longitude starts at 104.
        u16(4)
        ' Values that fit in four bytes sit inline in the entry, such as these one-letter
        ' references padded with zeros. The rational triples are stored past the IFD.
        u16(1) : u16(2) : u32(2) : tiff.AddRange({AscW("N"c), 0, 0, 0})
        u16(2) : u16(5) : u32(3) : u32(80)
        u16(3) : u16(2) : u32(2) : tiff.AddRange({AscW("E"c), 0, 0, 0})
        u16(4) : u16(5) : u32(3) : u32(104)
        ' A next-IFD offset of 0 ends the GPS IFD, so the rationals follow it directly.
        u32(0)
        ' Latitude's six values come first, then longitude's, each as a numerator followed by its
        ' denominator.
        For Each v As UInteger In lat.Concat(lon) : u32(v) : Next
        Dim jpeg As Byte()
        Using bmp As New Bitmap(8, 8), ms As New MemoryStream()
            bmp.Save(ms, Imaging.ImageFormat.Jpeg)
            jpeg = ms.ToArray()
        End Using
        ' The APP1 length is written high byte first. It counts its own two bytes plus "Exif" and
        ' two zeros, hence tiff.Count + 8.
        Dim app1 As New List(Of Byte) From {&HFF, &HE1, CByte((tiff.Count + 8) >> 8), CByte((tiff.Count + 8) And &HFF), AscW("E"c), AscW("x"c), AscW("i"c), AscW("f"c), 0, 0}
        Dim file As String = Path.Combine(Dir, name)
        ' The Exif segment is put right after the JPEG's first two bytes (its start marker), ahead
        ' of the encoder's own segments.
        IO.File.WriteAllBytes(file, jpeg.Take(2).Concat(app1).Concat(tiff).Concat(jpeg.Skip(2)).ToArray())
        Return file
    End Function

    <Fact>
    Public Sub PhotoBecomesALinkedTextAtItsGpsPosition()
        ' 37°58'20.13" N and 23°43.25' E (minutes with a fraction, seconds 0).
        Dim file As String = Photo("IMG_0001.jpg", {37, 1, 58, 1, 2013, 100}, {23, 1, 4325, 100, 0, 1})
        Dim gri As New clsGeoRefImage
        Dim p As TwPoint = gri.ReadPosition(file)
        ' Longitude is 23° + 4325/100 = 43.25', and latitude is 37° 58' + 2013/100 = 20.13".
        Assert.Equal(23 + 43.25 / 60, p.X, 9)
        Assert.Equal(37 + 58 / 60.0 + 20.13 / 3600, p.Y, 9)

        gri.TextWithHyeprlink(file, 2)
        Dim txt As DBText = Assert.Single(ModelSpace(Of DBText)())
        ' The text is expected at the GPS position transformed from WGS84 into EPSG:2100, the
        ' system Init sets for the drawing.
        Dim expected As TwPoint = TwConv.TransformTo(p, "4326", "2100")
        ' The text is the file name without its extension.
        Assert.Equal("IMG_0001", txt.TextString)
        Assert.True(txt.Position.DistanceTo(New Point3d(expected.X, expected.Y, 0)) < 0.001)
        Assert.Equal(file, Assert.Single(txt.Hyperlinks).Name)

        ' A photo without a GPS block fails (TwGeoRefImages reports it) and adds nothing.
        Dim plain As String = Path.Combine(Dir, "plain.jpg")
        Using bmp As New Bitmap(4, 4)
            bmp.Save(plain, Imaging.ImageFormat.Jpeg)
        End Using
        Assert.ThrowsAny(Of Exception)(Sub() gri.TextWithHyeprlink(plain, 2))
        ' The failed call added nothing, so the one text from before is still the only one.
        Assert.Single(ModelSpace(Of DBText)())
    End Sub

    ''' <summary>A w × h PNG of one colour, placed by its world file with its upper-left corner at (left, top).</summary>
    Private Function Placed(name As String, colour As Color, w As Integer, h As Integer, pixel As Double, left As Double, top As Double, Optional format As Imaging.PixelFormat = Imaging.PixelFormat.Format24bppRgb) As String
        Dim file As String = Path.Combine(Dir, name)
        Using bmp As New Bitmap(w, h, format)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(colour)
            End Using
            bmp.Save(file, Imaging.ImageFormat.Png)
        End Using
        Dim inv As CultureInfo = CultureInfo.InvariantCulture
        ' The world file gives the centre of the upper-left pixel, half a pixel in from (left,
        ' top). For example, pixel 0.5 with left 1004 and top 2002 gives 1004.25, 2001.75. Writing
        ' with the invariant culture keeps a decimal point whatever the thread's culture is.
        IO.File.WriteAllLines(Path.ChangeExtension(file, ".pgw"), {pixel.ToString(inv), "0", "0", (-pixel).ToString(inv), (left + pixel / 2).ToString(inv), (top - pixel / 2).ToString(inv)})
        ' Each image is imported with its picture shown, so the mosaic reads images that are
        ' already placed in the drawing.
        ImportImage(file, True)
        Return file
    End Function

    Private Function Mosaic(outFile As String) As TwImageProcessResult
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            ' Every raster image in model space is opened for write in one transaction, which is
            ' committed after Mosaic so that the mosaic it inserts is kept.
            Dim images As List(Of RasterImage) = ModelSpace(Of RasterImage)().Select(Function(i) CType(tr.GetObject(i.ObjectId, OpenMode.ForWrite), RasterImage)).ToList()
            ' Nearest-neighbour resampling keeps each single-colour image exactly red or blue in
            ' the output.
            Dim result As TwImageProcessResult = New TwImageUtils().Mosaic(images, outFile, InterpolationMethod.NearestNeighbor)
            tr.Commit()
            Return result
        End Using
    End Function

    <Fact>
    Public Sub MosaicJoinsImagesAtTheFinestPixel()
        Placed("west.png", Color.Red, 4, 2, 1, 1000, 2002)
        ' The west image covers x 1000–1004 at 1 m per pixel, and the east image covers 1004–1008
        ' at 0.5 m; both cover y 2000–2002.
        Placed("east.png", Color.Blue, 8, 4, 0.5, 1004, 2002)
        Dim outFile As String = Path.Combine(Dir, "both.png")

        Dim result As TwImageProcessResult = Mosaic(outFile)

        Assert.Equal(ImageProcessResultEnum.ResultOk, result.Status)
        Using bmp As New Bitmap(outFile)
            ' At the finest pixel, 0.5, the 8 m × 2 m area becomes 16 × 4 pixels.
            Assert.Equal(New Size(16, 4), bmp.Size)
            Assert.Equal(Color.Red.ToArgb(), bmp.GetPixel(2, 2).ToArgb())
            ' Pixel (2, 2) has its centre at x 1001.25, inside the red west image; pixel (12, 1)
            ' has its centre at x 1006.25, inside the blue east image.
            Assert.Equal(Color.Blue.ToArgb(), bmp.GetPixel(12, 1).ToArgb())
        End Using
        ' The world file is compared as text, so the values must be written in their shortest
        ' form: "0.5", not "0.50". The upper-left pixel centre is (1000 + 0.25, 2002 − 0.25).
        Assert.Equal({"0.5", "0", "0", "-0.5", "1000.25", "2001.75"}, IO.File.ReadAllLines(Path.ChangeExtension(outFile, ".pgw")))
        Dim inserted As RasterImage = ModelSpace(Of RasterImage)().Single(Function(i) i.ObjectId = result.ObjectId)
        Assert.Equal(New Point3d(1000, 2000, 0), inserted.GeometricExtents.MinPoint)
        Assert.Equal(New Point3d(1008, 2002, 0), inserted.GeometricExtents.MaxPoint)
    End Sub

    <Fact>
    Public Sub MosaicRefusesDifferentColourDepths()
        Placed("rgb.png", Color.Red, 4, 2, 1, 1000, 2002)
        Placed("argb.png", Color.Blue, 4, 2, 1, 1004, 2002, Imaging.PixelFormat.Format32bppArgb)
        Dim outFile As String = Path.Combine(Dir, "none.png")

        ' Depths are compared before anything is written: no output file appears and no image is
        ' added, so only the two source images remain.
        Assert.Equal(ImageProcessResultEnum.ResultDifferentDepths, Mosaic(outFile).Status)
        Assert.False(IO.File.Exists(outFile))
        Assert.Equal(2, ModelSpace(Of RasterImage)().Count)
    End Sub
End Class
