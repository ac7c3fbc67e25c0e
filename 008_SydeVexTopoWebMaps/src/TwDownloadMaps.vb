' Downloads map images from several web and file sources into an AutoCAD drawing, either as a grid
' of images covering a boundary polyline or as one image around a picked point. Both public
' methods first pick a downloader and target EPSG code from the MapSource value. They then pass
' drawing points, converted from TwEPSG into that code, to the downloader's GetMapImage, which
' does the download, the saving and any insertion into the database. GetMapImages keeps one
' downloader per source family in fields, so later calls reuse them. GetSingleMapImage builds a
' fresh one each time. Files are numbered from NextFileNameIterator with five-digit counters
' unless OriginalImageName passes only the folder.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports System.Math
Imports Autodesk.AutoCAD.Runtime
Imports System.Threading
Imports SydevexCadLoader
Imports Sydevex.Maps.UrlTemplateTiles
Class TwDownloadMaps
    ''' <summary>
    ''' Cached downloaders reused by later GetMapImages calls; dOSM serves all four tile sources and
    ''' dBMAPS both road and aerial, with Style reassigned on every call.
    ''' </summary>
    Private dWMS As TwDownloadWMS
    Private dOSM As TwDownloadSMT
    Private dFTP As TwDownloadFTP
    Private dBMAPS As TwDownloadBingMaps
    Private dGE As TwDownloadGoogleEarth
    Private dGMAPS As TwDownloadGoogleMaps
    ''' <summary>
    ''' Credentials and extra request data handed to each WMS downloader; WmsAdditional is applied
    ''' only when it is not empty.
    ''' </summary>
    Public Property WmsUserName As String
    Public Property WmsPassword As String
    Public Property WmsAdditional As String
    ''' <summary>
    ''' Covers the extents of BoundaryPoly with a grid of images at getScale, stepping by image size
    ''' less Overlap percent, and downloads only the cells that touch the polyline. All downloads
    ''' run inside one transaction, so on failure the user can keep or drop what was already
    ''' inserted.
    ''' </summary>
    Public Sub GetMapImages(ByVal doc As Document, ByVal BoundaryPoly As Polyline, ByVal getScale As Double, ByVal ImagePath As String, ByVal ImagePrefix As String, ByVal OriginalImageName As Boolean, ByVal mpSource As MapSource, ByVal ShowImage As Boolean, ByVal UniformScale As Boolean, ByVal CustomMet As Boolean, ByVal Overlap As Double, ByVal ImageSaveGeoref As Boolean, Optional ByVal Name As String = "", Optional ByVal URL As String = "", Optional ByVal LayerName As String = "", Optional ByVal OffsetWidth As Double = -1)
        Dim DWidth, DHeight As Double
        Dim imgFileType As String
        Dim tmpObj As Object
        ' Stays 4326 for sources that never override it, such as Google Earth, Google Maps, Bing
        ' and WMS URLs outside the listed hosts.
        Dim EPSG As Integer = 4326
        Dim BMinX, BMinY, BMaxX, BMaxY As Double
        Dim BCoords As TwPoint()
        Dim BPoly, CadPoly As TwPolyline
        Dim curDb As Database
        Dim curPoint As TwPoint
        Dim FileCounter, NumOfImgs As Long
        Dim ProgressBar As Boolean

        If mpSource = MapSource.mpsWMSSRTM Then
            EPSG = 900913
            ' Created only when no WMS downloader is cached yet; all three WMS branches share this
            ' field.
            If dWMS Is Nothing Then
                dWMS = New TwDownloadWMS("SRTM Hillshade", "http://" & My.Settings.OsmWmsAddress & "/cached/osm?&", "europe_wms:hs_srtm_europa", EPSG)
            End If
            dWMS.SetScale(getScale)
            DWidth = dWMS.GetMapWidth()
            DHeight = dWMS.GetMapHeight()
            tmpObj = dWMS
            imgFileType = "jpg"
        ElseIf mpSource = MapSource.mpsWMSOSM Then
            EPSG = 900913
            If dWMS Is Nothing Then
                dWMS = New TwDownloadWMS("OpenStreetMap", "http://" & My.Settings.OsmWmsAddress & "/cached/osm?&", "osm_auto:all", EPSG)
            End If
            dWMS.SetScale(getScale)
            DWidth = dWMS.GetMapWidth()
            DHeight = dWMS.GetMapHeight()
            tmpObj = dWMS
            imgFileType = "jpg"
        ElseIf mpSource = MapSource.mpsWMS Then
            ' URLs matching these hosts, or containing "ktimanet" but not "wmsopen", get EPSG 2100
            ' and the constructor that takes it; other URLs use the constructor without a code.
            If URL.Contains("http://www1.okxe.gr/geoserver/") Or URL.Contains("http://gis.organismosathinas.gr/geoserver/") Or (URL.ToLower.Contains("ktimanet") And Not URL.ToLower.Contains("wmsopen")) Then
                EPSG = 2100
                If dWMS Is Nothing Then
                    dWMS = New TwDownloadWMS(Name, URL, LayerName, EPSG, WmsUserName, WmsPassword)
                End If
            Else
                If dWMS Is Nothing Then
                    dWMS = New TwDownloadWMS(Name, URL, LayerName, WmsUserName, WmsPassword)
                End If
            End If
            If WmsAdditional <> "" Then
                dWMS.AdditionalData = WmsAdditional
            End If
            dWMS.SetScale(getScale)
            DWidth = dWMS.GetMapWidth()
            DHeight = dWMS.GetMapHeight()
            tmpObj = dWMS
            imgFileType = "jpg"
        ElseIf mpSource = MapSource.mpsOSM Then
            If dOSM Is Nothing Then
                dOSM = New TwDownloadSMT("http://tile.openstreetmap.org/", "png", 18)
            End If
            dOSM.SetScale(getScale)
            DWidth = dOSM.GetMapWidth()
            DHeight = dOSM.GetMapHeight()
            tmpObj = dOSM
            imgFileType = "png"
        ElseIf mpSource = MapSource.mpsOCM Then
            If dOSM Is Nothing Then
                dOSM = New TwDownloadSMT("http://a.tile.opencyclemap.org/cycle/", "png", 18)
            End If
            dOSM.SetScale(getScale)
            DWidth = dOSM.GetMapWidth()
            DHeight = dOSM.GetMapHeight()
            tmpObj = dOSM
            imgFileType = "png"
        ElseIf mpSource = MapSource.mpsMQ Then
            If dOSM Is Nothing Then
                dOSM = New TwDownloadSMT("http://otile1.mqcdn.com/tiles/1.0.0/osm/", "png", 18)
            End If
            dOSM.SetScale(getScale)
            DWidth = dOSM.GetMapWidth()
            DHeight = dOSM.GetMapHeight()
            tmpObj = dOSM
            imgFileType = "png"
        ElseIf mpSource = MapSource.mpsMQA Then
            If dOSM Is Nothing Then
                dOSM = New TwDownloadSMT("http://oatile1.mqcdn.com/naip/", "png", 11)
            End If
            dOSM.SetScale(getScale)
            DWidth = dOSM.GetMapWidth()
            DHeight = dOSM.GetMapHeight()
            tmpObj = dOSM
            imgFileType = "png"
        ElseIf mpSource = MapSource.mpsFTP Then
            If dFTP Is Nothing Then
                ' Fixed image dimensions and code "2100" are passed as constructor arguments; the
                ' grid for this source is then sized from GetMapWidth/GetMapHeight.
                dFTP = New TwDownloadFTP("ftp://" & My.Settings.OrthoFtpAddress, "guest", "guest", My.Settings.OrthoFtpPort, 400, 300, "2100")
            End If
            dFTP.SetScale(getScale)
            DWidth = dFTP.GetMapWidth()
            DHeight = dFTP.GetMapHeight()
            tmpObj = dFTP
            imgFileType = "jp2"
        ElseIf mpSource = MapSource.mpsGE Then
            If dGE Is Nothing Then
                dGE = New TwDownloadGoogleEarth
            End If
            dGE.SetScale(getScale)
            ' The first cell size is estimated from the screen's working area instead of the
            ' downloader; e.g. scale 5000 on a 1680 by 1020 area gives 0.015 by 0.01. It is
            ' replaced by GetMapWidth/GetMapHeight after the first successful download.
            DWidth = 0.003 * getScale / 1000 * Screen.PrimaryScreen.WorkingArea.Width / 1680
            DHeight = 0.002 * getScale / 1000 * Screen.PrimaryScreen.WorkingArea.Height / 1020
            tmpObj = dGE
            imgFileType = "jpg"
        ElseIf mpSource = MapSource.mpsGMAPS Then
            If dGMAPS Is Nothing Then
                dGMAPS = New TwDownloadGoogleMaps
            End If
            dGMAPS.SetScale(getScale)
            DWidth = dGMAPS.GetMapWidth()
            DHeight = dGMAPS.GetMapHeight()
            tmpObj = dGMAPS
            imgFileType = "jpg"
        ElseIf mpSource = MapSource.mpsBM Then
            If dBMAPS Is Nothing Then
                dBMAPS = New TwDownloadBingMaps
            End If
            ' Style must be set on each call because the cached instance is shared by the road and
            ' aerial sources.
            dBMAPS.Style = "Road"
            dBMAPS.SetScale(getScale)
            DWidth = dBMAPS.GetMapWidth()
            DHeight = dBMAPS.GetMapHeight()
            tmpObj = dBMAPS
            imgFileType = "jpg"
        ElseIf mpSource = MapSource.mpsBA Then
            If dBMAPS Is Nothing Then
                dBMAPS = New TwDownloadBingMaps
            End If
            dBMAPS.Style = "Aerial"
            dBMAPS.SetScale(getScale)
            DWidth = dBMAPS.GetMapWidth()
            DHeight = dBMAPS.GetMapHeight()
            tmpObj = dBMAPS
            imgFileType = "jpg"
        ElseIf mpSource = MapSource.XYZ Then
            ' A proxy is built from settings only when UserProxyForXYZ is on; otherwise Nothing is
            ' passed to the tile factory.
            Dim proxyxyz As System.Net.WebProxy = Nothing
            If My.Settings.UserProxyForXYZ Then
                proxyxyz = Factory.WebProxyFactory.Create(My.Settings.ProxyXYZAddress, My.Settings.ProxyXYZPort, My.Settings.ProxyXYZUsername, My.Settings.ProxyXYZPassword)
            End If

            EPSG = 900913
            ' The XYZ downloader is rebuilt on every call and never cached in a field.
            Dim tileLayer = AlaCarteTileFactory.Create(New UrlEntry(LayerName, URL), 18, "", proxyxyz)
            Dim dTmp = New TwXyz(tileLayer)
            dTmp.SetScale(getScale)
            tmpObj = dTmp
            DWidth = dTmp.GetMapWidth()
            DHeight = dTmp.GetMapHeight()
            imgFileType = "jpg"
        End If
        Dim bound As Extents3d = BoundaryPoly.GeometricExtents
        BMinX = bound.MinPoint.X
        BMinY = bound.MinPoint.Y
        BMaxX = bound.MaxPoint.X
        BMaxY = bound.MaxPoint.Y
        ' Corners are ordered lower-left, upper-left, upper-right, lower-right. After reprojection
        ' the rectangle may skew, so the box is rebuilt from the transformed corners below.
        BCoords = {New TwPoint(BMinX, BMinY), New TwPoint(BMinX, BMaxY), New TwPoint(BMaxX, BMaxY), New TwPoint(BMaxX, BMinY)}
        For i As Long = 0 To 3 'Convert coordinates to EPSG 
            BCoords(i) = TwConv.TransformTo(BCoords(i), TwEPSG, EPSG)
        Next
        ' The left edge compares only corners 0 and 1, the right edge 2 and 3, the bottom 0 and 3
        ' and the top 1 and 2.
        BMinX = Min(BCoords(0).X, BCoords(1).X) 'Find min-max x and y comprising bounding box
        BMaxX = Max(BCoords(2).X, BCoords(3).X)
        BMinY = Min(BCoords(0).Y, BCoords(3).Y)
        BMaxY = Max(BCoords(1).Y, BCoords(2).Y)

        ' For tile and FTP sources the box corners are replaced by the image centres
        ' GetMapImageCenter returns for them, so the grid walk starts on those centres and not on
        ' the raw extents.
        If mpSource = MapSource.mpsMQ Or mpSource = MapSource.mpsMQA Or mpSource = MapSource.mpsOCM Or mpSource = MapSource.mpsOSM Then
            Dim minP, maxP As TwPoint
            minP = New TwPoint(BMinX, BMinY)
            maxP = New TwPoint(BMaxX, BMaxY)
            minP = DirectCast(tmpObj, TwDownloadSMT).GetMapImageCenter(minP, getScale)
            maxP = DirectCast(tmpObj, TwDownloadSMT).GetMapImageCenter(maxP, getScale)
            BMinX = minP.X
            BMinY = minP.Y
            BMaxX = maxP.X
            BMaxY = maxP.Y
        ElseIf mpSource = MapSource.mpsFTP Then
            Dim minP, maxP As TwPoint
            minP = New TwPoint(BMinX, BMinY)
            maxP = New TwPoint(BMaxX, BMaxY)
            minP = DirectCast(tmpObj, TwDownloadFTP).GetMapImageCenter(minP)
            maxP = DirectCast(tmpObj, TwDownloadFTP).GetMapImageCenter(maxP)
            BMinX = minP.X
            BMinY = minP.Y
            BMaxX = maxP.X
            BMaxY = maxP.Y
        End If

        BPoly = New TwPolyline
        BPoly.EPSG = TwEPSG
        ' BPoly is reprojected into the target code so it can be tested against curPoint, which
        ' lives in that code.
        BPoly.ConvertFromArray(PolylineToCoordinates(BoundaryPoly), TwPolyline.TwPolyType.PolyLW, BoundaryPoly.Closed)
        BPoly.TransformTo(EPSG)

        CadPoly = New TwPolyline
        ' CadPoly keeps drawing coordinates, so it is compared with ImgPoly, whose corners are
        ' converted back to TwEPSG.
        CadPoly.ConvertFromArray(PolylineToCoordinates(BoundaryPoly), TwPolyline.TwPolyType.PolyLW, BoundaryPoly.Closed)

        curDb = doc.Database
        ' The walk starts at the lower-right corner, moves left along a row and then climbs one
        ' row.
        curPoint = New TwPoint(BMaxX, BMinY)

        ' ImgCounter starts one below the next free number, so the first saved image gets exactly
        ' FileCounter; e.g. prefix "map" and counter 42 give map00042.jpg.
        FileCounter = CLng(NextFileNameIterator(ImagePath, ImagePrefix, imgFileType, 5))
        Dim ImgCounter As Long = FileCounter - 1

        ' Estimated image count; e.g. a 1000 by 500 box with 300 by 200 images gives
        ' (3+1)*(3+1)... that is (Int(3.33)+1)*(Int(2.5)+1) = 4*3 = 12.
        NumOfImgs = (Int((BMaxX - BMinX) / DWidth) + 1) * (Int((BMaxY - BMinY) / DHeight) + 1)

        ProgressBar = False
        ' Above 15 images the user must confirm, and ProgressBar is set; only the WMS call
        ' receives it.
        If NumOfImgs > 15 Then
            ProgressBar = True
            If MsgBox("Η polyline που επιλέξατε θα απαιτήσει κατά μέγιστο το κατέβασμα περίπου " & NumOfImgs & " εικόνων. Είσαστε σίγουροι ότι θέλετε να συνεχίσετε;", vbQuestion + vbYesNo) = vbNo Then Exit Sub
        End If

        Using trans As Transaction = curDb.TransactionManager.StartTransaction 'Not useful but who knows..?
            Dim bRes As Boolean
            Dim ProgressTelper As New ProgressMeter
            ProgressTelper.Start("Κατεβάζω εικόνες...")
            ProgressTelper.SetLimit(NumOfImgs)

            ' Each loop bound adds half a cell, so centres up to half an image beyond the box are
            ' still visited and edge areas get covered.
            Do While curPoint.Y <= BMaxY + DHeight / 2
                Do While curPoint.X >= BMinX - DWidth / 2
                    ProgressTelper.MeterProgress()
                    ' The short sleep, DoEvents and UpdateScreen let Windows messages and the
                    ' drawing's redraw run between synchronous downloads.
                    System.Threading.Thread.Sleep(1)
                    System.Windows.Forms.Application.DoEvents()
                    Core.Application.UpdateScreen()
                    Dim ImgPoly As New TwPolyline
                    ' Footprint corners are built around curPoint in the target code and converted
                    ' back to TwEPSG so they can be compared with CadPoly.
                    ImgPoly.AddPoint(TwConv.TransformTo(New TwPoint(curPoint.X - DWidth / 2, curPoint.Y - DHeight / 2), EPSG, TwEPSG))
                    ImgPoly.AddPoint(TwConv.TransformTo(New TwPoint(curPoint.X - DWidth / 2, curPoint.Y + DHeight / 2), EPSG, TwEPSG))
                    ImgPoly.AddPoint(TwConv.TransformTo(New TwPoint(curPoint.X + DWidth / 2, curPoint.Y + DHeight / 2), EPSG, TwEPSG))
                    ImgPoly.AddPoint(TwConv.TransformTo(New TwPoint(curPoint.X + DWidth / 2, curPoint.Y - DHeight / 2), EPSG, TwEPSG))
                    ImgPoly.Closed = True
                    Dim IntersectToCenter As Boolean = (CadPoly.Intersects(ImgPoly))
                    ' A polyline counts as closed when its Closed flag is set or its first and
                    ' last vertices lie within toler of each other.
                    Dim ClosedCadPoly As Boolean = (BoundaryPoly.Closed Or (BoundaryPoly.GetPoint3dAt(0).DistanceTo(BoundaryPoly.GetPoint3dAt(BoundaryPoly.NumberOfVertices - 1))) < toler)
                    Dim ImagePoint As TwPoint = New TwPoint(BoundaryPoly.GetPoint2dAt(0))
                    ' A cell is downloaded when the polyline crosses its footprint, when a closed
                    ' boundary contains the cell centre, or when the footprint holds the
                    ' polyline's first vertex. That last test catches a boundary lying wholly
                    ' inside one image.
                    If IntersectToCenter Or (ClosedCadPoly And BPoly.Contains(curPoint, False)) Or ImgPoly.Contains(ImagePoint, False) Then
                        ImgCounter += 1
                        ' Adds a trailing separator once; later iterations find it already
                        ' present.
                        If Not ImagePath.EndsWith(IO.Path.DirectorySeparatorChar) Then ImagePath += IO.Path.DirectorySeparatorChar
                        Dim ImgPath As String
                        If OriginalImageName Then
                            ' With OriginalImageName only the folder is passed, and the downloader
                            ' chooses the file name.
                            ImgPath = ImagePath
                        Else
                            ImgPath = ImagePath & ImagePrefix & Format(ImgCounter, "00000") & "." & imgFileType
                        End If
                        ' Typed calls per source family; Bing sources fall through to the
                        ' late-bound call on Object, and GE, Google Maps and XYZ omit CustomMet.
                        If mpSource = MapSource.mpsWMS Or mpSource = MapSource.mpsWMSOSM Or mpSource = MapSource.mpsWMSSRTM Then
                            bRes = DirectCast(tmpObj, TwDownloadWMS).GetMapImage(curDb, curPoint, getScale, ImgPath, ShowImage, UniformScale, CustomMet, ImageSaveGeoref, ProgressBar)
                        ElseIf mpSource = MapSource.mpsFTP Then
                            bRes = DirectCast(tmpObj, TwDownloadFTP).GetMapImage(curDb, curPoint, ImgPath, ShowImage, UniformScale, CustomMet, ImageSaveGeoref)
                        ElseIf mpSource = MapSource.mpsMQ Or mpSource = MapSource.mpsMQA Or mpSource = MapSource.mpsOCM Or mpSource = MapSource.mpsOSM Then
                            bRes = DirectCast(tmpObj, TwDownloadSMT).GetMapImage(curDb, curPoint, getScale, ImgPath, ShowImage, UniformScale, CustomMet, ImageSaveGeoref)
                        ElseIf mpSource = MapSource.mpsGE Then
                            bRes = DirectCast(tmpObj, TwDownloadGoogleEarth).GetMapImage(curDb, curPoint, getScale, ImgPath, ShowImage, UniformScale, ImageSaveGeoref)
                        ElseIf mpSource = MapSource.mpsGMAPS Then
                            bRes = DirectCast(tmpObj, TwDownloadGoogleMaps).GetMapImage(curDb, curPoint, getScale, ImgPath, ShowImage, UniformScale, ImageSaveGeoref)
                        ElseIf mpSource = MapSource.XYZ Then
                            bRes = DirectCast(tmpObj, TwXyz).GetMapImage(curDb, curPoint, getScale, ImgPath, ShowImage, UniformScale, ImageSaveGeoref)
                        Else
                            bRes = tmpObj.GetMapImage(curDb, curPoint, getScale, ImgPath, ShowImage, UniformScale, ImageSaveGeoref)
                        End If
                        ' Any failed download stops the whole run; Commit keeps images already
                        ' inserted in this transaction, while Abort discards them.
                        If Not bRes Then
                            ProgressTelper.Stop()
                            ' ImgCounter equals FileCounter + k - 1 at the k-th download. This
                            ' branch therefore needs at least one earlier image, and with none
                            ' the run aborts without asking.
                            If ImgCounter > FileCounter Then
                                If MsgBox("Παρουσιάστηκε πρόβλημα κατά τη λήψη και την αποθήκευση των screenshot. Βεβαιωθείτε ότι έχετε δικαίωμα εγγραφής στο directory που έχετε επιλέξει, υπάρχει σύνδεση στο διαδίκτυο και ξαναδοκιμάστε. Θέλετε τα screenshot που έχουν ήδη ληφθεί να εισαχθούν στο σχέδιο;", vbYesNo + vbInformation) = vbYes Then
                                    trans.Commit()
                                    ' Brings the main AutoCAD window back to the foreground after
                                    ' the message box.
                                    AppActivate(Core.Application.MainWindow.Text)
                                    Exit Sub
                                Else
                                    trans.Abort()
                                    Exit Sub
                                End If
                            Else
                                MsgBox("Παρουσιάστηκε πρόβλημα κατά τη λήψη και την αποθήκευση των screenshot. Βεβαιωθείτε ότι έχετε δικαίωμα εγγραφής στο directory που έχετε επιλέξει, υπάρχει σύνδεση στο διαδίκτυο και ξαναδοκιμάστε.", vbInformation)
                                trans.Abort()
                                Exit Sub
                            End If
                        End If
                        ' Cell size is reread after each download so the step matches the image
                        ' just fetched; XYZ and Bing use the late-bound Else branch.
                        If mpSource = MapSource.mpsWMS Or mpSource = MapSource.mpsWMSOSM Or mpSource = MapSource.mpsWMSSRTM Then
                            DWidth = DirectCast(tmpObj, TwDownloadWMS).GetMapWidth()
                            DHeight = DirectCast(tmpObj, TwDownloadWMS).GetMapHeight()
                        ElseIf mpSource = MapSource.mpsFTP Then
                            DWidth = DirectCast(tmpObj, TwDownloadFTP).GetMapWidth()
                            DHeight = DirectCast(tmpObj, TwDownloadFTP).GetMapHeight()
                        ElseIf mpSource = MapSource.mpsMQ Or mpSource = MapSource.mpsMQA Or mpSource = MapSource.mpsOCM Or mpSource = MapSource.mpsOSM Then
                            DWidth = DirectCast(tmpObj, TwDownloadSMT).GetMapWidth()
                            DHeight = DirectCast(tmpObj, TwDownloadSMT).GetMapHeight()
                        ElseIf mpSource = MapSource.mpsGE Then
                            DWidth = DirectCast(tmpObj, TwDownloadGoogleEarth).GetMapWidth()
                            DHeight = DirectCast(tmpObj, TwDownloadGoogleEarth).GetMapHeight()
                        ElseIf mpSource = MapSource.mpsGMAPS Then
                            DWidth = DirectCast(tmpObj, TwDownloadGoogleMaps).GetMapWidth()
                            DHeight = DirectCast(tmpObj, TwDownloadGoogleMaps).GetMapHeight()
                        Else
                            DWidth = tmpObj.GetMapWidth()
                            DHeight = tmpObj.GetMapHeight()
                        End If
                    End If
                    ' The step is the cell width less the overlap share; e.g. Overlap 10 and width
                    ' 200 give a step of 180.
                    curPoint.X = curPoint.X - ((100 - Overlap) / 100) * DWidth
                Loop
                ' The row restarts from BMaxX, the snapped right edge, not from the starting point
                ' of the previous row.
                curPoint.X = BMaxX
                curPoint.Y = curPoint.Y + ((100 - Overlap) / 100) * DHeight
            Loop
            ProgressTelper.Stop()
            trans.Commit()
        End Using
        AppActivate(Core.Application.MainWindow.Text)
    End Sub
    ''' <summary>
    ''' Downloads a single image centred on PicPoint, using a new downloader each time and leaving
    ''' the cached fields untouched. The point is converted from TwEPSG to 4326 and then, for
    ''' WMS-OSM, WMS-SRTM, 2100 WMS hosts and XYZ, on to the code that source expects. Other sources
    ''' get the 4326 point directly.
    ''' </summary>
    Public Sub GetSingleMapImage(ByVal doc As Document, ByVal PicPoint As Point3d, ByVal getScale As Double, ByVal ImagePath As String, ByVal ImagePrefix As String, ByVal OriginalImageName As Boolean, ByVal mpSource As MapSource, ByVal ShowImage As Boolean, ByVal UniformScale As Boolean, ByVal CustomMet As Boolean, ByVal ImageSaveGeoref As Boolean, Optional ByVal Name As String = "", Optional ByVal URL As String = "", Optional ByVal LayerName As String = "", Optional ByVal CurrentView As Boolean = False)
        Dim ImagePoint, EPSG4326 As TwPoint
        Dim ImageFilePath As String = ""
        Dim FileCounter As Long
        Dim bRes As Boolean
        ImagePoint = New TwPoint(PicPoint)
        EPSG4326 = New TwPoint
        EPSG4326 = TwConv.TransformTo(ImagePoint, TwEPSG, 4326).Copy
        If Not ImagePath.EndsWith(IO.Path.DirectorySeparatorChar) Then ImagePath += IO.Path.DirectorySeparatorChar
        If Not OriginalImageName Then
            Dim FTypeS As String
            ' The extension follows the same mapping as in GetMapImages, so numbering matches
            ' files from grid downloads of the same source.
            If mpSource = MapSource.mpsFTP Then
                FTypeS = "jp2"
            ElseIf mpSource = MapSource.mpsMQ Or mpSource = MapSource.mpsMQA Or mpSource = MapSource.mpsOCM Or mpSource = MapSource.mpsOSM Then
                FTypeS = "png"
            Else
                FTypeS = "jpg"
            End If
            FileCounter = CLng(NextFileNameIterator(ImagePath, ImagePrefix, FTypeS, 5))
            ImageFilePath = ImagePath & ImagePrefix & Format(FileCounter, "00000") & "." & FTypeS
        Else
            ImageFilePath = ImagePath
        End If
        If mpSource = MapSource.mpsWMSOSM Then
            Dim dWMSosm As New TwDownloadWMS("OpenStreetMap", "http://" & My.Settings.OsmWmsAddress & "/cached/osm?&", "osm_auto:all", 900913)
            EPSG4326 = TwConv.TransformTo(EPSG4326, 4326, 900913)
            bRes = dWMSosm.GetMapImage(doc.Database, EPSG4326, getScale, ImageFilePath, ShowImage, UniformScale, CustomMet, ImageSaveGeoref)
        ElseIf mpSource = MapSource.mpsWMSSRTM Then
            Dim dWMSsrtm As New TwDownloadWMS("SRTM Hillshade", "http://" & My.Settings.OsmWmsAddress & "/cached/osm?&", "europe_wms:hs_srtm_europa", 900913)
            EPSG4326 = TwConv.TransformTo(EPSG4326, 4326, 900913)
            bRes = dWMSsrtm.GetMapImage(doc.Database, EPSG4326, getScale, ImageFilePath, ShowImage, UniformScale, CustomMet, ImageSaveGeoref)
        ElseIf mpSource = MapSource.mpsWMS Then
            ' The local dWMS hides the cached field of the same name, so this call never reuses or
            ' replaces the cached WMS downloader.
            Dim dWMS As TwDownloadWMS
            If URL.Contains("http://www1.okxe.gr/geoserver/") Or URL.Contains("http://gis.organismosathinas.gr/geoserver/") Or (URL.ToLower.Contains("ktimanet") And Not URL.ToLower.Contains("wmsopen")) Then
                dWMS = New TwDownloadWMS(Name, URL, LayerName, 2100, WmsUserName, WmsPassword)
                ' Only the 2100 hosts get a reprojected point; other WMS URLs receive the 4326
                ' point.
                EPSG4326 = TwConv.TransformTo(EPSG4326, 4326, 2100)
            Else
                dWMS = New TwDownloadWMS(Name, URL, LayerName, WmsUserName, WmsPassword)
            End If
            If WmsAdditional <> "" Then
                dWMS.AdditionalData = WmsAdditional
            End If
            bRes = dWMS.GetMapImage(doc.Database, EPSG4326, getScale, ImageFilePath, ShowImage, UniformScale, CustomMet, ImageSaveGeoref)
        ElseIf mpSource = MapSource.mpsOSM Then
            Dim dOSM As New TwDownloadSMT("http://tile.openstreetmap.org/", "png", 18)
            bRes = dOSM.GetMapImage(doc.Database, EPSG4326, getScale, ImageFilePath, ShowImage, UniformScale, CustomMet, ImageSaveGeoref)
        ElseIf mpSource = MapSource.mpsOCM Then
            Dim dOCM As New TwDownloadSMT("http://a.tile.opencyclemap.org/cycle/", "png", 18)
            bRes = dOCM.GetMapImage(doc.Database, EPSG4326, getScale, ImageFilePath, ShowImage, UniformScale, CustomMet, ImageSaveGeoref)
        ElseIf mpSource = MapSource.mpsMQ Then
            Dim dMQ As New TwDownloadSMT("http://otile1.mqcdn.com/tiles/1.0.0/osm/", "png", 18)
            bRes = dMQ.GetMapImage(doc.Database, EPSG4326, getScale, ImageFilePath, ShowImage, UniformScale, CustomMet, ImageSaveGeoref)
        ElseIf mpSource = MapSource.mpsMQA Then
            Dim dMQA As New TwDownloadSMT("http://oatile1.mqcdn.com/naip/", "png", 11)
            bRes = dMQA.GetMapImage(doc.Database, EPSG4326, getScale, ImageFilePath, ShowImage, UniformScale, CustomMet, ImageSaveGeoref)
        ElseIf mpSource = MapSource.mpsFTP Then
            Dim dFTP As New TwDownloadFTP("ftp://" & My.Settings.OrthoFtpAddress, "guest", "guest", My.Settings.OrthoFtpPort, 400, 300, "2100")
            bRes = dFTP.GetMapImage(doc.Database, EPSG4326, ImageFilePath, ShowImage, UniformScale, CustomMet, ImageSaveGeoref)
        ElseIf mpSource = MapSource.mpsBM Then
            Dim dBM As New TwDownloadBingMaps
            dBM.Style = "Road"
            bRes = dBM.GetMapImage(doc.Database, EPSG4326, getScale, ImageFilePath, ShowImage, UniformScale, ImageSaveGeoref)
        ElseIf mpSource = MapSource.mpsBA Then
            Dim dBA As New TwDownloadBingMaps
            dBA.Style = "Aerial"
            bRes = dBA.GetMapImage(doc.Database, EPSG4326, getScale, ImageFilePath, ShowImage, UniformScale, ImageSaveGeoref)
        ElseIf mpSource = MapSource.mpsGE Then
            Dim dGE As New TwDownloadGoogleEarth
            ' CurrentView applies only to Google Earth, whose GetCurentMapImage takes no point or
            ' scale.
            If CurrentView Then
                bRes = dGE.GetCurentMapImage(doc.Database, ImageFilePath, ShowImage, UniformScale, ImageSaveGeoref)
            Else
                bRes = dGE.GetMapImage(doc.Database, EPSG4326, getScale, ImageFilePath, ShowImage, UniformScale, ImageSaveGeoref)
            End If
        ElseIf mpSource = MapSource.mpsGMAPS Then
            Dim dGM As New TwDownloadGoogleMaps
            bRes = dGM.GetMapImage(doc.Database, EPSG4326, getScale, ImageFilePath, ShowImage, UniformScale, ImageSaveGeoref)
        ElseIf mpSource = MapSource.XYZ Then
            Dim proxyxyz As System.Net.WebProxy = Nothing
            If My.Settings.UserProxyForXYZ Then
                proxyxyz = Factory.WebProxyFactory.Create(My.Settings.ProxyXYZAddress, My.Settings.ProxyXYZPort, My.Settings.ProxyXYZUsername, My.Settings.ProxyXYZPassword)
            End If
            Dim tileLayer = AlaCarteTileFactory.Create(New UrlEntry(LayerName, URL), 18, "", proxyxyz)
            Dim dXYZ = New TwXyz(tileLayer)
            EPSG4326 = TwConv.TransformTo(EPSG4326, 4326, 900913)
            bRes = dXYZ.GetMapImage(doc.Database, EPSG4326, getScale, ImageFilePath, ShowImage, UniformScale, ImageSaveGeoref)
        Else
            ' For an unhandled source bRes stays False, so the failure message below is shown.
            Debugger.Break()
        End If
        ' No transaction is used here, so a failure only shows a message listing coverage,
        ' connection and firewall checks.
        If bRes = False Then
            MsgBox("Παρουσιάστηκε πρόβλημα κατά τη λήψη των screenshot. Ξαναδοκιμάστε αφού βεβαιωθείτε ότι " & vbNewLine & "1. Η πηγή δεδομένων που επιλέξατε παρέχει δεδομένα στην περιοχή (συμβουλευτείτε και το εγχειρίδιο χρήσης)" & vbNewLine & "2. Υπάρχει σύνδεση στο διαδίκτυο" & vbNewLine & "3. Το αντιϊικό ή το τοίχος προστασίας (firewall) που έχετε εγκαταστήσει επιτρέπει την πραγματοποίηση των κλήσεων στο διαδίκτυο", vbInformation)
        End If
        AppActivate(Core.Application.MainWindow.Text)
    End Sub
End Class
