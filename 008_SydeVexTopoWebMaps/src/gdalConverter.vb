' Runs the GDAL and OGR command-line tools as separate processes to merge, reproject, resample,
' clip, recalculate and convert raster files. Each helper builds an argument string and passes it
' to Gdal (executables in the configured folder), GdalPy (Python scripts started through
' python.exe) or Ogr2Ogr. These runners wait for the process to exit and report success by whether
' the expected output file exists. GdalMerge first re-warps every input to a temporary GeoTIFF,
' merges in nested batches, and converts through Gdal2OtherFormat when the target is not a
' one-level GeoTIFF merge. Temporary files are recorded in GarbageCollector and deleted only by
' Dispose, so intermediate results are gone after that call.
Imports System.Diagnostics
Imports System.Reflection
Imports System.IO
Imports System.Collections.Generic
Imports GeoAPI.Geometries
Imports ProjNet.CoordinateSystems
Imports ProjNet.CoordinateSystems.Transformations

Public Class gdalConverter

    Dim Itrf2Wgs As CoordinateTransformation
    Dim Wgs2Itrf As CoordinateTransformation
    ''' <summary>
    ''' Folder holding the GDAL executables and Python scripts; Gdal and GdalPy use it both to
    ''' locate the tool and as the process working directory.
    ''' </summary>
    Dim gdalpath As String
    ''' <summary>
    ''' Paths of temporary files made by this instance; Dispose tries to delete each one, and
    ''' because the list is public, callers can register their own scratch files here too.
    ''' </summary>
    Public GarbageCollector As New List(Of String)

    Public Sub New(gdalPath As String)
        Me.gdalpath = gdalPath
    End Sub

    ''' <summary>
    ''' Merges the rasters into OutFileName, treating 0 as no-data in the inputs and the output.
    ''' Returns the output path, or Nothing when the tool wrote no file. PixelSize is only handed on
    ''' to the recursive calls; no merge command uses it.
    ''' </summary>
    Public Function GdalMerge(Pins As List(Of String), OutFileName As String, Optional PixelSize As Double = 0) As String

        ' Largest number of files given to one gdal_merge run.
        Dim M As Int32 = 50

        ' Each input is first re-warped into its own temporary GeoTIFF; a recursive call repeats
        ' this on the files of its batch.
        Pins = Pins.Select(Function(x) GdalMakePLanar(x)).ToList
        ' Batch depth is ceil(log base 50 of the file count). Example: 30 files give 1, so they
        ' merge in one run. 120 files give 2 (the log is about 1.22), so they are split into
        ' batches of 50^(2-1) = 50, that is 50, 50 and 20, and each batch is merged to a temporary
        ' GeoTIFF first.
        Dim dim1 As Int32 = Math.Ceiling(Math.Log(Pins.Count, M))
        Dim partition As Int32 = Math.Pow(M, dim1)

        Dim Rslt As New List(Of String)
        If dim1 > 1 Then
            Dim index As Int32 = 0
            Do
                ' Takes the next slice of up to 50^(dim1-1) files; the last slice is shortened to
                ' the files that are left.
                Dim newPins = Pins.GetRange(index * Math.Pow(M, dim1 - 1), Math.Min(Pins.Count - index * Math.Pow(M, dim1 - 1), Math.Pow(M, dim1 - 1)))
                Dim tmp2 As String = Path.GetTempPath() & Guid.NewGuid().ToString & ".tif"
                GarbageCollector.Add(tmp2)
                Rslt.Add(GdalMerge(newPins, tmp2, PixelSize))
                index += 1
            Loop Until Pins.Count <= index * Math.Pow(M, dim1 - 1)
        Else
            ' At depth 0 (one file) or 1, the inputs are merged directly with no batching.
            Rslt = Pins
        End If

        Dim allImages As String
        allImages = String.Join(" ", Rslt.Select(Function(x) """" & x & """"))
        ' Only a one-level merge into a .tif target writes straight to OutFileName, with a world
        ' file. Every other case merges into a temporary GeoTIFF and converts it: a single input,
        ' a non-tif target, or the top of a nested merge.
        If dim1 = 1 Then
            If OutFileName.ToLower.EndsWith(".tif") Then
                Return GdalPy("gdal_merge.py", String.Format("-a_nodata 0 -n 0 -init 0 -of GTiff  -co WORLDFILE=YES -o ""{0}"" {1}", OutFileName, allImages), OutFileName)
            Else
                Dim tmp1 As String = Path.GetTempPath() & Guid.NewGuid().ToString & ".tif"
                tmp1 = GdalPy("gdal_merge.py", String.Format("-a_nodata 0 -n 0 -init 0 -of GTiff -o ""{0}"" {1}", tmp1, allImages), tmp1)
                GarbageCollector.Add(tmp1)
                Return Gdal2OtherFormat(tmp1, OutFileName)
            End If
        Else
            Dim tmp1 As String = Path.GetTempPath() & Guid.NewGuid().ToString & ".tif"
            tmp1 = GdalPy("gdal_merge.py", String.Format("-a_nodata 0 -n 0 -init 0 -of GTiff -o ""{0}"" {1}", tmp1, allImages), tmp1)
            GarbageCollector.Add(tmp1)
            Return Gdal2OtherFormat(tmp1, OutFileName)
        End If
    End Function

    ''' <summary>
    ''' Reprojects with gdalwarp, reading 0 as source no-data and writing -9999 as target no-data.
    ''' fromEpsg and toEpsg go to -s_srs and -t_srs exactly as given.
    ''' </summary>
    Public Function GdalTransform(InFileName As String, OutFileName As String, fromEpsg As String, toEpsg As String) As String
        Return Gdal("gdalwarp", String.Format("-overwrite -srcnodata 0 -dstnodata -9999 -s_srs ""{0}"" -t_srs ""{1}"" ""{2}"" ""{3}""", fromEpsg, toEpsg, InFileName, OutFileName), OutFileName)
    End Function

    ''' <summary>
    ''' Re-warps the file into a new temporary GeoTIFF, registers it for deletion on Dispose, and
    ''' returns its path.
    ''' </summary>
    Function GdalMakePLanar(InFileName As String) As String
        Dim tmp2 As String = Path.GetTempPath() & Guid.NewGuid().ToString & ".tif"
        GarbageCollector.Add(tmp2)
        Return Gdal("gdalwarp", String.Format("-overwrite ""{0}"" ""{1}""", InFileName, tmp2), tmp2)
    End Function

    ''' <summary>
    ''' Same warp into a file the caller chooses; this file is not registered for cleanup.
    ''' </summary>
    Function GdalMakePLanar(InFileName As String, OutFileName As String) As String
        Return Gdal("gdalwarp", String.Format("-overwrite ""{0}"" ""{1}""", InFileName, OutFileName), OutFileName)
    End Function

    Public Function GdalChangeNoData(InFileName As String, OutFileName As String, fromNoData As Int32, toNoData As Int32) As String
        ' The calc expression sends every value at or below zero to toNoData, keeps positive
        ' values, and marks toNoData as no-data. Example with toNoData -9999: -5 and 0 become
        ' -9999, and 12 stays 12.
        Return GdalPy("gdal_calc.py", String.Format("-A ""{0}"" --outfile=""{1}"" --calc=""{3}*(A<0)+{3}*(A==0)+A*(A>0)"" --NoDataValue={3}", InFileName, OutFileName, fromNoData, toNoData), OutFileName)
    End Function

    Public Function GdalForceNegative(InFileName As String, OutFileName As String) As String
        ' Keeps negative values, turns each positive value into -1, and leaves 0 as 0. For
        ' example, -3 stays -3 and 7 becomes -1.
        Return GdalPy("gdal_calc.py", String.Format("-A ""{0}"" --outfile=""{1}"" --calc=""A*(A<0)-1*(A>0)""", InFileName, OutFileName), OutFileName)
    End Function

    Public Function GdalResample(InFileName As String, OutFileName As String, pixelSize As Double) As String
        ' Resamples bilinearly to square pixels of pixelSize map units, keeping -9999 as no-data
        ' on both input and output.
        Return Gdal("gdalwarp", String.Format("-tr {0} {0} -srcnodata -9999 -dstnodata -9999 -r bilinear ""{1}"" ""{2}""", pixelSize, InFileName, OutFileName), OutFileName)
    End Function

    Public Function GdalClip(InFileName As String, OutFileName As String, e As Envelope) As String
        ' The -projwin option takes upper-left x, upper-left y, lower-right x, lower-right y,
        ' which is why the order is MinX, MaxY, MaxX, MinY.
        Return Gdal("gdal_translate", String.Format("-projwin {0} {1} {2} {3} ""{4}"" ""{5}""", e.MinX, e.MaxY, e.MaxX, e.MinY, InFileName, OutFileName), OutFileName)
    End Function

    Function GdalMergeResample(InFileNames As List(Of String), OutFileName As String, pixelSize As Double) As String
        Dim allImages As String
        For Each item In InFileNames
            ' Builds a space-separated list of quoted paths.
            allImages += """" & item & """ "
        Next
        ' Merges at pixelSize, ignoring -9999 inputs and starting the output filled with -9999.
        Return GdalPy("gdal_merge.py", String.Format("-n -9999 -a_nodata -9999 -init -9999 -ps {0} {0} -o ""{1}"" {2}", pixelSize, OutFileName, allImages), OutFileName)
    End Function

    Function GdalFillNoData(InFileName As String, OutFileName As String, distance As Double) As String
        ' The -md value is the farthest distance, in pixels, that gdal_fillnodata searches for
        ' values to fill a no-data cell.
        Return GdalPy("gdal_fillnodata.py", String.Format("-md {0} -of GTiff ""{1}"" ""{2}""", distance, InFileName, OutFileName), OutFileName)
    End Function

    Function Gdal2Ascii(InFileName As String, OutFileName As String) As String
        ' Writes an Esri ASCII grid.
        Return Gdal("gdal_translate", String.Format("-of AAIGrid ""{0}"" ""{1}""", InFileName, OutFileName), OutFileName)
    End Function

    Function Gdal2OtherFormat(InFileName As String, OutFileName As String) As String
        Dim k As String
        Dim l As String
        ' Chooses the GDAL driver and world-file extension from the target's ending. Example: a
        ' name ending in png selects PNG and pgw.
        If OutFileName.ToLower.EndsWith("jpg") Then
            k = "JPEG"
            l = "jgw"
        ElseIf OutFileName.ToLower.EndsWith("png") Then
            k = "PNG"
            l = "pgw"
        ElseIf OutFileName.ToLower.EndsWith("ecw") Then
            k = "ECW"
            l = "eww"
        ElseIf OutFileName.ToLower.EndsWith("tif") Then
            k = "GTiff"
            l = "tfw"
        ElseIf OutFileName.ToLower.EndsWith("bmp") Then
            k = "BMP"
            l = "bpw"
        End If
        Dim p As String = Gdal("gdal_translate", String.Format("-of {2} -co WORLDFILE=YES ""{0}"" ""{1}""", InFileName, OutFileName, k), OutFileName)

        ' With WORLDFILE=YES some drivers write a .wld file; it is renamed to the extension chosen
        ' above. Example: map.png leaves map.wld, which becomes map.pgw.
        Dim tmp As String = Path.GetDirectoryName(p) & "\" & Path.GetFileNameWithoutExtension(p) & ".wld"
        If File.Exists(tmp) Then
            File.Move(tmp, Path.GetDirectoryName(p) & "\" & Path.GetFileNameWithoutExtension(p) & "." & l)
        End If
        Return p
    End Function

    ''' <summary>
    ''' Runs ogr2ogr.exe from an ogr2ogr folder beside the running executable. An existing
    ''' expectedOutFile is first moved to a random temporary name, so a missing file afterwards
    ''' means the run wrote nothing. In that case the old file is moved back and Nothing is
    ''' returned.
    ''' </summary>
    Public Function Ogr2Ogr(arguments As String, Optional expectedOutFile As String = "") As String
        Dim tmpFileName1 As String

        tmpFileName1 = Path.GetTempPath & "\" & Path.GetRandomFileName()
        Try
            ' Folder of the running executable, found by cutting "\<assembly name>.exe" off its
            ' path.
            Dim gpath As String = System.Reflection.Assembly.GetExecutingAssembly().Location.Replace("\" & My.Application.Info.AssemblyName & ".exe", "")

            If File.Exists(expectedOutFile) Then
                File.Move(expectedOutFile, tmpFileName1)
            End If

            Dim gdalf As String = gpath & "\ogr2ogr"
            Dim p As New Process
            p.StartInfo.FileName = gdalf & "\" & "ogr2ogr.exe"
            p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p.StartInfo.Arguments = arguments
            p.Start()
            p.WaitForExit()
            p.Close()

            If expectedOutFile <> "" Then
                If Not File.Exists(expectedOutFile) Then
                    If File.Exists(tmpFileName1) Then
                        File.Move(tmpFileName1, expectedOutFile)
                    End If
                    Return Nothing
                Else
                    Return expectedOutFile
                End If
            Else
                ' With no expected file there is nothing to check, so the empty string is
                ' returned.
                Return expectedOutFile
            End If
        Catch
            ' If an exception occurs, the set-aside file is put back unless a new file has already
            ' replaced it.
            If File.Exists(tmpFileName1) AndAlso Not File.Exists(expectedOutFile) Then
                File.Move(tmpFileName1, expectedOutFile)
            End If
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Starts the named tool from gdalpath and waits for it to exit. Returns expectedOutFile if
    ''' that file now exists, Nothing if it does not, and the empty string when no file was expected
    ''' or the start threw. The exit code is not read.
    ''' </summary>
    Public Function Gdal(executable As String, arguments As String, Optional expectedOutFile As String = "") As String
        Try
            Dim gpath As String = System.Reflection.Assembly.GetExecutingAssembly().Location.Replace("\" & My.Application.Info.AssemblyName & ".exe", "")

            Dim p As New Process
            p.StartInfo.FileName = String.Format("{0}\{1}", gdalpath, executable)
            p.StartInfo.WorkingDirectory = gdalpath
            p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p.StartInfo.Arguments = arguments
            p.Start()
            ' This wait blocks, so the output file is complete before it is checked or passed to
            ' the next step.
            p.WaitForExit()
            p.Close()

            If expectedOutFile <> "" Then
                If Not File.Exists(expectedOutFile) Then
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
    ''' Same contract as Gdal, but starts python.exe by bare name with the full script path inside
    ''' gdalpath, followed by the arguments.
    ''' </summary>
    Function GdalPy(executable As String, arguments As String, Optional expectedOutFile As String = "") As String
        Try
            Dim gpath As String = System.Reflection.Assembly.GetExecutingAssembly().Location.Replace("\" & My.Application.Info.AssemblyName & ".exe", "")

            Dim p As New Process
            p.StartInfo.FileName = "python.exe"
            p.StartInfo.WorkingDirectory = gdalpath
            p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            p.StartInfo.Arguments = String.Format("""{0}\{1}"" {2}", gdalpath, executable, arguments)
            p.Start()
            p.WaitForExit()
            p.Close()

            If expectedOutFile <> "" Then
                If Not File.Exists(expectedOutFile) Then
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
    ''' Deletes each registered file, ignoring any that cannot be deleted; the list itself is not
    ''' cleared.
    ''' </summary>
    Sub Dispose()
        For Each item In GarbageCollector
            Try
                File.Delete(item)
            Catch ex As Exception
            End Try
        Next

    End Sub

End Class
