' Converts between AutoCAD drawing entities and KML or KMZ files, and reads polygon footprints
' from a WFS GML file into a list keyed by flight date. Export walks a selection set, turns each
' entity's resolved color and lineweight into an inline Style and writes one Placemark per entity.
' Import strips namespace prefixes and the kml wrapper, collects named styles, then walks the XML
' tree recursively and creates model-space entities. Coordinates are transformed between TwEPSG
' and the instance's fileEPSG in both directions. The import walk shares state across recursion
' through Styles, CurrentStyle and CurrentPlacemarkName, so GetKmlStyles and GetKmlStyleMaps run
' before RecursiveGetKmlObjects.
Imports System.Globalization
Imports System.Xml
Imports System.Xml.Linq
Imports Ionic.Zip

Imports Autodesk.AutoCAD.DatabaseServices

Imports System.IO

Imports Autodesk.AutoCAD.EditorInput

Imports System.Linq

Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Colors
Imports System.Text

Namespace TwKmlUtils
    ''' <summary>
    ''' The public option fields below are read during every call, so set them before exporting or
    ''' importing.
    ''' </summary>
    Friend Class TwKmlUtils

        ''' <summary>
        ''' Named styles keyed by id, filled by GetKmlStyles and GetKmlStyleMaps and looked up
        ''' through styleUrl during the walk. It is never cleared, so it keeps its entries across
        ''' imports on the same instance.
        ''' </summary>
        Dim Styles As New SortedList(Of String, Style)
        ''' <summary>
        ''' Style applied to the next Point, LineString or LinearRing. It is only replaced, never
        ''' reset, so a Placemark without its own styleUrl or Style keeps the previous one. It is
        ''' Nothing until the first style is met.
        ''' </summary>
        Dim CurrentStyle As Style

        ''' <summary>
        ''' Text given to DBText entities created for KML points; each Placemark's name is set here
        ''' before its geometry is walked.
        ''' </summary>
        Dim CurrentPlacemarkName As String = "Placemark"

        Dim gzip As System.IO.Compression.GZipStream

        ''' <summary>
        ''' EPSG code of the file's coordinates; TwEPSG is the other side of every transform.
        ''' </summary>
        Dim fileEPSG As String

        ''' <summary>
        ''' ReadZ keeps altitudes instead of zeroing them, TextVsPoint makes imported points DBText
        ''' rather than DBPoint, GroupObjects puts each MultiGeometry into a drawing group, and
        ''' WeightVsWidth chooses lineweight over polyline constant width for line thickness in both
        ''' directions.
        ''' </summary>
        Public ReadZ As Boolean = False, TextVsPoint As Boolean = True, GroupObjects As Boolean = True, WeightVsWidth As Boolean = True
        ''' <summary>
        ''' Height of DBText created for imported points, in drawing units.
        ''' </summary>
        Public TextHeight As Double = 5

        ''' <summary>
        ''' Writes every entity of ss as a Placemark into FileName: a plain KML file or, when the
        ''' name ends in kmz, a zip holding doc.kml. The root element is Document with no kml
        ''' wrapper, which kml2AcadObjects reads back directly because it finds no &lt;kml tag to
        ''' strip.
        ''' </summary>
        Public Sub SelectionSet2kml(ByVal FileName As String, _
                                    ByVal ss As SelectionSet)

            Dim db As Database = HostApplicationServices.WorkingDatabase

            Dim ekStart As New TwPoint
            Dim ekEnd As New TwPoint


            Dim XRoot As New XElement("Document")

            ' The document name is the file name without folder and extension, so
            ' "C:\maps\site.kmz" gives "site".
            XRoot.Add(New XElement("name", Path.GetFileNameWithoutExtension(FileName)))

            Dim XDoc As XDocument

            ' The transaction is only read from and is aborted at the end, so the drawing is left
            ' unchanged.
            Using Tr As Transaction = db.TransactionManager.StartTransaction
                Dim layTbl As LayerTable = Tr.GetObject(db.LayerTableId, OpenMode.ForRead)

                ' One Style object is reused for every entity, so a field not set for the current
                ' entity, such as ShowPin on a curve, carries over from an earlier entity.
                Dim kmlStyle As New Style

                For Each objId As ObjectId In ss.GetObjectIds

                    Dim obj As Entity = objId.GetObject(OpenMode.ForRead)

                    Dim objectColor As Color = obj.Color
                    ' Color index 256 means ByLayer, so the color of the entity's layer is written
                    ' instead.
                    If objectColor = Color.FromColorIndex(ColorMethod.ByAci, 256) Then objectColor = CType(layTbl(obj.Layer).GetObject(OpenMode.ForRead), LayerTableRecord).Color

                    Dim objectLineWeight As LineWeight = obj.LineWeight
                    If objectLineWeight = LineWeight.ByLayer Then
                        objectLineWeight = CType(layTbl(obj.Layer).GetObject(OpenMode.ForRead), LayerTableRecord).LineWeight
                    End If

                    kmlStyle.LineColor = objectColor
                    kmlStyle.PointColor = objectColor
                    ' Weights with no fixed value (default, ByBlock) and the zero weight get width
                    ' 0.1, and setting LineWidth also snaps to the nearest weight, here
                    ' LineWeight000. Any other weight sets width to weight/5, so LineWeight030
                    ' gives width 6.
                    If objectLineWeight = LineWeight.ByLineWeightDefault Or _
                        objectLineWeight = LineWeight.ByBlock Or _
                        objectLineWeight = LineWeight.LineWeight000 Then
                        kmlStyle.LineWidth = 0.1
                    Else
                        kmlStyle.LineWeight = objectLineWeight
                    End If

                    ' With WeightVsWidth off, a polyline's constant width replaces the width taken
                    ' from the weight. ConstantWidth is read late-bound, and a zero width becomes
                    ' 0.1 as for the zero weight above.
                    If WeightVsWidth = False AndAlso (TypeName(obj) = "Polyline" Or TypeName(obj) = "Polyline2d") Then
                        kmlStyle.LineWidth = CObj(obj).constantwidth
                        If kmlStyle.LineWidth = 0 Then kmlStyle.LineWidth = 0.1
                    End If


                    Dim XCoord As XElement = Nothing
                    ' The handle is the default placemark name. It remains for entity types
                    ' matched by neither branch below, which get a Placemark with a style but no
                    ' geometry.
                    Dim TagName As String = obj.Handle.ToString
                    Dim strCoord As String = ""


                    ' Curve types become a LineString with vertices from p3DCollection. X and Y
                    ' are transformed from TwEPSG to fileEPSG, and Z is copied unchanged.
                    If TypeName(obj) = "Line" Or TypeName(obj) = "Polyline" Or _
                        TypeName(obj) = "Polyline2d" Or TypeName(obj) = "Polyline3d" Or _
                        TypeName(obj) = "Spline" Or TypeName(obj) = "Arc" Or TypeName(obj) = "Circle" Then


                        For Each pt As Point3d In p3DCollection(obj, ReadZ)
                            ekStart.X = pt.X : ekStart.Y = pt.Y
                            ekEnd = TwConv.TransformTo(ekStart, TwEPSG, fileEPSG)
                            pt = New Point3d(ekEnd.X, ekEnd.Y, pt.Z)

                            ' Each vertex is written as x,y,z in invariant culture followed by a
                            ' space, so two vertices give "1.5,2,0 3,4,0 " before the last space
                            ' is cut.
                            strCoord += pt.X.ToString(CultureInfo.InvariantCulture) & "," & pt.Y.ToString(CultureInfo.InvariantCulture) & "," & pt.Z.ToString(CultureInfo.InvariantCulture) & " "
                        Next
                        ' Drops the final separator. An empty vertex collection would leave
                        ' strCoord empty, and Remove would then be called with index -1.
                        strCoord = strCoord.Remove(strCoord.Length - 1, 1)

                        XCoord = New XElement("LineString", New XElement("coordinates", strCoord))

                    ElseIf TypeName(obj) = "DBPoint" Or TypeName(obj) = "DBText" Or _
                        TypeName(obj) = "MText" Or TypeName(obj) = "BlockReference" Then

                        ' Held as Object so position, TextString and Name can be read late-bound
                        ' across the different entity classes.
                        Dim pt As Object = obj

                        ' MText exposes Location rather than Position, so it is read through a
                        ' typed cast.
                        If TypeName(obj) = "MText" Then
                            ekStart = New TwPoint(TryCast(obj, MText).Location)
                        Else
                            ekStart = New TwPoint(pt.position().x, pt.position().y, pt.position().z)
                        End If
                        ekEnd = TwConv.TransformTo(ekStart, TwEPSG, fileEPSG)
                        ' The Z written is the untransformed source Z when ReadZ is set, and 0
                        ' otherwise.
                        strCoord = ekEnd.X.ToString(CultureInfo.InvariantCulture) & "," & ekEnd.Y.ToString(CultureInfo.InvariantCulture) & "," & Convert.ToString(IIf(ReadZ, ekStart.Z, 0), CultureInfo.InvariantCulture)
                        ' Point-like entities show the pin by default; text entities take it from
                        ' the TextPin setting instead.
                        kmlStyle.ShowPin = True

                        Select Case TypeName(obj)
                            Case "DBText"
                                kmlStyle.ShowPin = My.Settings.TextPin
                                TagName = pt.TextString
                            Case "MText"
                                kmlStyle.ShowPin = My.Settings.TextPin
                                ' MText.Text gives the content without its formatting codes.
                                TagName = CType(obj, MText).Text

                            Case "BlockReference"
                                ' A block insert is named after its block.
                                TagName = pt.Name

                            Case Else
                                TagName = "Point"

                        End Select

                        XCoord = New XElement("Point", New XElement("coordinates", strCoord))

                    End If

                    ' Empty text, for example a DBText with no string, gives a Placemark without a
                    ' name element.
                    If TagName <> "" Then
                        XRoot.Add(New XElement("Placemark", _
                                               New XElement("name", TagName), _
                                               kmlStyle.ToXElement, _
                                               XCoord))
                    Else
                        XRoot.Add(New XElement("Placemark", _
                                               kmlStyle.ToXElement, _
                                               XCoord))
                    End If

                Next

                Tr.Abort()
            End Using


            XDoc = New XDocument(New XDeclaration("1.0", "utf-8", "yes"),
                                 XRoot)

            ' The extension test has no dot and ignores case, so any file name ending in kmz is
            ' zipped.
            If FileName.ToLower.EndsWith("kmz") Then


                Dim zipFile As New ZipFile
                ' The entry holds XDoc.ToString, which leaves out the XML declaration that
                ' XDoc.Save writes for plain KML.
                zipFile.AddEntry("doc.kml",
                                 XDoc.ToString,
                                 New UTF8Encoding())
                zipFile.Save(FileName)
            Else
                XDoc.Save(FileName)
            End If

        End Sub

        ''' <summary>
        ''' Reads a .kml file, or the .kml entry of a .kmz, and creates its geometry as entities in
        ''' db's model space. The text is first reduced to an un-namespaced Document root so that
        ''' lookups by plain local names such as Document, Style and coordinates match.
        ''' </summary>
        Public Sub kml2AcadObjects(ByVal kmlFileName As String, _
                                   ByVal db As Database)

            Dim DataReader As StreamReader

            ' A .kmz needs to be a zip that holds a .kml entry; otherwise DataReader is still
            ' Nothing when ReadToEnd runs below.
            If kmlFileName.ToLower.EndsWith(".kmz") Then
                If ZipFile.IsZipFile(kmlFileName) Then
                    Using ZFile As ZipFile = ZipFile.Read(kmlFileName)
                        ' Entries are extracted into the user's temp folder under their relative
                        ' paths. tempPrefix ends in a separator, so a sibling folder such as Temp2
                        ' fails the prefix test.
                        Dim tempDir As String = Path.GetFullPath(FileIO.SpecialDirectories.Temp)
                        Dim tempPrefix As String = tempDir.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
                        For Each zEntry As ZipEntry In ZFile
                            Dim targetPath As String = Path.GetFullPath(Path.Combine(tempDir, zEntry.FileName))
                            ' An entry whose name resolves outside the temp folder, for example
                            ' through "..", is skipped before extraction. The text read below comes
                            ' from the first .kml entry (doc.kml); the other entries are its images.
                            If Not targetPath.StartsWith(tempPrefix, StringComparison.OrdinalIgnoreCase) Then Continue For
                            zEntry.Extract(tempDir, ExtractExistingFileAction.OverwriteSilently)
                            ' Only the first .kml entry in zip order is opened; it is read after
                            ' the loop, once every entry is on disk.
                            If DataReader Is Nothing AndAlso targetPath.ToLower.EndsWith(".kml") Then DataReader = New StreamReader(targetPath)
                        Next
                    End Using
                End If
            Else
                DataReader = New StreamReader(kmlFileName)
            End If

            Dim kmlstring As String = DataReader.ReadToEnd
            DataReader.Close()
            ' Without a <kml tag the text is parsed unchanged, which is the case for files written
            ' by SelectionSet2kml.
            Dim xmlstart As Integer = kmlstring.IndexOf("<kml")
            If xmlstart >= 0 Then
                Dim xmlend As Integer = kmlstring.IndexOf(">", xmlstart)
                Dim i As Integer = xmlstart
                ' Each xmlns:prefix declaration found after position i has its prefix removed from
                ' every start and end tag, so <gx:Track> becomes <Track>. The loop stops when no
                ' further declaration follows i.
                Do While kmlstring.IndexOf("xmlns:", i + 1) > 0
                    i = kmlstring.IndexOf("xmlns:", i + 1)
                    Dim n As Integer = kmlstring.IndexOf("=", i)
                    ' The prefix lies between the six characters of "xmlns:" and the next "=", so
                    ' xmlns:gx="..." gives gx.
                    Dim attr As String = kmlstring.Substring(i + 6, n - i - 6)
                    kmlstring = kmlstring.Replace("<" & attr & ":", "<")
                    kmlstring = kmlstring.Replace("</" & attr & ":", "</")
                Loop
                ' Removing the whole opening tag also removes the default namespace declaration.
                ' Otherwise every element would sit in that namespace and Elements("Document")
                ' would match nothing.
                If xmlstart >= 0 Then kmlstring = kmlstring.Remove(xmlstart, xmlend - xmlstart + 1)
                kmlstring = kmlstring.Replace("</kml>", "")
            End If

            ' With the wrapper gone, Document is the root. A KML whose top element is not
            ' Document, such as a single Placemark, yields no entities.
            Dim doc As XDocument = XDocument.Parse(kmlstring)

            For Each XElem As XElement In doc.Elements("Document")

                ' Named styles are collected first because styleUrl references may point to styles
                ' defined anywhere in the document. Style maps come next because they copy from
                ' those styles.
                Call GetKmlStyles(XElem)
                Call GetKmlStyleMaps(XElem)

                Call RecursiveGetKmlObjects(db, XElem, Nothing, Nothing, Nothing, Nothing, Nothing)

            Next

        End Sub

        ''' <summary>
        ''' Reads a WFS FeatureCollection in GML and returns each outer polygon ring, transformed
        ''' from fileEPSG to TwEPSG. Each ring is keyed by the flight_dat value in force when the
        ''' ring is met.
        ''' </summary>
        Public Function GetGmlAirphotos(ByVal gmlFileName As String) As SortedList(Of String, Point3dCollection)

            Dim strGml As String = File.ReadAllText(gmlFileName)

            Dim gmlStart As Integer = strGml.IndexOf("<wfs:FeatureCollection")
            ' The test is > 0, so the header is stripped only when something, such as an XML
            ' declaration, comes before it.
            If gmlStart > 0 Then

                Dim i As Integer = gmlStart
                ' Same prefix stripping as in kml2AcadObjects. It turns <wfs:FeatureCollection
                ' into <FeatureCollection only when wfs is among the declared prefixes, and the
                ' removal below counts on that.
                Do While strGml.IndexOf("xmlns:", i + 1) > 0
                    i = strGml.IndexOf("xmlns:", i + 1)
                    Dim n As Integer = strGml.IndexOf("=", i)
                    Dim attr As String = strGml.Substring(i + 6, n - i - 6)
                    strGml = strGml.Replace("<" & attr & ":", "<")
                    strGml = strGml.Replace("</" & attr & ":", "</")
                Loop
                Dim gmlEnd As Integer = strGml.IndexOf(">", gmlStart)

                ' After stripping, the tag starts with the 18 characters of "<FeatureCollection".
                ' The removal runs from just after the name to just before ">", leaving
                ' "<FeatureCollection>" without its attributes and namespace declarations.
                ' gmlStart was found before stripping, so this assumes no prefixed tag comes
                ' before it.
                If gmlStart >= 0 Then strGml = strGml.Remove(gmlStart + 18, gmlEnd - gmlStart - 19 + 1)
            End If


            Dim doc As XDocument = XDocument.Parse(strGml)

            Dim lst As New SortedList(Of String, Point3dCollection)
            ' strDate starts as Nothing and is set by the first flight_dat. It is passed ByRef, so
            ' each ring takes the date met last in document order.
            Dim strDate As String
            For Each XElem As XElement In doc.Elements("FeatureCollection")
                Call RecursiveGetGmlObjects(XElem, strDate, lst)
            Next
            Return lst

        End Function

        ''' <summary>
        ''' Collects every Style with an id under the Document into Styles, reading icon color, line
        ''' color and line width. Styles without an id are left to the inline handling in
        ''' RecursiveGetKmlObjects.
        ''' </summary>
        Private Sub GetKmlStyles(ByVal XElem As XElement)


            For Each Texts As XElement In XElem.Descendants("Style")

                Dim Style As New Style
                Style.Id = CType(Texts.Attribute("id"), String)

                ' A missing id gives Nothing, which VB string comparison treats as equal to "", so
                ' id-less styles are skipped.
                If Style.Id <> "" Then
                    Style.SetPointColor( _
                          XDocumentHelper.GetValue(Texts, "IconStyle/color", ""))


                    Style.SetLineColor( _
                                  XDocumentHelper.GetValue(Texts, "LineStyle/color", ""))

                    Dim LineWidth As String = XDocumentHelper.GetValue(Texts, "LineStyle/width", "")
                    ' Width is parsed in invariant culture; setting it also picks the nearest
                    ' LineWeight.
                    If LineWidth <> "" Then Style.LineWidth = Double.Parse(LineWidth, CultureInfo.InvariantCulture)

                    ' Add throws on an id already in Styles, including one left from an earlier
                    ' import on this instance.
                    Styles.Add(Style.Id, Style)
                End If

            Next

        End Sub

        ''' <summary>
        ''' Turns each StyleMap into a Style that copies weight and colors from the style named by
        ''' its first Pair. GetValue follows only the first Pair element, so when a map has normal
        ''' and highlight pairs, the pair listed first wins.
        ''' </summary>
        Private Sub GetKmlStyleMaps(ByVal XElem As XElement)

            For Each Texts As XElement In XElem.Descendants("StyleMap")

                Dim StyleUrl As String = XDocumentHelper.GetValue(Texts, "Pair/styleUrl", "").Replace("#", "")
                ' The referenced style has to be in Styles already, or the indexer throws; that is
                ' why GetKmlStyles runs first. Removing # turns "#line" into the key "line".
                CurrentStyle = Styles(StyleUrl)

                Dim Style As New Style

                Style.Id = CType(Texts.Attribute("id"), String)
                ' LineWeight is copied rather than LineWidth, so the width becomes weight/5 and
                ' can differ from the source width.
                Style.LineWeight = CurrentStyle.LineWeight
                Style.LineColor = CurrentStyle.LineColor
                Style.PointColor = CurrentStyle.PointColor


                If Style.Id <> "" Then Styles.Add(Style.Id, Style)

            Next

        End Sub

        ''' <summary>
        ''' Walks XElem's children by local name. Style elements update CurrentStyle, Placemark and
        ''' MultiGeometry set context and recurse, geometry elements become model-space entities,
        ''' and anything else is recursed into with the same group. Each call opens its own
        ''' transaction nested in the caller's, so entities created deeper become permanent only
        ''' when the outermost call commits.
        ''' </summary>
        Private Sub RecursiveGetKmlObjects(ByVal db As Database, _
                                           ByVal XElem As XElement, _
                                           ByRef LineColor As Color, _
                                           ByRef LineWidth As Double, _
                                           ByRef PointColor As Color, _
                                           ByRef PolyColor As Color, _
                                           ByRef Group As Group)

            ' Leaf elements such as name or coordinates end the recursion before a transaction is
            ' opened.
            If XElem.Elements.Count = 0 Then Exit Sub

            Using Tr As Transaction = db.TransactionManager.StartTransaction()

                Dim bt As BlockTable = Tr.GetObject(db.BlockTableId, OpenMode.ForWrite)

                Dim btr As BlockTableRecord = _
                    Tr.GetObject(bt(BlockTableRecord.ModelSpace),  _
                    OpenMode.ForWrite)


                For Each child As XElement In XElem.Elements()

                    Dim ekStart As New TwPoint, ekEnd As New TwPoint

                    Select Case child.Name.LocalName

                        Case "Style"
                            Dim Style As New Style
                            Style.Id = CType(child.Attribute("id"), String)

                            ' Named styles were already gathered by GetKmlStyles. Only an inline
                            ' id-less Style is built here, and it becomes current for the geometry
                            ' that follows.
                            If Style.Id <> "" Then
                                Continue For
                            Else
                                Style.SetPointColor(XDocumentHelper.GetValue(child, "IconStyle/color", ""))


                                Style.SetLineColor( _
                                     XDocumentHelper.GetValue(child, "LineStyle/color", ""))

                                Dim strLineWidth As String = XDocumentHelper.GetValue(child, "LineStyle/width", "")
                                If strLineWidth <> "" Then Style.LineWidth = Double.Parse(strLineWidth, CultureInfo.InvariantCulture)

                                CurrentStyle = Style

                            End If

                        Case "StyleMap"
                            Dim StyleUrl As String = XDocumentHelper.GetValue(child, "Pair/styleUrl", "").Replace("#", "")
                            ' The lookup runs before the id test, so even a named StyleMap makes
                            ' its referenced style current, and a missing key throws.
                            CurrentStyle = Styles(StyleUrl)

                            Dim Style As New Style

                            Style.Id = CType(child.Attribute("id"), String)
                            If Style.Id <> "" Then
                                Continue For
                            Else

                                Style.LineWeight = CurrentStyle.LineWeight
                                Style.LineColor = CurrentStyle.LineColor
                                Style.PointColor = CurrentStyle.PointColor

                                ' An id-less map is stored under the key "" through the indexer,
                                ' which replaces any earlier entry instead of throwing.
                                Styles(If(Style.Id, "")) = Style

                                CurrentStyle = Style

                            End If

                        Case "styleUrl"
                            ' A reference like "#red" selects Styles("red"). Every # is removed,
                            ' and an unknown id throws.
                            CurrentStyle = Styles(child.Value.Replace("#", ""))

                        Case "Placemark"
                            ' An absent name gives "", so the points of an unnamed Placemark
                            ' become empty DBText.
                            CurrentPlacemarkName = XDocumentHelper.GetValue(child, "name", "")
                            Call RecursiveGetKmlObjects(db, child, LineColor, LineWidth, PointColor, PolyColor, Nothing)

                        Case "MultiGeometry"
                            ' The MultiGeometry's geometries, the rings of its polygons too, join
                            ' the group. Placemark recurses with Nothing, and a nested
                            ' MultiGeometry gets its own group.
                            If GroupObjects = True Then

                                Dim grpdict As DBDictionary = Tr.GetObject(db.GroupDictionaryId, OpenMode.ForWrite)
                                ' Picks the first unused name among MultiGeometry0, MultiGeometry1
                                ' and so on, so a new group never takes a name already in the
                                ' dictionary.
                                Dim grpNum As Long = 0
                                Do While grpdict.Contains("MultiGeometry" & grpNum)
                                    grpNum += 1
                                Loop
                                ' True makes the group selectable. It is registered in the
                                ' dictionary and the transaction before the recursion appends
                                ' entities to it.
                                Dim multiGroup As New Group("MultiGeometry" & grpNum, True)
                                grpdict.SetAt("MultiGeometry" & grpNum, multiGroup)
                                Tr.AddNewlyCreatedDBObject(multiGroup, True)


                                Call RecursiveGetKmlObjects(db, child, LineColor, LineWidth, PointColor, PolyColor, multiGroup)

                            Else
                                Call RecursiveGetKmlObjects(db, child, LineColor, LineWidth, PointColor, PolyColor, Nothing)
                            End If

                        Case "Point"

                            ' Only the first two comma parts are used; any altitude is dropped,
                            ' and the entity is placed at Z 0.
                            Dim pt As String() = XDocumentHelper.GetValue(child, "coordinates", "").Split(",")

                            ekStart.X = Double.Parse(pt(0), CultureInfo.InvariantCulture) : ekStart.Y = Double.Parse(pt(1), CultureInfo.InvariantCulture)
                            ekEnd = TwConv.TransformTo(ekStart, fileEPSG, TwEPSG)

                            Dim Point As Entity

                            ' TextVsPoint writes the Placemark name as DBText at the point;
                            ' otherwise a bare DBPoint is created.
                            If TextVsPoint Then
                                Point = New DBText
                                With CType(Point, DBText)
                                    .Position = New Point3d(ekEnd.X, ekEnd.Y, 0)
                                    .TextString = CurrentPlacemarkName
                                    .Height = TextHeight
                                End With
                            Else
                                Point = New DBPoint(New Point3d(ekEnd.X, ekEnd.Y, 0))
                            End If
                            ' With no current style, the entity keeps its default color.
                            If Not CurrentStyle Is Nothing Then Point.Color = CurrentStyle.PointColor

                            btr.AppendEntity(Point)
                            Tr.AddNewlyCreatedDBObject(Point, True)

                            If Not Group Is Nothing Then
                                Group.Append(Point.ObjectId)
                            End If

                        Case "LineString"

                            ' Tuples are split on single spaces. Empty pieces from repeated spaces
                            ' have fewer than two parts and are skipped by the test below.
                            Dim coord As String() = XDocumentHelper.GetValue(child, "coordinates", "").Split(" ")

                            Dim ptCol As New Point3dCollection
                            Dim isZflg As Boolean = False

                            For i As Long = 0 To coord.Count - 1

                                Dim pt As String() = coord(i).Split(",")

                                If pt.Count >= 2 Then
                                    ekStart.X = Double.Parse(pt(0), CultureInfo.InvariantCulture) : ekStart.Y = Double.Parse(pt(1), CultureInfo.InvariantCulture)
                                    ekEnd = TwConv.TransformTo(ekStart, fileEPSG, TwEPSG)

                                    Dim ptPoint As Point3d
                                    If pt.Count = 2 Then
                                        ptPoint = New Point3d(ekEnd.X, ekEnd.Y, 0)
                                    Else
                                        ' With ReadZ off, the altitude text is replaced by 0
                                        ' before parsing, so every vertex lies at Z 0 and isZflg
                                        ' stays False.
                                        If ReadZ = False Then pt(2) = 0
                                        ptPoint = New Point3d(ekEnd.X, ekEnd.Y, Double.Parse(pt(2), CultureInfo.InvariantCulture))
                                        ' One non-zero Z is enough to make the whole line a 3D
                                        ' polyline.
                                        If ptPoint.Z <> 0 Then isZflg = True
                                    End If

                                    ptCol.Add(ptPoint)

                                End If

                            Next

                            Dim Poly As Entity
                            ' Three or more vertices, or any count when width is used, give a
                            ' polyline; otherwise a Line joins the first two vertices. So two
                            ' vertices give a Line with WeightVsWidth on and a Polyline with it
                            ' off, and fewer than two with it on fail at Item(1).
                            If ptCol.Count > 2 Or WeightVsWidth = False Then
                                If isZflg Then
                                    Poly = New Polyline3d(Poly3dType.SimplePoly, ptCol, False)
                                Else
                                    ' The lightweight polyline keeps only X and Y, which is why it
                                    ' is used only when every Z is zero.
                                    Dim pp As New Polyline
                                    For i As Long = 0 To ptCol.Count - 1
                                        pp.AddVertexAt(i, New Point2d(ptCol(i).X, ptCol(i).Y), 0, 0, 0)
                                    Next
                                    Poly = pp
                                End If
                            Else
                                Poly = New Line(ptCol.Item(0), ptCol.Item(1))
                            End If

                            btr.AppendEntity(Poly)
                            If Not CurrentStyle Is Nothing Then
                                Poly.Color = CurrentStyle.LineColor
                                ' Constant width applies only to lightweight polylines; a Line or
                                ' Polyline3d with WeightVsWidth off keeps its default weight.
                                If WeightVsWidth Then
                                    Poly.LineWeight = CurrentStyle.LineWeight
                                ElseIf TypeOf Poly Is Polyline Then
                                    TryCast(Poly, Polyline).ConstantWidth = CurrentStyle.LineWidth
                                End If
                            End If
                            Tr.AddNewlyCreatedDBObject(Poly, True)

                            If Not Group Is Nothing Then
                                Group.Append(Poly.ObjectId)
                            End If

                        ' A ring always becomes a polyline, whatever its vertex count. It is
                        ' reached through the Case Else recursion from a Polygon's boundary
                        ' elements, inner boundaries included.
                        Case "LinearRing"
                            Dim coord As String() = XDocumentHelper.GetValue(child, "coordinates", "").Split(" ")
                            Dim ptCol As New Point3dCollection
                            Dim isZflg As Boolean = False

                            For i As Long = 0 To coord.Count - 1
                                Dim pt As String() = coord(i).Split(",")

                                If pt.Count >= 2 Then
                                    ekStart.X = Double.Parse(pt(0), CultureInfo.InvariantCulture) : ekStart.Y = Double.Parse(pt(1), CultureInfo.InvariantCulture)
                                    ekEnd = TwConv.TransformTo(ekStart, fileEPSG, TwEPSG)

                                    Dim ptPoint As Point3d
                                    If pt.Count = 2 Then
                                        ptPoint = New Point3d(ekEnd.X, ekEnd.Y, 0)
                                    Else
                                        If ReadZ = False Then pt(2) = 0
                                        ptPoint = New Point3d(ekEnd.X, ekEnd.Y, Double.Parse(pt(2), CultureInfo.InvariantCulture))
                                        If ptPoint.Z <> 0 Then isZflg = True
                                    End If

                                    ptCol.Add(ptPoint)

                                End If

                            Next

                            Dim Poly As Entity

                            If isZflg Then
                                ' True closes the 3D polyline.
                                Poly = New Polyline3d(Poly3dType.SimplePoly, ptCol, True)

                            Else
                                Dim pl As New Polyline
                                For i As Long = 0 To ptCol.Count - 1
                                    pl.AddVertexAt(i, New Point2d(ptCol(i).X, ptCol(i).Y), 0, 0, 0)
                                Next
                                Poly = pl
                            End If

                            btr.AppendEntity(Poly)

                            If Not CurrentStyle Is Nothing Then
                                Poly.Color = CurrentStyle.LineColor

                                If WeightVsWidth Then
                                    Poly.LineWeight = CurrentStyle.LineWeight
                                ElseIf TypeOf Poly Is Polyline Then
                                    TryCast(Poly, Polyline).ConstantWidth = CurrentStyle.LineWidth
                                End If

                            End If

                            Tr.AddNewlyCreatedDBObject(Poly, True)

                            If Not Group Is Nothing Then
                                Group.Append(Poly.ObjectId)
                            End If

                        Case Else
                            ' Containers such as Folder, Document or Polygon are walked with the
                            ' group unchanged.
                            Call RecursiveGetKmlObjects(db, child, LineColor, LineWidth, PointColor, PolyColor, Group)


                    End Select
                Next

                ' Commits this level's entities into the enclosing transaction, or into the
                ' drawing at the top level.
                Tr.Commit()

            End Using


        End Sub

        ' Recursive decompose parent-child elements
        Private Sub RecursiveGetGmlObjects(ByVal XElem As XElement, _
                                              ByRef strDate As String, ByRef lst As SortedList(Of String, Point3dCollection))

            ' Walks children in document order. The latest flight_dat is kept in strDate, and each
            ' LinearRing directly under an outerBoundaryIs is added to lst under that date. Other
            ' elements are recursed into, so rings under inner boundaries never reach lst.
            If XElem.Elements.Count = 0 Then
                Exit Sub
            Else

                For Each child As XElement In XElem.Elements

                    Dim ekStart As New TwPoint, ekEnd As New TwPoint

                    Select Case child.Name.LocalName

                        Case "flight_dat"

                            ' Because strDate is ByRef, the date carries into siblings and later
                            ' subtrees until the next flight_dat replaces it.
                            strDate = child.Value

                        Case "outerBoundaryIs"


                            For Each Tags As XElement In child.Elements

                                If Tags.Name.LocalName = "LinearRing" Then

                                    Dim coord As String() = _
                                            XDocumentHelper.GetValue(Tags, "coordinates", "").Split(" ")

                                    Dim vrt As New Point3dCollection

                                    For i As Long = 0 To coord.Count - 1
                                        Dim pt As String() = coord(i).Split(",")

                                        ' Same vertex parsing as the KML LineString. Z is kept
                                        ' here without any 2D or 3D choice, zeroed only when ReadZ
                                        ' is off.
                                        If pt.Count >= 2 Then
                                            ekStart.X = Double.Parse(pt(0), CultureInfo.InvariantCulture) : ekStart.Y = Double.Parse(pt(1), CultureInfo.InvariantCulture)
                                            ekEnd = TwConv.TransformTo(ekStart, fileEPSG, TwEPSG)

                                            Dim ptPoint As Point3d
                                            If pt.Count = 2 Then
                                                ptPoint = New Point3d(ekEnd.X, ekEnd.Y, 0)
                                            Else
                                                If ReadZ = False Then pt(2) = 0
                                                ptPoint = New Point3d(ekEnd.X, ekEnd.Y, Double.Parse(pt(2), CultureInfo.InvariantCulture))
                                                If ptPoint.Z <> 0 Then

                                                End If
                                            End If
                                            vrt.Add(ptPoint)
                                        End If
                                    Next

                                    ' Duplicate dates are made unique by appending spaces, so a
                                    ' second ring under "A" is stored as "A " and a third as "A
                                    ' ". strDate itself grows, so later rings continue from the
                                    ' padded value. If no flight_dat has been met yet, strDate is
                                    ' Nothing and the sorted list rejects it as a key.
                                    While lst.Keys.Contains(strDate)
                                        strDate = strDate & " "
                                    End While

                                    lst.Add(strDate, vrt)
                                End If
                            Next

                        Case Else
                            Call RecursiveGetGmlObjects(child, strDate, lst)


                    End Select
                Next
            End If


        End Sub

        ''' <summary>
        ''' Shared helpers for reading text along simple slash-separated element paths; the private
        ''' constructor prevents instances.
        ''' </summary>
        Friend NotInheritable Class XDocumentHelper
            Private Sub New()
            End Sub
            ''' <summary> Call another query function passing the arguments in a more
            ''' convenient way (as Array) to retrieve a value from
            ''' the given path of the XML document (parent root element)
            ''' for the first non-empty value in the given query paths.
            ''' </summary> <param name="parentElement"> The parent xml element to use when
            ''' evaluating the given query paths (usually the root xml element).
            ''' </param> <param name="xmlElementPaths"> Array if xml element
            ''' query paths to evaluate, for the first non-empty value. </param>
            ''' <param name="xmlAttributeName">Name of the xml attribute whose value
            ''' should be returned from the last element of the xml element path.
            ''' If the given queried xml element contains children elements, the
            ''' concatenation of its children values is returned. When specified, no
            ''' matter whether the queried xml element has any children, the value
            ''' of the attribute with the given name is being returned.</param>
            ''' <returns>Value of the first found xml element query path that
            ''' is not empty, or the value of the attribute with the given name
            ''' (if it is include in the specified query parameters). An empty string
            ''' if no not-empty values are found.</returns>
            ''' <remarks>This function receives an array of element paths to evaluate
            ''' for the first non-empty value, and then it calls the one-path
            ''' query function.</remarks>
            Public Shared Function GetValue(ByVal parentElement As XElement, ByVal xmlElementPaths() As String, ByVal xmlAttributeName As String) As String
                For Each path As String In xmlElementPaths
                    Dim value As String = GetValue(parentElement, path, xmlAttributeName)


                    ' Whitespace-only values count as empty, so the next path is tried.
                    If value.Trim() <> "" Then
                        Return value
                    End If
                Next
                Return ""
            End Function
            ''' <summary> Query the XDocument parent element for the XElement path
            ''' specified as argument, and return the value of its last element,
            ''' either the inner content or the attribute.
            ''' </summary> <param name="parentElement"> The parent xml element to use when
            ''' evaluating the given query path (usually the root xml element).
            ''' </param> <param name="xmlElementPath">Xml element path
            ''' (eg: "Pubdate/Year") to use as query path in regards to the parent
            ''' element, where each token in the path should be an element of the xml
            ''' content (if specified), the last token being the xml element whose
            ''' value will be returned.</param> <param name="xmlAttributeName">Name
            ''' of the xml attribute whose value should be returned from the last
            ''' element of the xml element path. If the given queried xml element
            ''' contains children elements, the concatenation of its children values is
            ''' returned. When specified, no matter whether the queried xml element
            ''' has any children, the value of the attribute with the given name is being returned.
            ''' </param>
            ''' <returns>Desired value specified by the given query parameters.</returns>
            ''' <remarks>This function receives a non-empty element path to evaluate
            ''' and analyze.</remarks>
            Public Shared Function GetValue(ByVal parentElement As XElement,
                                             ByVal xmlElementPath As String,
                                             ByVal xmlAttributeName As String) As String

                ' Empty tokens are ignored, so "/Pair//styleUrl" walks the same way as
                ' "Pair/styleUrl", and an empty path returns parentElement's own value.
                Dim tokens() As String = xmlElementPath.Split("/")


                Dim parent As XElement = parentElement
                For Each element As String In tokens.Where(Function(n) n <> "")

                    ' Element returns only the first matching child. An un-namespaced name matches
                    ' only elements without a namespace, which the prefix stripping in the callers
                    ' provides.
                    parent = parent.Element(element)


                    If parent Is Nothing Then
                        Return ""
                    End If
                Next


                If String.IsNullOrEmpty(xmlAttributeName) Then
                    ' Value concatenates all descendant text, so for coordinates it is the raw
                    ' tuple list, line breaks included.
                    Return parent.Value

                Else
                    Dim attribute As XAttribute = parent.Attribute(xmlAttributeName)

                    If attribute Is Nothing Then
                        Return ""
                    Else
                        Return attribute.Value
                    End If
                End If


            End Function
        End Class

        ''' <summary>
        ''' Holds one KML style in drawing terms and keeps LineWidth and LineWeight coupled: setting
        ''' either one recomputes the other with a factor of 5.
        ''' </summary>
        Friend Class Style
            Public Id As String

            Dim myWidth As Double
            Dim myWeight As LineWeight

            Property LineWeight() As LineWeight
                Get
                    Return myWeight
                End Get
                Set(ByVal value As LineWeight)
                    myWeight = value
                    ' LineWeight members are numbered in hundredths of a millimetre, so
                    ' LineWeight025 gives width 5.
                    myWidth = value / 5
                End Set
            End Property
            Property LineWidth() As Double
                Get
                    Return myWidth
                End Get
                Set(ByVal value As Double)
                    myWidth = value
                    'find closest line weight
                    Dim curDifference As Double = Double.MaxValue
                    ' Scans every LineWeight member, the negative ByLayer-style members included,
                    ' for the smallest gap between width*5 and the member's value. Width 6 gives
                    ' 30, exactly LineWeight030; width 0.1 gives 0.5, nearest to LineWeight000. On
                    ' a tie, the member met first is kept, and the width itself stays as given.
                    For Each weight As LineWeight In [Enum].GetValues(GetType(LineWeight))
                        If Math.Abs(value * 5 - weight) < curDifference Then
                            curDifference = Math.Abs(value * 5 - weight)
                            myWeight = weight
                        End If
                    Next
                End Set
            End Property

            ''' <summary>
            ''' Both colors default to ByLayer (index 256), so entities created from an empty style
            ''' follow their layer.
            ''' </summary>
            Public PointColor As Color = Color.FromColorIndex(ColorMethod.ByAci, 256)
            Public LineColor As Color = Color.FromColorIndex(ColorMethod.ByAci, 256)

            Public ShowPin As Boolean

            Public Sub SetPointColor(ByVal sColor As String)
                PointColor = AcadColorFromString(sColor)
            End Sub

            Public Sub SetLineColor(ByVal sColor As String)
                LineColor = AcadColorFromString(sColor)
            End Sub
            Public Sub New()
            End Sub
            ' Convert string representation of color to Autocad Color
            Private Function AcadColorFromString(ByVal strColor As String) As Color
                Dim drawingColor As System.Drawing.Color
                Dim Clr As Color

                If strColor <> "" Then
                    ' KML colors are aabbggrr hex, but FromArgb reads the same number as aarrggbb,
                    ' so red and blue come out swapped and are exchanged below. "ff0000ff" parses
                    ' to drawing R 0 and B 255 and, after the swap, gives RGB 255,0,0. Alpha is
                    ' dropped.
                    drawingColor = System.Drawing.Color.FromArgb(System.Int32.Parse(strColor, System.Globalization.NumberStyles.HexNumber))

                    Dim dwgColor As Color = Autodesk.AutoCAD.Colors.Color.FromColor(drawingColor)
                    Dim red As Byte = dwgColor.Blue 'Blue
                    Dim blue As Byte = dwgColor.Red 'Red
                    Dim green As Byte = dwgColor.Green 'Green

                    Clr = Color.FromRgb(red, green, blue)

                Else
                    ' An empty string means no color was given, so it maps to ByLayer.
                    Clr = Color.FromColorIndex(ColorMethod.ByAci, 256)
                End If

                Return Clr
            End Function
            ' Convert Autocad Color to string representation of color
            Private Function GetStringColorFromAcad(ByVal Color As Color) As String
                ' The reverse swap builds an opaque color whose Name is its ARGB hex, which reads
                ' as KML aabbggrr: AutoCAD RGB 255,0,0 gives "ff0000ff".
                Dim red As Byte = Color.ColorValue.B 'Blue
                Dim blue As Byte = Color.ColorValue.R 'Red
                Dim green As Byte = Color.ColorValue.G 'Green

                Dim val As System.Drawing.Color = System.Drawing.Color.FromArgb(red, green, blue)

                Return val.Name
            End Function
            ' Return an XElement IconStyle
            Public Function ToXElement() As XElement
                ' In VB, CShort(True) is -1, so the scale is 1 with a pin and 0 without.
                Dim scale As Integer = -CShort(ShowPin)

                Dim resXElement As XElement
                resXElement = _
                        New XElement("Style",
                                     New XElement("LineStyle",
                                                  New XElement("color", GetStringColorFromAcad(LineColor)),
                                                  New XElement("width", LineWidth)),
                                     New XElement("IconStyle",
                                                  New XElement("color", GetStringColorFromAcad(PointColor)),
                                                  New XElement("scale", scale)))
                ' The id attribute is added only when Id is set; export never sets Id, so its
                ' styles are inline.
                If Id <> "" Then resXElement.Add(New XAttribute("id", Id))

                Return resXElement
            End Function
        End Class


        ''' <summary>
        ''' The default file system is EPSG 4326, the WGS84 longitude/latitude used by KML; the
        ''' integer is converted to the string "4326".
        ''' </summary>
        Public Sub New()
            fileEPSG = 4326
        End Sub
        ''' <summary>
        ''' Any other code is kept as text and passed to TwConv.TransformTo on each conversion.
        ''' </summary>
        Public Sub New(ByVal fileEPSG As String)
            Me.fileEPSG = fileEPSG
        End Sub
    End Class
End Namespace
