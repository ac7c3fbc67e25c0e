Imports System.Globalization
Imports System.IO
Imports System.Net
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports SydeVex.TopoWebMaps
Imports Xunit

''' <summary>
''' The map server stand-in (stubs/MapServer) on loopback: the HTTP proxy of the tests' web requests, and the
''' orthophoto FTP server, both on free ports.
''' </summary>
Public Class MapServerFixture
    Implements IDisposable

    Public ReadOnly Port, FtpPort As Integer
    Private ReadOnly server As Process

    ''' <summary>
    ''' Port 0 lets the system pick a free port; the listener is stopped right away so that the
    ''' server can bind that port.
    ''' </summary>
    Private Shared Function FreePort() As Integer
        Dim free As New Sockets.TcpListener(IPAddress.Loopback, 0)
        free.Start()
        FreePort = CType(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()
    End Function

    Public Sub New()
        Port = FreePort()
        ' Two separate calls give the HTTP server and the FTP server a port each.
        FtpPort = FreePort()
        Dim exe As String = Path.GetFullPath(Path.Combine(Fixture.BinDir, "..", "..", "..", "..", "stubs", "MapServer", "bin", "Debug", "MapServer.exe"))
        server = Process.Start(New ProcessStartInfo("mono", """" & exe & """ --port " & Port & " --ftp-port " & FtpPort) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Reading the first line of output blocks until the server prints it, so no test starts
        ' before the server is listening.
        Assert.StartsWith("listening", server.StandardOutput.ReadLine())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' As a class fixture, this server is shared by all of WebMapTests' tests and is killed
        ' once, after the last of them.
        server.Kill()
        server.Dispose()
    End Sub
End Class

''' <summary>
''' TwGetMaps' sources (a WMS of the list, one with credentials, OpenCycleMap tiles, the orthophoto FTP, an XYZ
''' template) for a small area, and TwGetAirphotosInfo's footprints: the code behind the licence check.
''' </summary>
Public Class WebMapTests
    Implements IClassFixture(Of MapServerFixture), IDisposable

    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "twm-maps-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Holds the title of every modal form that Closer closed during the test; most tests assert
    ''' that it stays empty.
    ''' </summary>
    Private ReadOnly Dialogs As New List(Of String)
    ''' <summary>
    ''' The timer fires every 200 ms on the UI thread, so it can close a modal dialog that some code
    ''' is waiting on.
    ''' </summary>
    Private ReadOnly Closer As New Timer With {.Interval = 200}

    Public Sub New(server As MapServerFixture)
        Fixture.Init()
        Directory.CreateDirectory(Dir)
        ' User settings are moved to a data folder for this process, separate from the one Init
        ' set.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(Path.GetTempPath(), "twm-maps-data-" & Process.GetCurrentProcess().Id))
        ' Web requests that use the default proxy are sent through the local server, so the real
        ' host names in the tests' URLs are answered on loopback.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & server.Port & "/")
        ' The OSM WMS address and the orthophoto FTP server are pointed at the loopback ports.
        Global.SydeVex.TopoWebMaps.My.MySettings.Default("OsmWmsAddress") = "127.0.0.1:" & server.Port
        Global.SydeVex.TopoWebMaps.My.MySettings.Default("OrthoFtpAddress") = "127.0.0.1"
        Global.SydeVex.TopoWebMaps.My.MySettings.Default("OrthoFtpPort") = CStr(server.FtpPort)
        ' A message or dialog is recorded and closed, so that no test waits on it.
        AddHandler Closer.Tick, Sub()
                                    ' ToList takes a copy first, because setting DialogResult
                                    ' closes a modal form and changes OpenForms during the loop.
                                    For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList()
                                        Dialogs.Add(f.Text)
                                        f.DialogResult = DialogResult.Cancel
                                    Next
                                End Sub
        Closer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stops this instance's timer so that it cannot fire, and close forms, during a later
        ' test.
        Closer.Stop()
        Closer.Dispose()
    End Sub

    ''' <summary>A closed square polyline (side s, centre x,y in the drawing's EPSG:2100) in model space.</summary>
    Private Function AddSquare(x As Double, y As Double, s As Double) As ObjectId
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim ms As BlockTableRecord = tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(db), OpenMode.ForWrite)
            Dim pl As New Polyline()
            ' The vertices run counter-clockwise from the lower-left corner, side s around (x, y).
            pl.AddVertexAt(0, New Point2d(x - s / 2, y - s / 2), 0, 0, 0)
            pl.AddVertexAt(1, New Point2d(x + s / 2, y - s / 2), 0, 0, 0)
            pl.AddVertexAt(2, New Point2d(x + s / 2, y + s / 2), 0, 0, 0)
            pl.AddVertexAt(3, New Point2d(x - s / 2, y + s / 2), 0, 0, 0)
            pl.Closed = True
            Dim id As ObjectId = ms.AppendEntity(pl)
            tr.AddNewlyCreatedDBObject(pl, True)
            tr.Commit()
            Return id
        End Using
    End Function

    ''' <summary>Downloads the images for a square as TwGetMaps does for a chosen polyline; returns the image files.</summary>
    Private Function Download(maps As TwDownloadMaps, source As MapSource, x As Double, y As Double, Optional name As String = "", Optional url As String = "", Optional layer As String = "", Optional scale As Double = 1000, Optional side As Double = 100) As String()
        Dim doc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Dim id As ObjectId = AddSquare(x, y, side)
        ' The polyline is read inside a transaction that is committed after GetMapImages, so the
        ' images it inserts are kept.
        Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
            Dim pl As Polyline = tr.GetObject(id, OpenMode.ForRead)
            maps.GetMapImages(doc, pl, scale, Dir, "Img", False, source, True, False, False, 10, True, name, url, layer, -1)
            tr.Commit()
        End Using
        ' Keeps only the files whose extension WorldFileExtension maps, sorted by name so that the
        ' order is the same from run to run.
        Return Directory.GetFiles(Dir).Where(Function(f) WorldFileExtension(Path.GetExtension(f)) IsNot Nothing).OrderBy(Function(f) f).ToArray()
    End Function

    ''' <summary>The drawing's raster images: their files and extents.</summary>
    Private Function Inserted() As List(Of Tuple(Of String, Extents3d))
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim list As New List(Of Tuple(Of String, Extents3d))
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim ms As BlockTableRecord = tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(db), OpenMode.ForRead)
            For Each id As ObjectId In ms
                Dim img = TryCast(tr.GetObject(id, OpenMode.ForRead), RasterImage)
                ' For each raster image, records the source file of its definition and the image's
                ' extents in the drawing.
                If img IsNot Nothing Then list.Add(Tuple.Create(CType(tr.GetObject(img.ImageDefId, OpenMode.ForRead), RasterImageDef).SourceFileName, img.GeometricExtents))
            Next
            tr.Commit()
        End Using
        Return list
    End Function

    ''' <summary>
    ''' Each image opens with the expected pixel size and has a world file; together the images' world-file
    ''' boxes cover the square's corners. Returns the boxes (min x, min y, max x, max y).
    ''' </summary>
    Private Function CheckImagesAndWorldFiles(files As String(), width As Integer, height As Integer, x As Double, y As Double, Optional side As Double = 100) As List(Of Double())
        Assert.NotEmpty(files)
        Dim boxes As New List(Of Double())
        For Each f As String In files
            Using img As Image = Image.FromFile(f)
                Assert.Equal(New Size(width, height), img.Size)
            End Using
            Dim w As Double() = File.ReadAllLines(Path.ChangeExtension(f, WorldFileExtension(Path.GetExtension(f)))).Select(Function(v) Double.Parse(v, CultureInfo.InvariantCulture)).ToArray()
            Assert.Equal(6, w.Length)
            Assert.True(w(0) > 0 And w(3) < 0)
            ' The box is built from the world file: left = centre x − pixel/2, bottom = centre y +
            ' (negative) height × (rows − 0.5). For a 4 × 2 image at 1 m with centre (1000.5,
            ' 2001.5), that gives (1000, 2000) to (1004, 2002).
            boxes.Add({w(4) - w(0) / 2, w(5) + w(3) * (height - 0.5), w(4) + w(0) * (width - 0.5), w(5) - w(3) / 2})
        Next
        Dim h As Double = side / 2
        ' Each corner of the square must lie in some image's box; with side 0, all four corners
        ' are the centre point itself.
        For Each c As Double() In New Double()() {New Double() {x - h, y - h}, New Double() {x + h, y - h}, New Double() {x + h, y + h}, New Double() {x - h, y + h}}
            Assert.Contains(boxes, Function(b) b(0) <= c(0) And c(0) <= b(2) And b(1) <= c(1) And c(1) <= b(3))
        Next
        ' Each downloaded file must also have been inserted into the drawing, which holds only
        ' this test's images.
        Assert.Equal(files.Length, Inserted().Count)
        Assert.Empty(Dialogs)
        Return boxes
    End Function

    <Fact>
    Public Sub WmsOfTheListGivesImagesWithWorldFiles()
        ' The map comes from the listed WMS at 1:1000 and must arrive as 1294 × 909 pixels.
        Dim files = Download(New TwDownloadMaps, MapSource.mpsWMS, 476200, 4204100, "EKXA", "http://gis.ktimanet.gr/wms/wmsopen/wmsserver.aspx", "KTBASEMAP")
        Dim boxes = CheckImagesAndWorldFiles(files, 1294, 909, 476200, 4204100)
        ' The map is 0.002° wide at 1:1000 (about 176 m here).
        Assert.InRange(boxes(0)(2) - boxes(0)(0), 170, 180)
    End Sub

    <Fact>
    Public Sub WmsWithCredentialsAsksForTheChosenLayer()
        ' Credentials and extra request parameters are set on the downloader before it is passed
        ' in.
        Dim maps As New TwDownloadMaps With {.WmsUserName = "surveyor", .WmsPassword = "secret", .WmsAdditional = "TRANSPARENT=FALSE"}
        Dim files = Download(maps, MapSource.mpsWMS, 476200, 4204100, "Secure", "http://wms.example.com/secure/wms?", "secure:topo")
        CheckImagesAndWorldFiles(files, 1294, 909, 476200, 4204100)
    End Sub

    <Fact>
    Public Sub OpenCycleMapTilesWithWorldFiles()
        Dim files = Download(New TwDownloadMaps, MapSource.mpsOCM, 476200, 4204100)
        Assert.All(files, Sub(f) Assert.EndsWith(".png", f))
        ' The tiles are downloaded at their own size, 256 × 256, each with its world file.
        CheckImagesAndWorldFiles(files, 256, 256, 476200, 4204100)
    End Sub

    <Fact>
    Public Sub PointTileKeepsItsOriginalName()
        Dim doc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument
        Call New TwDownloadMaps().GetSingleMapImage(doc, New Point3d(476200, 4204100, 0), 1000, Dir, "Img", True, MapSource.mpsOCM, True, False, False, True)
        Dim tile As String = Assert.Single(Directory.GetFiles(Dir, "*.png"))
        ' The tile keeps its name of zoom, x and y, with zoom 17 here.
        Assert.Matches("^17_\d+_\d+\.png$", Path.GetFileName(tile))
        ' Side 0 checks only that the point itself falls inside the tile.
        CheckImagesAndWorldFiles({tile}, 256, 256, 476200, 4204100, 0)
    End Sub

    <Fact>
    Public Sub XyzTemplateTilesComposedWithWorldFiles()
        ' At 1:5000 a map is about 870 m wide, so a 600 m square takes a few images and no "so many images?" prompt.
        Dim files = Download(New TwDownloadMaps, MapSource.XYZ, 476200, 4204100, "", "http://tile.openstreetmap.org/{z}/{x}/{y}.png", "OpenStreetMap", 5000, 600)
        Assert.InRange(files.Length, 1, 4)
        CheckImagesAndWorldFiles(files, 1294, 909, 476200, 4204100, 600)
    End Sub

    <Fact>
    Public Sub OrthophotosKeepTheirTileSizeOnAReusedDownloader()
        Dim maps As New TwDownloadMaps
        ' Only a 2000 x 1500 m photo covers this square; the next square has 400 x 300 m photos.
        Download(maps, MapSource.mpsFTP, 470500, 4200700)
        ' The drawing holds only the one coarse photo, 2000 m wide.
        Dim coarse = Inserted()
        Assert.Single(coarse)
        Assert.Equal(2000, coarse(0).Item2.MaxPoint.X - coarse(0).Item2.MinPoint.X, 3)
        Download(maps, MapSource.mpsFTP, 476200, 4204100)
        ' Skip(1) leaves out the coarse photo from the first download, so only the second
        ' download's photos are checked.
        Dim fine = Inserted().Skip(1).ToList()
        Assert.NotEmpty(fine)
        For Each i In fine
            Assert.EndsWith(".jp2", i.Item1)
            Assert.Equal(400, i.Item2.MaxPoint.X - i.Item2.MinPoint.X, 3)
            Assert.Equal(300, i.Item2.MaxPoint.Y - i.Item2.MinPoint.Y, 3)
            ' A remainder of 0 means each fine photo starts on a 400 m grid line in x.
            Assert.Equal(0, Math.IEEERemainder(i.Item2.MinPoint.X, 400), 3)
        Next
        ' These are opposite corners of the 100 m square around (476200, 4204100).
        For Each c As Double() In New Double()() {New Double() {476150, 4204050}, New Double() {476250, 4204150}}
            Assert.Contains(fine, Function(i) i.Item2.MinPoint.X <= c(0) And c(0) <= i.Item2.MaxPoint.X And i.Item2.MinPoint.Y <= c(1) And c(1) <= i.Item2.MaxPoint.Y)
        Next
        Assert.Empty(Dialogs)
    End Sub

    <Fact>
    Public Sub CapabilitiesFillTheLayerTreeAndOnlyXyzNeedsItsRow()
        ' Split at ';', the "Secure" line has 5 fields (the last one empty), while the "Broken"
        ' line has only 3.
        File.WriteAllText(GetCDir() & "\wmslist.txt", "EKXA; http://gis.ktimanet.gr/wms/wmsopen/wmsserver.aspx" & vbCrLf & "Secure;http://wms.example.com/secure/wms?;surveyor;secret;" & vbCrLf & "Broken;http://wms.example.com/broken;surveyor" & vbCrLf)
        Dim xyz As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "TopoWebMaps", "templateTilesFolder.txt")
        Directory.CreateDirectory(Path.GetDirectoryName(xyz))
        ' An empty template file leaves the form with no XYZ row.
        File.WriteAllText(xyz, "")
        ' The service setting is cleared before the form opens.
        Global.SydeVex.TopoWebMaps.My.MySettings.Default.cWmsService = ""
        Using frm As New frmDownloadMapSettings
            frm.Show()
            ' A line of neither 2 nor 5 fields is left out of the list as well as the dictionary.
            Assert.Equal({"EKXA", "Secure"}, frm.cmbWMS.Items.Cast(Of String))
            Dim root As TreeNode = Assert.Single(frm.trvWMSLayers.Nodes.Cast(Of TreeNode))
            ' The layer tree comes from the local server's capabilities: one root, with one node
            ' per layer whose Tag holds the layer name.
            Assert.Equal("ΕΚΧΑ", root.Text)
            Assert.Equal({"Ορθοφωτογραφίες ΕΚΧΑ", "Όρια γεωτεμαχίων"}, root.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Assert.Equal({"KTBASEMAP", "KTPARCELS"}, root.Nodes.Cast(Of TreeNode).Select(Function(n) CStr(n.Tag)))
            frm.cmbWMS.SelectedItem = "Secure"
            ' Choosing another server reloads the tree with that server's layer.
            Assert.Equal("secure:topo", CStr(Assert.Single(frm.trvWMSLayers.Nodes(0).Nodes.Cast(Of TreeNode)).Tag))
            ' No XYZ row: a WMS download is still let through.
            frm.ImagePath = Dir
            frm.mnuSelectPoint.PerformClick()
            ' The menu item closes the form with OK, point selection on and WMS as the source.
            Assert.Equal(DialogResult.OK, frm.DialogResult)
            Assert.True(frm.SelectPoint)
            Assert.Equal(MapSource.mpsWMS, frm.MapSource)
        End Using
        Assert.Empty(Dialogs)
        ' A missing server list is rebuilt with the default server.
        File.Delete(GetCDir() & "\wmslist.txt")
        Using frm As New frmDownloadMapSettings
            frm.Show()
            Assert.Equal({"EKXA"}, frm.cmbWMS.Items.Cast(Of String))
            frm.Close()
        End Using
        ' Rebuilding the missing list shows exactly one dialog, which Closer records and closes.
        Assert.Single(Dialogs)
        Assert.Contains("EKXA", File.ReadAllText(GetCDir() & "\wmslist.txt"))
    End Sub

    <Fact>
    Public Sub GoogleEarthViewOutlinesTheArea()
        ' The viewer stand-in's first view: Athens (37.9838 N, 23.7275 E) from 1500 m.
        Dim ge As New TwDownloadGoogleEarth
        ' The viewer's first view is at a known place and height, so its outline can be checked
        ' against fixed numbers.
        Assert.True(ge.IsValid)
        Dim outline As Polyline = ge.GetMapBoundary()
        Dim centre As TwPoint = TwConv.TransformTo(New TwPoint(23.7275, 37.9838), "4326", "2100")
        Assert.True(outline.Closed)
        Assert.Equal(4, outline.NumberOfVertices)
        ' Vertices 0 and 2 are opposite corners, and the view's centre lies between them on both
        ' axes.
        Assert.True(outline.GetPoint2dAt(0).X < centre.X And centre.X < outline.GetPoint2dAt(2).X)
        Assert.True(outline.GetPoint2dAt(0).Y < centre.Y And centre.Y < outline.GetPoint2dAt(2).Y)
        ' 60° of view: the width on the ground is about 2 × 1500 × tan 30°.
        Assert.InRange(outline.GetPoint2dAt(3).X - outline.GetPoint2dAt(0).X, 1700, 1780)
    End Sub

    <Fact>
    Public Sub FeatureInfoGivesTheAirPhotoFootprints()
        ' The GetFeatureInfo request TwGetAirphotosInfo makes for a point in EPSG:2100.
        Dim p As New TwPoint(476200, 4204100)
        Dim gml As String = Path.Combine(Dir, "info.gml")
        ' The bounding box is a 1 m square starting at the point, and pixel (1, 1) of the 5 × 5
        ' image is the place queried.
        Call New WebClient().DownloadFile("http://www1.okxe.gr/geoserver/wms/?request=GetFeatureInfo&service=WMS&version=1.3&layers=okxeairph&styles=&srs=EPSG%3A2100&format=image%2Fpng&bbox=" & p.X & "%2C" & p.Y & "%2C" & p.X + 1 & "%2C" & p.Y + 1 & "&width=5&height=5&query_layers=okxeairph&info_format=application%2Fvnd.ogc.gml&feature_count=200&x=1&y=1&exceptions=application%2Fvnd.ogc.se_xml", gml)

        Dim photos As SortedList(Of String, Point3dCollection) = New TwKmlUtils.TwKmlUtils(2100).GetGmlAirphotos(gml)

        ' Keyed by flight date; a second photo of a date gets a trailing space.
        Assert.Equal({"1945-06-20", "1960-07-02", "1960-07-02 "}, photos.Keys)
        Dim outline As Point3dCollection = photos("1945-06-20")
        Assert.Equal(5, outline.Count)
        ' The outline has five points; the first and third are opposite corners, 5000 m apart on
        ' both axes.
        Assert.True(outline(0).DistanceTo(New Point3d(474000, 4202000, 0)) < 0.001)
        Assert.True(outline(2).DistanceTo(New Point3d(479000, 4207000, 0)) < 0.001)
    End Sub
End Class
