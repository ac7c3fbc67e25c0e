Imports System.Globalization
Imports System.IO
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports SydeVex.TopoWebMaps
Imports Xunit

''' <summary>Images placed from their world files, and world files written back (TwImageImport, TwExportTfw).</summary>
Public Class ImageTests
    ''' <summary>
    ''' Each test gets a new instance of the class, so each test writes its images and world files
    ''' into a folder of its own, named from a new GUID.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "twm-img-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' Init adds a new drawing each time, so a test that counts the raster images in model
        ' space counts only its own.
        Fixture.Init()
        Directory.CreateDirectory(Dir)
    End Sub

    ''' <summary>A w × h image with its world file (pixel size 10 by 5, upper-left pixel centre (1005, 2017.5)).</summary>
    Private Function MakeImage(name As String, w As Integer, h As Integer) As String
        Dim file As String = Path.Combine(Dir, name)
        Using bmp As New Bitmap(w, h)
            bmp.Save(file, Imaging.ImageFormat.Png)
        End Using
        ' The six lines give the pixel width, two rotation terms, the negative pixel height, and
        ' the centre of the upper-left pixel. For a 4 × 2 image, the left edge is 1005 − 10/2 =
        ' 1000 and the top is 2017.5 + 5/2 = 2020, so the image covers x 1000–1040 and y
        ' 2010–2020.
        IO.File.WriteAllLines(Path.ChangeExtension(file, ".pgw"), {"10", "0", "0", "-5", "1005", "2017.5"})
        Return file
    End Function

    ''' <summary>
    ''' Collects every RasterImage in the working database's model space, in model-space order;
    ''' entities of other types are skipped.
    ''' </summary>
    Private Function Images() As List(Of RasterImage)
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim ms As BlockTableRecord = tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(db), OpenMode.ForRead)
            Dim list As New List(Of RasterImage)
            For Each id As ObjectId In ms
                Dim img = TryCast(tr.GetObject(id, OpenMode.ForRead), RasterImage)
                If img IsNot Nothing Then list.Add(img)
            Next
            tr.Commit()
            Return list
        End Using
    End Function

    <Fact>
    Public Sub ImportedImageCoversItsWorldFileBox()
        ImportImage(MakeImage("a.png", 4, 2), True)
        Dim img As RasterImage = Assert.Single(Images())
        ' These extents are the box worked out in MakeImage, so the image is placed from its world
        ' file with no shift by half a pixel.
        Assert.Equal(New Point3d(1000, 2010, 0), img.GeometricExtents.MinPoint)
        Assert.Equal(New Point3d(1040, 2020, 0), img.GeometricExtents.MaxPoint)
        Assert.True(img.ShowImage)
    End Sub

    <Fact>
    Public Sub FramesOnlyAndMissingWorldFiles()
        Dim file As String = MakeImage("b.png", 3, 3)
        ' Importing with False still adds the image, but only as its frame: ShowImage is off.
        ImportImage(file, False)
        Assert.False(Assert.Single(Images()).ShowImage)
        IO.File.Delete(Path.ChangeExtension(file, ".pgw"))
        ' Once the world file is gone, the import returns a null ObjectId and adds nothing, so the
        ' drawing still holds just the one frame-only image.
        Assert.True(ImportImage(file, True).IsNull)
        Assert.Single(Images())
    End Sub

    <Fact>
    Public Sub ExportedWorldFileMatchesThePlacement()
        Dim file As String = MakeImage("c.png", 4, 2)
        ImportImage(file, True)
        Dim original As String() = IO.File.ReadAllLines(Path.ChangeExtension(file, ".pgw"))
        ' The world file is deleted first, so whatever is read back afterwards can only have been
        ' written by ExportTfw.
        IO.File.Delete(Path.ChangeExtension(file, ".pgw"))
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Assert.True(ExportTfw(Images()(0).ObjectId))
            ' Aborting rolls back only changes to the drawing; the world file ExportTfw wrote is
            ' on disk and stays.
            tr.Abort()
        End Using
        Dim written As Double() = IO.File.ReadAllLines(Path.ChangeExtension(file, ".pgw")).Select(Function(l) Double.Parse(l, CultureInfo.InvariantCulture)).ToArray()
        ' The values are recomputed from the placement, so they are rounded to 9 decimals before
        ' being compared with the ones written by MakeImage.
        Assert.Equal(original.Select(Function(l) Double.Parse(l, CultureInfo.InvariantCulture)), written.Select(Function(v) Math.Round(v, 9)))
    End Sub

    <Fact>
    Public Sub WorldFilesOnlyForKnownFormats()
        ' The lookup ignores case (".JPG" gives ".jgw"), and a format with no world file gives
        ' Nothing.
        Assert.Equal(".jgw", WorldFileExtension(".JPG"))
        Assert.Equal(".tfw", WorldFileExtension(".tiff"))
        Assert.Equal(".eww", WorldFileExtension(".ecw"))
        Assert.Null(WorldFileExtension(".gif"))
        ' An image in a format without a world file is refused, and nothing is written.
        Dim gif As String = Path.Combine(Dir, "d.gif")
        Using bmp As New Bitmap(2, 2)
            bmp.Save(gif, Imaging.ImageFormat.Gif)
        End Using
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            ' The GIF is placed with InsertWebMap and the given points, not from a world file.
            Dim id As ObjectId = InsertWebMap(gif, True, False, New Point2d(0, 0), New Point2d(0, 2), New Point2d(2, 0))
            Assert.False(ExportTfw(id))
            tr.Abort()
        End Using
        ' Any file named d.* other than the GIF itself would be a world file written despite the
        ' refusal.
        Assert.Empty(Directory.GetFiles(Dir, "d.*").Where(Function(f) Not f.EndsWith(".gif")))
    End Sub
End Class
