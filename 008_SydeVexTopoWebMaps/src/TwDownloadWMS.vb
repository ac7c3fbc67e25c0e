' Renders a map image from a WMS service through SharpMap and places it in an AutoCAD drawing.
' Each constructor builds one WmsLayer via InternalNew, which also sets the map's size, centre and
' zoom, and records in IsValid whether setup succeeded. GetMapImage zooms to the requested scale
' and retries at larger scales until the service returns an image. It saves the image as JPEG and
' passes the envelope's corners, converted to the drawing system, to InsertWebMap. Width and
' height report the last view envelope.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Imports System.Net
Imports SharpMap.Layers
Imports SharpMap

Class TwDownloadWMS

    Dim Map As New Map
    Dim laywms As WmsLayer
    Dim IsValid As Boolean
    ''' <summary>
    ''' Map units per scale unit, divided by 1000 when used. InternalNew raises it to 174 for
    ''' systems whose units differ from those of EPSG 4326.
    ''' </summary>
    Public ScaleFactor As Double = 0.002

    Public Property UserName As String
    Public Property Password As String
    Public Property AdditionalData As String
    Public Property Url As String
    Public Property SRID As Integer
        Get
            Return Me.laywms.SRID
        End Get
        Set(value As Integer)
            Me.laywms.SRID = value
        End Set
    End Property


    Public Sub SetScale(Scale As Double)

        ' SharpMap's Zoom is the view width in map units. Scale 5000 gives 0.01 with the default
        ' factor, or 870 with 174.
        Map.Zoom = ScaleFactor * Scale / 1000

    End Sub

    Public Sub New(Name As String, URL As String, LayerName As String, SRID As Integer)

        IsValid = InternalNew(Name, URL, LayerName, SRID)

        Me.Url = URL

    End Sub

    Public Sub New(Name As String, URL As String, LayerName As String)

        IsValid = InternalNew(Name, URL, LayerName, 4326)

        Me.Url = URL

    End Sub

    ''' <summary>
    ''' UserName and Password are set before InternalNew, because InternalNew reads them to decide
    ''' whether to create the layer with network credentials.
    ''' </summary>
    Public Sub New(Name As String, URL As String, LayerName As String, SRID As Integer, UserName As String,
                                           Password As String)

        Me.Url = URL
        Me.UserName = UserName
        Me.Password = Password

        IsValid = InternalNew(Name, URL, LayerName, SRID)

    End Sub

    Public Sub New(Name As String, URL As String, LayerName As String, UserName As String, Password As String)

        Me.Url = URL
        Me.UserName = UserName
        Me.Password = Password

        IsValid = InternalNew(Name, URL, LayerName, 4326)

    End Sub

    Public Sub New()

        IsValid = InternalNew("kthmwms", "http://gis.ktimanet.gr/wms/wmsopen/wmsserver.aspx", "KTBASEMAP", 4326)

    End Sub

    Private Function InternalNew(Name As String, URL As String, LayerName As String, SRID As Integer) As Boolean

        Try
            If UserName <> "" Then
                laywms = New WmsLayer(Name, URL, New TimeSpan, Nothing, New NetworkCredential(UserName, [Password]))
            Else
                laywms = New WmsLayer(Name, URL)
            End If
        Catch
            Return False
        End Try

        ' Requests use the service's first advertised image format, stop on layer errors instead
        ' of continuing, and time out after 10 seconds.
        laywms.SetImageFormat(laywms.OutputFormats(0))

        laywms.ContinueOnError = False
        laywms.TimeOut = 10000

        laywms.SRID = SRID

        laywms.AddLayer(LayerName)

        ' If the service declares access constraints, the user must accept them. Declining returns
        ' False before the layer is added, which leaves IsValid False so GetMapImage refuses to
        ' run.
        If laywms.ServiceDescription.AccessConstraints <> "" Then
            If MsgBox("Η χρήση της υπηρεσίας διέπεται από τους όρους:" & vbCrLf & laywms.ServiceDescription.AccessConstraints & vbCrLf & "Πατώντας το ""Yes"" αποδέχεστε τους όρους της υπηρεσίας. Είστε σίγουροι ότι θέλετε να συνεχίσετε;", vbYesNo + vbQuestion) <> vbYes Then
                Return False
            End If
        End If

        Map.Layers.Add(laywms)

        Map.BackColor = Color.LightBlue

        ' Systems whose first unit matches that of EPSG 4326 are treated as angular; the others
        ' get the larger scale factor and zoom limit.
        If TwConv.ReferenceSystems(CStr(SRID)).GetUnits(0).Name = TwConv.ReferenceSystems(CStr(4326)).GetUnits(0).Name Then
            Map.MaximumZoom = 360
        Else
            ScaleFactor = 174
            Map.MaximumZoom = 31320000
        End If

        Dim tPoint As New TwPoint(23.6, 38.04)
        If SRID = 4326 Then
            Map.Center = New GeoAPI.Geometries.Coordinate(tPoint.X, tPoint.Y)
        Else
            tPoint = TwConv.TransformTo(tPoint, 4326, CStr(SRID))
            Map.Center = New GeoAPI.Geometries.Coordinate(tPoint.X, tPoint.Y)
        End If

        ' The output image is 1294 by 909 pixels.
        Map.Size = New Size(1000 * 1.294, 1000 * 0.909)
        Map.Zoom = ScaleFactor

        Return True

    End Function

    Public Function GetMapImage(db As Database, pPoint As TwPoint, getScale As Double, ImageFileName As String, ShowImage As Boolean, UniformScale As Boolean, CustomMet As Boolean, ImageSaveGeoref As Boolean, Optional Wait As Boolean = False) As Boolean

        If IsValid = False Then Return False

        Dim ebm As Bitmap
        Dim tPoint, imagPoint As New TwPoint

        Using tr As Transaction = db.TransactionManager.StartTransaction

            Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForWrite)
            Dim btr As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

            Dim oldScale As Double

            Try

                oldScale = getScale

                ' Each attempt re-centres the map with a random offset of under ScaleFactor/1000
                ' per axis, then grows the scale by 1.8, and any error is swallowed. Attempts stop
                ' once an image arrives or the scale reaches one million. Starting from 1000 that
                ' allows twelve attempts; starting from 500000, only two.
                Do

                    laywms.Enabled = True
                    laywms.TimeOut = 25000

                    Me.Map.Zoom = (ScaleFactor * oldScale) / 1000
                    Me.Map.Center = New GeoAPI.Geometries.Coordinate(pPoint.X + (Rnd() * ScaleFactor) / 1000, pPoint.Y + (Rnd() * ScaleFactor) / 1000)
                    oldScale *= 1.8

                    Try

                        If Me.UserName = "" And Me.Password = "" Then
                            ebm = Me.Map.GetMap
                        Else
                            ebm = New MyWmsLayer(laywms.LayerName, Me.Url, Me.UserName, Me.Password, Me.AdditionalData) With {.WmsLayer = laywms, .SRID = laywms.SRID}.GetMap(Me.Map)
                        End If

                    Catch

                    End Try

                Loop While ebm Is Nothing And oldScale < 1000000

                If ebm Is Nothing Then Return False

                ebm.Save(ImageFileName, Imaging.ImageFormat.Jpeg)
                ebm.Dispose()

                ' An optional pause of 12 to 30 seconds, since randDouble ends between 0.4 and 1.
                If Wait = True Then
                    Dim randDouble As Double
                    Do
                        randDouble = Rnd()
                    Loop Until randDouble > 0.4

                    System.Threading.Thread.Sleep(randDouble * 30000)
                End If


                ' Map.Envelope is derived from the zoom and centre set in the attempt that
                ' produced the image, so the georeference matches the saved picture.
                tPoint.X = Map.Envelope.MinX
                tPoint.Y = Map.Envelope.MinY
                imagPoint = TwConv.TransformTo(tPoint, SRID, TwEPSG, CustomMet)
                Dim p1 As New Point2d(imagPoint.X, imagPoint.Y)

                tPoint.X = Map.Envelope.MinX
                tPoint.Y = Map.Envelope.MaxY
                imagPoint = TwConv.TransformTo(tPoint, SRID, TwEPSG, CustomMet)
                Dim p2 As New Point2d(imagPoint.X, imagPoint.Y)

                tPoint.X = Map.Envelope.MaxX
                tPoint.Y = Map.Envelope.MinY
                imagPoint = TwConv.TransformTo(tPoint, SRID, TwEPSG, CustomMet)
                Dim p4 As New Point2d(imagPoint.X, imagPoint.Y)

                Dim imageId As ObjectId = InsertWebMap(ImageFileName, ShowImage, UniformScale, p1, p2, p4)
                If ImageSaveGeoref Then ExportTfw(imageId)


            Catch

                Return False

            End Try

            ' If the insert fails, the transaction is left uncommitted and is aborted when it is
            ' disposed.
            tr.Commit()

        End Using

        Return True

    End Function


    ''' <summary>
    ''' This is the width of the current view envelope in map units, and it changes with every zoom
    ''' or centre that is set.
    ''' </summary>
    Public Function GetMapWidth() As Double

        Return Map.Envelope.Width

    End Function


    Public Function GetMapHeight() As Double

        Return Map.Envelope.Height

    End Function

End Class
