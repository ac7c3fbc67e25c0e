' Downloads a web map image around a geographic point and inserts it into the drawing,
' georeferenced. Bing imagery comes from a local HTML template shown in a modal browser form, and
' Google imagery comes from a direct static-map download. Both classes choose a zoom level from
' the drawing scale and use Web Mercator tile math to find the image's corners in EPSG 4326. They
' transform the corners to TwEPSG and pass them to modAssist.InsertWebMap. SetScale and
' GetMapImage both update the map extent in degrees, which GetMapWidth and GetMapHeight return.
' clsGeoRefImage reads a position stored in an image's metadata and places a label there that
' carries a hyperlink to the file.
Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>
''' Produces a 2 × 2 tile image (512 px square) at zoom 12 to 19. The corner geometry uses the zoom
''' that the browser form reports, not the zoom computed here.
''' </summary>
Friend Class TwDownloadBingMaps

    Private TileWidth As Long = 256 ' tile width
    Private TileHeight As Long = 256 ' tile height
    ''' <summary>
    ''' Measured in tiles and may be fractional. The code offsets by half of it on each side of the
    ''' centre tile coordinate.
    ''' </summary>
    Private ImageTileWidth As Double = 2 'in tile numbers
    Private ImageTileHeight As Double = 2 'in tile numbers
    Private ZoomScale As Long
    ''' <summary>
    ''' A new form replaces this one on each GetMapImage call, and that call disposes it once the
    ''' image is saved.
    ''' </summary>
    Dim frm As New frmWebBrowser

    ''' <summary>
    ''' Until SetScale or GetMapImage runs, the extent is measured at lon 23, lat 35, zoom 19. The
    ''' width is 2 × 360 / 2^19 ≈ 0.00137 degrees of longitude, whatever the longitude.
    ''' </summary>
    Private My_MapWidth As Double = tile2lon(lon2tilex(23, 19) + (ImageTileWidth / 2), 19) - tile2lon(lon2tilex(23, 19) - (ImageTileWidth / 2), 19)
    ''' <summary>
    ''' Under Web Mercator the height in degrees depends on latitude. A larger tile y lies further
    ''' south, so the edge at y − 1 minus the edge at y + 1 gives a positive height.
    ''' </summary>
    Private My_MapHeight As Double = tile2lat(lat2tiley(35, 19) - (ImageTileHeight / 2), 19) - tile2lat(lat2tiley(35, 19) + (ImageTileHeight / 2), 19)
    Public Style As String = "Aerial"
    ''' <summary>
    ''' Maps a scale to a zoom with a power law and clamps it to 12..19. For example, scale 10000
    ''' gives 37.512 × 10000^−0.0973 ≈ 15.3, stored as 15. Scale 1000 gives ≈ 19.2, clamped to 19.
    ''' </summary>
    Public Sub SetScale(ByVal Scale As Double)
        ' Assigning the Double to a Long rounds to the nearest integer rather than truncating.
        ZoomScale = 37.51219585 * Scale ^ -0.09726271
        If ZoomScale > 19 Then ZoomScale = 19
        If ZoomScale < 12 Then ZoomScale = 12

        ' Measures at the fixed point (23, 35), not the map centre, so only the width is exact for
        ' other places.
        My_MapWidth = tile2lon(lon2tilex(23, ZoomScale) + (ImageTileWidth / 2), ZoomScale) - tile2lon(lon2tilex(23, ZoomScale) - (ImageTileWidth / 2), ZoomScale)
        My_MapHeight = tile2lat(lat2tiley(35, ZoomScale) - (ImageTileHeight / 2), ZoomScale) - tile2lat(lat2tiley(35, ZoomScale) + (ImageTileHeight / 2), ZoomScale)
    End Sub
    ''' <summary>
    ''' Fills the HTML template and lets the form save a capture to ImageFileName. It then crops and
    ''' re-encodes that file in place and inserts it using three corners. It returns False if the
    ''' form reports no image or if insertion throws.
    ''' </summary>
    Public Function GetMapImage(ByVal db As Autodesk.AutoCAD.DatabaseServices.Database, ByVal pPoint As TwPoint, ByVal getScale As Double, ByVal ImageFileName As String, ByVal ShowImage As Boolean, ByVal UniformScale As Boolean, ByVal ImageSaveGeoref As Boolean) As Boolean

        Dim pTwPoint As New TwPoint
        Dim DPoint As New TwPoint
        Dim StartPoint As Autodesk.AutoCAD.Geometry.Point2d
        Dim EndPoint As Autodesk.AutoCAD.Geometry.Point2d
        Dim Point3 As Autodesk.AutoCAD.Geometry.Point2d

        ' The same formula as SetScale, computed again so this call does not depend on an earlier
        ' SetScale.
        ZoomScale = 37.51219585 * getScale ^ -0.09726271
        If ZoomScale > 19 Then ZoomScale = 19
        If ZoomScale < 12 Then ZoomScale = 12

        frm = New frmWebBrowser
        Dim oRead As System.IO.StreamReader

        ' The template has to exist beside the assembly directory that GetCDir returns. Its
        ' placeholders in braces are replaced below.
        oRead = System.IO.File.OpenText(modAssist.GetCDir() + "\BMDownload.htm")
        Dim m_HTML As String = oRead.ReadToEnd()
        oRead.Close()


        ' Invariant culture keeps a dot as the decimal separator on any locale. Y is the latitude
        ' and X the longitude.
        m_HTML = m_HTML.Replace("{lat}", pPoint.Y.ToString(Globalization.CultureInfo.InvariantCulture))
        m_HTML = m_HTML.Replace("{lon}", pPoint.X.ToString(Globalization.CultureInfo.InvariantCulture))
        m_HTML = m_HTML.Replace("{zoom}", ZoomScale)
        m_HTML = m_HTML.Replace("{width}", ImageTileWidth * TileWidth)
        m_HTML = m_HTML.Replace("{height}", ImageTileHeight * TileHeight)
        ' Replaces every occurrence of the text Aerial anywhere in the template, not just one
        ' placeholder.
        m_HTML = m_HTML.Replace("Aerial", Style)

        frm.Top = 0
        ' The form gets 50 px of extra height and 20 px of extra width around the 512 px map area.
        frm.Height = ImageTileHeight * TileHeight + 50
        frm.Width = ImageTileWidth * TileWidth + 20
        frm.ImageFileName = ImageFileName
        frm.pStr = m_HTML

        ' The active document stays locked while the modal form runs.
        Using dLockDoc As Autodesk.AutoCAD.ApplicationServices.DocumentLock = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.LockDocument()
            Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(frm)
        End Using

        If Not frm.gotImage Then Return False
        ' Reads the zoom back from the form, so the corner math matches the image actually
        ' captured even if it differs from the computed zoom.
        ZoomScale = frm.ResultedZoomScale

        Dim imgHeight As Integer = CInt(ImageTileHeight * TileHeight)
        Dim imgWidth As Integer = CInt(ImageTileWidth * TileWidth)

        Dim img As Image = Image.FromFile(ImageFileName)
        Dim bitmap As New Bitmap(imgWidth, imgHeight, Imaging.PixelFormat.Format24bppRgb)
        bitmap.SetResolution(img.HorizontalResolution, img.VerticalResolution)
        Dim g As Graphics = Graphics.FromImage(bitmap)
        g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
        g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
        g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        ' Copies a 512 × 512 window that starts 10 px right and 15 px down in the capture. Source
        ' and destination sizes match, so nearest-neighbour sampling does no blending.
        g.DrawImage(img, New Rectangle(0, 0, imgWidth, imgHeight), 10, 15, imgWidth, imgHeight, GraphicsUnit.Pixel)

        Dim m_streamJPG As New System.IO.MemoryStream
        Dim myEncoderParameter As New Imaging.EncoderParameter(Imaging.Encoder.Quality, CType(100, Int64))
        Dim myEncoderParameters As New Imaging.EncoderParameters(1)
        myEncoderParameters.Param(0) = myEncoderParameter
        Dim myImageCodecInfo As Imaging.ImageCodecInfo
        myImageCodecInfo = GetEncoderInfo("image/jpeg")

        ' Encodes to memory first, because img still holds the source file open.
        bitmap.Save(m_streamJPG, myImageCodecInfo, myEncoderParameters)

        ' Image.FromFile keeps the file locked until disposed, so img must be released before the
        ' FileStream below recreates the same path.
        img.Dispose()
        bitmap.Dispose()
        g.Dispose()

        Dim f As New System.IO.FileStream(ImageFileName, System.IO.FileMode.Create)
        f.Write(m_streamJPG.ToArray(), 0, m_streamJPG.ToArray.Count)
        f.Close()
        f.Dispose()
        frm.Dispose()


        'Begin Insert Image To Current Database
        Using tr1 As Autodesk.AutoCAD.DatabaseServices.Transaction = db.TransactionManager.StartTransaction
            Try


                ' Tile y grows southward, so +half height is the south edge. StartPoint is the
                ' south-west corner, converted from lon/lat (EPSG 4326) to TwEPSG.
                pTwPoint.X = tile2lon(lon2tilex(pPoint.X, ZoomScale) - (ImageTileWidth / 2), ZoomScale)
                pTwPoint.Y = tile2lat(lat2tiley(pPoint.Y, ZoomScale) + (ImageTileHeight / 2), ZoomScale)
                DPoint = TwConv.TransformTo(pTwPoint, 4326, TwEPSG)
                StartPoint = New Autodesk.AutoCAD.Geometry.Point2d(DPoint.X, DPoint.Y)

                ' EndPoint is the north-west corner. With StartPoint it gives the image's vertical
                ' edge.
                pTwPoint.X = tile2lon(lon2tilex(pPoint.X, ZoomScale) - (ImageTileWidth / 2), ZoomScale)
                pTwPoint.Y = tile2lat(lat2tiley(pPoint.Y, ZoomScale) - (ImageTileHeight / 2), ZoomScale)
                DPoint = TwConv.TransformTo(pTwPoint, 4326, TwEPSG)
                EndPoint = New Autodesk.AutoCAD.Geometry.Point2d(DPoint.X, DPoint.Y)

                ' Point3 is the south-east corner, giving the horizontal edge from StartPoint.
                pTwPoint.X = tile2lon(lon2tilex(pPoint.X, ZoomScale) + (ImageTileWidth / 2), ZoomScale)
                pTwPoint.Y = tile2lat(lat2tiley(pPoint.Y, ZoomScale) + (ImageTileHeight / 2), ZoomScale)
                DPoint = TwConv.TransformTo(pTwPoint, 4326, TwEPSG)
                Point3 = New Autodesk.AutoCAD.Geometry.Point2d(DPoint.X, DPoint.Y)


                ' Recomputes the extent at the actual centre. At zoom 15 the width is 2 × 360 /
                ' 32768 ≈ 0.02197°.
                My_MapWidth = tile2lon(lon2tilex(pPoint.X, ZoomScale) + (ImageTileWidth / 2), ZoomScale) - tile2lon(lon2tilex(pPoint.X, ZoomScale) - (ImageTileWidth / 2), ZoomScale)
                My_MapHeight = tile2lat(lat2tiley(pPoint.Y, ZoomScale) - (ImageTileHeight / 2), ZoomScale) - tile2lat(lat2tiley(pPoint.Y, ZoomScale) + (ImageTileHeight / 2), ZoomScale)
                'Inser Image to ModelSpace With GeoReferencing
                'Inser Image to ModelSpace With GeoReferencing

                modAssist.InsertWebMap(ImageFileName, ShowImage, UniformScale, StartPoint, EndPoint, Point3)
            Catch ex As Exception
                ' Leaving without Commit lets the Using block dispose the transaction, which rolls
                ' it back.
                GetMapImage = False
                Exit Function
            End Try
            tr1.Commit()
        End Using
        GetMapImage = True

    End Function

    Public Function GetMapWidth() As Double
        Return My_MapWidth
    End Function

    Public Function GetMapHeight() As Double
        Return My_MapHeight
    End Function

    ''' <summary>
    ''' Converts a tile x to a longitude. For example, x = 2^(z−1) gives 0.5 × 360 − 180 = 0°.
    ''' </summary>
    Private Function tile2lon(ByVal x As Double, ByVal z As Integer) As Double
        Return x / System.Math.Pow(2.0, z) * 360.0 - 180
    End Function

    ''' <summary>
    ''' The inverse of lat2tiley. For example, y = 2^(z−1) gives sinh(π − π) = 0, so atan gives 0°.
    ''' </summary>
    Private Function tile2lat(ByVal y As Double, ByVal z As Integer) As Double
        Return modAssist.RadToDeg(System.Math.Atan(System.Math.Sinh(System.Math.PI - (2.0 * System.Math.PI * y) / System.Math.Pow(2.0, z))), True)
    End Function

    ''' <summary>
    ''' Converts a longitude to a fractional tile x. For example, lon 23 at z 19 gives 203 / 360 ×
    ''' 524288 ≈ 295640.9.
    ''' </summary>
    Private Function lon2tilex(ByVal lon As Double, ByVal z As Integer) As Double
        Return (lon + 180.0) / 360.0 * System.Math.Pow(2.0, z)
    End Function

    ''' <summary>
    ''' The Web Mercator forward formula. Latitude 0 gives (1 − ln 1 / π) / 2 × 2^z = 2^(z−1). The
    ''' result moves toward 0 as latitude goes north.
    ''' </summary>
    Private Function lat2tiley(ByVal lat As Double, ByVal z As Integer) As Double
        Return (1 - Math.Log(Math.Tan(lat * Math.PI / 180) + 1 / Math.Cos(lat * Math.PI / 180)) / Math.PI) / 2 * Math.Pow(2.0, z)
    End Function

    ''' <summary>
    ''' Linearly searches the GDI+ encoders for an exact MIME type match and returns Nothing when
    ''' none matches.
    ''' </summary>
    Private Shared Function GetEncoderInfo(ByVal mimeType As String) As Imaging.ImageCodecInfo
        Dim j As Integer
        Dim encoders As Imaging.ImageCodecInfo()


        encoders = Imaging.ImageCodecInfo.GetImageEncoders()
        For j = 0 To encoders.Length - 1
            If encoders(j).MimeType = mimeType Then
                GetEncoderInfo = encoders(j)
                Exit Function
            End If
        Next j
        GetEncoderInfo = Nothing
    End Function


End Class
''' <summary>
''' Requests a 2.5 × 2.5 tile image (640 px square) with the zoom capped at 17. The image is
''' downloaded directly, so the computed zoom is also the zoom used for the corners.
''' </summary>
Friend Class TwDownloadGoogleMaps

    Private TileWidth As Long = 256 ' tile width
    Private TileHeight As Long = 256 ' tile height
    Private ImageTileWidth As Double = 2.5 'in tile numbers
    Private ImageTileHeight As Double = 2.5 'in tile numbers
    Private ZoomScale As Long


    ''' <summary>
    ''' The initial extent is measured at lon 23, lat 35, zoom 17.
    ''' </summary>
    Private My_MapWidth As Double = tile2lon(lon2tilex(23, 17) + (ImageTileWidth / 2), 17) - tile2lon(lon2tilex(23, 17) - (ImageTileWidth / 2), 17)
    Private My_MapHeight As Double = tile2lat(lat2tiley(35, 17) - (ImageTileHeight / 2), 17) - tile2lat(lat2tiley(35, 17) + (ImageTileHeight / 2), 17)

    Public Sub SetScale(ByVal Scale As Double)
        ' Uses the same power law as the Bing class with a lower cap. For example, scale 1000
        ' gives ≈ 19.2, clamped to 17.
        ZoomScale = 37.51219585 * Scale ^ -0.09726271
        If ZoomScale > 17 Then ZoomScale = 17
        If ZoomScale < 12 Then ZoomScale = 12

        My_MapWidth = tile2lon(lon2tilex(23, ZoomScale) + (ImageTileWidth / 2), ZoomScale) - tile2lon(lon2tilex(23, ZoomScale) - (ImageTileWidth / 2), ZoomScale)
        My_MapHeight = tile2lat(lat2tiley(35, ZoomScale) - (ImageTileHeight / 2), ZoomScale) - tile2lat(lat2tiley(35, ZoomScale) + (ImageTileHeight / 2), ZoomScale)
    End Sub
    Public Function GetMapImage(ByVal db As Autodesk.AutoCAD.DatabaseServices.Database, ByVal pPoint As TwPoint, ByVal getScale As Double, ByVal ImageFileName As String, ByVal ShowImage As Boolean, ByVal UniformScale As Boolean, ByVal ImageSaveGeoref As Boolean) As Boolean


        Dim pTwPoint As New TwPoint
        Dim DPoint As New TwPoint
        Dim StartPoint As Autodesk.AutoCAD.Geometry.Point2d
        Dim EndPoint As Autodesk.AutoCAD.Geometry.Point2d
        Dim Point3 As Autodesk.AutoCAD.Geometry.Point2d

        ZoomScale = 37.51219585 * getScale ^ -0.09726271
        If ZoomScale > 17 Then ZoomScale = 17
        If ZoomScale < 12 Then ZoomScale = 12


        Dim wc As New System.Net.WebClient
        ' The centre is sent as latitude,longitude (Y then X). The size becomes 640x640 from 2.5 ×
        ' 256.
        Dim StrUrl As String = "http://maps.google.com/maps/api/staticmap?center=" & pPoint.Y.ToString(Globalization.CultureInfo.InvariantCulture) & "," & pPoint.X.ToString(Globalization.CultureInfo.InvariantCulture) & "&zoom=" & ZoomScale & "&size=" & ImageTileWidth * TileWidth & "x" & ImageTileHeight * TileHeight & "&sensor=true&language=gr&format=jpg"
        Try
            wc.Proxy = Nothing
            ' This sets the protocol for the whole process, not only for this WebClient.
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
            wc.DownloadFile(StrUrl, ImageFileName)
        Catch ex As Exception
            ' A download failure returns before any database work starts.
            GetMapImage = False
            Exit Function
        End Try


        'Begin Insert Image To Current Database
        Using tr1 As Autodesk.AutoCAD.DatabaseServices.Transaction = db.TransactionManager.StartTransaction
            Try
                ' Uses the same corner scheme as the Bing class: south-west start, north-west end,
                ' and south-east third point.
                pTwPoint.X = tile2lon(lon2tilex(pPoint.X, ZoomScale) - (ImageTileWidth / 2), ZoomScale)
                pTwPoint.Y = tile2lat(lat2tiley(pPoint.Y, ZoomScale) + (ImageTileHeight / 2), ZoomScale)
                DPoint = TwConv.TransformTo(pTwPoint, 4326, TwEPSG)
                StartPoint = New Autodesk.AutoCAD.Geometry.Point2d(DPoint.X, DPoint.Y)
                pTwPoint.X = tile2lon(lon2tilex(pPoint.X, ZoomScale) - (ImageTileWidth / 2), ZoomScale)
                pTwPoint.Y = tile2lat(lat2tiley(pPoint.Y, ZoomScale) - (ImageTileHeight / 2), ZoomScale)
                DPoint = TwConv.TransformTo(pTwPoint, 4326, TwEPSG)
                EndPoint = New Autodesk.AutoCAD.Geometry.Point2d(DPoint.X, DPoint.Y)
                pTwPoint.X = tile2lon(lon2tilex(pPoint.X, ZoomScale) + (ImageTileWidth / 2), ZoomScale)
                pTwPoint.Y = tile2lat(lat2tiley(pPoint.Y, ZoomScale) + (ImageTileHeight / 2), ZoomScale)
                DPoint = TwConv.TransformTo(pTwPoint, 4326, TwEPSG)
                Point3 = New Autodesk.AutoCAD.Geometry.Point2d(DPoint.X, DPoint.Y)

                My_MapWidth = tile2lon(lon2tilex(pPoint.X, ZoomScale) + (ImageTileWidth / 2), ZoomScale) - tile2lon(lon2tilex(pPoint.X, ZoomScale) - (ImageTileWidth / 2), ZoomScale)
                My_MapHeight = tile2lat(lat2tiley(pPoint.Y, ZoomScale) - (ImageTileHeight / 2), ZoomScale) - tile2lat(lat2tiley(pPoint.Y, ZoomScale) + (ImageTileHeight / 2), ZoomScale)
                'Inser Image to ModelSpace With GeoReferencing

                modAssist.InsertWebMap(ImageFileName, ShowImage, UniformScale, StartPoint, EndPoint, Point3)
            Catch ex As Exception
                ' Without Commit, disposing the transaction rolls it back.
                GetMapImage = False
                Exit Function
            End Try
            tr1.Commit()
        End Using
        GetMapImage = True

    End Function

    Public Function GetMapWidth() As Double
        Return My_MapWidth
    End Function

    Public Function GetMapHeight() As Double
        Return My_MapHeight
    End Function


    Private Function tile2lon(ByVal x As Double, ByVal z As Integer) As Double
        Return x / System.Math.Pow(2.0, z) * 360.0 - 180
    End Function

    Private Function tile2lat(ByVal y As Double, ByVal z As Integer) As Double
        Return modAssist.RadToDeg(System.Math.Atan(System.Math.Sinh(System.Math.PI - (2.0 * System.Math.PI * y) / System.Math.Pow(2.0, z))), True)
    End Function

    Private Function lon2tilex(ByVal lon As Double, ByVal z As Integer) As Double
        Return (lon + 180.0) / 360.0 * System.Math.Pow(2.0, z)
    End Function

    Private Function lat2tiley(ByVal lat As Double, ByVal z As Integer) As Double
        Return (1 - Math.Log(Math.Tan(lat * Math.PI / 180) + 1 / Math.Cos(lat * Math.PI / 180)) / Math.PI) / 2 * Math.Pow(2.0, z)
    End Function


End Class
''' <summary>
''' Reads a GPS position from image metadata and annotates the drawing with it.
''' </summary>
Public Class clsGeoRefImage


    ''' <summary>
    ''' Reads GDI+ property items 2 and 4. Each value holds three unsigned rationals, each stored as
    ''' a 4-byte numerator then a 4-byte denominator, for degrees, minutes and seconds.
    ''' GetPropertyItem throws if the item is missing.
    ''' </summary>
    Public Function ReadPosition(imageFile As String) As TwPoint

        Dim image As System.Drawing.Image = System.Drawing.Bitmap.FromFile(imageFile)
        Dim propItem As System.Drawing.Imaging.PropertyItem
        propItem = image.GetPropertyItem(2)
        Dim Deg As UInt32, Min As UInt32, Sec As UInt32
        Deg = BitConverter.ToUInt32(propItem.Value, 0)
        Dim Den As UInt32 = BitConverter.ToUInt32(propItem.Value, 4)
        Min = BitConverter.ToUInt32(propItem.Value, 8)
        Dim Den1 As UInt32 = BitConverter.ToUInt32(propItem.Value, 12)
        Sec = BitConverter.ToUInt32(propItem.Value, 16)
        Dim Den2 As UInt32 = BitConverter.ToUInt32(propItem.Value, 20)
        Dim lon As Degree
        ' With a zero denominator the division gives infinity or NaN and CInt throws
        ' OverflowException. CInt also rounds fractional degrees to whole numbers; fractional
        ' minutes go on into the seconds.
        lon.Deg = CInt(Deg / Den)
        lon.Min = Fix(Min / Den1)
        ' For example, Min = 305 with Den1 = 10 gives minutes 30, and the leftover 0.5 minute adds
        ' 30 seconds.
        lon.Sec = CDbl(Sec / Den2) + (Min / Den1 - lon.Min) * 60
        ' The same 24-byte layout is read again, this time from property item 4.
        propItem = image.GetPropertyItem(4)
        Deg = BitConverter.ToUInt32(propItem.Value, 0)
        Den = BitConverter.ToUInt32(propItem.Value, 4)
        Min = BitConverter.ToUInt32(propItem.Value, 8)
        Den1 = BitConverter.ToUInt32(propItem.Value, 12)
        Sec = BitConverter.ToUInt32(propItem.Value, 16)
        Den2 = BitConverter.ToUInt32(propItem.Value, 20)
        Dim lat As Degree
        lat.Deg = CInt(Deg / Den)
        lat.Min = Fix(Min / Den1)
        lat.Sec = CDbl(Sec / Den2) + (Min / Den1 - lat.Min) * 60
        ' The point is built from item 4's value first and item 2's value second.
        Return New TwPoint(Degree2Double(lat), Degree2Double(lon))
    End Function


    ''' <summary>
    ''' Places a centred text label with the file's name at the image's position in model space,
    ''' then attaches a hyperlink to the image file.
    ''' </summary>
    Sub TextWithHyeprlink(imageFile As String, textHeight As Double)
        Dim db = HostApplicationServices.WorkingDatabase
        Dim textId As ObjectId
        Dim label As String = System.IO.Path.GetFileNameWithoutExtension(imageFile)
        Using trans As Transaction = db.TransactionManager.StartTransaction
            Dim pt As TwPoint
            pt = ReadPosition(imageFile)
            ' Converts from EPSG 4326, given here as a string, to TwEPSG.
            pt = TwConv.TransformTo(pt, "4326", TwEPSG)
            Dim bt As BlockTable = trans.GetObject(db.BlockTableId, OpenMode.ForRead, False)
            Dim btr As BlockTableRecord = trans.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite, False)
            Dim dt As New DBText With {
                .Position = pt.ToPoint3d,
                .TextString = label,
                .Height = textHeight,
                .HorizontalMode = TextHorizontalMode.TextCenter,
                .VerticalMode = TextVerticalMode.TextVerticalMid
            }
            ' When the justification is not left, AutoCAD places the text by AlignmentPoint, so it
            ' is set to the same point as Position.
            dt.AlignmentPoint = dt.Position
            dt.Justify = AttachmentPoint.MiddleCenter
            btr.AppendEntity(dt)
            trans.AddNewlyCreatedDBObject(dt, True)
            textId = dt.ObjectId
            trans.Commit()
        End Using

        Using trans As Transaction = db.TransactionManager.StartTransaction
            ' Reopens the text for write by the id kept from the first transaction.
            ' ObjectId.GetObject opens it through the top transaction, which is trans.
            Dim links As HyperLinkCollection = (TryCast(textId.GetObject(OpenMode.ForWrite), DBText)).Hyperlinks
            Dim hlink As New HyperLink
            hlink.Description = ($"Αρχείο {label}")
            ' The hyperlink target is the full image path passed in, while the description uses
            ' only the bare file name.
            hlink.Name = imageFile
            links.Add(hlink)
            trans.Commit()
        End Using

    End Sub

End Class
