Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports System.Xml.Linq
Imports Ionic.Zip
Imports IntelliCAD.EditorInput
Imports Teigha.Colors
Imports Teigha.Geometry
Imports Teigha.Runtime
Imports Teigha.DatabaseServices

Namespace TwKmlUtils
    ''' <summary>
    ''' Converts between drawing entities and KML/KMZ, and reads aerial photo footprints from GML.
    ''' Export walks a selection set and writes one Placemark per entity. Import first collects
    ''' named styles and style maps, then walks the element tree and appends entities to model
    ''' space. Styles, CurrentStyle and CurrentPlacemarkName are shared across that walk, so the
    ''' order in which elements appear in the file decides which style and name an entity gets.
    ''' </summary>
    Friend Class TwKmlUtils
        ''' <summary>
        ''' Named KML styles keyed by their id without the leading "#". GetKmlStyles fills it before
        ''' GetKmlStyleMaps, because style maps copy from entries already present. SortedList.Add
        ''' throws on a duplicate id.
        ''' </summary>
        Private Styles As New SortedList(Of String, Style)
        ''' <summary>
        ''' Style applied to every geometry created on import until a later Style, StyleMap or
        ''' styleUrl replaces it. It is not reset between placemarks, so a placemark without its own
        ''' styleUrl inherits the previous one.
        ''' </summary>
        Private CurrentStyle As Style
        ''' <summary>
        ''' Text given to DBText entities created for Point geometries, taken from the enclosing
        ''' Placemark's name.
        ''' </summary>
        Private CurrentPlacemarkName As String = "Placemark"
        Private gzip As GZipStream
        ' für kml-Export
        Private fileEPSG As String
        'für kml_Import
        Public ReadZ As Boolean = False
        ''' <summary>
        ''' On import, True turns Point geometries into DBText showing the placemark name at
        ''' TextHeight, and False turns them into DBPoint entities.
        ''' </summary>
        Public TextVsPoint As Boolean = True
        ''' <summary>
        ''' On import, True collects the children of each MultiGeometry into a new named drawing
        ''' group.
        ''' </summary>
        Public GroupObjects As Boolean = True
        ''' <summary>
        ''' True maps KML line widths to entity LineWeight. False uses polyline ConstantWidth
        ''' instead, on both import and export.
        ''' </summary>
        Public WeightVsWidth As Boolean = True
        Public TextHeight As Double = 5

        ''' <summary>
        ''' The file coordinate system defaults to EPSG 4326, the WGS84 geographic system used by
        ''' KML.
        ''' </summary>
        Public Sub New()
            fileEPSG = CStr(4326)
        End Sub

        Public Sub New(ByVal fileEPSG As String)
            Me.fileEPSG = fileEPSG
        End Sub

        ''' <summary>
        ''' Writes each selected entity as a Placemark in fileEPSG coordinates, converted from the
        ''' drawing system TwEPSG. It writes a LineString for curves, a Point for points, texts and
        ''' block references, and an inline Style from the entity's resolved colour and weight.
        ''' </summary>
        Public Sub SelectionSet2kml(ByVal FileName As String, ByVal ss As SelectionSet)
            Dim CoorP As New TwPoint
            Dim CoorPt As New TwPoint
            Dim db As Database = HostApplicationServices.WorkingDatabase
            ' Export in Guss Kroger Grad; Umprojektion auf Geocentric WGS84
            Dim kmlDoc As New XElement("Document")
            ' Document name is the file name between the last backslash and the last dot, e.g.
            ' "C:\maps\roads.kmz" gives "roads". The name must contain a dot after its last
            ' backslash, or the Substring length is negative.
            kmlDoc.Add(New XElement("name", FileName.Substring(FileName.LastIndexOf("\") + 1,
                                                               FileName.LastIndexOf(".") - FileName.LastIndexOf("\") - 1)))

            Dim xmlDoc As XDocument
            ' Only reads the drawing, so the transaction is aborted rather than committed at the
            ' end.
            Using tr As Transaction = db.TransactionManager.StartTransaction()
                Dim lt As LayerTable = tr.GetObject(db.LayerTableId, OpenMode.ForRead)
                ' One Style instance is reused for all entities. Each Placemark gets a fresh
                ' XElement from ToXElement, so the values are captured per entity. Fields not set
                ' for the current entity keep the previous entity's values.
                Dim defStyle As New Style
                For Each sObjId As ObjectId In ss.GetObjectIds
                    Dim obj As Entity = sObjId.GetObject(OpenMode.ForRead)
                    Dim c As Color = obj.Color
                    ' Colour index 256 means ByLayer, so the layer's own colour is used, because a
                    ' ByLayer value means nothing outside the drawing.
                    If c = Color.FromColorIndex(ColorMethod.ByAci, 256) Then c = DirectCast(lt(obj.Layer).GetObject(OpenMode.ForRead), LayerTableRecord).Color
                    Dim w As LineWeight = obj.LineWeight
                    If w = LineWeight.ByLayer Then w = DirectCast(lt(obj.Layer).GetObject(OpenMode.ForRead), LayerTableRecord).LineWeight
                    defStyle.LineColor = c
                    defStyle.PointColor = c
                    ' Weights with no fixed thickness are exported as width 0.1. The LineWidth
                    ' setter then picks the LineWeight member whose numeric value is closest to
                    ' 0.5.
                    If w = LineWeight.ByLineWeightDefault Or w = LineWeight.ByBlock Or w = LineWeight.LineWeight000 Then ' Referenz auf Höhe/Dicke-ltScale
                        defStyle.LineWidth = 0.1      ' for calculating a width in this way it should depend on ltScale
                    Else
                        ' The LineWeight setter also derives the width as the numeric weight
                        ' divided by 5, e.g. a weight of 25 gives width 5.
                        defStyle.LineWeight = w
                    End If
                    ' In width mode, polylines export their constant width, read late-bound so
                    ' both polyline kinds work. A zero width is raised to 0.1.
                    If WeightVsWidth = False AndAlso (TypeName(obj) = "Polyline" Or TypeName(obj) = "Polyline2d") Then
                        defStyle.LineWidth = CObj(obj).constantwidth
                        If defStyle.LineWidth = 0 Then defStyle.LineWidth = 0.1
                    End If
                    Dim Geometry As XElement = Nothing
                    ' The handle is the placemark name unless a point-like branch below replaces
                    ' it.
                    Dim Name As String = DirectCast(obj, DBObject).Handle.ToString
                    Dim p3dcText = ""

                    ' Arcs and circles are also exported as LineString, built from the point
                    ' collection returned for the entity.
                    If TypeName(obj) = "Line" Or TypeName(obj) = "Polyline" Or TypeName(obj) = "Polyline2d" Or
                       TypeName(obj) = "Polyline3d" Or TypeName(obj) = "Spline" Or TypeName(obj) = "Arc" Or
                       TypeName(obj) = "Circle" Then
                        Dim p3d As Point3d
                        Dim p3dc As Point3dCollection = p3DCollection(obj, ReadZ)
                        For Each p3d In p3dc
                            CoorP.X = p3d.X : CoorP.Y = p3d.Y
                            ' Only X and Y are reprojected from TwEPSG to fileEPSG; the original Z
                            ' is kept.
                            CoorPt = TwConv.TransformTo(CoorP, TwEPSG, fileEPSG)
                            p3d = New Point3d(CoorPt.X, CoorPt.Y, p3d.Z)
                            ' The "R" round-trip format with invariant culture keeps full
                            ' precision and a dot as decimal separator. Components are joined by
                            ' commas and tuples by spaces, as KML coordinates require.
                            p3dcText &= p3d.X.ToString("R", System.Globalization.CultureInfo.InvariantCulture) & "," &
                                p3d.Y.ToString("R", System.Globalization.CultureInfo.InvariantCulture) & "," &
                                p3d.Z.ToString("R", System.Globalization.CultureInfo.InvariantCulture) & " "
                        Next
                        ' Drops the trailing space after the last tuple. The point collection must
                        ' not be empty, or the index is -1.
                        p3dcText = p3dcText.Remove(p3dcText.Length - 1, 1)
                        Geometry = New XElement("LineString", New XElement("coordinates", p3dcText))
                    ElseIf TypeName(obj) = "DBPoint" Or TypeName(obj) = "DBText" Or
                         TypeName(obj) = "MText" Or TypeName(obj) = "BlockReference" Then    ' dWG
                        ' Late binding on Object reads Position from DBPoint, DBText and
                        ' BlockReference alike. MText exposes Location instead, so it is handled
                        ' separately.
                        Dim ent As Object = obj
                        If TypeName(obj) = "MText" Then
                            CoorP = New TwPoint(TryCast(obj, Teigha.DatabaseServices.MText).Location)
                        Else
                            CoorP = New TwPoint(ent.position.x, ent.position.y, ent.position.z)
                        End If
                        CoorPt = TwConv.TransformTo(CoorP, TwEPSG, fileEPSG)
                        ' Z is written only when ReadZ is set, and then it is the untransformed
                        ' source Z; otherwise 0 is written.
                        p3dcText = CoorPt.X.ToString("R", System.Globalization.CultureInfo.InvariantCulture) & "," & CoorPt.Y.ToString("R", System.Globalization.CultureInfo.InvariantCulture) & "," & Convert.ToString(IIf(ReadZ, CoorP.Z, 0), System.Globalization.CultureInfo.InvariantCulture)
                        ' Points and block references always show a pin, while texts follow the
                        ' TextPin setting. ToXElement writes this as icon scale 1 or 0.
                        defStyle.ShowPin = True
                        Select Case TypeName(obj)
                            Case "DBText"
                                defStyle.ShowPin = My.Settings.TextPin
                                ' Texts use their content as placemark name, block references
                                ' their block name, and plain points the literal "Point".
                                Name = ent.TextString
                            Case "MText"
                                defStyle.ShowPin = My.Settings.TextPin
                                Name = TryCast(obj, Teigha.DatabaseServices.MText).Text
                            Case "BlockReference"
                                Name = ent.Name
                            Case Else
                                Name = "Point"
                        End Select
                        Geometry = New XElement("Point", New XElement("coordinates", p3dcText))
                    End If

                    ' An empty name, e.g. from an empty text, omits the name element rather than
                    ' writing an empty one.
                    If Name <> "" Then
                        kmlDoc.Add(New XElement("Placemark", New XElement("name", Name),
                                                defStyle.ToXElement, Geometry))
                    Else
                        kmlDoc.Add(New XElement("Placemark", defStyle.ToXElement, Geometry))
                    End If
                Next
                tr.Abort()
            End Using
            ' The root element written is Document itself, with no kml wrapper.
            xmlDoc = New XDocument(
                New XDeclaration("1.0", "utf-8", "yes"),
                        kmlDoc)
            ' A name ending in "kmz" is written as a zip holding a single entry doc.kml. Any other
            ' name is saved as plain XML.
            If FileName.ToLower.EndsWith("kmz") Then
                Dim zf As New ZipFile
                zf.AddEntry("doc.kml", xmlDoc.ToString, New UTF8Encoding)
                zf.Save(FileName)
            Else
                xmlDoc.Save(FileName)
            End If
        End Sub

        ''' <summary>
        ''' Imports a KML or KMZ file into db in three passes over each Document: named styles, then
        ''' style maps, then geometry. Coordinates go from fileEPSG to TwEPSG.
        ''' </summary>
        Public Sub kml2AcadObjects(ByVal kmlFileName As String, ByVal db As Database)
            'uses fileEPSG and TwEPSG, all other input is taken from My.Settings and common variables
            Dim strstreamKml As StreamReader = Nothing
            ' For KMZ all entries are extracted into the temp folder and the first entry ending in
            ' .kml is read. If the file is not a zip or has no .kml entry, the reader stays
            ' Nothing and ReadToEnd below fails.
            If kmlFileName.ToLower.EndsWith(".kmz") Then
                If ZipFile.IsZipFile(kmlFileName) Then
                    Using zip As ZipFile = ZipFile.Read(kmlFileName)
                        zip.ExtractAll(FileIO.SpecialDirectories.Temp, ExtractExistingFileAction.OverwriteSilently)
                        For Each s As String In zip.EntryFileNames
                            If strstreamKml Is Nothing AndAlso s.ToLower.EndsWith(".kml") Then
                                strstreamKml = New StreamReader(FileIO.SpecialDirectories.Temp & "\" & s)
                            End If
                        Next
                    End Using
                End If
            Else
                strstreamKml = New StreamReader(kmlFileName)
            End If
            Dim sXML As String = strstreamKml.ReadToEnd()
            strstreamKml.Close()
            ' umbenennen der Namespaces - mit Microsofts Import nicht zu bewältigen
            Dim kmlPos = sXML.IndexOf("<kml")
            If kmlPos >= 0 Then
                Dim closePos As Integer = sXML.IndexOf(">", kmlPos)
                Dim i = kmlPos
                While sXML.IndexOf("xmlns:", i + 1) > 0
                    i = sXML.IndexOf("xmlns:", i + 1)
                    Dim j As Integer = sXML.IndexOf("=", i)
                    ' The prefix is the text between "xmlns:" (6 characters) and the following
                    ' "=".
                    Dim s As String = sXML.Substring(i + 6, j - i - 6)
                    sXML = sXML.Replace("<" & s & ":", "<")
                    sXML = sXML.Replace("</" & s & ":", "</")
                End While
                If kmlPos >= 0 Then
                    sXML = sXML.Remove(kmlPos, closePos - kmlPos + 1)
                    sXML = sXML.Replace("</kml>", "")
                End If
            End If

            ' Only Document elements at the root are imported. A file whose content sits directly
            ' under kml produces nothing.
            Dim xmlDoc As XDocument = XDocument.Parse(sXML)
            For Each doc In xmlDoc.Elements("Document")

                ' Order matters: style maps look up styles by id, and GetKmlStyleMaps leaves
                ' CurrentStyle at the last map's target. Geometry seen before any styleUrl
                ' therefore gets that style.
                GetKmlStyles(doc)
                GetKmlStyleMaps(doc)
                RecursiveGetKmlObjects(db, doc, Nothing, 0, Nothing, Nothing, Nothing)
            Next
        End Sub

        ''' <summary>
        ''' Reads a WFS FeatureCollection and returns each outer boundary ring, reprojected to
        ''' TwEPSG, keyed by the flight date that precedes it in the document.
        ''' </summary>
        Public Function GetGmlAirphotos(ByVal gmlFileName As String) As SortedList(Of String, Point3dCollection)
            Dim sXML As String = System.IO.File.ReadAllText(gmlFileName)
            ' umbenennen der Namespaces - mit Microsofts Import nicht zu bewältigen
            Dim gmlPos = sXML.IndexOf("<wfs:FeatureCollection")
            ' The "<wfs:FeatureCollection" tag must not start at position 0, e.g. it must be
            ' preceded by an XML declaration, or no prefix stripping happens.
            If gmlPos > 0 Then
                Dim i As Integer = gmlPos
                While sXML.IndexOf("xmlns:", i + 1) > 0
                    i = sXML.IndexOf("xmlns:", i + 1)
                    Dim j As Integer = sXML.IndexOf("=", i)
                    Dim s As String = sXML.Substring(i + 6, j - i - 6)
                    sXML = sXML.Replace("<" & s & ":", "<")
                    sXML = sXML.Replace("</" & s & ":", "</")
                End While
                Dim closePos As Integer = sXML.IndexOf(">", gmlPos)
                ' After stripping the wfs prefix the tag reads "<FeatureCollection", 18 characters
                ' long. This removes everything from there up to but excluding the ">" at
                ' closePos, leaving a bare "<FeatureCollection>" without namespace attributes.
                If gmlPos >= 0 Then sXML = sXML.Remove(gmlPos + 18, closePos - gmlPos - 19 + 1)

            End If

            Dim xmlDoc As XDocument = XDocument.Parse(sXML)
            ' Passed by reference through the recursion, so each flight_dat value labels all rings
            ' that follow it until the next one.
            Dim dtString As String = Nothing
            Dim lstPoints As New SortedList(Of String, Point3dCollection)
            For Each doc In xmlDoc.Elements("FeatureCollection")
                RecursiveGetGmlObjects(doc, dtString, lstPoints)
            Next
            Return lstPoints
        End Function

        ''' <summary>
        ''' Registers every descendant Style with an id. Styles without an id become Nothing, which
        ''' VB compares equal to "", so they are skipped here and handled inline during the geometry
        ''' walk.
        ''' </summary>
        Private Sub GetKmlStyles(ByVal XElem As XElement)
            For Each Style As XElement In XElem.Descendants("Style")
                Dim s As New Style()
                s.Id = Style.Attribute("id")

                If s.Id <> "" Then
                    ' Missing colour elements give an empty string, which AcadColorFromString
                    ' turns into ByLayer.
                    s.SetPointColor(XDocumentHelper.GetValue(Style, "IconStyle/color", ""))
                    s.SetLineColor(XDocumentHelper.GetValue(Style, "LineStyle/color", ""))
                    Dim widte = XDocumentHelper.GetValue(Style, "LineStyle/width", "")
                    If widte <> "" Then s.LineWidth = Double.Parse(widte, System.Globalization.CultureInfo.InvariantCulture)
                    Styles.Add(s.Id, s)

                End If
            Next
        End Sub
        ''' <summary>
        ''' Registers each StyleMap under its own id as a copy of the style referenced by its first
        ''' Pair. The referenced style must already be in Styles, or the lookup throws.
        ''' </summary>
        Private Sub GetKmlStyleMaps(ByVal XElem As XElement)
            For Each styleMap As XElement In XElem.Descendants("StyleMap")

                ' The "#" of the local reference is removed, so "#road" looks up "road".
                Dim strStyleId = XDocumentHelper.GetValue(styleMap, "Pair/styleUrl", "").Replace("#", "")
                CurrentStyle = Styles(strStyleId)

                Dim s As New Style()
                s.Id = styleMap.Attribute("id")
                ' Only weight and colours are copied. Setting LineWeight also recomputes the width
                ' from it, so the copy's width is derived rather than taken from the source.
                s.LineWeight = CurrentStyle.LineWeight
                s.LineColor = CurrentStyle.LineColor
                s.PointColor = CurrentStyle.PointColor
                If s.Id <> "" Then Styles.Add(s.Id, s)

            Next
        End Sub


        ''' <summary>
        ''' Walks the children of XElem and appends entities to model space, dispatching on the
        ''' local element name. Group is the MultiGeometry group to add new entities to, or Nothing.
        ''' Each level opens its own transaction and commits it after its children, so nested calls
        ''' run in nested transactions.
        ''' </summary>
        Private Sub RecursiveGetKmlObjects(ByVal db As Database,
                                           ByVal XElem As XElement,
                                           ByRef LineColor As Color,
                                           ByRef LineWidth As Double,
                                           ByRef PointColor As Color,
                                           ByRef PolyColor As Color,
                                           ByRef Group As Group)
            ' Leaf elements have no children and are skipped, so only containers open a
            ' transaction.
            If XElem.Elements.Count Then
                Using tr As Transaction = db.TransactionManager.StartTransaction()
                    Dim bt As BlockTable =
                        tr.GetObject(db.BlockTableId, OpenMode.ForWrite, False)
                    ' Open the Block table record Model space for write
                    Dim btr As BlockTableRecord =
                        tr.GetObject(bt(BlockTableRecord.ModelSpace),
                                            OpenMode.ForWrite, False)
                    For Each elem As XElement In XElem.Elements
                        Dim CoorP As New TwPoint
                        Dim CoorPt As New TwPoint
                        Select Case elem.Name.LocalName
                            ' Styles with an id were already registered by GetKmlStyles. Only
                            ' anonymous inline styles are parsed here, and they apply to the
                            ' geometry that follows.
                            Case "Style"
                                Dim s As New Style()
                                s.Id = elem.Attribute("id")
                                If s.Id = "" Then
                                    s.SetPointColor(XDocumentHelper.GetValue(elem, "IconStyle/color", ""))
                                    s.SetLineColor(XDocumentHelper.GetValue(elem, "LineStyle/color", ""))
                                    Dim widte = XDocumentHelper.GetValue(elem, "LineStyle/width", "")
                                    If widte <> "" Then s.LineWidth = Double.Parse(widte, System.Globalization.CultureInfo.InvariantCulture)
                                    CurrentStyle = s
                                End If
                            Case "StyleMap"
                                Dim strStyleId = XDocumentHelper.GetValue(elem, "Pair/styleUrl", "").Replace("#", "")
                                ' Even a StyleMap with an id switches CurrentStyle to its
                                ' referenced style here. An anonymous map is stored under the
                                ' empty key and then made current.
                                CurrentStyle = Styles(strStyleId)
                                Dim s As New Style()
                                s.Id = elem.Attribute("id")
                                If s.Id = "" Then
                                    s.LineWeight = CurrentStyle.LineWeight
                                    s.LineColor = CurrentStyle.LineColor
                                    s.PointColor = CurrentStyle.PointColor
                                    Styles(If(s.Id, "")) = s
                                    CurrentStyle = s
                                End If
                            ' A styleUrl switches the current style and requires the referenced id
                            ' to be registered.
                            Case "styleUrl"
                                CurrentStyle = Styles(elem.Value.Replace("#", ""))
                            Case "Placemark"
                                ' The name is read before descending, so Point texts inside this
                                ' placemark show it. A placemark starts with no group, so only
                                ' MultiGeometry children are grouped.
                                CurrentPlacemarkName = XDocumentHelper.GetValue(elem, "name", "")
                                RecursiveGetKmlObjects(db, elem, LineColor, LineWidth, PointColor, PolyColor, Nothing)
                            Case "MultiGeometry"
                                If GroupObjects Then
                                    ' The group gets the first free name "MultiGeometry" plus a
                                    ' counter from 0. E.g. with MultiGeometry0 and MultiGeometry1
                                    ' present, the new group is MultiGeometry2.
                                    Dim dict As DBDictionary =
                                        tr.GetObject(db.GroupDictionaryId, OpenMode.ForWrite)
                                    Dim id As Int64 = 0
                                    Do Until Not dict.Contains("MultiGeometry" & id)
                                        id += 1
                                    Loop
                                    Dim g As New Group("MultiGeometry" & id, True)
                                    dict.SetAt("MultiGeometry" & id, g)
                                    tr.AddNewlyCreatedDBObject(g, True)
                                    RecursiveGetKmlObjects(db, elem, LineColor, LineWidth, PointColor, PolyColor, g)
                                Else
                                    RecursiveGetKmlObjects(db, elem, LineColor, LineWidth, PointColor, PolyColor, Nothing)
                                End If
                            Case "Point"
                                ' Coordinates are "lon,lat[,alt]" and only the first two are used.
                                ' Points are always placed at Z 0.
                                Dim p = XDocumentHelper.GetValue(elem, "coordinates", "").Split(",")
                                CoorP.X = Double.Parse(p(0), System.Globalization.CultureInfo.InvariantCulture)
                                CoorP.Y = Double.Parse(p(1), System.Globalization.CultureInfo.InvariantCulture)
                                CoorPt = TwConv.TransformTo(CoorP, fileEPSG, TwEPSG)
                                Dim Kreis As Entity
                                If TextVsPoint Then
                                    Kreis = New DBText _
                                  With {.Position = New Point3d(CoorPt.X, CoorPt.Y, 0), .TextString = CurrentPlacemarkName, .Height = TextHeight}
                                Else
                                    Kreis = New DBPoint(New Point3d(CoorPt.X, CoorPt.Y, 0))
                                End If
                                ' Without a style the entity keeps its default colour. A style
                                ' without an icon colour yields ByLayer.
                                If CurrentStyle IsNot Nothing Then Kreis.Color = CurrentStyle.PointColor
                                ' The entity is appended and registered with the transaction
                                ' before its ObjectId is added to the group.
                                btr.AppendEntity(Kreis)
                                tr.AddNewlyCreatedDBObject(Kreis, True)
                                If Group IsNot Nothing Then Group.Append(Kreis.ObjectId)
                            Case "LineString"
                                ' Tuples are split on single spaces. Pieces with fewer than two
                                ' comma parts, such as empty strings from repeated spaces, are
                                ' skipped.
                                Dim o = XDocumentHelper.GetValue(elem, "coordinates", "").Split(" ")
                                Dim p3dc As New Point3dCollection
                                Dim Z As Boolean = False
                                For i As Int64 = 0 To o.Count - 1
                                    Dim p = o(i).Split(",")
                                    If p.Count >= 2 Then
                                        CoorP.X = Double.Parse(p(0), System.Globalization.CultureInfo.InvariantCulture)
                                        CoorP.Y = Double.Parse(p(1), System.Globalization.CultureInfo.InvariantCulture)
                                        CoorPt = TwConv.TransformTo(CoorP, fileEPSG, TwEPSG)
                                        Dim P3D As Point3d
                                        If p.Count = 2 Then
                                            P3D = New Point3d(CoorPt.X, CoorPt.Y, 0)
                                        Else
                                            ' With ReadZ off the altitude is replaced by 0, which
                                            ' also stops Z from being flagged.
                                            If ReadZ = False Then
                                                ' kml-Datei mit ungültigen Höhen wg Geomdsm Level 1 auf 0 setzen
                                                p(2) = 0
                                            End If
                                            P3D = New Point3d(CoorPt.X, CoorPt.Y, Double.Parse(p(2), System.Globalization.CultureInfo.InvariantCulture))
                                            ' One non-zero altitude is enough to make the whole
                                            ' line a 3D polyline.
                                            If P3D.Z <> 0 Then Z = True
                                        End If
                                        p3dc.Add(P3D)

                                    End If
                                Next

                                Dim myPoly As Entity
                                ' More than two points, or width mode, gives a polyline: a 3D one
                                ' when any Z is non-zero, otherwise a 2D one with zero bulges and
                                ' widths. Exactly two points in weight mode give a Line, which
                                ' needs at least two parsed points.
                                If p3dc.Count > 2 Or WeightVsWidth = False Then
                                    If Z = True Then
                                        myPoly = New Polyline3d(Poly3dType.SimplePoly, p3dc, False)
                                    Else
                                        Dim po As New Polyline
                                        For i As Int64 = 0 To p3dc.Count - 1
                                            po.AddVertexAt(i, New Point2d(p3dc(i).X, p3dc(i).Y), 0, 0, 0)
                                        Next
                                        myPoly = po
                                    End If
                                Else
                                    myPoly = New Line(p3dc(0), p3dc(1))
                                End If
                                btr.AppendEntity(myPoly)
                                If CurrentStyle IsNot Nothing Then
                                    myPoly.Color = CurrentStyle.LineColor
                                    ' Weight mode sets LineWeight on any entity. Width mode sets
                                    ' ConstantWidth only on 2D polylines, so 3D polylines and
                                    ' lines keep their defaults.
                                    If WeightVsWidth Then
                                        myPoly.LineWeight = CurrentStyle.LineWeight
                                    ElseIf TypeOf myPoly Is Polyline Then
                                        DirectCast(myPoly, Polyline).ConstantWidth = CurrentStyle.LineWidth
                                    End If
                                End If

                                tr.AddNewlyCreatedDBObject(myPoly, True)
                                If Group IsNot Nothing Then Group.Append(myPoly.ObjectId)
                            ' Rings are parsed like LineString. Only the 3D polyline is flagged
                            ' closed; the 2D polyline follows the listed vertices, which in KML
                            ' repeat the first point at the end.
                            Case "LinearRing"
                                Dim o = XDocumentHelper.GetValue(elem, "coordinates", "").Split(" ")
                                Dim p3dc As New Point3dCollection
                                Dim Z As Boolean = False
                                For i As Int64 = 0 To o.Count - 1
                                    Dim p = o(i).Split(",")
                                    If p.Count >= 2 Then
                                        CoorP.X = Double.Parse(p(0), System.Globalization.CultureInfo.InvariantCulture)
                                        CoorP.Y = Double.Parse(p(1), System.Globalization.CultureInfo.InvariantCulture)
                                        CoorPt = TwConv.TransformTo(CoorP, fileEPSG, TwEPSG)
                                        Dim P3D As Point3d
                                        If p.Count = 2 Then
                                            P3D = New Point3d(CoorPt.X, CoorPt.Y, 0)
                                        Else
                                            If ReadZ = False Then
                                                ' kml-Datei mit ungültigen Höhen wg Geomdsm Level 1 auf 0 setzen
                                                p(2) = 0
                                            End If
                                            P3D = New Point3d(CoorPt.X, CoorPt.Y, Double.Parse(p(2), System.Globalization.CultureInfo.InvariantCulture))
                                            If P3D.Z <> 0 Then Z = True
                                        End If
                                        p3dc.Add(P3D)

                                    End If
                                Next

                                Dim myPoly As Entity
                                If Z = True Then
                                    myPoly = New Polyline3d(Poly3dType.SimplePoly, p3dc, True)
                                Else
                                    Dim po As New Polyline
                                    For i As Int64 = 0 To p3dc.Count - 1
                                        po.AddVertexAt(i, New Point2d(p3dc(i).X, p3dc(i).Y), 0, 0, 0)
                                    Next
                                    myPoly = po
                                End If
                                btr.AppendEntity(myPoly)
                                If CurrentStyle IsNot Nothing Then
                                    myPoly.Color = CurrentStyle.LineColor
                                    If WeightVsWidth Then
                                        myPoly.LineWeight = CurrentStyle.LineWeight
                                    ElseIf TypeOf myPoly Is Polyline Then
                                        DirectCast(myPoly, Polyline).ConstantWidth = CurrentStyle.LineWidth
                                    End If
                                End If

                                tr.AddNewlyCreatedDBObject(myPoly, True)
                                If Group IsNot Nothing Then Group.Append(myPoly.ObjectId)
                            ' Other containers such as Folder, Document, Polygon or
                            ' outerBoundaryIs are walked with the current group passed on.
                            Case Else
                                RecursiveGetKmlObjects(db, elem, LineColor, LineWidth, PointColor, PolyColor, Group)
                        End Select

                    Next
                    tr.Commit()
                End Using
            End If

        End Sub
        ''' <summary>
        ''' Collects outer boundary rings into lst under the current flight date. A flight_dat
        ''' element must come before the first ring, because a Nothing key cannot be added.
        ''' </summary>
        Private Sub RecursiveGetGmlObjects(ByVal XElem As XElement, ByRef strDate As String, ByRef lst As SortedList(Of String, Point3dCollection))
            If XElem.Elements.Count Then
                For Each elem As XElement In XElem.Elements
                    Dim CoorP As New TwPoint
                    Dim CoorPt As New TwPoint
                    Select Case elem.Name.LocalName
                        Case "flight_dat"
                            strDate = elem.Value
                        Case "outerBoundaryIs"
                            For Each e As XElement In elem.Elements
                                If e.Name.LocalName = "LinearRing" Then
                                    ' Coordinate tuples are parsed and reprojected from fileEPSG
                                    ' to TwEPSG the same way as in the KML import.
                                    Dim o = XDocumentHelper.GetValue(e, "coordinates", "").Split(" ")
                                    Dim p3dc As New Point3dCollection
                                    Dim Z As Boolean = False
                                    For i As Int64 = 0 To o.Count - 1
                                        Dim p = o(i).Split(",")
                                        If p.Count >= 2 Then
                                            CoorP.X = Double.Parse(p(0), System.Globalization.CultureInfo.InvariantCulture)
                                            CoorP.Y = Double.Parse(p(1), System.Globalization.CultureInfo.InvariantCulture)
                                            CoorPt = TwConv.TransformTo(CoorP, fileEPSG, TwEPSG)
                                            Dim P3D As Point3d
                                            If p.Count = 2 Then
                                                P3D = New Point3d(CoorPt.X, CoorPt.Y, 0)
                                            Else
                                                If ReadZ = False Then
                                                    ' kml-Datei mit ungültigen Höhen wg Geomdsm Level 1 auf 0 setzen
                                                    p(2) = 0
                                                End If
                                                P3D = New Point3d(CoorPt.X, CoorPt.Y, Double.Parse(p(2), System.Globalization.CultureInfo.InvariantCulture))
                                                If P3D.Z <> 0 Then Z = True
                                            End If
                                            p3dc.Add(P3D)

                                        End If
                                    Next
                                    ' Duplicate dates are made unique by appending spaces. E.g.
                                    ' the third ring of date D is stored under D followed by two
                                    ' spaces.
                                    While lst.Keys.Contains(strDate)
                                        strDate &= " "
                                    End While
                                    lst.Add(strDate, p3dc)
                                End If
                            Next
                        Case Else
                            RecursiveGetGmlObjects(elem, strDate, lst)
                    End Select
                Next
            End If
        End Sub

        ''' <summary>
        ''' Looks up text along slash-separated child element paths, returning an empty string
        ''' instead of Nothing when a step is missing.
        ''' </summary>
        Friend NotInheritable Class XDocumentHelper
            Private Sub New()
            End Sub

            ''' <summary>
            ''' Tries the paths in order and returns the first value that is not blank. If every
            ''' path yields blank, it returns "".
            ''' </summary>
            Public Shared Function GetValue(ByVal parentElement As XElement,
                                            ByVal xmlElementPaths() As String,
                                            ByVal xmlAttributeName As String) As String
                For Each propertyPath As String In xmlElementPaths
                    Dim propertyValue As String = GetValue(parentElement, propertyPath, xmlAttributeName)
                    If propertyValue.Trim() <> "" Then
                        Return propertyValue
                    End If
                Next
                Return ""
            End Function

            ''' <summary>
            ''' Each non-empty segment moves to the first child with that exact unqualified name, so
            ''' "LineStyle/color" reads the color element below LineStyle. With an empty attribute
            ''' name the element's text is returned, which is how all callers here use it.
            ''' </summary>
            Public Shared Function GetValue(ByVal parentElement As XElement,
                                            ByVal xmlElementPath As String,
                                            ByVal xmlAttributeName As String) As String
                Dim elements() As String = xmlElementPath.Split("/")
                Dim currentElement As XElement = parentElement
                For Each currentElementName As String In elements.Where(Function(n) n <> "")
                    currentElement = currentElement.Element(currentElementName)
                    If currentElement Is Nothing Then
                        Return ""
                    End If
                Next

                If String.IsNullOrEmpty(xmlAttributeName) Then
                    Return currentElement.Value
                End If

                Dim xa As XAttribute = currentElement.Attribute(xmlAttributeName)
                If xa Is Nothing Then
                    Return ""
                Else
                    Return xa.Value
                End If
            End Function
        End Class

        ''' <summary>
        ''' A KML style in drawing terms. Width and weight are two views of one thickness: setting
        ''' either recomputes the other at a ratio of 5 weight units per width unit.
        ''' </summary>
        Friend Class Style
            Public Id As String
            ''' <summary>
            ''' Colour index 256 is ByLayer, the value used whenever no colour is given.
            ''' </summary>
            Public PointColor As Color = Color.FromColorIndex(ColorMethod.ByAci, 256)

            Public LineColor As Color = Color.FromColorIndex(ColorMethod.ByAci, 256)

            Public ShowPin As Boolean

            ' Styles und Miscellaneous
            Private myWidth As Double
            Private myWeight As LineWeight

            Public Property LineWeight As LineWeight
                Get
                    Return myWeight
                End Get
                Set(ByVal value As LineWeight)
                    myWeight = value
                    ' E.g. a weight with numeric value 50 gives width 10.
                    myWidth = CInt(value) / 5
                End Set
            End Property

            Public Property LineWidth As Double
                Get
                    Return myWidth
                End Get
                Set(ByVal value As Double)
                    myWidth = value
                    ' Chooses the LineWeight member whose numeric value is closest to width times
                    ' 5, e.g. width 2 picks the member nearest 10. On a tie the member found first
                    ' in GetValues order is kept.
                    Dim allWeiths As LineWeight() = DirectCast(System.Enum.GetValues(GetType(LineWeight)), LineWeight())
                    Dim iDiff As Double = Double.MaxValue
                    For Each w As LineWeight In allWeiths
                        If Math.Abs(value * 5 - CInt(w)) < iDiff Then
                            iDiff = Math.Abs(value * 5 - CInt(w))
                            myWeight = w
                        End If
                    Next
                End Set
            End Property

            Public Sub SetPointColor(ByVal sColor As String)
                PointColor = AcadColorFromString(sColor)
            End Sub

            Public Sub SetLineColor(ByVal sColor As String)
                LineColor = AcadColorFromString(sColor)
            End Sub

            ''' <summary>
            ''' KML colours are hex "aabbggrr". Parsing as ARGB puts the KML blue in the red
            ''' channel, so red and blue are swapped back. E.g. "ff0000ff" parses to R 0, B 255 and
            ''' ends as red 255, green 0, blue 0. Alpha is dropped, and an empty string gives
            ''' ByLayer.
            ''' </summary>
            Private Function AcadColorFromString(ByVal strColor As String) As Color
                Dim iColor As Color
                If strColor <> "" Then
                    iColor = Color.FromColor(Drawing.Color.FromArgb(Int32.Parse(strColor,
                                                           System.Globalization.NumberStyles.HexNumber)))
                    iColor = Color.FromRgb(iColor.Blue, iColor.Green, iColor.Red)
                Else
                    iColor = Color.FromColorIndex(ColorMethod.ByAci, 256)
                End If
                Return iColor
            End Function
            Private Function GetStringColorFromAcad(ByVal Color As Color) As String
                ' Reversing the channels makes the opaque ARGB hex name read as KML "aabbggrr".
                ' E.g. red 255, green 0, blue 0 gives "ff0000ff".
                Dim iColor = Drawing.Color.FromArgb(Color.ColorValue.B, Color.ColorValue.G, Color.ColorValue.R)
                Return iColor.Name
            End Function
            Public Function ToXElement() As XElement
                ' VB True is -1, so negating gives icon scale 1 to show the pin and 0 to hide it.
                Dim i As Short = -ShowPin
                Dim Style = New XElement("Style", New XElement("LineStyle",
                                                               New XElement("color", GetStringColorFromAcad(LineColor)),
                                                               New XElement("width", LineWidth)),
                                         New XElement("IconStyle",
                                                      New XElement("color", GetStringColorFromAcad(PointColor)),
                                                      New XElement("scale", i)))
                If Id <> "" Then Style.Add("id", Id)
                Return Style
            End Function

        End Class


    End Class
End Namespace
