' Downloads one tile from an XYZ tile service using the Web Mercator slippy-map scheme and places
' it in an AutoCAD drawing. A drawing scale is mapped to a zoom level by a power law, clamped to
' 11–17 and to the service's maximum. The WGS84 point is turned into tile indices and the tile is
' fetched by URL. Its corners, computed back from the indices, are converted to the drawing system
' for InsertWebMap. The reported map size is one tile's extent in degrees.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports System.Net

Class TwDownloadSMT

    Private TileWidth As Long = 256
    Private TileHeight As Long = 256
    Private ImageTileWidth As Long = 1
    Private ImageTileHeight As Long = 1
    Private ZoomScale As Long
    ''' <summary>
    ''' The default size is one tile's extent at zoom 17 around lon 23, lat 35. That is about
    ''' 0.00275 degrees wide (360/2^17) and about 0.00225 high, because Mercator shrinks latitude
    ''' spans by cos(lat).
    ''' </summary>
    Private My_MapWidth As Double = tile2lon(lon2tilex(23, 17) + (ImageTileWidth / 2), 17) - tile2lon(lon2tilex(23, 17) - (ImageTileWidth / 2), 17)
    Private My_MapHeight As Double = tile2lat(lat2tiley(35, 17) - (ImageTileHeight / 2), 17) - tile2lat(lat2tiley(35, 17) + (ImageTileHeight / 2), 17)

    Private smtSource As String
    Private smtImageFormat As String
    Private smtMaxZoom As Integer

    Public Sub SetScale(Scale As Double)

        ' The Long assignment rounds. Scale 100000 gives about 12.2, so 12. Scale 1000 gives about
        ' 19.2, clamped to 17. The lower bound is 11 and smtMaxZoom applies, as in the download.
        ZoomScale = 37.51219585 * Scale ^ (-0.09726271)

        If ZoomScale > 17 Then ZoomScale = 17
        If ZoomScale < 11 Then ZoomScale = 11
        If ZoomScale > smtMaxZoom Then ZoomScale = smtMaxZoom

        ' Width and height are evaluated at the fixed lon 23, lat 35; GetMapImage later recomputes
        ' them at the requested point.
        My_MapWidth = tile2lon(lon2tilex(23, ZoomScale) + (ImageTileWidth / 2), ZoomScale) - tile2lon(lon2tilex(23, ZoomScale) - (ImageTileWidth / 2), ZoomScale)
        My_MapHeight = tile2lat(lat2tiley(35, ZoomScale) - (ImageTileHeight / 2), ZoomScale) - tile2lat(lat2tiley(35, ZoomScale) + (ImageTileHeight / 2), ZoomScale)

    End Sub

    ''' <summary>
    ''' MaxZoom can only lower the zoom. Values above 17 have no effect, because every caller clamps
    ''' to 17 first.
    ''' </summary>
    Public Sub New(source As String, Optional imageFormat As String = "png", Optional MaxZoom As Integer = 18)

        Me.smtSource = source
        Me.smtImageFormat = imageFormat
        Me.smtMaxZoom = MaxZoom

    End Sub

    ''' <summary>
    ''' Returns the average of the four corners of the tile that contains the point, in degrees, and
    ''' overwrites ZoomScale. For latitude this is the mean of the tile's edge latitudes, which lies
    ''' slightly off the Mercator midpoint.
    ''' </summary>
    Public Function GetMapImageCenter(pPoint As TwPoint, getScale As Double)

        ZoomScale = 37.51219585 * getScale ^ (-0.09726271)

        If ZoomScale > 17 Then ZoomScale = 17
        If ZoomScale < 11 Then ZoomScale = 11
        If ZoomScale > smtMaxZoom Then ZoomScale = smtMaxZoom

        Dim imagPoint As New TwPoint(Int(lon2tilex(pPoint.X, ZoomScale)), Int(lat2tiley(pPoint.Y, ZoomScale)))

        Dim newPoint As New TwPoint
        Dim t2Point As TwPoint = New TwPoint(tile2lon(imagPoint.X, ZoomScale), tile2lat(imagPoint.Y + ImageTileHeight, ZoomScale))
        newPoint.X += t2Point.X
        newPoint.Y += t2Point.Y

        t2Point = New TwPoint(tile2lon(imagPoint.X, ZoomScale), tile2lat(imagPoint.Y, ZoomScale))
        newPoint.X += t2Point.X
        newPoint.Y += t2Point.Y

        t2Point = New TwPoint(tile2lon(imagPoint.X + ImageTileWidth, ZoomScale), tile2lat(imagPoint.Y, ZoomScale))
        newPoint.X += t2Point.X
        newPoint.Y += t2Point.Y

        t2Point = New TwPoint(tile2lon(imagPoint.X + ImageTileWidth, ZoomScale), tile2lat(imagPoint.Y + ImageTileHeight, ZoomScale))
        newPoint.X += t2Point.X
        newPoint.Y += t2Point.Y

        newPoint.X = newPoint.X / 4
        newPoint.Y = newPoint.Y / 4

        Return newPoint

    End Function


    Public Function GetMapImage(db As Database, pPoint As TwPoint, getScale As Double, ImageFileName As String, ShowImage As Boolean, UniformScale As Boolean, CustomMet As Boolean, ImageSaveGeoref As Boolean) As Boolean

        Dim tPoint, imagPoint As New TwPoint

        ZoomScale = 37.51219585 * getScale ^ (-0.09726271)

        If ZoomScale > 17 Then ZoomScale = 17
        If ZoomScale < 11 Then ZoomScale = 11

        If ZoomScale > smtMaxZoom Then ZoomScale = smtMaxZoom


        Dim wc As New WebClient
        ' Tile indices are the floor of the fractional tile coordinates. For example, lon 23.7,
        ' lat 37.97 at zoom 12 give x 2317 and y 1580, so the URL ends in 12/2317/1580 plus the
        ' format extension.
        Dim imagPoint3 As New TwPoint(Int(lon2tilex(pPoint.X, ZoomScale)), Int(lat2tiley(pPoint.Y, ZoomScale)))

        Dim file As String = smtSource & ZoomScale & "/" & imagPoint3.X.ToString("#0") & "/" & imagPoint3.Y.ToString("#0") & "." & smtImageFormat

        Try
            ' A target ending in a directory separator is treated as a folder, and the file is
            ' named zoom_x_y with the service's extension.
            If ImageFileName.EndsWith(IO.Path.DirectorySeparatorChar) Then ImageFileName = ImageFileName & ZoomScale & "_" & imagPoint3.X.ToString("#0") & "_" & imagPoint3.Y.ToString("#0") & "." & smtImageFormat
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            wc.DownloadFile(file, ImageFileName)
        Catch
            Return False
        Finally
            wc.Dispose()
        End Try

        Using tr As Transaction = db.TransactionManager.StartTransaction

            Try

                Dim smtPoly As New TwPolyline

                ' Tile rows grow southward, so Y plus one is the southern edge: p1 is the
                ' south-west corner, p2 the north-west and p4 the south-east.
                tPoint = New TwPoint(tile2lon(imagPoint3.X, ZoomScale), tile2lat(imagPoint3.Y + ImageTileHeight, ZoomScale))
                imagPoint = TwConv.TransformTo(tPoint, 4326, TwEPSG, CustomMet)
                Dim p1 As New Point2d(imagPoint.X, imagPoint.Y)

                tPoint = New TwPoint(tile2lon(imagPoint3.X, ZoomScale), tile2lat(imagPoint3.Y, ZoomScale))
                imagPoint = TwConv.TransformTo(tPoint, 4326, TwEPSG, CustomMet)
                Dim p2 As New Point2d(imagPoint.X, imagPoint.Y)

                tPoint = New TwPoint(tile2lon(imagPoint3.X + ImageTileWidth, ZoomScale), tile2lat(imagPoint3.Y + ImageTileHeight, ZoomScale))
                imagPoint = TwConv.TransformTo(tPoint, 4326, TwEPSG, CustomMet)
                Dim p4 As New Point2d(imagPoint.X, imagPoint.Y)

                ' The reported size is recomputed at the point's own longitude and latitude, so
                ' the height follows the latitude of the request.
                My_MapWidth = tile2lon(lon2tilex(pPoint.X, ZoomScale) + (ImageTileWidth / 2), ZoomScale) - tile2lon(lon2tilex(pPoint.X, ZoomScale) - (ImageTileWidth / 2), ZoomScale)
                My_MapHeight = tile2lat(lat2tiley(pPoint.Y, ZoomScale) - (ImageTileHeight / 2), ZoomScale) - tile2lat(lat2tiley(pPoint.Y, ZoomScale) + (ImageTileHeight / 2), ZoomScale)

                Dim imageId As ObjectId = InsertWebMap(ImageFileName, ShowImage, UniformScale, p1, p2, p4)
                If ImageSaveGeoref Then ExportTfw(imageId)


            Catch

                Return False

            End Try

            tr.Commit()

        End Using

        Return True

    End Function


    Public Function GetMapWidth() As Double

        Return My_MapWidth

    End Function


    Public Function GetMapHeight() As Double

        Return My_MapHeight

    End Function

    ''' <summary>
    ''' These are the standard slippy-map conversions. x and y are fractional tile coordinates at
    ''' zoom z, with 2^z tiles per axis; x counts east from -180 and y counts south from about 85.05
    ''' degrees north.
    ''' </summary>
    Private Function tile2lon(x As Double, z As Integer) As Double
        Return x / Math.Pow(2, z) * 360.0 - 180
    End Function

    Private Function tile2lat(y As Double, z As Integer) As Double
        Dim n As Double = Math.PI - 2.0 * Math.PI * y / Math.Pow(2.0, z)
        Return RadToDeg(Math.Atan(Math.Sinh(n)), True)
    End Function

    Private Function lon2tilex(lon As Double, z As Integer) As Double
        Return ((lon + 180.0) / 360.0 * Math.Pow(2.0, z))
    End Function


    Private Function lat2tiley(lat As Double, z As Integer) As Double
        Return (1 - Math.Log(Math.Tan(lat * Math.PI / 180.0) + 1 / Math.Cos(lat * Math.PI / 180.0)) / Math.PI) / 2 * Math.Pow(2, z)
    End Function

End Class
