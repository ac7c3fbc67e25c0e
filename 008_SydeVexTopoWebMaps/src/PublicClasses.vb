' Runs GDAL command-line tools and GDAL Python scripts as hidden child processes to warp, merge,
' clip, resample, fill and convert raster files, and reprojects a drawing's raster image pixel by
' pixel through a polynomial transform. gdalConverter builds each tool's argument string and
' passes it to Gdal or GdalPy, which wait for the process to finish and then check that the
' expected output exists. Temporary outputs are added to GarbageCollector, so Dispose must be
' called only after callers are done with them. TwImageUtils wraps the source raster in a TwImage,
' inverse-maps every destination pixel back into it, saves the result and inserts it into the
' drawing through modAssist.InsertWebMap.
Option Strict Off
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports Teigha.Runtime
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports System.Drawing.Drawing2D


Public Class gdalConverter
    Dim Itrf2Wgs As ProjNet.CoordinateSystems.Transformations.CoordinateTransformation
    Dim Wgs2Itrf As ProjNet.CoordinateSystems.Transformations.CoordinateTransformation
    ''' <summary>
    ''' Folder holding the GDAL executables and Python scripts; Gdal and GdalPy use it as both the
    ''' tool location and the working directory.
    ''' </summary>
    Dim gdalpath As String
    ''' <summary>
    ''' Paths of temporary rasters created during merges and warps; Dispose deletes them, so results
    ''' returned from those temp paths must be copied or used first.
    ''' </summary>
    Public GarbageCollector As New List(Of String)
    Public Sub New(gdalPath As String)
        Me.gdalpath = gdalPath
    End Sub


    ''' <summary>
    ''' Merges recursively in groups of at most 50 files, after each input is first rewritten by
    ''' GdalMakePLanar. For example, 120 inputs give power = Ceiling(Log50(120)) = 2, so chunks of
    ''' 50^1 = 50 (50, 50 and 20 files) are merged into temp files, and then those three are merged.
    ''' </summary>
    Public Function GdalMerge(Pins As List(Of String), OutFileName As String, Optional PixelSize As Double = 0) As String
        Dim base As Integer = 50
        Pins = Pins.Select(Function(x) GdalMakePLanar(x)).ToList()
        Dim power As Integer = Math.Ceiling(Math.Log(Pins.Count, base))
        Dim originalCount As Integer = Math.Pow(base, power)
        Dim listOfPins As New List(Of String)
        Dim sb As String
        If power > 1 Then
            Dim i As Integer = 0
            Do
                ' Takes chunk i. For example, with 120 pins and a chunk of 50, i = 2 starts at 100
                ' with length Min(120-100, 50) = 20.
                Dim ipins As List(Of String) = Pins.GetRange(i * Math.Pow(base, power - 1), Math.Min(Pins.Count() - i * Math.Pow(base, power - 1), Math.Pow(base, power - 1)))
                Dim tmpOutFile As String = System.IO.Path.GetTempPath & Guid.NewGuid.ToString & ".tif"
                Me.GarbageCollector.Add(tmpOutFile)
                listOfPins.Add(GdalMerge(ipins, tmpOutFile, PixelSize))
                ' Stops once the chunks cover every pin, that is, when i*chunk >= count.
                i += 1
            Loop Until Pins.Count() <= i * Math.Pow(base, power - 1)
        Else
            listOfPins = Pins
        End If
        ' Quotes each path so that paths with spaces stay single arguments.
        sb = String.Join(" ", listOfPins.Select(Function(x) """" & x & """"))
        ' Power 1 is a single-level merge. A .tif target is written directly with a world file,
        ' and other extensions go through a temp GeoTIFF and Gdal2OtherFormat.
        If power = 1 Then
            If OutFileName.ToLower.EndsWith(".tif") Then
                ' -n 0 skips input pixels of value 0, -init 0 prefills the output and -a_nodata 0
                ' marks 0 as nodata, so black pixels count as empty.
                Return GdalPy("gdal_merge.py", String.Format("-a_nodata 0 -n 0 -init 0 -of GTiff  -co WORLDFILE=YES -o ""{0}"" {1}", OutFileName, sb), OutFileName)
            Else
                Dim tmpOutFile As String = System.IO.Path.GetTempPath & Guid.NewGuid.ToString & ".tif"
                tmpOutFile = GdalPy("gdal_merge.py", String.Format("-a_nodata 0 -n 0 -init 0 -of GTiff -o ""{0}"" {1}", tmpOutFile, sb), tmpOutFile)
                Me.GarbageCollector.Add(tmpOutFile)
                Dim tmpOutFile2 As String
                tmpOutFile2 = Gdal2OtherFormat(tmpOutFile, OutFileName)
                Return tmpOutFile2
            End If
        Else
            ' Reached for power 0 (a single input) and for the top level of a recursive merge; the
            ' output is always converted through Gdal2OtherFormat, even for .tif targets.
            Dim tmpOutFile As String = System.IO.Path.GetTempPath & Guid.NewGuid.ToString & ".tif"
            tmpOutFile = GdalPy("gdal_merge.py", String.Format("-a_nodata 0 -n 0 -init 0 -of GTiff -o ""{0}"" {1}", tmpOutFile, sb), tmpOutFile)
            Me.GarbageCollector.Add(tmpOutFile)
            Dim tmpOutFile2 As String
            tmpOutFile2 = Gdal2OtherFormat(tmpOutFile, OutFileName)
            Return tmpOutFile2
        End If

    End Function

    Public Function GdalTransform(InFileName As String, OutFileName As String, fromEpsg As String, toEpsg As String) As String
        ' Source nodata 0 becomes destination nodata -9999, the value that GdalResample and
        ' GdalMergeResample expect; the SRS strings are passed unchanged to gdalwarp.
        Return Gdal("gdalwarp", String.Format("-overwrite -srcnodata 0 -dstnodata -9999 -s_srs ""{0}"" -t_srs ""{1}"" ""{2}"" ""{3}""", fromEpsg, toEpsg, InFileName, OutFileName), OutFileName)
    End Function
    ''' <summary>
    ''' Rewrites the input with gdalwarp's default options into a new temp GeoTIFF that is
    ''' registered for deletion.
    ''' </summary>
    Public Function GdalMakePLanar(InFileName As String) As String
        Dim outFileName As String = System.IO.Path.GetTempPath & Guid.NewGuid.ToString & ".tif"
        Me.GarbageCollector.Add(outFileName)
        Return Gdal("gdalwarp", String.Format("-overwrite ""{0}"" ""{1}""", InFileName, outFileName), outFileName)
    End Function

    ''' <summary>
    ''' Same as the overload above, but writes to the caller's path and does not register it for
    ''' deletion.
    ''' </summary>
    Public Function GdalMakePLanar(InFileName As String, OutFileName As String) As String
        Return Gdal("gdalwarp", String.Format("-overwrite ""{0}"" ""{1}""", InFileName, OutFileName), OutFileName)
    End Function

    Public Function GdalChangeNoData(InFileName As String, OutFileName As String, fromNoData As Integer, toNoData As Integer) As String
        ' Per pixel, negatives and zeros become toNoData and positives are kept. For example, with
        ' toNoData = -9999, A = -3 gives -9999 and A = 5 gives 5.
        Return GdalPy("gdal_calc.py", String.Format("-A ""{0}"" --outfile=""{1}"" --calc=""{3}*(A<0)+{3}*(A==0)+A*(A>0)"" --NoDataValue={3}", InFileName, OutFileName, fromNoData, toNoData), OutFileName)
    End Function
    Public Function GdalForceNegative(InFileName As String, OutFileName As String) As String
        ' Negative values are kept, positives become -1 and zero stays 0. For example, A = 7 gives
        ' -1 and A = -2 gives -2.
        Return GdalPy("gdal_calc.py", String.Format("-A ""{0}"" --outfile=""{1}"" --calc=""A*(A<0)-1*(A>0)""", InFileName, OutFileName), OutFileName)
    End Function
    Public Function GdalResample(InFileName As String, OutFileName As String, pixelSize As Double) As String
        ' Square output pixels of pixelSize with bilinear sampling, keeping -9999 as nodata on
        ' both sides.
        Return Gdal("gdalwarp", String.Format("-tr {0} {0} -srcnodata -9999 -dstnodata -9999 -r bilinear ""{1}"" ""{2}""", pixelSize, InFileName, OutFileName), OutFileName)
    End Function
    Public Function GdalClip(InFileName As String, OutFileName As String, e As GeoAPI.Geometries.Envelope) As String
        ' -projwin expects the upper-left then lower-right corner, hence MinX, MaxY, MaxX, MinY.
        Return Gdal("gdal_translate", String.Format("-projwin {0} {1} {2} {3} ""{4}"" ""{5}""", e.MinX, e.MaxY, e.MaxX, e.MinY, InFileName, OutFileName), OutFileName)
    End Function
    Public Function GdalMergeResample(InFileNames As List(Of String), OutFileName As String, pixelSize As Double) As String
        Dim filenames As String
        For Each infilename As String In InFileNames
            ' filenames starts as Nothing, which VB concatenates as an empty string; an empty list
            ' therefore yields no input arguments.
            filenames &= """" & infilename & """" + " "
        Next
        ' -ps sets the output pixel size, and -9999 serves as the ignore value, the init value and
        ' the nodata tag.
        Return GdalPy("gdal_merge.py", String.Format("-n -9999 -a_nodata -9999 -init -9999 -ps {0} {0} -o ""{1}"" {2}", pixelSize, OutFileName, filenames), OutFileName)
    End Function

    Public Function GdalFillNoData(InFileName As String, OutFileName As String, distance As Double) As String
        ' -md is the maximum search distance, in pixels, for filling nodata cells.
        Return GdalPy("gdal_fillnodata.py", String.Format("-md {0} -of GTiff ""{1}"" ""{2}""", distance, InFileName, OutFileName), OutFileName)
    End Function
    Public Function Gdal2Ascii(InFileName As String, OutFileName As String) As String
        Return Gdal("gdal_translate", String.Format("-of AAIGrid ""{0}"" ""{1}""", InFileName, OutFileName), OutFileName)
    End Function

    ''' <summary>
    ''' Picks the GDAL driver and the world-file extension from the output's extension, then asks
    ''' for a world file. A .wld sidecar next to the result is renamed, for example out.png gets
    ''' out.pgw. File.Move throws if the target name already exists.
    ''' </summary>
    Public Function Gdal2OtherFormat(InFileName As String, OutFileName As String) As String
        Dim str As String = ""
        Dim wstr As String = ""
        If OutFileName.ToLower.EndsWith("jpg") Then
            str = "JPEG"
            wstr = "jgw"
        ElseIf OutFileName.ToLower.EndsWith("png") Then
            str = "PNG"
            wstr = "pgw"
        ElseIf OutFileName.ToLower.EndsWith("ecw") Then
            str = "ECW"
            wstr = "eww"
        ElseIf OutFileName.ToLower.EndsWith("tif") Then
            str = "GTiff"
            wstr = "tfw"
        ElseIf OutFileName.ToLower.EndsWith("bmp") Then
            str = "BMP"
            wstr = "bpw"
        End If
        Dim res As String = Gdal("gdal_translate", String.Format("-of {2} -co WORLDFILE=YES ""{0}"" ""{1}""", InFileName, OutFileName, str), OutFileName)
        Dim sourceWorldFile = System.IO.Path.GetDirectoryName(res) & "\" & System.IO.Path.GetFileNameWithoutExtension(res) & ".wld"
        If System.IO.File.Exists(sourceWorldFile) Then
            System.IO.File.Move(sourceWorldFile, System.IO.Path.GetDirectoryName(res) & "\" & System.IO.Path.GetFileNameWithoutExtension(res) & "." & wstr)
        End If
        Return res
    End Function

    ''' <summary>
    ''' Runs ogr2ogr.exe from an ogr2ogr folder beside the application executable, not from
    ''' gdalpath. An existing expected output is moved aside to a random temp name first. If no new
    ''' file appears, or an exception occurs, the old file is moved back. The result is Nothing for
    ''' a missing output, "" after an exception, and otherwise expectedOutFile.
    ''' </summary>
    Public Function Ogr2Ogr(arguments As String, Optional expectedOutFile As String = "") As String
        Dim tmpOutFile As String = System.IO.Path.GetTempPath & "\" & System.IO.Path.GetRandomFileName
        Try
            ' Strips "\<AssemblyName>.exe" from the assembly location to get the application
            ' folder.
            Dim p_path As String = System.Reflection.Assembly.GetExecutingAssembly().Location.Replace("\" & My.Application.Info.AssemblyName & ".exe", "")
            If System.IO.File.Exists(expectedOutFile) Then
                System.IO.File.Move(expectedOutFile, tmpOutFile)
            End If

            Dim gdalpath As Object = p_path & "\ogr2ogr"
            Dim p As New Process() With {.StartInfo = New ProcessStartInfo With {.FileName = gdalpath & "\" & "ogr2ogr.exe", .WindowStyle = ProcessWindowStyle.Hidden, .Arguments = arguments}}
            p.Start()
            p.WaitForExit()
            p.Close()
            If expectedOutFile <> "" Then
                If Not System.IO.File.Exists(expectedOutFile) Then
                    If System.IO.File.Exists(tmpOutFile) Then
                        System.IO.File.Move(tmpOutFile, expectedOutFile)
                    End If
                    Return Nothing

                Else
                    Return expectedOutFile
                End If

            Else
                Return expectedOutFile
            End If

        Catch
            If System.IO.File.Exists(tmpOutFile) AndAlso Not System.IO.File.Exists(expectedOutFile) Then
                System.IO.File.Move(tmpOutFile, expectedOutFile)
            End If
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Starts gdalpath\executable hidden and blocks until it exits. It returns the expected path if
    ''' that file exists, Nothing if it is missing, the empty argument unchanged when no file is
    ''' expected, and "" on any exception. The exit code is not read, so the file check is the only
    ''' success test.
    ''' </summary>
    Public Function Gdal(executable As String, arguments As String, Optional expectedOutFile As String = "") As String
        Try
            Dim p_path As String = System.Reflection.Assembly.GetExecutingAssembly().Location.Replace("\" & My.Application.Info.AssemblyName & ".exe", "")
            Dim p As New Process
            p.StartInfo.FileName = String.Format("{0}\{1}", gdalpath, executable)
            p.StartInfo.WorkingDirectory = gdalpath
            p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p.StartInfo.Arguments = arguments
            p.Start()
            p.WaitForExit()
            p.Close()

            'if expectedoutfile="" skip else check for its existed?
            If expectedOutFile <> "" Then
                If Not System.IO.File.Exists(expectedOutFile) Then
                    Return Nothing
                Else
                    Return expectedOutFile
                End If

            Else
                Return expectedOutFile
            End If

        Catch
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Same contract as Gdal, but it starts python.exe, resolved by the process launcher, with the
    ''' quoted script path under gdalpath as the first argument.
    ''' </summary>
    Public Function GdalPy(executable As String, arguments As String, Optional expectedOutFile As String = "") As String
        Try
            Dim p_path As String = System.Reflection.Assembly.GetExecutingAssembly().Location.Replace("\" & My.Application.Info.AssemblyName & ".exe", "")
            Dim p As New Process
            p.StartInfo.FileName = "python.exe"
            p.StartInfo.WorkingDirectory = gdalpath
            p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p.StartInfo.Arguments = String.Format("""{0}\{1}"" {2}", gdalpath, executable, arguments)
            p.Start()
            p.WaitForExit()
            p.Close()

            'if expectedoutfile="" skip else check for its existed?
            If expectedOutFile <> "" Then
                If Not System.IO.File.Exists(expectedOutFile) Then
                    Return Nothing
                Else
                    Return expectedOutFile
                End If

            Else
                Return expectedOutFile
            End If

        Catch
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Deletes every tracked temp file and ignores failures such as locked or missing files. The
    ''' list itself is not cleared.
    ''' </summary>
    Sub Dispose()
        For Each item In GarbageCollector
            Try
                System.IO.File.Delete(item)
            Catch ex As System.Exception

            End Try
        Next
    End Sub
End Class
Public Class TwImageUtils


    ''' <summary>
    ''' Builds a new raster in the transform's destination space by inverse mapping. Each output
    ''' pixel centre is sent back through TransformBack and the source's model-to-pixel matrix, then
    ''' sampled. The result is saved to newImageName and inserted into the drawing, and its ObjectId
    ''' is returned with the status.
    ''' </summary>
    Public Function PolynomialTransform(img As RasterImage, newImageName As String, method As InterpolationMethod, ptrans As TwPolynomialTransform) As TwImageProcessResult
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim MapScale As Double = Double.MaxValue
        Using tr As Transaction = db.TransactionManager.StartTransaction
            Dim bt As BlockTable = CType(tr.GetObject(db.BlockTableId, OpenMode.ForRead, False), BlockTable)
            Dim btr As BlockTableRecord = CType(tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead, False), BlockTableRecord)
            Dim ImBB As Extents3d = img.GeometricExtents
            Dim boundary As New Polyline


            '1. Load source raster in memory based on raster format and bit depth
            Dim timg As TwImage
            ' Only Teigha.Runtime.Exception is mapped to ResultCannotAlocateMemory; other
            ' exceptions propagate.
            Try
                timg = New TwImage(img)
            Catch ex As Teigha.Runtime.Exception
                Return New TwImageProcessResult With {.Status = ImageProcessResultEnum.ResultCannotAlocateMemory}
            End Try
            ' The source bits stay locked until after the sampling loop, because GetPixel and
            ' GetBitPixel read from the locked buffer.
            timg.Picture.LockBits()
            Dim mainipf As PixelFormat = timg.Picture.PixelFormat
            Dim mainPalette As ColorPalette
            ' 8bpp indexed pixels are palette indices, so the output reuses the source palette and
            ' keeps the same colours.
            If mainipf = Imaging.PixelFormat.Format8bppIndexed Then
                mainPalette = timg.Picture.Palette
            End If

            '2. Compute pixel size in destination Coordinate System based on map scale and print height
            Dim pnt() As Point3d = {ptrans.Transform(ImBB.MinPoint), ptrans.Transform(New Point3d(ImBB.MinPoint.X, ImBB.MaxPoint.Y, 0)),
                                    ptrans.Transform(ImBB.MaxPoint), ptrans.Transform(New Point3d(ImBB.MaxPoint.X, ImBB.MinPoint.Y, 0))}

            ' Axis-aligned bounding box of the four transformed image corners, which sets the
            ' output's extent.
            Dim minx, miny, maxx, maxy As Double
            minx = Double.MaxValue
            maxx = Double.MinValue
            miny = Double.MaxValue
            maxy = Double.MinValue

            Dim i As Int64
            For i = 0 To 3
                minx = Math.Min(minx, pnt(i).X)
                miny = Math.Min(miny, pnt(i).Y)
                maxx = Math.Max(maxx, pnt(i).X)
                maxy = Math.Max(maxy, pnt(i).Y)
            Next
            ' Output pixel size is the smaller of the transformed bottom edge over pixel width and
            ' the left edge over pixel height. For example, 200/1000 = 0.2 and 150/500 = 0.3 give
            ' 0.2, so a 300-unit-wide box becomes Ceiling(300/0.2) = 1500 columns.
            MapScale = Math.Min(pnt(0).DistanceTo(pnt(3)) / timg.Picture.Width, pnt(0).DistanceTo(pnt(1)) / timg.Picture.Height)
            Dim width As Integer = Math.Ceiling((maxx - minx) / MapScale)
            Dim height As Integer = Math.Ceiling((maxy - miny) / MapScale)

            '3. Create, the new raster of the destination Coordinate Systems, based on computed pixel size and raster format and resolution
            ''' Declarations
            Dim pm As New ProgressMeter
            pm.Start("Μετασχηματίζω ...")
            ' One progress tick per output column.
            pm.SetLimit(width - 1)
            Dim tempb As TwLockBitmap
            Try
                tempb = New TwLockBitmap(width, height, mainipf)
                tempb.LockBits()
                If mainipf = Imaging.PixelFormat.Format8bppIndexed Then
                    tempb.Palette = mainPalette
                End If
            Catch ex As Teigha.Runtime.Exception
                ' On allocation failure the source is unlocked and disposed before returning.
                pm.Stop()
                timg.Picture.UnlockBits()
                timg.Dispose()
                Return New TwImageProcessResult With {.Status = ImageProcessResultEnum.ResultCannotAlocateMemory}
            End Try
            '4. For each pixel of destination image
            'a. Compute destination coordinates
            Dim tr2 As Matrix3d = img.PixelToModelTransform.Inverse
            'b. Compute source coordinates
            'c. If destination coordinates are within source coordinates then add to new raster the value of the source at destination source
            'as computed with specified resampling method

            For i = 0 To width - 1
                pm.MeterProgress()
                For j As Int64 = 0 To height - 1
                    ' Pixel centre with rows counted downward from maxy. For example, i = 0 and j
                    ' = 0 at scale 0.2 give (minx+0.1, maxy-0.1).
                    Dim pnt2 As New Point3d(minx + (i + 0.5) * MapScale, maxy - (j + 0.5) * MapScale, 0)
                    Dim ptemp As Point3d = ptrans.TransformBack(pnt2).TransformBy(tr2)
                    ' Only points inside the source pixel grid [0, W-1] x [0, H-1] are sampled;
                    ' other output pixels keep whatever TwLockBitmap initialised them to.
                    If ptemp.X >= 0 And ptemp.Y >= 0 And ptemp.X <= timg.Picture.Width - 1 And ptemp.Y <= timg.Picture.Height - 1 Then
                        ' Nearest neighbour uses Math.Round, which rounds halves to even (2.5
                        ' gives 2). 1bpp images are read with GetBitPixel.
                        If method = InterpolationMethod.NearestNeighbor Then
                            If mainipf = Imaging.PixelFormat.Format1bppIndexed Then
                                tempb.SetPixel(i, j, timg.Picture.GetBitPixel(Math.Round(ptemp.X), Math.Round(ptemp.Y)))
                            Else
                                tempb.SetPixel(i, j, timg.Picture.GetPixel(Math.Round(ptemp.X), Math.Round(ptemp.Y)))
                            End If
                        ElseIf method = InterpolationMethod.Bicubic Then

                        End If
                    End If
                Next
            Next
            pm.Stop()
            timg.Picture.UnlockBits()
            tempb.UnlockBits()
            ''' 5. Save resample image
            tempb.SaveAs(newImageName)
            tempb.Dispose()
            ' Places the saved file by its bounding box: the lower-left, upper-left and
            ' lower-right corners.
            Dim objid As ObjectId = modAssist.InsertWebMap(newImageName, True, True, New Point2d(minx, miny), New Point2d(minx, maxy), New Point2d(maxx, miny))
            timg.Dispose()
            tr.Commit()
            Return New TwImageProcessResult With {.ObjectId = objid, .Status = ImageProcessResultEnum.ResultOk}
        End Using
    End Function


End Class
''' <summary>
''' Wraps a drawing raster with its clip boundary in model space, its outer and inner boxes, and a
''' bitmap loaded from the image definition's active file.
''' </summary>
Public Class TwImage
    Public RImage As Teigha.DatabaseServices.RasterImage
    Public Picture As TwLockBitmap
    Public Boundary As Polyline
    ''' <summary>
    ''' MBB is the image's geometric extents; MIB is the inner box built in New; IMIB is MIB mapped
    ''' to pixel coordinates.
    ''' </summary>
    Public MBB As Extents3d
    Public MIB As Extents3d
    Public IMIB As Extents3d
    Public PixelToModelTransform As Matrix3d
    Public ModelToPixelTransorm As Matrix3d
    Public OrderId As Int64
    Public ReadOnly Property PixelSize As Double
        Get
            ' Model units per pixel, taking the smaller of the two axis ratios.
            Return Math.Min(RImage.Width / RImage.ImageWidth, RImage.Height / RImage.ImageHeight)
        End Get
    End Property
    Public ReadOnly Property Name As String
        Get
            Return RImage.Name
        End Get
    End Property
    ''' <summary>
    ''' Reads clip boundary points 0 to 4, so at least five points are required; point 4 closes the
    ''' quad that Contains tests.
    ''' </summary>
    Public Sub New(rimg As RasterImage)
        RImage = rimg
        Boundary = New Polyline
        Dim pnts = rimg.GetClipBoundary
        Dim listx, listy As New List(Of Double)
        Dim fname As String
        For i As Int64 = 0 To 4
            Dim pnt As Point3d = New Point3d(pnts(i).X, pnts(i).Y, 0)
            pnt = pnt.TransformBy(rimg.PixelToModelTransform)
            Dim pnt2 As New Point2d(pnt.X, pnt.Y)
            Boundary.AddVertexAt(i, pnt2, 0, 0, 0)
        Next
        PixelToModelTransform = rimg.PixelToModelTransform
        ModelToPixelTransorm = PixelToModelTransform.Inverse

        ' Sorts the four corner x and y values and keeps the 2nd and 3rd of each. For example, xs
        ' {0, 2, 8, 10} give an inner x range of 2 to 8.
        For i As Int64 = 0 To 3
            listx.Add(Boundary.GetPoint2dAt(i).X)
            listy.Add(Boundary.GetPoint2dAt(i).Y)
        Next
        listx.Sort()
        listy.Sort()
        MIB = New Extents3d(New Point3d(listx(1), listy(1), 0), New Point3d(listx(2), listy(2), 0))
        ' ObjectId.GetObject is called here inside the transaction that PolynomialTransform holds
        ' open.
        fname = CType(rimg.ImageDefId.GetObject(OpenMode.ForRead), RasterImageDef).ActiveFileName
        Picture = New TwLockBitmap(fname)
        ' Extents3d is a structure, so the assignment copies it and TransformBy changes only IMIB.
        IMIB = MIB
        IMIB.TransformBy(ModelToPixelTransorm)
        MBB = rimg.GeometricExtents
    End Sub
    ''' <summary>
    ''' Accepts points inside MIB at once and rejects points outside MBB. Otherwise the point is
    ''' inside if it lies on the same side of all four boundary edges, whichever way the boundary
    ''' winds. A point exactly on an edge gets False for that edge.
    ''' </summary>
    Public Function Contains(p As Point3d) As Boolean
        If MIB.MinPoint.X <= p.X And p.X <= MIB.MaxPoint.X And
           MIB.MinPoint.Y <= p.Y And p.Y <= MIB.MaxPoint.Y Then
            Return True
        ElseIf MBB.MinPoint.X <= p.X And p.X <= MBB.MaxPoint.X And
           MBB.MinPoint.Y <= p.Y And p.Y <= MBB.MaxPoint.Y Then
            Dim sides(3) As Boolean
            sides(0) = RightOf(p, Boundary.GetPoint3dAt(0), Boundary.GetPoint3dAt(1))
            sides(1) = RightOf(p, Boundary.GetPoint3dAt(1), Boundary.GetPoint3dAt(2))
            sides(2) = RightOf(p, Boundary.GetPoint3dAt(2), Boundary.GetPoint3dAt(3))
            sides(3) = RightOf(p, Boundary.GetPoint3dAt(3), Boundary.GetPoint3dAt(4))
            If (sides(0) And sides(1) And sides(2) And sides(3)) Or (Not (sides(0) Or sides(1) Or sides(2) Or sides(3))) Then
                Return True
            End If
            Return False
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Also disposes the RasterImage entity passed to New.
    ''' </summary>
    Public Sub Dispose()
        RImage.Dispose()
        Picture.Dispose()
        Boundary.Dispose()
    End Sub

    Private Function RightOf(ByRef P As Point3d, ByRef A As Point3d, ByRef B As Point3d) As Boolean
        ' Equals the cross product (B-A) x (P-A), which is positive when P is counterclockwise of
        ' the line from A to B. For example, A = (0,0), B = (1,0) and P = (0,1) give 1, so the
        ' result is True.
        Return P.X * (A.Y - B.Y) - P.Y * (A.X - B.X) + (A.X * B.Y - B.X * A.Y) > 0
    End Function

End Class
