Imports System.Drawing.Imaging
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports SydeVex.TopoWebMaps
Imports SydeVex.TopoWebMaps.CoordConvert
Imports Xunit

''' <summary>
''' The coordinate and geometry commands: the polynomial fit, the conversions between the Greek
''' systems, the image resample, and the commands themselves on drawings and answers made here.
''' </summary>
Friend Module CoordTest
    ''' <summary>
    ''' Runs a command's code behind its licence check (LicenceGate: the check itself stays in force
    ''' and is tested in LicenceAndLoadTests), answering its prompts; gives what it wrote.
    ''' </summary>
    Public Function RunCommand(command As Action, ParamArray answers As String()) As String
        ' Everything the command writes through CommandLine.Out lands in this writer, and its text
        ' is what the caller gets back.
        Dim out As New StringWriter
        ' The current reader and writer are kept so the Finally block can put them back, whatever
        ' the command does.
        Dim oldIn As TextReader = CommandLine.In, oldOut As TextWriter = CommandLine.Out
        ' Each answer becomes one line, and the trailing line feed ends the last one too. With no
        ' answers the command reads a single empty line.
        CommandLine.In = New StringReader(String.Join(vbLf, answers) & vbLf)
        CommandLine.Out = out
        Try
            LicenceGate.Behind(command)
        Finally
            ' Restoring in Finally means a command that throws still leaves the next test with the
            ' original reader and writer, not this half-read answer list.
            CommandLine.In = oldIn
            CommandLine.Out = oldOut
        End Try
        Return out.ToString()
    End Function

    ''' <summary>
    ''' Appends the entity to model space of the working database in a transaction of its own and
    ''' commits it, so the returned ObjectId points at a stored entity that later transactions can
    ''' open.
    ''' </summary>
    Public Function AddToModel(e As Entity) As ObjectId
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim ms As BlockTableRecord = tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(db), OpenMode.ForWrite)
            ms.AppendEntity(e)
            ' The new entity must be registered with the transaction; otherwise the commit would
            ' not take ownership of it.
            tr.AddNewlyCreatedDBObject(e, True)
            tr.Commit()
        End Using
        Return e.ObjectId
    End Function

    ''' <summary>
    ''' Opens every model-space entity for read and gives them in the order the block record
    ''' enumerates them. The boundary test relies on this order when it skips the polyline it added
    ''' first.
    ''' </summary>
    Public Function ModelEntities() As List(Of Entity)
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim ms As BlockTableRecord = tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(db), OpenMode.ForRead)
            ' ToList runs inside the Using block, so every entity is fetched before the
            ' transaction is disposed.
            Return ms.Cast(Of ObjectId).Select(Function(id) CType(tr.GetObject(id, OpenMode.ForRead), Entity)).ToList()
        End Using
    End Function

    ''' <summary>
    ''' Passes only when both X and Y are within the tolerance. The message uses the invariant
    ''' culture, so numbers always print with a dot.
    ''' </summary>
    Public Sub NearXY(expected As TwPoint, actual As TwPoint, tolerance As Double)
        Assert.True(Math.Abs(expected.X - actual.X) <= tolerance And Math.Abs(expected.Y - actual.Y) <= tolerance,
                    String.Format(CultureInfo.InvariantCulture, "expected {0},{1} got {2},{3}", expected.X, expected.Y, actual.X, actual.Y))
    End Sub

    ''' <summary>
    ''' The Point3d overload turns both points into TwPoint and compares only X and Y, so Z never
    ''' counts.
    ''' </summary>
    Public Sub NearXY(expected As Point3d, actual As Point3d, tolerance As Double)
        NearXY(New TwPoint(expected), New TwPoint(actual), tolerance)
    End Sub
End Module

''' <summary>TwPolynomialTransform: the least-squares fit, its inverse, residuals and point files.</summary>
Public Class PolynomialFitTests
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so Fixture.Init runs before every
    ''' test in it.
    ''' </summary>
    Public Sub New()
        Fixture.Init()
    End Sub

    ' Scanned-map pixels to EGSA87 metres: a rotation by about 5°, scale 2.5 and a shift.
    Private Shared Function Affine(p As TwPoint) As TwPoint
        ' The linear part has scale sqrt(2.49² + 0.218²) = sqrt(6.247624) ≈ 2.4995 and angle
        ' atan(0.218 / 2.49) ≈ 5.0°, and the shift is (476000, 4202000).
        Return New TwPoint(476000 + 2.49 * p.X + 0.218 * p.Y, 4202000 - 0.218 * p.X + 2.49 * p.Y)
    End Function

    <Fact>
    Public Sub FirstGradeFitIsTheAffineMapAndGoesBack()
        ' Four corners and the centre give five points and ten observations. An affine fit needs
        ' three points, so this one has a surplus.
        Dim src = {New TwPoint(0, 0), New TwPoint(800, 0), New TwPoint(800, 600), New TwPoint(0, 600), New TwPoint(400, 300)}
        Dim fit As New TwPolynomialTransform(src, src.Select(AddressOf Affine).ToArray(), "2100")
        ' Grade 2 needs 12 unknowns (6 per axis), but five points give only 10 observations, so 1
        ' is the highest grade they carry.
        Assert.Equal(1L, fit.MaxGrade)
        fit.Solve()
        Assert.Equal(1L, fit.Grade)
        ' The targets lie exactly on an affine map, so the grade-1 residuals vanish and s0 is zero
        ' to six decimals.
        Assert.Equal(0.0, fit.s0, 6)
        Dim p As New TwPoint(123.4, 567.8)
        NearXY(Affine(p), fit.Transform(p), 0.000001)
        ' TransformBack must undo Transform to 1e-6 at a point that is not one of the control
        ' points.
        NearXY(p, fit.TransformBack(fit.Transform(p)), 0.000001)
        ' Point3d in, Point3d out, Z kept.
        Dim q As Point3d = fit.Transform(New Point3d(123.4, 567.8, 7))
        Assert.Equal(7.0, q.Z)
        NearXY(p, New TwPoint(fit.TransformBack(q)), 0.000001)
    End Sub

    <Fact>
    Public Sub SecondGradeRecoversACurvedSheetAndSpreadsAnError()
        ' A map with x², x·y and y² terms, which a second-grade polynomial reproduces exactly.
        Dim curved = Function(p As TwPoint) New TwPoint(10 + p.X + 0.001 * p.X * p.X - 0.0005 * p.X * p.Y, 20 + p.Y + 0.0008 * p.Y * p.Y)
        Dim src As New List(Of TwPoint)
        For Each x In {0, 500, 1000}
            For Each y In {0, 400, 800}
                src.Add(New TwPoint(x, y))
            Next
        Next
        Dim dst = src.Select(curved).ToArray()
        Dim fit As New TwPolynomialTransform(src.ToArray(), dst, "2100")
        ' Nine points give 18 observations. Grade 2 needs 12 unknowns and grade 3 needs 2 × 10 =
        ' 20, so 2 is the highest grade.
        Assert.Equal(2L, fit.MaxGrade)
        fit.Solve()
        ' (250, 650) is not on the grid, yet the fit matches the curved map there, because that
        ' map is itself of grade 2.
        NearXY(curved(New TwPoint(250, 650)), fit.Transform(New TwPoint(250, 650)), 0.0001)
        ' One target 3 m off: s0 = sqrt(vᵀv / (2·9 − 12)) is no longer 0, the residuals (fitted
        ' minus observed) sum to zero, and the moved point has the largest.
        dst(4).X += 3
        fit = New TwPolynomialTransform(src.ToArray(), dst, "2100")
        fit.Solve()
        ' The redundancy is 18 − 12 = 6, so the 3 m error shows in s0.
        Assert.True(fit.s0 > 0.1)
        ' The fit has a constant term, so its X residuals add up to zero.
        Assert.Equal(0.0, fit.VPoints.Sum(Function(v) v.X), 6)
        ' The point with the largest absolute X residual must be the one that was moved.
        Assert.Equal(4, Array.IndexOf(fit.VPoints, fit.VPoints.OrderBy(Function(v) -Math.Abs(v.X)).First()))
        ' The observed X was raised by 3 and the residual is fitted minus observed, so it comes
        ' out negative.
        Assert.True(fit.VPoints(4).X < 0)
    End Sub

    <Fact>
    Public Sub FitNeedsThreeDistinctPointsAndAGradeItCanCarry()
        ' Two points are fewer than the three a grade-1 fit needs, so Solve throws.
        Dim two = {New TwPoint(0, 0), New TwPoint(1, 0)}
        Assert.Throws(Of Exception)(Sub() Call New TwPolynomialTransform(two, two, "2100").Solve())
        Dim four = {New TwPoint(0, 0), New TwPoint(1, 0), New TwPoint(1, 1), New TwPoint(0, 1)}
        Dim fit As New TwPolynomialTransform(four, four, "2100")
        ' Four points give 8 observations, fewer than the 12 unknowns of grade 2, so setting Grade
        ' to 2 throws at once.
        Assert.Throws(Of Exception)(Sub() fit.Grade = 2)
        Dim same = {New TwPoint(5, 5), New TwPoint(5, 5), New TwPoint(5, 5)}
        ' Three coincident points make the normal equations singular. The message must speak of a
        ' zero determinant.
        Dim ex = Assert.Throws(Of Exception)(Sub() Call New TwPolynomialTransform(same, same, "2100").Solve())
        Assert.Contains("μηδενική ορίζουσα", ex.Message)
        ' 136 points carry grade 15, whose 272 unknowns are more than a byte holds.
        Dim many = Enumerable.Range(0, 136).Select(Function(k) New TwPoint(k Mod 17 * 0.1, k \ 17 * 0.1)).ToArray()
        fit = New TwPolynomialTransform(many, many.Select(AddressOf Affine).ToArray(), "2100")
        fit.Solve()
        Assert.True(fit.IsSolved)
        ' With the points exactly enough for it, Solve settles on grade 15.
        Assert.Equal(15L, fit.Grade)
    End Sub

    <Fact>
    Public Sub PointFilesRoundTripAndFeedTheCustomConversion()
        ' A new folder for each run, so files from another run never get in the way.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "twm-met-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim src = {New TwPoint(0, 0), New TwPoint(800, 0), New TwPoint(800, 600), New TwPoint(0, 600)}
        Dim file As String = Path.Combine(dir, "a.met")
        ' A header line with the system "2100" and a second field, then one line per point in the
        ' order source X;Y;target X;Y.
        IO.File.WriteAllLines(file, {"2100;1"}.Concat(src.Select(Function(p) String.Format("{0};{1};{2};{3}", p.X, p.Y, Affine(p).X, Affine(p).Y))))
        Dim loaded As New TwPolynomialTransform(file)
        ' The system given in the header comes back as EPSGOrFx.
        Assert.Equal("2100", loaded.EPSGOrFx)
        ' The constructor that reads a file yields a fit ready to Transform with no explicit
        ' Solve.
        NearXY(Affine(New TwPoint(10, 20)), loaded.Transform(New TwPoint(10, 20)), 0.000001)
        ' A loaded fit has no inverse.
        Assert.Throws(Of Exception)(Function() loaded.TransformBack(New TwPoint(0, 0)))
        ' Saving and reading back must give the same forward map.
        loaded.SavePoints(Path.Combine(dir, "b.met"))
        NearXY(Affine(New TwPoint(10, 20)), New TwPolynomialTransform(Path.Combine(dir, "b.met")).Transform(New TwPoint(10, 20)), 0.000001)
        ' A non-numeric target field must make the constructor throw with the not-recognised
        ' message.
        IO.File.WriteAllLines(Path.Combine(dir, "bad.met"), {"2100", "1;2;x;4"})
        Assert.Contains("δεν αναγνωρίζεται", Assert.Throws(Of Exception)(Function() New TwPolynomialTransform(Path.Combine(dir, "bad.met"))).Message)
        ' TwCoordConvert applies a custom fit in its own system: 4326 → 2100, then the fit.
        Dim conv As New TwCoordConvert With {.PolynomialTransform = loaded}
        Dim g As New TwPoint(23.7348, 37.9755)
        ' Converting with the fit flag must equal converting to 2100 first and then applying the
        ' fit.
        NearXY(loaded.Transform(conv.TransformTo(g, "4326", "2100")), conv.TransformTo(g, "4326", "2100", True), 0.000001)
        ' The folder is deleted only when every assertion before it passes.
        Directory.Delete(dir, True)
    End Sub
End Class

''' <summary>TwCoordConvert between EGSA87, WGS84, old Greek (Bessel), TM3 and the Hatt sheets.</summary>
Public Class CoordConvertTests
    ' Syntagma square. EGSA87 from PROJ (gdaltransform EPSG:4326 → EPSG:2100); Bessel and TM3 zone 10
    ' from PROJ with the datum's three-parameter shift, which the sheets' own polynomials follow to
    ' about a metre.
    Private ReadOnly Wgs As New TwPoint(23.7348, 37.9755)
    ''' <summary>
    ''' The reference EGSA87 point, in metres.
    ''' </summary>
    Private ReadOnly Egsa As New TwPoint(476558.709, 4202841.942)
    Private ReadOnly Conv As TwCoordConvert

    ''' <summary>
    ''' Each test gets a converter of its own.
    ''' </summary>
    Public Sub New()
        Fixture.Init()
        Conv = New TwCoordConvert
    End Sub

    <Fact>
    Public Sub EgsaAndWgs84BothWays()
        ' The EGSA87 result is in metres, so 0.01 means one centimetre.
        NearXY(Egsa, Conv.TransformTo(Wgs, "4326", "2100"), 0.01)
        ' 1e-7 degrees of latitude is about 1.1 cm, which matches the metre tolerance the other
        ' way.
        NearXY(Wgs, Conv.TransformTo(Egsa, "2100", "4326"), 0.0000001)
        ' The caller's point is left as it was.
        Dim p As New TwPoint(Egsa.X, Egsa.Y)
        ' The returned point is ignored; only the argument is checked afterwards.
        Conv.TransformTo(p, "2100", "4326")
        Assert.Equal(Egsa.X, p.X)
    End Sub

    <Fact>
    Public Sub BesselAndTm3GoThroughTheSheetsAndBack()
        ' 4120 is a geographic system, so the result is in degrees. 0.00003° is about 3 m of
        ' latitude.
        Dim bessel As TwPoint = Conv.TransformTo(Egsa, "2100", "4120")
        NearXY(New TwPoint(23.733028, 37.974529), bessel, 0.00003)
        NearXY(Egsa, Conv.TransformTo(bessel, "4120", "2100"), 0.01)
        ' 1.5 m allows for the difference between PROJ's shift and the sheets' own polynomials.
        NearXY(New TwPoint(201464.42, 440919.6), Conv.TransformTo(Egsa, "2100", "10"), 1.5)
        ' For each of the three TM3 zones, going there and back must land within a centimetre of
        ' the start.
        For Each zone In {"9", "10", "11"}
            NearXY(Egsa, Conv.TransformTo(Conv.TransformTo(Egsa, "2100", zone), zone, "2100"), 0.01)
        Next
        ' The TM3 zone of a point: Corfu in the west zone, Athens in the central, Rhodes in the east.
        Assert.Equal({"9", "10", "11"}, {New TwPoint(19.92, 39.62), Wgs, New TwPoint(28.22, 36.43)}.Select(Function(p) Conv.SuggestZonh(p, "4326")))
        ' TM3 zones are 3° apart: the same point lies about 264 km east in zone 9 than in zone 10.
        Assert.InRange(Conv.TransformTo(Egsa, "2100", "9").X - Conv.TransformTo(Egsa, "2100", "10").X, 263000, 265000)
    End Sub

    <Fact>
    Public Sub HattSheetOfThePointAndBack()
        ' SuggestFX finds the Hatt sheet that contains the point.
        Dim sheet As FylloXartou = Conv.SuggestFX(Egsa, "2100")
        Assert.Equal("ΑΘΗΝΑΙ - ΠΕΙΡΑΙΕΥΣ (19)", sheet.fName)
        Assert.Equal("H", sheet.Type5000)
        ' The same sheet object comes back for the WGS84 form of the point, so sheets are shared
        ' instances rather than made on each call.
        Assert.Same(sheet, Conv.SuggestFX(Wgs, "4326"))
        ' A sheet's fName works as a system code in TransformTo.
        Dim hatt As TwPoint = Conv.TransformTo(Egsa, "2100", sheet.fName)
        ' Hatt coordinates are small, measured from the sheet's centre.
        Assert.InRange(Math.Abs(hatt.X), 0, 40000)
        Assert.InRange(Math.Abs(hatt.Y), 0, 40000)
        NearXY(Egsa, Conv.TransformTo(hatt, sheet.fName, "2100"), 0.01)
        NearXY(Wgs, Conv.TransformTo(hatt, sheet.fName, "4326"), 0.0000001)
        ' Reaching the sheet from Bessel degrees must agree with reaching it straight from EGSA87.
        NearXY(hatt, Conv.TransformTo(Conv.TransformTo(Egsa, "2100", "4120"), "4120", sheet.fName), 0.01)
        ' The same holds when the sheet is reached from TM3 zone 10.
        NearXY(hatt, Conv.TransformTo(Conv.TransformTo(Egsa, "2100", "10"), "10", sheet.fName), 0.01)
        ' Into the neighbouring sheet and back.
        Dim other As String = Conv.NearestFX(Egsa, 3, "2100").Values.First(Function(f) f.fName <> sheet.fName).fName
        NearXY(hatt, Conv.TransformTo(Conv.TransformTo(hatt, sheet.fName, other), other, sheet.fName), 0.01)
        ' SRSName gives the name of an EPSG system, and gives a sheet's name back unchanged.
        Assert.Equal("GGRS87 / Greek Grid", Conv.SRSName("2100"))
        Assert.Equal(sheet.fName, Conv.SRSName(sheet.fName))
    End Sub

    <Fact>
    Public Sub LocalScaleFactorIsReadFromTheWktUnderAGreekCulture()
        ' The thread culture is saved and restored in Finally, so later tests do not run under
        ' el-GR.
        Dim saved = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("el-GR")
        Try
            ' EGSA87: scale 0.9996 on the meridian at 500 km, and 0.012311 × 0.2² more 200 km east.
            Assert.Equal(0.9996 + 0.012311 * 0.04, Conv.LocalScaleFactor(New TwPoint(700000, 4200000), "2100"), 9)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = saved
        End Try
    End Sub
End Class

''' <summary>TwImageUtils.PolynomialTransform: an image resampled through a fit into a new file and image.</summary>
Public Class ImageResampleTests
    ''' <summary>
    ''' A folder per test instance for the source and resampled images.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "twm-rs-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Fixture.Init()
        Directory.CreateDirectory(Dir)
    End Sub

    ''' <summary>Places the file's image with its lower-left corner at (0,0), one unit per pixel.</summary>
    Private Function Place(file As String, w As Integer, h As Integer) As ObjectId
        ' The image is placed with pixel (x, y) of the file at model point (x, y), so a fit made
        ' from pixel corners maps model points.
        Return InsertWebMap(file, True, False, New Point2d(0, 0), New Point2d(0, h), New Point2d(w, 0))
    End Function

    ''' <summary>
    ''' Resamples the placed image through the fit into a new file inside a transaction. Nearest
    ''' neighbour copies source colours unchanged, so the tests can compare exact ARGB values.
    ''' </summary>
    Private Function Resample(id As ObjectId, file As String, fit As TwPolynomialTransform) As TwImageProcessResult
        Using tr As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
            Dim result = New TwImageUtils().PolynomialTransform(tr.GetObject(id, OpenMode.ForRead), file, InterpolationMethod.NearestNeighbor, fit)
            tr.Commit()
            Return result
        End Using
    End Function

    <Fact>
    Public Sub TurnedAndScaledImageKeepsItsPixels()
        ' 40 × 20 pixels: the left half red, the right half blue.
        Dim src As String = Path.Combine(Dir, "a.png")
        ' 24-bit RGB has no alpha, so Red and Blue survive the PNG round trip exactly.
        Using bmp As New Bitmap(40, 20, PixelFormat.Format24bppRgb)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.Blue)
                g.FillRectangle(Brushes.Red, 0, 0, 20, 20)
            End Using
            bmp.Save(src, ImageFormat.Png)
        End Using
        Dim id As ObjectId = Place(src, 40, 20)
        ' A quarter turn to the left, twice the size, then 1000 east and 2000 north.
        Dim turn = Function(p As TwPoint) New TwPoint(1000 - 2 * p.Y, 2000 + 2 * p.X)
        Dim corners = {New TwPoint(0, 0), New TwPoint(40, 0), New TwPoint(40, 20), New TwPoint(0, 20)}
        ' Four corners of an affine map are enough for an exact grade-1 fit.
        Dim result = Resample(id, Path.Combine(Dir, "b.png"), New TwPolynomialTransform(corners, corners.Select(turn).ToArray(), "2100"))

        Assert.Equal(ImageProcessResultEnum.ResultOk, result.Status)
        Using bmp As New Bitmap(Path.Combine(Dir, "b.png"))
            ' 2 units per pixel: 40 wide and 80 high become 20 × 40 pixels; the red half is now the
            ' lower one.
            Assert.Equal(New Size(20, 40), bmp.Size)
            ' Source x below 20 becomes model y from 2000 to 2040, the lower half. Image rows
            ' count from the top, so row 35 is red and row 5 is blue.
            Assert.Equal(Color.Red.ToArgb(), bmp.GetPixel(10, 35).ToArgb())
            Assert.Equal(Color.Blue.ToArgb(), bmp.GetPixel(10, 5).ToArgb())
        End Using
        ' The resampled image is the raster whose id the result reports.
        Dim img As RasterImage = ModelEntities().OfType(Of RasterImage).Single(Function(r) r.ObjectId = result.ObjectId)
        ' The corners traced above give these extents.
        NearXY(New Point3d(960, 2000, 0), img.GeometricExtents.MinPoint, 0.000001)
        NearXY(New Point3d(1000, 2080, 0), img.GeometricExtents.MaxPoint, 0.000001)
    End Sub

    <Fact>
    Public Sub IndexedImageKeepsItsPalette()
        Dim src As String = Path.Combine(Dir, "c.bmp")
        ' An 8-bit indexed image with only palette entries 0 and 1 set.
        Using bmp As New Bitmap(8, 4, PixelFormat.Format8bppIndexed)
            Dim pal As ColorPalette = bmp.Palette
            pal.Entries(0) = Color.FromArgb(10, 200, 30)
            pal.Entries(1) = Color.FromArgb(250, 0, 250)
            bmp.Palette = pal
            Dim data As BitmapData = bmp.LockBits(New Rectangle(0, 0, 8, 4), ImageLockMode.WriteOnly, PixelFormat.Format8bppIndexed)
            ' Rows are padded to Stride bytes, so the buffer covers Stride × 4 bytes rather than 8
            ' × 4.
            Dim bytes(data.Stride * 4 - 1) As Byte
            For y As Integer = 0 To 3
                ' Columns 4 to 7 take palette index 1. The new array is all zeros, so columns 0 to
                ' 3 keep index 0.
                For x As Integer = 4 To 7
                    bytes(y * data.Stride + x) = 1
                Next
            Next
            Runtime.InteropServices.Marshal.Copy(bytes, 0, data.Scan0, bytes.Length)
            bmp.UnlockBits(data)
            bmp.Save(src, ImageFormat.Bmp)
        End Using
        Dim corners = {New TwPoint(0, 0), New TwPoint(8, 0), New TwPoint(8, 4), New TwPoint(0, 4)}
        ' A pure shift by (100, 50) with no scale, so the output stays 8 × 4 pixels and each pixel
        ' keeps its column.
        Dim moved = corners.Select(Function(p) New TwPoint(p.X + 100, p.Y + 50)).ToArray()
        Dim result = Resample(Place(src, 8, 4), Path.Combine(Dir, "d.bmp"), New TwPolynomialTransform(corners, moved, "2100"))

        Assert.Equal(ImageProcessResultEnum.ResultOk, result.Status)
        Using bmp As New Bitmap(Path.Combine(Dir, "d.bmp"))
            ' The output is still indexed, and through its palette pixel (1,1) shows entry 0 and
            ' pixel (6,2) shows entry 1.
            Assert.Equal(PixelFormat.Format8bppIndexed, bmp.PixelFormat)
            Assert.Equal(Color.FromArgb(10, 200, 30).ToArgb(), bmp.GetPixel(1, 1).ToArgb())
            Assert.Equal(Color.FromArgb(250, 0, 250).ToArgb(), bmp.GetPixel(6, 2).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub MissingImageFileIsReportedNotThrown()
        Dim src As String = Path.Combine(Dir, "e.png")
        Using bmp As New Bitmap(4, 4)
            bmp.Save(src, ImageFormat.Png)
        End Using
        Dim id As ObjectId = Place(src, 4, 4)
        ' The raster entity stays in the drawing but its file is gone before the resample.
        File.Delete(src)
        ' Three corners, the fewest a grade-1 fit takes.
        Dim corners = {New TwPoint(0, 0), New TwPoint(4, 0), New TwPoint(4, 4)}
        ' The missing file comes back as a status on the result rather than as an exception.
        Assert.Equal(ImageProcessResultEnum.ResultCannotAlocateMemory, Resample(id, Path.Combine(Dir, "f.png"), New TwPolynomialTransform(corners, corners, "2100")).Status)
    End Sub
End Class

''' <summary>The commands run on a drawing and answers made here, behind their licence check.</summary>
Public Class CoordCommandTests
    Implements IDisposable
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "twm-cmd-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Kept so Dispose can put PATH back.
    ''' </summary>
    Private ReadOnly OldPath As String = Environment.GetEnvironmentVariable("PATH")
    Private ReadOnly Commands As New TopoWebMaps.TopoWebMaps

    ''' <summary>A browser of the test's own, first on PATH, that writes down what it was asked to open.</summary>
    Public Sub New()
        Fixture.Init()
        Directory.CreateDirectory(Dir)
        ' A shell script named xdg-open that appends its first argument as one line to opened.txt,
        ' so every URL or file the code opens can be read back.
        File.WriteAllText(Path.Combine(Dir, "xdg-open"), "#!/bin/sh" & vbLf & "printf '%s\n' ""$1"" >> '" & Path.Combine(Dir, "opened.txt") & "'" & vbLf)
        ' chmod makes the script executable, and waiting ensures it is runnable before any command
        ' calls it.
        Process.Start("chmod", "+x """ & Path.Combine(Dir, "xdg-open") & """").WaitForExit()
        ' ':' is the Unix PATH separator. Putting the folder first means this script is found
        ' before any other xdg-open.
        Environment.SetEnvironmentVariable("PATH", Dir & ":" & OldPath)
        ' Every test in the class starts from a zoom-16 view over the Athens point.
        ViewAtZoom(16)
    End Sub

    ''' <summary>
    ''' xUnit calls Dispose after each test, so PATH never keeps the fake browser for the next
    ''' class.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("PATH", OldPath)
    End Sub

    Private Shared Sub ViewAtZoom(zoom As Integer)
        ' Each step of zoom halves the view. At zoom 16 the size is 160120694 / 65536 ≈ 2443.25
        ' drawing units.
        Dim size As Double = 160120694 / 2 ^ zoom
        Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor.SetCurrentView(
            New ViewTableRecord With {.CenterPoint = New Point2d(476558.709, 4202841.942), .Width = size, .Height = size})
    End Sub

    ''' <summary>What the browser was asked to open, waiting for the count expected.</summary>
    Private Function Opened(count As Integer) As String()
        ' The script runs as a separate process and may write after the command returns, so the
        ' file is polled up to 100 times at 100 ms, about 10 s.
        Dim file As String = Path.Combine(Dir, "opened.txt")
        For i As Integer = 1 To 100
            If IO.File.Exists(file) AndAlso IO.File.ReadAllLines(file).Length >= count Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' After the wait the file is read as it stands. Too few lines then show up as a failed
        ' assertion or a bad index in the caller.
        Return IO.File.ReadAllLines(file)
    End Function

    <Fact>
    Public Sub TwoPointTransformMovesTurnsAndScales()
        ' A 10-unit line running east from (100,100).
        Dim line As ObjectId = AddToModel(New Line(New Point3d(100, 100, 0), New Point3d(110, 100, 0)))
        Dim pl As New Polyline
        pl.AddVertexAt(0, New Point2d(100, 100), 0, 0, 0)
        pl.AddVertexAt(1, New Point2d(100, 105), 0, 0, 0)
        ' A polyline running 5 units north from the same start.
        Dim poly As ObjectId = AddToModel(pl)
        ' (100,100)-(110,100) onto (5,5)-(5,25): twice the size, east turned to north.
        RunCommand(AddressOf Commands.TwTransform, "all", "100,100", "5,5", "110,100", "5,25")
        Dim moved As Line = ModelEntities().OfType(Of Line).Single()
        NearXY(New Point3d(5, 5, 0), moved.StartPoint, 0.000001)
        NearXY(New Point3d(5, 25, 0), moved.EndPoint, 0.000001)
        ' The map has scale 2 and a 90° turn. The vertex offset (0,5) turns to (−5,0), doubles to
        ' (−10,0) and moves to (−5,5).
        NearXY(New Point3d(-5, 5, 0), ModelEntities().OfType(Of Polyline).Single().GetPoint3dAt(1), 0.000001)
    End Sub

    ''' <summary>Runs a point command and gives the URL it opened, WGS84 degrees rounded to 6 decimals.</summary>
    Private Function OpenedBy(command As Action, ParamArray answers As String()) As String
        Dim file As String = Path.Combine(Dir, "opened.txt")
        ' The line count before the run tells which line the command itself adds.
        Dim count As Integer = If(IO.File.Exists(file), IO.File.ReadAllLines(file).Length, 0)
        RunCommand(command, answers)
        ' Numbers with seven or more decimals are rounded to six, so float noise in the converted
        ' degrees cannot break an exact string match. Numbers with fewer decimals are left
        ' untouched.
        Return Text.RegularExpressions.Regex.Replace(Opened(count + 1)(count), "\d+\.\d{7,}",
            Function(m) Math.Round(Double.Parse(m.Value, CultureInfo.InvariantCulture), 6).ToString(CultureInfo.InvariantCulture))
    End Function

    <Fact>
    Public Sub WebMapsOpenAtThePickedPoint()
        Const athens As String = "476558.709,4202841.942"
        ' Each URL carries lvl or z 16, the zoom of the current view.
        Assert.Equal("http://maps.bing.com/?cp=37.9755~23.7348&lvl=16&style=h&rtp=pos.37.9755_23.7348", OpenedBy(AddressOf Commands.TwSetBMPoint, "Hybrid", athens))
        Assert.Equal("http://maps.google.com/?q=37.9755,23.7348&t=m&z=16", OpenedBy(AddressOf Commands.TwSetGMPoint, "Map", athens))
        Assert.Equal("http://maps.yahoo.com/#lat=37.9755&lon=23.7348&zoom=16&mvt=s&trf=0", OpenedBy(AddressOf Commands.TwSetYMPoint, "Satellite", athens))
        Assert.Equal("http://www.wikimapia.org/#lat=37.9755&lon=23.7348&z=16&l=14&m=b", OpenedBy(AddressOf Commands.TwSetWMPoint, athens))
        Assert.Equal("http://gis.epoleodomia.gov.gr/v11/#/23.7348/37.9755/16", OpenedBy(AddressOf Commands.TwSetPoleoPoint, athens))
        ' A comma-decimal culture, as the Greek one, still writes the numbers with a dot.
        Dim saved = Threading.Thread.CurrentThread.CurrentCulture
        ' The same Google URL is asked for again under el-GR.
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("el-GR")
        Try
            Assert.Equal("http://maps.google.com/?q=37.9755,23.7348&t=m&z=16", OpenedBy(AddressOf Commands.TwSetGMPoint, "Map", athens))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = saved
        End Try
    End Sub

    <Fact>
    Public Sub CloseViewsAreCappedPerMap()
        ' A zoom-21 view, deeper than some maps allow.
        ViewAtZoom(21)
        Const athens As String = "476558.709,4202841.942"
        ' Google terrain stops at 15 while satellite keeps 21, Yahoo stops at 20, the planning
        ' site at 19, and Bing's bird view keeps 21.
        Assert.EndsWith("t=p&z=15", OpenedBy(AddressOf Commands.TwSetGMPoint, "Terrain", athens))
        Assert.EndsWith("t=h&z=21", OpenedBy(AddressOf Commands.TwSetGMPoint, "Satellite", athens))
        Assert.Contains("&zoom=20&mvt=m", OpenedBy(AddressOf Commands.TwSetYMPoint, "Map", athens))
        Assert.EndsWith("/19", OpenedBy(AddressOf Commands.TwSetPoleoPoint, athens))
        Assert.Contains("&lvl=21&style=o", OpenedBy(AddressOf Commands.TwSetBMPoint, "Bird", athens))
    End Sub

    <Fact>
    Public Sub GoogleEarthViewsAreKmlFilesAtThePoint()
        ' Reads the first number after the opening tag, parsed with the invariant culture.
        Dim num = Function(doc As String, tag As String) Double.Parse(Text.RegularExpressions.Regex.Match(doc, "<" & tag & ">\s*([-\d.]+)").Groups(1).Value, CultureInfo.InvariantCulture)
        Dim ge As New TwDownloadGoogleEarth
        ' Writes a KML file for the point and opens it, which adds its path to opened.txt.
        ge.SetGoogleCoords(New Point3d(476558.709, 4202841.942, 0))
        Dim kml As String = File.ReadAllText(Opened(1)(0))
        Assert.Equal(23.7348, num(kml, "longitude"), 6)
        Assert.Equal(37.9755, num(kml, "latitude"), 6)
        ' At zoom 16 the range is 60000000 / 65536 ≈ 915.53.
        Assert.Equal(60000000 / 2 ^ 16, num(kml, "range"), 6)    ' the view's zoom as a camera range
        ' Street view: the point first, then the heading towards the second point (due east here).
        ge.SetGoogleSVCoords(New Point3d(476558.709, 4202841.942, 0), New Point3d(476658.709, 4202841.942, 0))
        ' One line from the first call, then one for each of the two street-view files.
        Dim files = Opened(3)
        Assert.Equal({"twm.kml", "twm_sv.kml"}, files.Skip(1).Select(Function(f) Path.GetFileName(f)))
        Assert.Equal(37.9755, num(File.ReadAllText(files(1)), "latitude"), 6)
        ' The third file opened is the street-view KML.
        Assert.InRange(num(File.ReadAllText(files(2)), "heading"), 89.0, 91.0)
        ' A comma-decimal culture, as the Greek one, still writes the numbers with a dot.
        Dim saved = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("el-GR")
        Try
            ' Under el-GR the longitude in the written KML must still parse with a dot.
            ge.SetGoogleCoords(New Point3d(476558.709, 4202841.942, 0))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = saved
        End Try
        ' The fourth opened file is the one written under el-GR.
        Assert.Equal(23.7348, num(File.ReadAllText(Opened(4)(3)), "longitude"), 6)
    End Sub

    <Fact>
    Public Sub MapDialogLinksOpenTheirPages()
        ' OnLinkClicked is protected, so it is reached by reflection. Calling it raises
        ' LinkClicked just as a click would.
        Dim click As MethodInfo = GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.Instance Or BindingFlags.NonPublic)
        Using frm As New frmDownloadMapSettings
            For Each link As LinkLabel In {frm.LinkLabel1, frm.LinkLabel7, frm.lblInstructiosLink}
                click.Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
            Next
        End Using
        ' Each open runs in its own process and the lines may arrive in any order, so both sides
        ' are compared sorted ordinally.
        Assert.Equal({"http://www.inspire.okxe.gr/images/Files/Licences/Licence_OKXE_BY_v1.0.pdf", "http://www.opencyclemap.org/",
                      "https://qgis.gr/ypovathra-ton-google-maps-layers-bing-qgis-3/"}, Opened(3).OrderBy(Function(u) u, StringComparer.Ordinal))
    End Sub

    <Fact>
    Public Sub MapPositionFromTheClipboardOrAPastedUrlUnderACross()
        ' The clipboard is read first (it needs a single-threaded apartment, as the CAD's own thread).
        Dim out As String = Nothing, failure As Exception = Nothing
        ' The clipboard is set, the command run and the clipboard cleared all on this one STA
        ' thread.
        Dim sta As New Threading.Thread(Sub()
                                            Try
                                                Clipboard.SetText("https://www.google.com/maps/@37.9755,23.7348,17z")
                                                out = RunCommand(AddressOf Commands.TwGetMapPos)
                                                Clipboard.Clear()
                                            Catch ex As Exception
                                                failure = ex
                                            End Try
                                        End Sub)
        sta.SetApartmentState(Threading.ApartmentState.STA)
        sta.Start()
        ' A 20 s limit, so a hung command fails the test instead of blocking it.
        Assert.True(sta.Join(20000))
        Assert.Null(failure)
        Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor
        ' The clipboard URL's 37.9755, 23.7348 must become the Athens EGSA87 point as the view
        ' centre.
        NearXY(New TwPoint(476558.709, 4202841.942), New TwPoint(ed.GetCurrentView().CenterPoint), 0.01)
        ' 17z in the URL gives the zoom-17 view height.
        Assert.Equal(160120694 / 2 ^ 17, ed.GetCurrentView().Height, 6)
        ' A cross: a vertical and a horizontal arm, each ViewSize / 15 either side of the point.
        Dim arms = Text.RegularExpressions.Regex.Matches(out, "\[vector color 2\] \(([-\d.]+),([-\d.]+),0\)-\(([-\d.]+),([-\d.]+),0\)")
        Assert.Equal(2, arms.Count)
        Dim arm = Function(i As Integer, g As Integer) Double.Parse(arms(i).Groups(g).Value, CultureInfo.InvariantCulture)
        ' At zoom 17 the view is about 1221.62 units, so each side is about 81.44 and the whole
        ' arm about 162.88. The first arm is vertical, with equal X.
        Assert.Equal(2 * 160120694 / 2 ^ 17 / 15, arm(0, 4) - arm(0, 2), 6)
        Assert.Equal(arm(0, 1), arm(0, 3))
        ' The second arm is horizontal, with equal Y and the same length.
        Assert.Equal(2 * 160120694 / 2 ^ 17 / 15, arm(1, 3) - arm(1, 1), 6)
        Assert.Equal(arm(1, 2), arm(1, 4))

        ' Otherwise the URL is asked for.
        RunCommand(AddressOf Commands.TwGetMapPos, "http://maps.bing.com/?cp=38.25~21.73&lvl=12&style=h")
        ' lvl=12 in the Bing URL sets the zoom-12 view height.
        Assert.Equal(160120694 / 2 ^ 12, ed.GetCurrentView().Height, 6)
        NearXY(TwConv.TransformTo(New TwPoint(21.73, 38.25), "4326", "2100"), New TwPoint(ed.GetCurrentView().CenterPoint), 0.01)
        ' A URL of an unknown site is reported in the output with the not-recognised message.
        Assert.Contains("δεν αναγνωρίζεται", RunCommand(AddressOf Commands.TwGetMapPos, "http://example.org/nothing/here"))
    End Sub
End Class

''' <summary>
''' The commands that start with a dialog: a timer of the test's thread fills the dialog in as
''' soon as it shows and closes it, so no test waits on it.
''' </summary>
Public Class CoordDialogCommandTests
    Private ReadOnly Commands As New TopoWebMaps.TopoWebMaps

    Public Sub New()
        Fixture.Init()
    End Sub

    ''' <summary>
    ''' Reads a control of the form by name through reflection, public or not. VB exposes designer
    ''' controls declared WithEvents as properties.
    ''' </summary>
    Private Shared Function Ctl(Of T)(form As Form, name As String) As T
        Return CType(form.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(form), T)
    End Function

    ''' <summary>
    ''' Runs the command; its dialog of type TForm is filled in by fill, any other dialog (a file
    ''' dialog) is cancelled.
    ''' </summary>
    Private Shared Function RunWith(Of TForm As Form)(fill As Action(Of TForm), command As Action, ParamArray answers As String()) As String
        Dim failure As Exception = Nothing
        ' A Windows Forms timer ticks through the message loop that the modal ShowDialog runs, so
        ' it fires on the test's thread while the command waits in the dialog.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   ' Takes the first modal form that is showing and has not yet
                                   ' been given a result.
                                   Dim f As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Modal And x.Visible And x.DialogResult = DialogResult.None)
                                   If f Is Nothing Then Exit Sub
                                   ' Once a fill has failed it is not retried; only the first
                                   ' exception is kept.
                                   If TypeOf f Is TForm And failure Is Nothing Then
                                       Try
                                           fill(CType(f, TForm))
                                       Catch ex As Exception
                                           failure = ex
                                       End Try
                                   End If
                                   ' Anything the fill did not close, and any dialog of another
                                   ' type, is cancelled, which ends its ShowDialog.
                                   If f.DialogResult = DialogResult.None Then f.DialogResult = DialogResult.Cancel
                               End Sub
        timer.Start()
        Try
            Return RunCommand(command, answers)
        Finally
            timer.Dispose()
            ' Throwing in Finally surfaces the fill's exception as the test's failure, in place of
            ' the command's own outcome.
            If failure IsNot Nothing Then Throw failure
        End Try
    End Function

    <Fact>
    Public Sub RubberSheetMovesEachKindOfEntityThroughTheFit()
        ' A shift of (10, 20) with scale 1.0005 about (476000, 4202000).
        Dim fit = Function(p As TwPoint) New TwPoint(476010 + 1.0005 * (p.X - 476000), 4202020 + 1.0005 * (p.Y - 4202000))
        AddToModel(New Line(New Point3d(476000, 4202000, 0), New Point3d(476100, 4202000, 0)))
        AddToModel(New DBText With {.Position = New Point3d(476050, 4202050, 0), .Height = 2, .TextString = "Α"})
        AddToModel(New Circle(New Point3d(476050, 4202020, 0), Vector3d.ZAxis, 5))
        Dim pl As New Polyline With {.Elevation = 30}
        pl.AddVertexAt(0, New Point2d(476000, 4202100), 0, 0, 0)
        pl.AddVertexAt(1, New Point2d(476200, 4202200), 0, 0, 0)
        AddToModel(pl)
        Dim out As String = RunWith(Of frmTansform)(
            Sub(f)
                For Each p In {New TwPoint(476000, 4202000), New TwPoint(476200, 4202000), New TwPoint(476200, 4202200), New TwPoint(476000, 4202200)}
                    ' Each grid row holds the source X and Y in columns 0 and 1 and the mapped X
                    ' and Y in columns 3 and 4, with True in the last cell.
                    Ctl(Of DataGridView)(f, "dgvCoords").Rows.Add(p.X, p.Y, Nothing, fit(p).X, fit(p).Y, Nothing, Nothing, Nothing, True)
                Next
                ' A click on a pick column's header starts no pick.
                GetType(frmTansform).GetMethod("dgvCoords_CellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {Nothing, New DataGridViewCellEventArgs(2, -1)})
                f.Solve()
                ' Setting the result closes the dialog as accepted.
                f.DialogResult = DialogResult.OK
            End Sub, AddressOf Commands.TwRubberSheet, "all")

        ' All four entities added above must be reported as transformed.
        Assert.Contains("4 αντικείμενα μετασχηματίστηκαν επιτυχώς", out)
        ' A polyline moves vertex by vertex and keeps its elevation.
        pl = ModelEntities().OfType(Of Polyline).Single()
        ' (476200, 4202200) maps to (476010 + 1.0005 × 200, 4202020 + 1.0005 × 200) = (476210.1,
        ' 4202220.1).
        NearXY(fit(New TwPoint(476200, 4202200)).ToPoint3d, pl.GetPoint3dAt(1), 0.0001)
        Assert.Equal(30.0, pl.Elevation)
        Dim line As Line = ModelEntities().OfType(Of Line).Single()
        NearXY(fit(New TwPoint(476000, 4202000)).ToPoint3d, line.StartPoint, 0.0001)
        NearXY(fit(New TwPoint(476100, 4202000)).ToPoint3d, line.EndPoint, 0.0001)
        ' A text moves by its insertion point and keeps its height; other entities take the
        ' affine map of their extents.
        Dim text As DBText = ModelEntities().OfType(Of DBText).Single()
        NearXY(fit(New TwPoint(476050, 4202050)).ToPoint3d, text.Position, 0.0001)
        Assert.Equal(2.0, text.Height)
        Dim circle As Circle = ModelEntities().OfType(Of Circle).Single()
        NearXY(fit(New TwPoint(476050, 4202020)).ToPoint3d, circle.Center, 0.01)
        ' The extents grow by 1.0005, so the radius becomes 5.0025.
        Assert.Equal(5 * 1.0005, circle.Radius, 3)
    End Sub

    <Fact>
    Public Sub TransformSrsReprojectsAndMakesTheTargetTheDrawingsSystem()
        ' Two points 100 m apart along X.
        Dim a As New TwPoint(476558.709, 4202841.942), b As New TwPoint(476658.709, 4202841.942)
        AddToModel(New Line(a.ToPoint3d, b.ToPoint3d))
        RunWith(Of frmTransformSRS)(
            Sub(f)
                Dim target As ComboBox = Ctl(Of ComboBox)(f, "cmbTarget")
                ' The entry whose text starts with the code 4326.
                target.SelectedIndex = target.Items.Cast(Of String).ToList().FindIndex(Function(i) i.StartsWith("4326 - "))
                Ctl(Of Button)(f, "OK_Button").PerformClick()
            End Sub, AddressOf Commands.TwTransformSRS, "all")

        Dim line As Line = ModelEntities().OfType(Of Line).Single()
        ' The line's ends must equal the converted points to 1e-9 degrees.
        NearXY(TwConv.TransformTo(a, "2100", "4326"), New TwPoint(line.StartPoint), 0.000000001)
        NearXY(TwConv.TransformTo(b, "2100", "4326"), New TwPoint(line.EndPoint), 0.000000001)
        ' After the command the drawing's current system is the target.
        Assert.Equal("4326", TwEPSG)
    End Sub

    <Fact>
    Public Sub PointInfoDestinationLeavesTheDrawingsSavedSystemAlone()
        Dim settings = Global.SydeVex.TopoWebMaps.My.MySettings.Default
        ' Set first, so the last assertion shows it was left at 2100.
        settings.EPSG = "2100"
        Dim palette As New ctlPointInfo
        RunWith(Of frmSetSRS)(
            Sub(f)
                Ctl(Of TextBox)(f, "txtFilter").Text = "4326"
                Ctl(Of ListBox)(f, "lstSRS").SelectedIndex = 0
                Ctl(Of Button)(f, "OK_Button").PerformClick()
            End Sub, Sub() GetType(ctlPointInfo).GetMethod("cmdDestSRS_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(palette, {Nothing, EventArgs.Empty}))

        ' Only the destination system takes the choice; the drawing's system and the saved setting
        ' both stay 2100.
        Assert.Equal("4326", TwToEPSG)
        Assert.Equal("2100", TwEPSG)
        Assert.Equal("2100", settings.EPSG)
    End Sub

    <Fact>
    Public Sub BoundaryTableOnItsLayerAndTheLayerBackAfterwardsOrOnEscape()
        Dim pl As New Polyline
        For Each v In {New Point2d(476000, 4202000), New Point2d(476100, 4202000), New Point2d(476100, 4202100), New Point2d(476000, 4202100)}
            pl.AddVertexAt(pl.NumberOfVertices, v, 0, 0, 0)
        Next
        ' A closed 100 × 100 square, with area 10000 and perimeter 400.
        pl.Closed = True
        ' The handle string is given as the answer that selects the polyline.
        Dim handle As String = AddToModel(pl).Handle.ToString()
        Dim fill As Action(Of frmBoundary) = Sub(f)
                                                Ctl(Of ComboBox)(f, "cmbLayer").Text = "ΟΡΙΑ"
                                                Ctl(Of Button)(f, "cmdSelectPoly").PerformClick()
                                                Ctl(Of Button)(f, "OK_Button").PerformClick()
                                            End Sub
        ' Escape at the table's insertion point: nothing drawn, the layer as it was.
        RunWith(fill, AddressOf Commands.TwBoundary, handle, "*Cancel*")
        ' Only the original polyline remains.
        Assert.Single(ModelEntities())
        Assert.Equal("0", GetCurrentLayer())

        ' This time the table is placed at (476200, 4202100).
        RunWith(fill, AddressOf Commands.TwBoundary, handle, "476200,4202100")
        Assert.Equal("0", GetCurrentLayer())
        ' Skip(1) drops the polyline, which was added first.
        Dim added = ModelEntities().Skip(1).ToList()
        Assert.All(added, Sub(e) Assert.Equal("ΟΡΙΑ", e.Layer))
        Dim texts = added.OfType(Of DBText).Select(Function(t) t.TextString).ToList()
        ' Each vertex is named at the vertex and in the table, which closes the ring with Σ1 again.
        Assert.Equal({"Σ1", "Σ2", "Σ3", "Σ4"}, texts.Where(Function(t) t.Length = 2).Distinct().OrderBy(Function(t) t))
        ' Σ3 appears once at its vertex and once in the table.
        Assert.Equal(2, texts.Where(Function(t) t = "Σ3").Count())
        Dim circles = added.OfType(Of Circle).ToList()
        ' Each vertex circle has radius 500 × 0.002 / 4 = 0.25.
        Assert.All(circles, Sub(c) Assert.Equal(500 * 0.002 / 4, c.Radius, 9))
        Assert.Equal(4, circles.Select(Function(c) c.Center).Distinct().Count())
        ' The N2 format uses the current culture, the same one the command writes with.
        Assert.Contains("(Σ2-Σ3)=" & 100.0.ToString("N2"), texts)
        Assert.Contains(10000.0.ToString("N2"), texts)   ' area
        Assert.Contains(400.0.ToString("N2"), texts)     ' perimeter
    End Sub

    <Fact>
    Public Sub ScannedSheetFitsItsFrameAndIsClipped()
        Dim file As String = Path.Combine(Path.GetTempPath(), "twm-pin-" & Guid.NewGuid().ToString("N") & ".png")
        Using bmp As New Bitmap(200, 150)
            bmp.Save(file, ImageFormat.Png)
        End Using
        ' A 200 × 150-pixel scan placed one unit per pixel at the origin.
        Dim id As ObjectId = InsertWebMap(file, True, False, New Point2d(0, 0), New Point2d(0, 150), New Point2d(200, 0))
        ' The frame of EGSA87 1:1000 sheet 476.0-4202.4 (800 × 600 m) is drawn on the scan 10 units
        ' inside its edges; the corners are picked in another order. No resample (the file dialog
        ' is cancelled), so the image itself is moved.
        RunWith(Of dlgSelectPin)(
            Sub(f)
                Ctl(Of RadioButton)(f, "optiEGSA1000").Checked = True
                Ctl(Of TextBox)(f, "txtPinName").Text = "476.0-4202.4/1"
                Ctl(Of Button)(f, "OK_Button").PerformClick()
            End Sub, AddressOf Commands.TwNormalPinGeoref, id.Handle.ToString(), "190,140", "10,10", "190,10", "10,140", "", "")

        Dim img As RasterImage = ModelEntities().OfType(Of RasterImage).Single()
        ' The scale is 800 / 180 ≈ 4.444 per unit across and 600 / 130 ≈ 4.615 up, so the image
        ' edge 10 units outside the frame lies about 44.44 and 46.15 m beyond the sheet corner.
        NearXY(New Point3d(476000 - 10 * 800 / 180.0, 4202400 - 10 * 600 / 130.0, 0), img.GeometricExtents.MinPoint, 0.001)
        NearXY(New Point3d(476800 + 10 * 800 / 180.0, 4203000 + 10 * 600 / 130.0, 0), img.GeometricExtents.MaxPoint, 0.001)
        ' Clipped to the frame: its outline in pixels lands on the sheet's corners.
        Assert.True(img.IsClipped)
        ' The clip boundary is in pixels, so each vertex is taken through PixelToModelTransform to
        ' reach model coordinates.
        Dim corners = img.GetClipBoundary().Cast(Of Point2d).Select(Function(p) New Point3d(p.X, p.Y, 0).TransformBy(img.PixelToModelTransform)).ToList()
        Assert.Contains(corners, Function(p) p.DistanceTo(New Point3d(476000, 4202400, 0)) < 0.001)
        Assert.Contains(corners, Function(p) p.DistanceTo(New Point3d(476800, 4203000, 0)) < 0.001)
    End Sub
End Class
