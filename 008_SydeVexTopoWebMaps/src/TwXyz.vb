' Implements ITwMap over a SharpMap map whose background layer is an XYZ tile layer in EPSG
' 900913. One GetMapImage overload renders a given envelope, and the other renders a view centred
' on a point at a requested scale. Each saves the bitmap to a file, and then InsertMap converts
' three corners of the map's current envelope into the drawing's EPSG through TwConv and places
' the image in one AutoCAD transaction. Both overloads return False instead of throwing when
' rendering or insertion fails.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms

Imports SharpMap.Layers
Imports GeoAPI.Geometries
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime

Friend Class TwXyz
    Implements ITwMap

    Private ReadOnly _map As SharpMap.Map
    Private ReadOnly _xyzTile As TileLayer

    ''' <summary>
    ''' Sets the map width per 1000 scale units through Zoom = SCALE_FACTOR × scale / 1000, so scale
    ''' 5000 gives a width of 870 map units.
    ''' </summary>
    Private Const SCALE_FACTOR As Double = 174

    Private Const MAX_SCALE_LIMIT As Double = 1000000
    Private Const SCALE_INCREMENT As Double = 1.8

    Public Const MAP_EPSG As Integer = 900913
    Public Const IMAGE_EXTENSION As String = ".jpg"

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="tile">The u/r tile</param>
    Public Sub New(tile As TileLayer)
        ' This size stays in use until the first envelope render replaces it with the primary
        ' screen size.
        _map = New SharpMap.Map() With {.Size = New Size(1294, 909), .Zoom = SCALE_FACTOR, .MaximumZoom = 31320000, .BackColor = Color.LightBlue}
        _xyzTile = tile
        _xyzTile.SRID = MAP_EPSG
        _map.BackgroundLayer.Add(_xyzTile)
        _map.BackgroundLayer(0).Enabled = True

    End Sub

    #Region "public Methods from ITwMap"

    ''' <summary>
    ''' Get Map Image from Envelope
    ''' </summary>
    ''' <param name="db">The AutoCAD database</param>
    ''' <param name="envelope">An envelope in Xyz projection</param>
    ''' <param name="ImageFileName">The name of image file</param>
    ''' <returns>True if successfully downloaded and false otherwise</returns>
    Public Function GetMapImage(db As Database, envelope As Envelope, ImageFileName As String, ShowImage As Boolean, UniformScale As Boolean, ImageSaveGeoref As Boolean) As Boolean Implements ITwMap.GetMapImage
        ' SharpMap bug. Don't delete this lines
        _map.Size = New Size(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
        _map.ZoomToBox(envelope)
        Try
            Using bmp As Bitmap = GeMapPicture()
                If bmp Is Nothing Then
                    Return False
                End If
                ' Saved as PNG whatever extension ImageFileName carries.
                bmp.Save(ImageFileName, ImageFormat.Png)
            End Using
            ' Address bug .... white map image
            InsertMap(db, ImageFileName, ShowImage, UniformScale, ImageSaveGeoref)

        Catch ex As System.Exception
            ' Any failure, including one from InsertMap, is reported only as False.
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Get Map Image from tpPoint
    ''' </summary>
    ''' <param name="db">The AutoCAD database</param>
    ''' <param name="pPoint">An tpPoint in tw projection</param>
    ''' <param name="scale">The requested scale</param>
    ''' <param name="ImageFileName">The name of image file</param>
    ''' <returns>True if successfully downloaded and false otherwise</returns>
    Public Function GetMapImage(db As Database, pPoint As TwPoint, scale As Double, ImageFileName As String, ShowImage As Boolean, UniformScale As Boolean, ImageSaveGeoref As Boolean) As Boolean Implements ITwMap.GetMapImage
        Try
            Using bmp As Bitmap = GetMapPicture(scale, pPoint)
                If bmp Is Nothing Then
                    Return False
                End If

                bmp.Save(ImageFileName, ImageFormat.Jpeg)
            End Using
            ' Address bug .... white map image
            InsertMap(db, ImageFileName, ShowImage, UniformScale, ImageSaveGeoref)
        Catch ex As System.Exception
            Return False
        End Try
        Return True
    End Function

    Public Function GetMapWidth() As Double Implements ITwMap.GetMapWidth
        Return _map.Envelope.Width
    End Function

    Public Function GetMapHeight() As Double Implements ITwMap.GetMapHeight
        Return _map.Envelope.Height
    End Function
    #End Region

    Public Sub SetScale(scale As Double) Implements ITwMap.SetScale
        _map.Zoom = SCALE_FACTOR * scale / 1000
    End Sub

    #Region "Private Methods"
    Private Function GeMapPicture() As Bitmap
        Dim bmp As Bitmap
        Dim iCount As Integer = 0
        ' Calls GetMap up to 100 times until it returns a bitmap; exceptions from GetMap are not
        ' caught here but by the caller's Try.
        Do
            bmp = CType(_map.GetMap(), Bitmap)
            iCount += 1
        Loop While bmp Is Nothing AndAlso iCount < 100
        Return bmp
    End Function
    Private Function GetMapPicture(getScale As Double, pPoint As TwPoint) As Bitmap
        Dim bmp As Bitmap = Nothing
        Do

            ' Each pass uses the current scale and then grows it by 1.8. Starting from 5000, the
            ' attempts run 5000, 9000, 16200 and so on up to 992,000, which makes at most 10 tries
            ' before the 1,000,000 limit ends the loop.
            _map.Zoom = SCALE_FACTOR * getScale / 1000
            ' The centre is nudged by a random offset of up to 0.174 map units on each axis.
            _map.Center = New Coordinate(pPoint.X + Rnd() * SCALE_FACTOR / 1000, pPoint.Y + Rnd() * SCALE_FACTOR / 1000)
            getScale *= SCALE_INCREMENT
            Try
                bmp = CType(_map.GetMap(), Bitmap)
            Catch ex As System.Exception
                ' Errors are swallowed so that the loop moves on to the next, larger scale.
                Dim message As String = ex.Message
            End Try
        Loop While bmp Is Nothing And getScale < MAX_SCALE_LIMIT
        ' The map is left at the last scale tried, and that envelope is the one InsertMap
        ' georeferences.
        Return bmp
    End Function

    Private Sub InsertMap(db As Database, ImageFileName As String, ShowImage As Boolean, UniformScale As Boolean, ImageSaveGeoref As Boolean)
        ' The bottom-left, top-left and bottom-right corners of the current envelope become the
        ' three placement points, each converted from EPSG 900913 to TwEPSG.
        Dim pBaseTopPoint As New TwPoint()
        Dim pTopTopPoint As New TwPoint()
        'EnvelopToImage
        pBaseTopPoint.X = _map.Envelope.MinX
        pBaseTopPoint.Y = _map.Envelope.MinY
        pTopTopPoint = TwConv.TransformTo(pBaseTopPoint, CStr(MAP_EPSG), TwEPSG)
        Dim pBaseP1 As New Point2d(pTopTopPoint.X, pTopTopPoint.Y)

        pBaseTopPoint.X = _map.Envelope.MinX
        pBaseTopPoint.Y = _map.Envelope.MaxY
        pTopTopPoint = TwConv.TransformTo(pBaseTopPoint, CStr(MAP_EPSG), TwEPSG)
        Dim pBaseP2 As New Point2d(pTopTopPoint.X, pTopTopPoint.Y)

        pBaseTopPoint.X = _map.Envelope.MaxX
        pBaseTopPoint.Y = _map.Envelope.MinY
        pTopTopPoint = TwConv.TransformTo(pBaseTopPoint, CStr(MAP_EPSG), TwEPSG)
        Dim pBaseP3 As New Point2d(pTopTopPoint.X, pTopTopPoint.Y)

        Using tr As Transaction = db.TransactionManager.StartTransaction()
            ' image
            Dim imageId As ObjectId = InsertWebMap(ImageFileName, ShowImage, UniformScale, pBaseP1, pBaseP2, pBaseP3)
            If ImageSaveGeoref Then ExportTfw(imageId)
            ' If insertion throws, the transaction is disposed without reaching Commit, which
            ' discards the inserted image.
            tr.Commit()
        End Using
    End Sub
    #End Region
End Class
