Imports System.IO
Imports System.Reflection
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Application = Autodesk.AutoCAD.ApplicationServices.Application
Imports DotNetMatrix
Imports Sydevex.LiveLockerClient.AppCode
Imports Sydevex.LiveLockerClient.AppCode.Components
Imports Sydevex.Maps.Transforms
Imports AngleForm = Sydevex.Maps.Transforms.GeographicCoordinate.GeographicCoordinateType

''' <summary>
''' Shared state and helpers of the commands: the converter and the drawing's systems, the licence
''' gate, angles and names, the checks that a point lies in Greece, the affine fit, web-map URLs,
''' image insertion and world files.
''' </summary>
Public Module modAssist

    ''' <summary>The shared converter, created by the commands on first use.</summary>
    Public TwConv As CoordConvert.TwCoordConvert
    ''' <summary>The drawing's current system: an EPSG code as text, or a Hatt sheet name.</summary>
    Public TwEPSG As String = My.Settings.EPSG
    ''' <summary>The destination system of the point-info palette and TwTransformSRS; "" until chosen.</summary>
    Public TwToEPSG As String = ""
    ''' <summary>Longitude of the Athens meridian (23°42'58.815") in decimal degrees.</summary>
    Public Const BesselL0 As Double = 23.7163375
    ''' <summary>Drawing units under which two points count as one.</summary>
    Public Const toler As Double = 0.001

    ' Web-map view height at zoom 0; the view height halves per zoom level (TwGetMapPos).
    Private Const ViewSizeAtZoom0 As Double = 160120694
    ' The application's number and version at the licence service.
    Private Const LockerAppId As Integer = 8
    Private Const LockerAppVersion As Integer = 1

    Public Structure Degree
        Public Deg As Integer
        Public Min As Integer
        Public Sec As Double
    End Structure

#Region "Licence"
    Private m_Locker As Locker
    Private m_Unlocked As Boolean

    ''' <summary>
    ''' The licence client, for this program's serial number and VAT id (My.Settings.lckSN,
    ''' lckVatId); the licence form's EULA button opens Help/EULA.pdf beside the manual.
    ''' </summary>
    Public ReadOnly Property MyLocker As Locker
        Get
            If m_Locker Is Nothing Then
                Dim trial As New TrialConfiguration(New SmptpConfiguration("", "", "", 0, "", ""), 0, 0)
                m_Locker = New Locker(New ApplicationInfo(LockerAppId, LockerAppVersion), New Vat(My.Settings.lckVatId),
                                      New SerialNumber(My.Settings.lckSN), trial, GetType(modAssist).Assembly,
                                      Path.GetFullPath(Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "..", "Help", "EULA.pdf")))
            End If
            Return m_Locker
        End Get
    End Property

    ''' <summary>
    ''' Carries the settings over from an earlier version once, then asks the licence client to
    ''' unlock the program. False means the command must stop.
    ''' </summary>
    Public Function CheckLicenseAndUpdate() As Boolean
        If My.Settings.MustUpgrade Then
            ' Takes over the values an earlier version saved.
            My.Settings.Upgrade()
            My.Settings.MustUpgrade = False
            My.Settings.Save()
        End If
        If m_Unlocked Then Return True
        Try
            m_Unlocked = MyLocker.UnlockApplication()
        Catch ex As Exception
            MsgBox("Δεν ήταν δυνατός ο έλεγχος της άδειας χρήσης: " & ex.Message, MsgBoxStyle.Exclamation)
            m_Unlocked = False
        End Try
        If m_Unlocked AndAlso MyLocker.Info IsNot Nothing Then
            ' The user may have entered another serial number or VAT id in the licence form.
            My.Settings.lckSN = MyLocker.Info.Sn
            My.Settings.lckVatId = MyLocker.Info.VatId
            My.Settings.Save()
        End If
        Return m_Unlocked
    End Function
#End Region

#Region "Files and help"
    ''' <summary>The user's data folder (SRID.csv, wmslist.txt, BMDownload.htm), as TwLoad fills it.</summary>
    Public Function GetCDir() As String
        Return System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TopoWebMaps"
    End Function

    ''' <summary>Opens the manual at the given page.</summary>
    Public Sub ShowHelpPage(page As Integer)
        Dim pathname As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "..", "Help", "manual.pdf"))
        If Not File.Exists(pathname) Then
            MessageBox.Show("Το αρχείο δεν βρήθηκε", "manual.pdf", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        OpenDocument(New Uri(pathname).AbsoluteUri & "#page=" & page.ToString(CultureInfo.InvariantCulture))
    End Sub

    ''' <summary>
    ''' Opens a file or URL with the desktop's program for it (shell execute). Mono's shell execute
    ''' cannot reach the desktop's opener, so there it is called directly (xdg-open).
    ''' </summary>
    Public Sub OpenDocument(target As String)
        Try
            Process.Start(target)
        Catch ex As System.ComponentModel.Win32Exception When Type.GetType("Mono.Runtime") IsNot Nothing
            Process.Start(New ProcessStartInfo("xdg-open", """" & target & """") With {.UseShellExecute = False})
        End Try
    End Sub

    ''' <summary>The first free counter n (from 1) for the file prefix &amp; n (digits wide) &amp; "." &amp; ext in the folder.</summary>
    Public Function NextFileNameIterator(folder As String, prefix As String, ext As String, digits As Integer) As Long
        Dim n As Long = 1
        Dim fmt As New String("0"c, digits)
        While File.Exists(Path.Combine(folder, prefix & n.ToString(fmt) & "." & ext.TrimStart("."c)))
            n += 1
        End While
        Return n
    End Function

    ''' <summary>Gives the keyboard focus to the window with this handle.</summary>
    Public Sub SetFocus(hWnd As IntPtr)
        Dim ctl As Control = Control.FromHandle(hWnd)
        If ctl IsNot Nothing Then ctl.Focus()
    End Sub
#End Region

#Region "Angles and names"
    ''' <summary>Radians from decimal degrees, or from packed DD.MMSS when isDecimal is False.</summary>
    Public Function DegToRad(value As Double, isDecimal As Boolean) As Double
        Return New GeographicCoordinate(value, If(isDecimal, AngleForm.DDdddddddddd, AngleForm.DDMMSSssssss)).Value
    End Function

    ''' <summary>Decimal degrees from radians, or packed DD.MMSS when isDecimal is False.</summary>
    Public Function RadToDeg(value As Double, isDecimal As Boolean) As Double
        Return New GeographicCoordinate(value).GetValue(If(isDecimal, AngleForm.DDdddddddddd, AngleForm.DDMMSSssssss))
    End Function

    Public Function Degree2Double(d As Degree) As Double
        Dim v As Double = Math.Abs(d.Deg) + d.Min / 60.0 + d.Sec / 3600.0
        Return If(d.Deg < 0, -v, v)
    End Function

    ''' <summary>The sum of two angles in radians, brought into [0, 2π).</summary>
    Public Function AddAngle(a As Double, b As Double) As Double
        Dim s As Double = (a + b) Mod (2 * Math.PI)
        If s < 0 Then s += 2 * Math.PI
        If s >= 2 * Math.PI Then s = 0
        Return s
    End Function

    ''' <summary>
    ''' Names for n vertices, plus one more equal to the first (the ring closes). Numbers are
    ''' numPrefix followed by numStart, numStart+1, ... (as wide as numStart is written); letters
    ''' are taken in turn from the letters text, with a round number after the first round.
    ''' </summary>
    Public Function CreateNames(n As Integer, useNumbers As Boolean, numPrefix As String, numStart As String, letters As String) As String()
        Dim names(n) As String
        Dim start As Long = 1
        If IsNumeric(numStart) Then start = CLng(numStart)
        Dim fmt As New String("0"c, Math.Max(1, Trim(numStart).Length))
        Dim chars As String = If(letters, "").Replace(",", "").Replace(" ", "")
        If chars = "" Then chars = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        For i As Integer = 0 To n - 1
            If useNumbers Then
                names(i) = numPrefix & (start + i).ToString(fmt)
            Else
                names(i) = chars(i Mod chars.Length) & If(i >= chars.Length, CStr(i \ chars.Length), "")
            End If
        Next
        names(n) = If(n > 0, names(0), "")
        Return names
    End Function
#End Region

#Region "Plane geometry"
    ''' <summary>The point read in one system, in another (through TwConv).</summary>
    <System.Runtime.CompilerServices.Extension>
    Public Function TransformTo(p As TwPoint, fromEPSGorFX As String, toEPSGorFX As String) As TwPoint
        If TwConv Is Nothing Then TwConv = New CoordConvert.TwCoordConvert
        Return TwConv.TransformTo(p, fromEPSGorFX, toEPSGorFX)
    End Function

    Public Function Distance(a As TwPoint, b As TwPoint) As Double
        Return a.Distance(b)
    End Function

    ''' <summary>The point where two segments meet (ends included), or Nothing.</summary>
    Public Function Intersection(a As TwLine, b As TwLine) As TwPoint
        Dim dax As Double = a.p2.X - a.p1.X, day As Double = a.p2.Y - a.p1.Y
        Dim dbx As Double = b.p2.X - b.p1.X, dby As Double = b.p2.Y - b.p1.Y
        Dim den As Double = dax * dby - day * dbx
        If Math.Abs(den) < 1.0E-20 Then Return Nothing
        Dim t As Double = ((b.p1.X - a.p1.X) * dby - (b.p1.Y - a.p1.Y) * dbx) / den
        Dim u As Double = ((b.p1.X - a.p1.X) * day - (b.p1.Y - a.p1.Y) * dax) / den
        Const eps As Double = 0.000000001
        If t < -eps Or t > 1 + eps Or u < -eps Or u > 1 + eps Then Return Nothing
        Return New TwPoint(a.p1.X + t * dax, a.p1.Y + t * day, a.p1.Z + t * (a.p2.Z - a.p1.Z))
    End Function

    ''' <summary>Whether the point lies on the segment.</summary>
    Public Function IntersectionPoinLine(l As TwLine, p As TwPoint) As Boolean
        Dim len As Double = l.Length
        If len = 0 Then Return Distance(l.p1, p) < 0.00000001
        Dim cross As Double = (l.p2.X - l.p1.X) * (p.Y - l.p1.Y) - (l.p2.Y - l.p1.Y) * (p.X - l.p1.X)
        If Math.Abs(cross) / len > 0.00000001 Then Return False
        Dim dot As Double = (p.X - l.p1.X) * (l.p2.X - l.p1.X) + (p.Y - l.p1.Y) * (l.p2.Y - l.p1.Y)
        Return dot >= -0.00000001 * len And dot <= len * len + 0.00000001 * len
    End Function

    ''' <summary>
    ''' Least-squares affine fit (exact for three pairs): a 3×2 matrix m with
    ''' x' = m(0,0)x + m(1,0)y + m(2,0) and y' = m(0,1)x + m(1,1)y + m(2,1).
    ''' </summary>
    Public Function Affine(src() As TwPoint, dst() As TwPoint) As GeneralMatrix
        Dim n As Integer = src.Length
        If n < 3 Or dst.Length <> n Then Throw New ArgumentException("Απαιτούνται τουλάχιστον τρία ζεύγη σημείων")
        Dim A As New GeneralMatrix(n, 3)
        Dim B As New GeneralMatrix(n, 2)
        ' Source coordinates are taken from the first source point, so that map coordinates in the
        ' millions keep their precision in the normal equations; the shift is put back at the end.
        Dim x0 As Double = src(0).X, y0 As Double = src(0).Y
        For i As Integer = 0 To n - 1
            A.SetElement(i, 0, src(i).X - x0)
            A.SetElement(i, 1, src(i).Y - y0)
            A.SetElement(i, 2, 1.0)
            B.SetElement(i, 0, dst(i).X)
            B.SetElement(i, 1, dst(i).Y)
        Next
        Dim At As GeneralMatrix = A.Transpose
        Dim m As GeneralMatrix = At.Multiply(A).Inverse.Multiply(At.Multiply(B))
        For k As Integer = 0 To 1
            m.SetElement(2, k, m.GetElement(2, k) - m.GetElement(0, k) * x0 - m.GetElement(1, k) * y0)
        Next
        Return m
    End Function
#End Region

#Region "Greece"
    ' Greece and its seas in WGS84 longitude / latitude.
    Private Const GreeceMinLon As Double = 19.0, GreeceMaxLon As Double = 30.0
    Private Const GreeceMinLat As Double = 34.0, GreeceMaxLat As Double = 42.0

    ''' <summary>Whether the point, read in the given system, falls in Greece.</summary>
    Public Function CheckPointInGreece(p As TwPoint, epsg As String) As Boolean
        Try
            Dim g As TwPoint = TransformTo(p, epsg, "4326")
            Return g.X >= GreeceMinLon And g.X <= GreeceMaxLon And g.Y >= GreeceMinLat And g.Y <= GreeceMaxLat
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Whether every vertex of the polyline falls in Greece in the drawing's system.</summary>
    Public Function CheckPolyInGreece(pl As Polyline) As Boolean
        For i As Integer = 0 To pl.NumberOfVertices - 1
            If Not CheckPointInGreece(New TwPoint(pl.GetPoint2dAt(i)), TwEPSG) Then Return False
        Next
        Return True
    End Function

    ''' <summary>Whether the extents of the selection fall in Greece in the drawing's system.</summary>
    Public Function CheckSSInGreece(ss As SelectionSet) As Boolean
        Dim ext As Extents3d
        If Not SelectionExtents(ss, ext) Then Return False
        Return CheckPointInGreece(New TwPoint(ext.MinPoint), TwEPSG) And CheckPointInGreece(New TwPoint(ext.MaxPoint), TwEPSG)
    End Function

    ''' <summary>False when the extents of some selected entity cannot be computed.</summary>
    Public Function CheckSSExtents(ss As SelectionSet) As Boolean
        Dim ext As Extents3d
        Return SelectionExtents(ss, ext)
    End Function

    Private Function SelectionExtents(ss As SelectionSet, ByRef ext As Extents3d) As Boolean
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim first As Boolean = True
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            For Each id As ObjectId In ss.GetObjectIds()
                Try
                    Dim e As Extents3d = CType(tr.GetObject(id, OpenMode.ForRead), Entity).GeometricExtents
                    If first Then
                        ext = e
                        first = False
                    Else
                        ext.AddExtents(e)
                    End If
                Catch ex As Exception
                    tr.Commit()
                    Return False
                End Try
            Next
            tr.Commit()
        End Using
        Return Not first
    End Function
#End Region

#Region "Drawing state"
    Public Function GetCurrentLayer() As String
        Return CurrentRecordName(HostApplicationServices.WorkingDatabase.Clayer)
    End Function

    ''' <summary>Makes the layer current, adding it first when the drawing lacks it.</summary>
    Public Sub SetCurrentLayer(name As String)
        Dim db As Database = HostApplicationServices.WorkingDatabase
        SetCurrentRecord(db.LayerTableId, name, Function() New LayerTableRecord(), Sub(id) db.Clayer = id)
    End Sub

    Public Function GetCurrentStyle() As String
        Return CurrentRecordName(HostApplicationServices.WorkingDatabase.Textstyle)
    End Function

    ''' <summary>Makes the text style current, adding it first when the drawing lacks it.</summary>
    Public Sub SetCurrentStyle(name As String)
        Dim db As Database = HostApplicationServices.WorkingDatabase
        SetCurrentRecord(db.TextStyleTableId, name, Function() New TextStyleTableRecord(), Sub(id) db.Textstyle = id)
    End Sub

    Private Function CurrentRecordName(id As ObjectId) As String
        Using tr As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
            Dim name As String = CType(tr.GetObject(id, OpenMode.ForRead), SymbolTableRecord).Name
            tr.Commit()
            Return name
        End Using
    End Function

    ''' <summary>Finds (or adds) the named record of a symbol table and makes it current.</summary>
    Private Sub SetCurrentRecord(tableId As ObjectId, name As String, newRecord As Func(Of SymbolTableRecord), makeCurrent As Action(Of ObjectId))
        If String.IsNullOrEmpty(name) Then Exit Sub
        Using tr As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
            Dim table As SymbolTable = tr.GetObject(tableId, OpenMode.ForRead)
            Dim id As ObjectId
            If table.Has(name) Then
                id = table(name)
            Else
                table.UpgradeOpen()
                Dim rec As SymbolTableRecord = newRecord()
                rec.Name = name
                id = table.Add(rec)
                tr.AddNewlyCreatedDBObject(rec, True)
            End If
            makeCurrent(id)
            tr.Commit()
        End Using
    End Sub

    ''' <summary>Erases the selected entities, inside the caller's transaction.</summary>
    Public Sub DeleteSelection(ss As SelectionSet)
        Dim tr As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.TopTransaction
        For Each id As ObjectId In ss.GetObjectIds()
            CType(tr.GetObject(id, OpenMode.ForWrite), Entity).Erase()
        Next
    End Sub

    ''' <summary>The vertices of an LW polyline as x0, y0, x1, y1, ...</summary>
    Public Function PolylineToCoordinates(pl As Polyline) As Double()
        Dim c(2 * pl.NumberOfVertices - 1) As Double
        For i As Integer = 0 To pl.NumberOfVertices - 1
            Dim p As Point2d = pl.GetPoint2dAt(i)
            c(2 * i) = p.X
            c(2 * i + 1) = p.Y
        Next
        Return c
    End Function

    ''' <summary>
    ''' The points of a curve: the vertices of lines and polylines, arcs and circles in chords no
    ''' farther than My.Settings.ArcThreshold from the curve, splines by their fit points. Z is 0
    ''' unless readZ.
    ''' </summary>
    Public Function p3DCollection(ent As Entity, readZ As Boolean) As Point3dCollection
        Dim pts As New Point3dCollection
        If TypeOf ent Is Line Then
            Dim l As Line = ent
            pts.Add(l.StartPoint)
            pts.Add(l.EndPoint)
        ElseIf TypeOf ent Is Polyline Then
            Dim pl As Polyline = ent
            For i As Integer = 0 To pl.NumberOfVertices - 1
                pts.Add(pl.GetPoint3dAt(i))
            Next
            If pl.Closed And pl.NumberOfVertices > 0 Then pts.Add(pl.GetPoint3dAt(0))
        ElseIf TypeOf ent Is Circle Then
            Dim c As Circle = ent
            AddArcPoints(pts, c.Center, c.Radius, 0, 2 * Math.PI)
        ElseIf TypeOf ent Is Arc Then
            Dim a As Arc = ent
            Dim sweep As Double = a.EndAngle - a.StartAngle
            If sweep <= 0 Then sweep += 2 * Math.PI
            AddArcPoints(pts, a.Center, a.Radius, a.StartAngle, sweep)
        ElseIf TypeOf ent Is Polyline2d Then
            For Each vId As ObjectId In CType(ent, Polyline2d)
                pts.Add(CType(vId.GetObject(OpenMode.ForRead), Vertex2d).Position)
            Next
        ElseIf TypeOf ent Is Polyline3d Then
            For Each vId As ObjectId In CType(ent, Polyline3d)
                pts.Add(CType(vId.GetObject(OpenMode.ForRead), PolylineVertex3d).Position)
            Next
        ElseIf TypeOf ent Is Spline Then
            Dim sp As Spline = ent
            For i As Integer = 0 To sp.NumFitPoints - 1
                pts.Add(sp.GetFitPointAt(i))
            Next
        End If
        If Not readZ Then
            Dim flat As New Point3dCollection
            For Each p As Point3d In pts
                flat.Add(New Point3d(p.X, p.Y, 0))
            Next
            Return flat
        End If
        Return pts
    End Function

    Private Sub AddArcPoints(pts As Point3dCollection, center As Point3d, radius As Double, startAngle As Double, sweep As Double)
        Dim t As Double = Math.Max(My.Settings.ArcThreshold, 0.0000001)
        Dim stepAngle As Double = If(t >= radius, Math.PI / 2, 2 * Math.Acos(1 - t / radius))
        Dim n As Integer = Math.Max(CInt(Math.Ceiling(sweep / stepAngle)), 4)
        For i As Integer = 0 To n
            Dim a As Double = startAngle + sweep * i / n
            pts.Add(New Point3d(center.X + radius * Math.Cos(a), center.Y + radius * Math.Sin(a), center.Z))
        Next
    End Sub
#End Region

#Region "View"
    ''' <summary>The web-map zoom level whose view height is nearest the current view's.</summary>
    Public Function GetViewZoom() As Integer
        Dim view As ViewTableRecord = Application.DocumentManager.MdiActiveDocument.Editor.GetCurrentView()
        If view.Height <= 0 Then Return 0
        Return Math.Max(0, Math.Min(21, CInt(Math.Round(Math.Log(ViewSizeAtZoom0 / view.Height, 2)))))
    End Function

    ''' <summary>
    ''' The scale denominator of the current view: its height in drawing units (metres) over the
    ''' height of the drawing window on the screen (96 pixels per inch).
    ''' </summary>
    Public Function GetViewScale() As Double
        Dim view As ViewTableRecord = Application.DocumentManager.MdiActiveDocument.Editor.GetCurrentView()
        Dim screen As Point2d = CType(Application.GetSystemVariable("SCREENSIZE"), Point2d)
        Return view.Height / (screen.Y * 0.0254 / 96.0)
    End Function

    ''' <summary>Draws a temporary vector on the drawing window (gone at the next regen).</summary>
    Public Sub GrDraw(fromPoint As Double(), toPoint As Double(), color As Integer, highlight As Integer)
        Application.DocumentManager.MdiActiveDocument.Editor.DrawVector(New Point3d(fromPoint), New Point3d(toPoint), color, highlight <> 0)
    End Sub

    ''' <summary>
    ''' Reads the place and zoom out of a web-map URL (Google, Bing, OpenStreetMap, Yahoo,
    ''' Wikimapia, e-Poleodomia): p gets X = longitude and Y = latitude (WGS84). Throws when the
    ''' URL holds no place.
    ''' </summary>
    Public Sub GetUrlPointAndZoom(url As String, p As TwPoint, ByRef zoom As Integer)
        If String.IsNullOrEmpty(url) Then Throw New ArgumentException("Κενό URL")
        Const num As String = "(-?\d+(?:\.\d+)?)"
        Dim lat, lon As String
        Dim z As String = Nothing
        Dim m As Match = Regex.Match(url, "@" & num & "," & num & ",(\d+(?:\.\d+)?)z")
        Dim osm As Match = Regex.Match(url, "#map=(\d+)/" & num & "/" & num)
        Dim poleo As Match = Regex.Match(url, "#/" & num & "/" & num & "/(\d+)")
        If m.Success Then
            lat = m.Groups(1).Value : lon = m.Groups(2).Value : z = m.Groups(3).Value
        ElseIf osm.Success Then
            z = osm.Groups(1).Value : lat = osm.Groups(2).Value : lon = osm.Groups(3).Value
        ElseIf poleo.Success Then
            lon = poleo.Groups(1).Value : lat = poleo.Groups(2).Value : z = poleo.Groups(3).Value
        Else
            Dim pair As Match = Regex.Match(url, "[?&#](?:cp|ll|q|center)=" & num & "(?:~|,|%2C)" & num, RegexOptions.IgnoreCase)
            Dim la As Match = Regex.Match(url, "[?&#]lat=" & num, RegexOptions.IgnoreCase)
            Dim lo As Match = Regex.Match(url, "[?&#](?:lon|lng)=" & num, RegexOptions.IgnoreCase)
            If pair.Success Then
                lat = pair.Groups(1).Value : lon = pair.Groups(2).Value
            ElseIf la.Success And lo.Success Then
                lat = la.Groups(1).Value : lon = lo.Groups(1).Value
            Else
                Throw New ArgumentException("Το URL δεν περιέχει θέση χάρτη")
            End If
            Dim zm As Match = Regex.Match(url, "[?&#](?:z|zoom|lvl)=(\d+(?:\.\d+)?)", RegexOptions.IgnoreCase)
            If zm.Success Then z = zm.Groups(1).Value
        End If
        p.X = Double.Parse(lon, CultureInfo.InvariantCulture)
        p.Y = Double.Parse(lat, CultureInfo.InvariantCulture)
        If Math.Abs(p.X) > 180 Or Math.Abs(p.Y) > 90 Then Throw New ArgumentException("Εκτός ορίων γεωγραφικές συντεταγμένες")
        If z IsNot Nothing Then zoom = CInt(Math.Floor(Double.Parse(z, CultureInfo.InvariantCulture)))
    End Sub
#End Region

#Region "Images"
    ''' <summary>The world-file extension for an image's extension, or Nothing when it has none.</summary>
    Public Function WorldFileExtension(imageExtension As String) As String
        Select Case imageExtension.ToLowerInvariant()
            Case ".jpg", ".jpeg" : Return ".jgw"
            Case ".tif", ".tiff" : Return ".tfw"
            Case ".bmp" : Return ".bpw"
            Case ".png" : Return ".pgw"
            Case ".ecw" : Return ".eww"
            Case ".jp2" : Return ".j2w"
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Adds a raster image of the file to model space. origin is the lower-left corner, upLeft the
    ''' upper end of the left edge and lowRight the right end of the bottom edge. With uniformScale
    ''' the left edge is set to the image's own height-to-width ratio. Runs in its own transaction,
    ''' nested in the caller's.
    ''' </summary>
    Public Function InsertWebMap(fileName As String, showImage As Boolean, uniformScale As Boolean, origin As Point2d, upLeft As Point2d, lowRight As Point2d) As ObjectId
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            Dim dictId As ObjectId = RasterImageDef.GetImageDictionary(db)
            If dictId.IsNull Then dictId = RasterImageDef.CreateImageDictionary(db)
            Dim dict As DBDictionary = tr.GetObject(dictId, OpenMode.ForWrite)
            Dim baseName As String = Path.GetFileNameWithoutExtension(fileName)
            Dim defName As String = baseName
            Dim k As Integer = 1
            While dict.Contains(defName)
                defName = baseName & "_" & k
                k += 1
            End While
            Dim def As New RasterImageDef()
            def.SourceFileName = fileName
            def.Load()
            Dim defId As ObjectId = dict.SetAt(defName, def)
            tr.AddNewlyCreatedDBObject(def, True)

            Dim u As New Vector3d(lowRight.X - origin.X, lowRight.Y - origin.Y, 0)
            Dim v As New Vector3d(upLeft.X - origin.X, upLeft.Y - origin.Y, 0)
            If uniformScale AndAlso def.Size.X > 0 AndAlso v.Length > 0 Then
                v = v.GetNormal() * (u.Length * def.Size.Y / def.Size.X)
            End If
            Dim img As New RasterImage()
            img.ImageDefId = defId
            img.Orientation = New CoordinateSystem3d(New Point3d(origin.X, origin.Y, 0), u, v)
            img.ShowImage = showImage
            Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)
            Dim ms As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
            Dim id As ObjectId = ms.AppendEntity(img)
            tr.AddNewlyCreatedDBObject(img, True)
            RasterImage.EnableReactors(True)
            img.AssociateRasterDef(def)
            tr.Commit()
            Return id
        End Using
    End Function

    ''' <summary>
    ''' Inserts an image placed by its world file; with showImage False only its frame shows.
    ''' Returns Null (with a message) when the image or its world file cannot be read.
    ''' </summary>
    Public Function ImportImage(fileName As String, showImage As Boolean) As ObjectId
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim wext As String = WorldFileExtension(Path.GetExtension(fileName))
        Dim worldFile As String = Nothing
        If wext IsNot Nothing AndAlso File.Exists(Path.ChangeExtension(fileName, wext)) Then
            worldFile = Path.ChangeExtension(fileName, wext)
        ElseIf File.Exists(Path.ChangeExtension(fileName, ".wld")) Then
            worldFile = Path.ChangeExtension(fileName, ".wld")
        End If
        If worldFile Is Nothing Then
            ed.WriteMessage(vbLf & "Δεν βρέθηκε αρχείο γεωαναφοράς για την εικόνα " & fileName)
            Return ObjectId.Null
        End If
        Dim w(5) As Double
        Dim lines As String() = File.ReadAllLines(worldFile).Where(Function(x) x.Trim() <> "").ToArray()
        For i As Integer = 0 To 5
            w(i) = Double.Parse(lines(i).Trim(), CultureInfo.InvariantCulture)
        Next
        Dim width, height As Integer
        Try
            Using img As Image = Image.FromFile(fileName)
                width = img.Width
                height = img.Height
            End Using
        Catch ex As Exception
            ed.WriteMessage(vbLf & "Δεν ήταν δυνατή η ανάγνωση της εικόνας " & fileName)
            Return ObjectId.Null
        End Try
        ' A, D, B, E, C, F: the pixel steps along a row and down a column, and the centre of the
        ' upper-left pixel.
        Dim A As Double = w(0), D As Double = w(1), B As Double = w(2), E As Double = w(3)
        Dim ulx As Double = w(4) - A / 2 - B / 2, uly As Double = w(5) - D / 2 - E / 2
        Dim llx As Double = ulx + B * height, lly As Double = uly + E * height
        Return InsertWebMap(fileName, showImage, False, New Point2d(llx, lly), New Point2d(ulx, uly), New Point2d(llx + A * width, lly + D * width))
    End Function

    ''' <summary>
    ''' Writes the world file of an image entity (inside the caller's transaction). False for image
    ''' formats without a world-file extension (WorldFileExtension).
    ''' </summary>
    Public Function ExportTfw(imageId As ObjectId) As Boolean
        Dim img As RasterImage = imageId.GetObject(OpenMode.ForRead)
        Dim fileName As String = CType(img.ImageDefId.GetObject(OpenMode.ForRead), RasterImageDef).ActiveFileName
        Dim ext As String = Path.GetExtension(fileName).ToLowerInvariant()
        If WorldFileExtension(ext) Is Nothing Then Return False
        ' Pixel space runs right along a row and down the image, with the upper-left pixel's centre
        ' at (0,0); the world file holds the steps and that centre.
        Dim m As Matrix3d = img.PixelToModelTransform
        Dim centre As Point3d = Point3d.Origin.TransformBy(m)
        Dim values As Double() = {m.ElementAt(0, 0), m.ElementAt(1, 0), m.ElementAt(0, 1), m.ElementAt(1, 1), centre.X, centre.Y}
        File.WriteAllLines(Path.ChangeExtension(fileName, WorldFileExtension(ext)),
                           values.Select(Function(x) x.ToString("R", CultureInfo.InvariantCulture)).ToArray())
        Return True
    End Function
#End Region

End Module
