' Drives a running Google Earth instance over COM to capture its current view as a georeferenced
' image for an AutoCAD drawing, and to point Google Earth at places in the drawing. The capture
' methods adjust the camera, poll streaming progress until tiles finish loading, and screenshot
' the render window. They then read three view corners on the terrain, convert them from WGS84
' (EPSG 4326) to the TwEPSG system, and pass them with the image file to InsertWebMap. The
' navigation methods go the other way: they turn drawing points into WGS84 and fill placeholders
' in KML templates from settings, which are written to temp files and opened. The capture, corner
' and scale members use the GE object made in the constructor, while GetGoogleTilt makes its own.
Imports System.IO
Imports System.Globalization
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports System.Windows.Forms


Class TwDownloadGoogleEarth

    Private Declare Function BringWindowToTop Lib "user32" (ByVal hwnd As IntPtr) As Integer

    Private Declare Function ShowWindow Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Boolean


    ' Google Earth
    Private GE As Object
    ''' <summary>
    ''' Checked first by both capture methods, which return False at once when it is False; the
    ''' corner, boundary and scale members do not check it.
    ''' </summary>
    Public IsValid As Boolean = True

    ''' <summary>
    ''' Starts or attaches to the Google Earth viewer and waits until it is ready. IsValid is False
    ''' when the viewer cannot be reached (not installed).
    ''' </summary>
    Public Sub New()
        ' Any failure, whether from creating the COM object or from polling it, lands in the
        ' Catch. The loop pumps Windows messages rather than blocking, so the host UI stays
        ' responsive while Google Earth starts up.
        Try
            GE = CreateObject("GoogleEarth.ApplicationGE")
            While Not GE.IsInitialized
                System.Windows.Forms.Application.DoEvents()
            End While
        Catch ex As Exception
            IsValid = False
        End Try
    End Sub

    ''' <summary>
    ''' Captures whatever Google Earth is showing now, without moving its focus point. It returns
    ''' True only when the screenshot, the corner reads and InsertWebMap all succeed, and False on
    ''' any exception or on a streaming timeout.
    ''' </summary>
    Function GetCurentMapImage(ByVal db As Database, ByVal ImageFileName As String,
                               ByVal ShowImage As Boolean, ByVal UniformScale As Boolean, ByVal ImageSaveGeoref As Boolean) As Boolean

        If (IsValid = False) Then
            Return False
        End If

        Try


            Dim h As Integer
            ' The render window handle comes back as an Integer and is wrapped in an IntPtr below
            ' for the screenshot call.
            h = GE.GetRenderHwnd

            Dim GECameraInfo As Object = CreateObject("GoogleEarth.CameraInfoGE")

            GECameraInfo = GE.GetCamera(0)
            GECameraInfo.Azimuth = 0
            GECameraInfo.Tilt = 0

            ' The screenshot must come after all tiles are loaded, or it captures a half-drawn
            ' view. If streaming stays below 100 for a minute, the capture gives up and returns False.
            Dim swStream = System.Diagnostics.Stopwatch.StartNew()
            While (GE.StreamingProgressPercentage <> 100)
                If swStream.ElapsedMilliseconds > 60000 Then Return False
                System.Threading.Thread.Sleep(200)
            End While
            ' A fixed 1.5 s pause follows the streaming check, so every capture takes at least
            ' that long even when all tiles are already loaded.
            System.Threading.Thread.Sleep(1500)


            Dim objGetScreen As New TwGetWindowScreenshot
            objGetScreen.GetWindowScreenshot(New IntPtr(h), ImageFileName, 1)

            Dim p1 As New TwPoint, p2 As New TwPoint

            ' The transaction is committed only after InsertWebMap returns. The early Return False
            ' inside the Using disposes the transaction uncommitted, and AutoCAD then aborts it.
            Using pdbTrans As Transaction = db.TransactionManager.StartTransaction
                Dim BlockTable As BlockTable = pdbTrans.GetObject(db.BlockTableId, OpenMode.ForWrite)
                Dim BlockTableRecord As BlockTableRecord = pdbTrans.GetObject(BlockTable(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

                Try


                    ' Corners are read in Google Earth's normalized screen coordinates. pt1
                    ' (-1,-1) shares its x with pt2 (-1,1) and its y with pt3 (1,-1), so pt2 and
                    ' pt3 lie along the two view edges that meet at pt1. Each longitude/latitude
                    ' pair is treated as EPSG 4326 and reprojected before it becomes a drawing
                    ' point.
                    Dim geoPoint = GE.GetPointOnTerrainFromScreenCoords(-1, -1)
                    p1 = New TwPoint(geoPoint.Longitude, geoPoint.Latitude)
                    p2 = p1.TransformTo(4326, TwEPSG)
                    Dim pt1 = New Point2d(p2.X, p2.Y)

                    geoPoint = GE.GetPointOnTerrainFromScreenCoords(-1, 1)
                    p1 = New TwPoint(geoPoint.Longitude, geoPoint.Latitude)
                    p2 = p1.TransformTo(4326, TwEPSG)
                    Dim pt2 = New Point2d(p2.X, p2.Y)

                    geoPoint = GE.GetPointOnTerrainFromScreenCoords(1, -1)
                    p1 = New TwPoint(geoPoint.Longitude, geoPoint.Latitude)
                    p2 = p1.TransformTo(4326, TwEPSG)
                    Dim pt3 = New Point2d(p2.X, p2.Y)

                    Call InsertWebMap(ImageFileName, ShowImage, UniformScale, pt1, pt2, pt3)

                Catch ex As Exception
                    Return False
                End Try

                pdbTrans.Commit()
            End Using


            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Like GetCurentMapImage, but it first recentres the camera on pPoint. It also sets the camera
    ''' range from the requested scale and applies the camera with SetCamera before waiting for
    ''' tiles and capturing.
    ''' </summary>
    Function GetMapImage(ByVal db As Database, ByVal pPoint As TwPoint, ByVal getScale As Double, ByVal ImageFileName As String,
                         ByVal ShowImage As Boolean, ByVal UniformScale As Boolean, ByVal ImageSaveGeoref As Boolean) As Boolean
        If (IsValid = False) Then
            Return False
        End If

        Try

            Dim h As Integer
            h = GE.GetRenderHwnd

            Dim GECameraInfo As Object = CreateObject("GoogleEarth.CameraInfoGE")


            GECameraInfo = GE.GetCamera(0)
            GECameraInfo.Azimuth = 0
            GECameraInfo.Tilt = 0

            'convert scale to width
            Dim ml = 10000 / getScale
            Dim k = 0.8681

            Dim mv = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea
            Dim ScrW = mv.Width

            ' Example with getScale 5000 and a 1920 px working area: ml = 10000 / 5000 = 2, and w
            ' = 0.8681 × 1920 / 2 ≈ 833.4. Halving the scale denominator halves the range.
            Dim w As Double = k * ScrW / ml
            GECameraInfo.Range = w

            Dim p1 = New TwPoint ' p 1 = vstupne body
            Dim p2 = New TwPoint ' p2 je p1 transformovane do systemu reprojekcie

            ' X is used as longitude and Y as latitude, so pPoint must already be in WGS84
            ' degrees, not in drawing units.
            GECameraInfo.FocusPointLongitude = pPoint.X
            GECameraInfo.FocusPointLatitude = pPoint.Y

            ' Only this call applies the azimuth, tilt, range and focus values set above; until
            ' then they live only on the local camera object.
            GE.SetCamera(GECameraInfo, 5)
            Dim swStream = System.Diagnostics.Stopwatch.StartNew()
            While (GE.StreamingProgressPercentage <> 100)
                If swStream.ElapsedMilliseconds > 60000 Then Return False
                System.Threading.Thread.Sleep(200)
            End While
            System.Threading.Thread.Sleep(1500)

            Dim objGetScreen As New TwGetWindowScreenshot
            objGetScreen.GetWindowScreenshot(New IntPtr(h), ImageFileName, 1)

            Using pdbTrans As Transaction = db.TransactionManager.StartTransaction
                Try


                    Dim geoPoint = GE.GetPointOnTerrainFromScreenCoords(-1, -1)
                    p1 = New TwPoint(geoPoint.Longitude, geoPoint.Latitude)
                    p2 = p1.TransformTo(4326, TwEPSG)
                    Dim pt1 = New Point2d(p2.X, p2.Y)

                    geoPoint = GE.GetPointOnTerrainFromScreenCoords(-1, 1)
                    p1 = New TwPoint(geoPoint.Longitude, geoPoint.Latitude)
                    p2 = p1.TransformTo(4326, TwEPSG)
                    Dim pt2 = New Point2d(p2.X, p2.Y)

                    geoPoint = GE.GetPointOnTerrainFromScreenCoords(1, -1)
                    p1 = New TwPoint(geoPoint.Longitude, geoPoint.Latitude)
                    p2 = p1.TransformTo(4326, TwEPSG)
                    Dim pt3 = New Point2d(p2.X, p2.Y)

                    Call InsertWebMap(ImageFileName, ShowImage, UniformScale, pt1, pt2, pt3)
                Catch ex As Exception
                    Return False
                End Try

                pdbTrans.Commit()
            End Using

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Works independently of the GE field and IsValid. It attaches its own COM instance and
    ''' returns the current camera tilt. Nothing here catches a failure to create the object.
    ''' </summary>
    Function GetGoogleTilt() As Double
        Dim GE = CreateObject("GoogleEarth.ApplicationGE")
        While Not GE.IsInitialized
            System.Windows.Forms.Application.DoEvents()
        End While

        Dim GECameraInfo = CreateObject("GoogleEarth.CameraInfoGE")

        Dim TiltValue = GE.GetCamera(0).Tilt
        Return TiltValue
    End Function

    Sub SetGoogleCoords(ByVal pPoint As Point3d)
        ' Each zoom step halves the camera range: zoom 10 gives 60000000 / 1024 = 58593.75.
        Dim h As Double = 60000000 / Math.Pow(2, GetViewZoom)

        Dim p2 = New TwPoint(pPoint)
        p2 = p2.TransformTo(TwEPSG, 4326)
        Dim x1 As Double = p2.X
        Dim y1 As Double = p2.Y

        Dim kmlstring As String
        ' The SetPin setting selects which KML template is used. Both templates are filled through
        ' the same [lat], [lon] and [range] placeholders.
        If My.Settings.SetPin Then
            kmlstring = My.Settings.kmlViewPoint
        Else
            kmlstring = My.Settings.kmlView
        End If

        ' Invariant culture keeps a '.' decimal separator in the KML on locales that use a comma.
        kmlstring = kmlstring.Replace("[lat]", Convert.ToString(p2.Y, CultureInfo.InvariantCulture))
        kmlstring = kmlstring.Replace("[lon]", Convert.ToString(p2.X, CultureInfo.InvariantCulture))
        kmlstring = kmlstring.Replace("[range]", Convert.ToString(h, CultureInfo.InvariantCulture))

        ' A new GUID file name is used on each call, so no earlier temp file is overwritten.
        ' Errors from OpenDocument are discarded.
        Dim fileName = IO.Path.Combine(IO.Path.GetTempPath, Guid.NewGuid.ToString & ".kml")

        Dim tw As New IO.StreamWriter(fileName)
        tw.Write(kmlstring)
        tw.Close()
        tw.Dispose()

        Try
            OpenDocument(fileName)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Runs in two stages from the same WGS84 position. First it opens the kmlProSV template; after
    ''' a one-second pause it opens the kmlSV template, whose [head] is the azimuth from pPoint
    ''' toward the direction point, converted to degrees.
    ''' </summary>
    Sub SetGoogleSVCoords(ByVal pPoint As Point3d, ByVal direction As Point3d)

        Dim p2 = New TwPoint(pPoint)
        p2 = p2.TransformTo(TwEPSG, 4326)

        Dim p = New TwPoint(direction)
        p = p.TransformTo(TwEPSG, 4326)

        Dim kmlstring As String = My.Settings.kmlProSV

        kmlstring = kmlstring.Replace("[lat]", Convert.ToString(p2.Y, CultureInfo.InvariantCulture))
        kmlstring = kmlstring.Replace("[lon]", Convert.ToString(p2.X, CultureInfo.InvariantCulture))

        Dim fileName As String = Path.GetTempPath
        ' Adds a separator only when the temp path lacks one. twm.kml is overwritten on every
        ' call.
        If fileName.EndsWith(Path.DirectorySeparatorChar) Then fileName &= "twm.kml" Else fileName &= Path.DirectorySeparatorChar & "twm.kml"

        Dim tw As New IO.StreamWriter(fileName)
        tw.Write(kmlstring)
        tw.Close()
        tw.Dispose()

        Try
            OpenDocument(fileName)
        Catch
        End Try

        'sv - search nearest point

        'wait 1 sec to GE to finish projpanoram download
        System.Threading.Thread.Sleep(1000)

        fileName = Path.GetTempPath
        fileName &= Path.DirectorySeparatorChar & "twm_sv.kml"
        kmlstring = My.Settings.kmlSV

        kmlstring = kmlstring.Replace("[lat]", Convert.ToString(p2.Y, CultureInfo.InvariantCulture))
        kmlstring = kmlstring.Replace("[lon]", Convert.ToString(p2.X, CultureInfo.InvariantCulture))
        kmlstring = kmlstring.Replace("[head]", Convert.ToString(RadToDeg(p2.Azimouth(p), True), CultureInfo.InvariantCulture))
        Dim tw2 As New IO.StreamWriter(fileName)
        tw2.Write(kmlstring)
        tw2.Close()
        ' This second open is not wrapped in Try, so an error here reaches the caller. AppActivate
        ' then raises an error if no window titled "Google Earth" is found.
        OpenDocument(fileName)
        AppActivate("Google Earth")

    End Sub

    ''' <summary>
    ''' Builds a single Placemark whose LookAt and Point both use x as longitude and y as latitude,
    ''' with a fixed range and zero heading and tilt. The Doubles are concatenated with the current
    ''' culture's number format.
    ''' </summary>
    Private Function KmlPoint(ByVal x As Double, ByVal y As Double) As String
        Dim Str As String = "<Document><Placemark><name>TopoWebMaps</name><LookAt><longitude>" & x & "</longitude><latitude>" & y & "</latitude><altitude>0</altitude><heading>0</heading><tilt>0</tilt><range>1111.167999999462</range><altitudeMode>relativeToGround</altitudeMode><gx:altitudeMode>relativeToSeaFloor</gx:altitudeMode></LookAt><styleUrl>#msn_ylw-pushpin</styleUrl><Point><coordinates>" & x & "," & y & ",0</coordinates></Point></Placemark></Document>"
        Return Str
    End Function

    ''' <summary>
    ''' The result is in degrees of latitude, taken along the left edge of the view between its
    ''' bottom and top normalized corners.
    ''' </summary>
    Function GetMapHeight() As Double
        Dim pt1 = GE.GetPointOnTerrainFromScreenCoords(-1, -1)
        Return GE.GetPointOnTerrainFromScreenCoords(-1, 1).Latitude - pt1.Latitude
    End Function

    ''' <summary>
    ''' The result is in degrees of longitude, taken along the bottom edge of the view between its
    ''' left and right normalized corners.
    ''' </summary>
    Function GetMapWidth() As Double
        Dim pt1 = GE.GetPointOnTerrainFromScreenCoords(-1, -1)
        Return GE.GetPointOnTerrainFromScreenCoords(1, -1).Longitude - pt1.Longitude
    End Function

    ''' <summary>
    ''' Visits the four normalized corners in order (-1,-1), (-1,1), (1,1), (1,-1), so the vertices
    ''' run around the view without crossing. Each is reprojected to TwEPSG before being added, and
    ''' Closed joins the last vertex back to the first.
    ''' </summary>
    Function GetMapBoundary() As Polyline
        Dim geoPoint
        Dim p2 = New TwPoint

        Dim pLine As New Polyline

        geoPoint = GE.GetPointOnTerrainFromScreenCoords(-1, -1)
        p2.X = geoPoint.Longitude
        p2.Y = geoPoint.Latitude
        p2 = p2.TransformTo(4326, TwEPSG)
        pLine.AddVertexAt(0, New Point2d(p2.X, p2.Y), 0, 0, 0)
        geoPoint = GE.GetPointOnTerrainFromScreenCoords(-1, 1)
        p2.X = geoPoint.Longitude
        p2.Y = geoPoint.Latitude
        p2 = p2.TransformTo(4326, TwEPSG)
        pLine.AddVertexAt(1, New Point2d(p2.X, p2.Y), 0, 0, 0)
        geoPoint = GE.GetPointOnTerrainFromScreenCoords(1, 1)
        p2.X = geoPoint.Longitude
        p2.Y = geoPoint.Latitude
        p2 = p2.TransformTo(4326, TwEPSG)
        pLine.AddVertexAt(2, New Point2d(p2.X, p2.Y), 0, 0, 0)
        geoPoint = GE.GetPointOnTerrainFromScreenCoords(1, -1)
        p2.X = geoPoint.Longitude
        p2.Y = geoPoint.Latitude
        p2 = p2.TransformTo(4326, TwEPSG)
        pLine.AddVertexAt(3, New Point2d(p2.X, p2.Y), 0, 0, 0)

        pLine.Closed = True

        Return pLine
    End Function

    Sub SetScale(getScale As Double)
        ' w = szerokosc
        ' skala 1:10000
        ' w = (skala / 10000   * 0.8681 * System.Windows.SystemParameters.PrimaryScreenWidth
        Dim ml = 10000 / getScale
        Dim k = 0.8681

        Dim mv = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea
        Dim ScrW = mv.Width

        ' Uses the same scale-to-range formula as GetMapImage, but keeps the current focus point.
        ' It does not wait for streaming and does not check IsValid.
        Dim w As Double = k * ScrW / ml


        Dim GECameraInfo As Object = CreateObject("GoogleEarth.CameraInfoGE")

        GECameraInfo = GE.GetCamera(0)
        GECameraInfo.Azimuth = 0
        GECameraInfo.Tilt = 0
        GECameraInfo.Range = w
        GE.SetCamera(GECameraInfo, 5)

    End Sub

End Class
