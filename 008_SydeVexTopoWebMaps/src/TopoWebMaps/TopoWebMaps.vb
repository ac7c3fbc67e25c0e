' Defines the command class whose methods the CAD host runs as drawing commands: boundary tables,
' transforms between coordinate systems, KML exchange, map and air-photo downloads, links to web
' maps, and image georeferencing, merging and world-file export. Most commands first pass
' CheckLicenseAndUpdate, create the shared converter TwConv on first use, and read the current
' source system TwEPSG. TwSetSRS and TwTransformSRS change TwEPSG and persist it in My.Settings.
' Editing commands collect a selection or picks first, then open entities inside one transaction
' and commit once after the loop. The point-info palette control is state shared between commands;
' several of them refresh or reset it after the coordinate system or the geometry changes.
Imports System.Reflection
Imports System.Globalization
Imports Autodesk.AutoCAD.Runtime
Imports Application = Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports System.Runtime.InteropServices
Imports System.IO
Imports DotNetMatrix
Imports Autodesk.AutoCAD.Windows
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports Ionic.Zip
Imports GeoAPI
Imports System.Drawing
Imports System.Net
Imports SydevexCadLoader.Attributes


Namespace TopoWebMaps
<CadCommandContainer>
Public Class TopoWebMaps



    ''' <summary>
    ''' One settings dialog instance lives on the command object and TwOptions shows it, so its
    ''' control state survives between calls. The host creates one instance of a command class with
    ''' instance command methods per document, so each open drawing has its own copy of this dialog
    ''' and of the file dialogs below.
    ''' </summary>
    Dim dlgSettings As New dlgSettings
    ''' <summary>
    ''' Forces a dot decimal separator when numbers are written into URL query strings, whatever the
    ''' current culture. With a comma separator a coordinate such as 23.5 would become 23,5 and
    ''' merge into the comma-separated bbox or the lat,lon pair.
    ''' </summary>
    Dim provider As New System.Globalization.NumberFormatInfo With {.NumberDecimalSeparator = "."}
    ''' <summary>
    ''' Export dialog shared by every TwKmlSave call. TwKmlSave presets FileName from the drawing
    ''' name and writes the chosen folder back into InitialDirectory, so later exports start there.
    ''' WithEvents lets the HelpRequest handler below run when the Help button enabled by ShowHelp
    ''' is pressed.
    ''' </summary>
    WithEvents savedlg As New System.Windows.Forms.SaveFileDialog With {.Filter = "Kmz files|*.kmz|Kml files|*.kml", .Title = "Επιλέξτε το όνομα και τον τύπου του αρχείου", .ShowHelp = True}
    ''' <summary>
    ''' Import dialog used by TwKmlLoad. The folder of the last opened file is kept in
    ''' InitialDirectory for the next call on the same command object.
    ''' </summary>
    WithEvents opendlg As New System.Windows.Forms.OpenFileDialog With {.Filter = "kmz / kml files|*.kmz;*.kml|kmz files|*.kmz|kml files|*.kml", .Title = "Επιλέξτε ένα kml / kmz αρχείο", .ShowHelp = True}
    ''' <summary>
    ''' Multi-select dialog for TwImageImport; each selected file is imported in turn, and the
    ''' folder of the last one is remembered.
    ''' </summary>
    WithEvents openimgdlg As New System.Windows.Forms.OpenFileDialog With {.Filter = "All Georeferenced Image Files|*.jpg;*.tif;*.png;*.bmp;*.jp2;*.ecw", .Title = "Επιλέξτε τα αρχεία", .ShowHelp = True, .Multiselect = True}
    ''' <summary>
    ''' Palette set hosting the point-info control. TwPointInfo creates it once and
    ''' assistBeginDocClose empties it.
    ''' </summary>
    Private WithEvents m_ps As PaletteSet
    ''' <summary>
    ''' Point-info control shared with TwRubberSheet, TwSetSRS and TwTransformSRS, which refresh its
    ''' label or clear its source coordinates after the system or the geometry changes. It stays
    ''' Nothing until TwPointInfo runs, so those commands test it before use.
    ''' </summary>
    Private WithEvents TwCtlPointInfo As ctlPointInfo


#Region "General Functions"


    ''' <summary>
    ''' Each HelpRequest handler opens, through ShowHelpPage, the help page tied to its dialog.
    ''' </summary>
    Private Sub savedlg_HelpRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles savedlg.HelpRequest
        ShowHelpPage(34)
    End Sub

    Private Sub opendlg_HelpRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles opendlg.HelpRequest
        ShowHelpPage(36)
    End Sub

    Private Sub openimgdlg_HelpRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles openimgdlg.HelpRequest
        ShowHelpPage(68)
    End Sub

#End Region

#Region "Georeference"

    ''' <summary>
    ''' Lets the user pick image files and passes each one to clsGeoRefImage.TextWithHyeprlink. A
    ''' failing file only prints a message naming it, and the loop moves on to the next file.
    ''' </summary>
    <CommandMethod("TwGeoRefImages")> _
    Public Sub TwGeoRefImages()
        ' Licensed commands all start with this gate and return silently when the check fails,
        ' before any prompt or dialog appears.
        If CheckLicenseAndUpdate() = False Then Exit Sub

        ' TwConv is the shared coordinate converter. Whichever command runs first creates it, so
        ' the commands can be called in any order without a setup step.
        If TwConv Is Nothing Then
            TwConv = New CoordConvert.TwCoordConvert
        End If

        Dim ed As Editor
        ed = Application.DocumentManager.MdiActiveDocument.Editor

        Dim opendlg As New System.Windows.Forms.OpenFileDialog With {.Multiselect = True, .Filter = "Αρχεία jpg|*.jpg|Αρχεία tif|*.tif|Αρχεία png|*.png|Αρχεία bmp|*.bmp|Όλα τα αρχεία εικόνων|*.jpg;*.tif;*.png;*.bmp", .Title = "Επιλέξτε τα αρχεία εικόνων"}
        If opendlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim gri As New clsGeoRefImage
            ' One clsGeoRefImage instance serves every selected file.
            For Each myfile In opendlg.FileNames
                Try
                    gri.TextWithHyeprlink(myfile, 2)
                Catch
                    ed.WriteMessage(vbCrLf & "Η εικόνα {0} δεν ήταν δυνατό να γεωαναφερθεί", Path.GetFileName(myfile))
                End Try
            Next
        End If
    End Sub
#End Region

#Region "Boundary"
    ''' <summary>
    ''' Draws a surveyed boundary from the polyline chosen in frmBoundary. Each vertex gets a marker
    ''' and a name, edges can get length labels, and a table is placed at a picked point with
    ''' columns for name, X, Y, height and distance, followed by area and perimeter rows. Sizes are
    ''' text heights multiplied by the drawing scale. Every entity goes to model space in one
    ''' transaction.
    ''' </summary>
    <CommandMethod("TwBoundary")> _
    Public Sub TwBoundary()
        If CheckLicenseAndUpdate() = False Then Exit Sub

        If TwConv Is Nothing Then
            TwConv = New CoordConvert.TwCoordConvert
        End If


        Dim dlg As New frmBoundary
        If dlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Dim cdb As Database = Application.DocumentManager.MdiActiveDocument.Database
            Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim TheyCheckColumn As New List(Of Boolean)
            Dim TheColWidth As New List(Of Double)
            ' Column flags and widths are read from the grid rows in order: cell 1 holds the check
            ' box and cell 2 the width. A hidden or unchecked row gets width 0, so its column
            ' collapses and the cumulative offsets below skip it. Rows 0 to 4 are indexed later,
            ' so the grid must hold at least five rows, in the order name, X, Y, H, distance.
            For Each dgrw As DataGridViewRow In dlg.dgvTableProps.Rows
                TheyCheckColumn.Add(dgrw.Cells(1).Value And dgrw.Visible)
                If dgrw.Cells(1).Value = True And dgrw.Visible Then
                    TheColWidth.Add(CType(dgrw.Cells(2).Value, Double))
                Else
                    TheColWidth.Add(0)
                End If
            Next
            ' Names are built from the vertex count and the numbering or lettering options before
            ' any reversal. PointNames(i - 1) later labels vertex i, both on the drawing and in
            ' the table.
            Dim PointNames As String() = CreateNames(dlg.poly.Vertices, dlg.optiNumbers.Checked, dlg.txtNumPrefix.Text, dlg.txtNum.Text, dlg.txtLetters.Text)
            ' The current layer and text style are saved before the dialog's layer and style are
            ' made current for the new entities. Both the cancelled-insertion exit and the normal
            ' end restore them.
            Dim aLayer As String = GetCurrentLayer()
            Dim aStyle As String = GetCurrentStyle()
            SetCurrentLayer(dlg.cmbLayer.Text)
            SetCurrentStyle(dlg.cmbTxtStyle.Text)
            ' The polyline is reversed when its Orientation (1 or -1) contradicts the chosen side.
            ' ChangeStartPoint then runs on the reversed polyline. This has to happen before any
            ' point is read, because GetPoint and GetSubLine below follow the new order.
            If (dlg.optiLeft.Checked And dlg.poly.Orientation = -1) Or (dlg.optiRight.Checked And dlg.poly.Orientation = 1) Then
                dlg.poly.Reverse()
                dlg.poly.ChangeStartPoint(dlg.poly.Vertices)
            End If
            ' CType converts these texts with the current culture and throws on text that is not
            ' numeric, so the dialog fields must hold valid numbers.
            Dim tableTextHeight As Double = CType(dlg.txtTableTextHeight.Text, Double)
            Dim vertexTextHeight As Double = CType(dlg.txtVertexTextHeight.Text, Double)

            Dim distTextHeight As Double = CType(dlg.txtDistTextHeight.Text, Double)
            Dim dist2vertexText As Double = CType(dlg.txtTextDist.Text, Double) 'text distance from vertex point in meters
            Dim pdec As Integer = CType(dlg.NumericUpDown1.Value, Integer)
            Dim tableWidth As Double = TheColWidth.Item(4)
            ' TheColUpperLimit(k) is the left edge of column k in unscaled units, the running sum
            ' of the earlier widths. Example: widths 20, 30, 30, 20, 40 give offsets 0, 20, 50,
            ' 80, 100. With X unchecked its width is 0 and the offsets become 0, 20, 20, 50, 70,
            ' so Y shifts left into the gap.
            Dim TheColUpperLimit As New List(Of Double)
            TheColUpperLimit.Add(0)
            For i As Integer = 1 To 4
                TheColUpperLimit.Add(TheColUpperLimit(i - 1) + TheColWidth(i - 1))
            Next
            ' The layer and style were already switched, so a cancelled pick restores them before
            ' leaving.
            Dim ptIns As PromptPointResult = ed.GetPoint(vbLf & "Επιλέξτε το σημείο εισαγωγής του πίνακα  ")
            If ptIns.Status <> PromptStatus.OK Then
                SetCurrentLayer(aLayer)
                SetCurrentStyle(aStyle)
                Exit Sub
            End If
            Dim TheStartPoint As New TwPoint(ptIns.Value)
            Dim TheScale As Double = CType(dlg.cmbScale.Text, Double)

            ' Header row: each centre sits one text height below the top edge, at its column's
            ' left offset plus half its width. Every value is multiplied by TheScale so the table
            ' keeps a fixed size on paper at that scale. Example: width 20 and scale 500 put the
            ' name header 5000 units right of the insertion point.
            Dim ptr1 As New TwPoint(TheStartPoint.X + (TheColWidth.Item(0) / 2) * TheScale, TheStartPoint.Y - TheScale * tableTextHeight)
            Dim ptr2 As TwPoint
            ptr2 = ptr1.Copy
            Dim totaldist As Double

            'Boundary and slope Text

            Using tx As Transaction = cdb.TransactionManager.StartTransaction()

                Dim bt As BlockTable = _
                DirectCast(tx.GetObject(cdb.BlockTableId, _
                                       OpenMode.ForRead, False), BlockTable)

                ' Model space is opened for write once. Every text, line, point and circle below
                ' is appended to it and registered with the same transaction, so nothing is stored
                ' until the final Commit.
                Dim ms As BlockTableRecord = DirectCast(tx.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite, False), BlockTableRecord)

                ' A header is written only for a checked column. The same flags later decide the
                ' cell texts and the vertical dividers, so header, cells and grid stay in step.
                If TheyCheckColumn(0) Then
                    Dim ptext1 As New DBText With {.TextString = "Κορυφή", .Position = ptr2.ToPoint3d, .Height = TheScale * tableTextHeight, .HorizontalMode = TextHorizontalMode.TextCenter, .VerticalMode = TextVerticalMode.TextVerticalMid}
                    ' Middle-centre justification positions the text by AlignmentPoint, so
                    ' AlignmentPoint is set to the computed cell centre before Justify. The same
                    ' three steps repeat for every text in this command.
                    ptext1.AlignmentPoint = ptext1.Position
                    ptext1.Justify = AttachmentPoint.MiddleCenter
                    Dim ntxt As DBText
                    ntxt = ptext1
                    ms.AppendEntity(ntxt)
                    tx.AddNewlyCreatedDBObject(ntxt, True)
                End If

                If TheyCheckColumn(1) Then
                    ptr1.X = TheStartPoint.X + (TheColUpperLimit(1) + TheColWidth(1) / 2) * TheScale
                    ptr1.Y = TheStartPoint.Y - TheScale * tableTextHeight
                    ptr2 = ptr1.Copy
                    Dim ptext1 As New DBText With {.TextString = "Χ", .Position = ptr2.ToPoint3d, .Height = TheScale * tableTextHeight, .HorizontalMode = TextHorizontalMode.TextCenter, .VerticalMode = TextVerticalMode.TextVerticalMid}
                    ptext1.AlignmentPoint = ptext1.Position
                    ptext1.Justify = AttachmentPoint.MiddleCenter
                    Dim ntxt As DBText
                    ntxt = ptext1
                    ms.AppendEntity(ntxt)
                    tx.AddNewlyCreatedDBObject(ntxt, True)
                End If
                If TheyCheckColumn(2) Then
                    ptr1.X = TheStartPoint.X + (TheColUpperLimit(2) + TheColWidth(2) / 2) * TheScale
                    ptr1.Y = TheStartPoint.Y - TheScale * tableTextHeight
                    ptr2 = ptr1.Copy
                    Dim ptext1 As New DBText With {.TextString = "Υ", .Position = ptr2.ToPoint3d, .Height = TheScale * tableTextHeight, .HorizontalMode = TextHorizontalMode.TextCenter, .VerticalMode = TextVerticalMode.TextVerticalMid}
                    ptext1.AlignmentPoint = ptext1.Position
                    ptext1.Justify = AttachmentPoint.MiddleCenter
                    Dim ntxt As DBText
                    ntxt = ptext1
                    ms.AppendEntity(ntxt)
                    tx.AddNewlyCreatedDBObject(ntxt, True)
                End If
                If TheyCheckColumn(3) Then
                    ptr1.X = TheStartPoint.X + (TheColUpperLimit(3) + TheColWidth(3) / 2) * TheScale
                    ptr1.Y = TheStartPoint.Y - TheScale * tableTextHeight
                    ptr2 = ptr1.Copy
                    Dim ptext1 As New DBText With {.TextString = "H", .Position = ptr2.ToPoint3d, .Height = TheScale * tableTextHeight, .HorizontalMode = TextHorizontalMode.TextCenter, .VerticalMode = TextVerticalMode.TextVerticalMid}
                    ptext1.AlignmentPoint = ptext1.Position
                    ptext1.Justify = AttachmentPoint.MiddleCenter
                    Dim ntxt As DBText
                    ntxt = ptext1
                    ms.AppendEntity(ntxt)
                    tx.AddNewlyCreatedDBObject(ntxt, True)
                End If
                If TheyCheckColumn(4) Then
                    ptr1.X = TheStartPoint.X + (TheColUpperLimit(4) + TheColWidth(4) / 2) * TheScale
                    ptr1.Y = TheStartPoint.Y - TheScale * tableTextHeight
                    ptr2 = ptr1.Copy
                    Dim ptext1 As New DBText With {.TextString = "Απόσταση", .Position = ptr2.ToPoint3d, .Height = TheScale * tableTextHeight, .HorizontalMode = TextHorizontalMode.TextCenter, .VerticalMode = TextVerticalMode.TextVerticalMid}
                    ptext1.AlignmentPoint = ptext1.Position
                    ptext1.Justify = AttachmentPoint.MiddleCenter
                    Dim ntxt As DBText
                    ntxt = ptext1
                    ms.AppendEntity(ntxt)
                    tx.AddNewlyCreatedDBObject(ntxt, True)
                End If

                'Top horizontal line of the table
                Dim pt1 As New TwPoint(TheStartPoint.X, TheStartPoint.Y)
                ' The top edge spans the whole table: the distance column's left offset plus its
                ' width, which equals the sum of all checked widths.
                Dim pt2 As New TwPoint(TheStartPoint.X + (TheColUpperLimit(4) + TheColWidth(4)) * TheScale, TheStartPoint.Y)
                Dim apt1 As TwPoint = pt1.Copy
                Dim apt2 As TwPoint = pt2.Copy
                Dim aLine As New Line(apt1.ToPoint3d, apt2.ToPoint3d)
                ms.AppendEntity(aLine)
                tx.AddNewlyCreatedDBObject(aLine, True)

                Dim i As Integer

                ' The loop makes one pass per vertex plus one more. Each pass draws a vertex
                ' marker, a label and a table row. The If i <= Vertices block further down adds
                ' the segment label and the row separator, so the last pass writes a row without
                ' either. i is declared outside the loop because its final value, Vertices + 2,
                ' positions the bottom rows.
                For i = 1 To dlg.poly.Vertices + 1
                    Dim par As Double = dlg.poly.GetSubLine(i).Angle
                    Dim pal As Double = dlg.poly.GetSubLine(i - 1).Angle
                    ' The azimuths of the incoming segment (pal) and the outgoing one (par) are
                    ' combined through AddAngle into a direction between them. The vertex label is
                    ' pushed along that direction so it sits beside the corner rather than on an
                    ' edge.
                    Dim bis As Double = AddAngle(AddAngle(pal, AddAngle(par, AddAngle(Math.PI, -pal)) / 2), Math.PI)

                    ' A point entity and a circle whose radius is a quarter of the vertex text
                    ' height mark the vertex.
                    Dim apt3 As New Autodesk.AutoCAD.DatabaseServices.DBPoint(dlg.poly.GetPoint(i).ToPoint3d)
                    ms.AppendEntity(apt3)
                    tx.AddNewlyCreatedDBObject(apt3, True)
                    Dim apNewCircle As New Autodesk.AutoCAD.DatabaseServices.Circle(dlg.poly.GetPoint(i).ToPoint3d, Autodesk.AutoCAD.Geometry.Vector3d.ZAxis, TheScale * vertexTextHeight / 4)
                    ms.AppendEntity(apNewCircle)
                    tx.AddNewlyCreatedDBObject(apNewCircle, True)
                    ' Angles are azimuths here: X uses Sin and Y uses Cos, so 0 points along +Y.
                    ' For Orientation 1 the direction is turned by PI, so the label lands on the
                    ' same side of the outline for either winding. Example: bis = 0, offset 2 and
                    ' scale 1 put the label 2 units above the vertex for Orientation -1 and 2
                    ' units below it for Orientation 1.
                    If dlg.poly.Orientation() = 1 Then
                        ptr1.X = ((dlg.poly.GetPoint(i)).X + Math.Sin((bis) + Math.PI) * dist2vertexText * TheScale)
                        ptr1.Y = ((dlg.poly.GetPoint(i)).Y + Math.Cos((bis) + Math.PI) * dist2vertexText * TheScale)
                    Else
                        ptr1.X = ((dlg.poly.GetPoint(i)).X + Math.Sin((bis)) * dist2vertexText * TheScale)
                        ptr1.Y = ((dlg.poly.GetPoint(i)).Y + Math.Cos((bis)) * dist2vertexText * TheScale)
                    End If

                    ptr2 = ptr1.Copy
                    Dim ptext1 As New DBText With {.TextString = PointNames(i - 1), .Position = ptr2.ToPoint3d, .Height = TheScale * vertexTextHeight, .HorizontalMode = TextHorizontalMode.TextCenter, .VerticalMode = TextVerticalMode.TextVerticalMid}
                    ptext1.AlignmentPoint = ptext1.Position
                    ptext1.Justify = AttachmentPoint.MiddleCenter
                    Dim ntxt As DBText
                    ntxt = ptext1
                    ms.AppendEntity(ntxt)
                    tx.AddNewlyCreatedDBObject(ntxt, True)
                    'Text Foreach Point
                    If TheyCheckColumn(0) Then
                        ' Row i has its text centre 2 * (i + 1) + 1 text heights below the top, so
                        ' every row is two text heights tall. Example: i = 1 puts the first vertex
                        ' row at 5 heights and i = 2 at 7. The separators between them lie on the
                        ' even values 4 and 6.
                        ptr1.X = TheStartPoint.X + (TheColWidth.Item(0) / 2) * TheScale
                        ptr1.Y = TheStartPoint.Y - (2 * (i + 1) + 1) * TheScale * tableTextHeight
                        ptr2 = ptr1.Copy
                        Dim ptext As New DBText With {.TextString = PointNames(i - 1), .Position = ptr2.ToPoint3d, .Height = TheScale * tableTextHeight, .HorizontalMode = TextHorizontalMode.TextCenter, .VerticalMode = TextVerticalMode.TextVerticalMid}
                        ptext.AlignmentPoint = ptext.Position
                        ptext.Justify = AttachmentPoint.MiddleCenter
                        Dim txt1 As DBText
                        txt1 = ptext
                        ms.AppendEntity(txt1)
                        tx.AddNewlyCreatedDBObject(txt1, True)
                    End If
                    If TheyCheckColumn(1) Then
                        ptr1.X = TheStartPoint.X + (TheColUpperLimit(1) + TheColWidth(1) / 2) * TheScale
                        ptr1.Y = TheStartPoint.Y - (2 * (i + 1) + 1) * TheScale * tableTextHeight
                        ptr2 = ptr1.Copy
                        ' Coordinates use the N format with the chosen decimals, which also
                        ' inserts the current culture's group separators. Example: 412345.678 with
                        ' 2 decimals becomes 412,345.68 under an English culture.
                        Dim ptext As New DBText With {.TextString = dlg.poly.GetPoint(i).X.ToString("N" & pdec), .Position = ptr2.ToPoint3d, .Height = TheScale * tableTextHeight, .HorizontalMode = TextHorizontalMode.TextCenter, .VerticalMode = TextVerticalMode.TextVerticalMid}
                        ptext.AlignmentPoint = ptext.Position
                        ptext.Justify = AttachmentPoint.MiddleCenter
                        Dim txt1 As DBText
                        txt1 = ptext
                        ms.AppendEntity(txt1)
                        tx.AddNewlyCreatedDBObject(txt1, True)
                    End If
                    If TheyCheckColumn(2) Then
                        ptr1.X = TheStartPoint.X + (TheColUpperLimit(2) + TheColWidth(2) / 2) * TheScale
                        ptr1.Y = TheStartPoint.Y - (2 * (i + 1) + 1) * TheScale * tableTextHeight
                        ptr2 = ptr1.Copy
                        Dim ptext As New DBText With {.TextString = dlg.poly.GetPoint(i).Y.ToString("N" & pdec), .Position = ptr2.ToPoint3d, .Height = TheScale * tableTextHeight, .HorizontalMode = TextHorizontalMode.TextCenter, .VerticalMode = TextVerticalMode.TextVerticalMid}
                        ptext.AlignmentPoint = ptext.Position
                        ptext.Justify = AttachmentPoint.MiddleCenter
                        Dim txt1 As DBText
                        txt1 = ptext
                        ms.AppendEntity(txt1)
                        tx.AddNewlyCreatedDBObject(txt1, True)
                    End If
                    If TheyCheckColumn(3) Then
                        ptr1.X = TheStartPoint.X + (TheColUpperLimit(3) + TheColWidth(3) / 2) * TheScale
                        ptr1.Y = TheStartPoint.Y - (2 * (i + 1) + 1) * TheScale * tableTextHeight
                        ptr2 = ptr1.Copy
                        ' The H column prints the vertex Z value with the same decimals.
                        Dim ptext As New DBText With {.TextString = dlg.poly.GetPoint(i).Z.ToString("N" & pdec), .Position = ptr2.ToPoint3d, .Height = TheScale * tableTextHeight, .HorizontalMode = TextHorizontalMode.TextCenter, .VerticalMode = TextVerticalMode.TextVerticalMid}
                        ptext.AlignmentPoint = ptext.Position
                        ptext.Justify = AttachmentPoint.MiddleCenter
                        Dim txt1 As DBText
                        txt1 = ptext
                        ms.AppendEntity(txt1)
                        tx.AddNewlyCreatedDBObject(txt1, True)
                    End If
                    ' Segment i runs from vertex i to the next vertex. Its label and separator are
                    ' made only for actual segments, i up to Vertices.
                    Dim TheSubLine As TwLine = dlg.poly.GetSubLine(i)
                    If i <= dlg.poly.Vertices Then
                        Dim SubAngle As Double = TheSubLine.Angle
                        Dim SubLength As Double = TheSubLine.Length
                        ' The label starts at the segment midpoint, half the length along the
                        ' azimuth. It is then moved perpendicular to the segment by the text
                        ' offset. Multiplying by Orientation puts it on the side that matches the
                        ' polyline's winding.
                        ptr1.X = (dlg.poly.GetPoint(i)).X + Math.Sin((SubAngle)) * (SubLength / 2)
                        ptr1.Y = (dlg.poly.GetPoint(i)).Y + Math.Cos((SubAngle)) * (SubLength / 2)
                        ptr1.X = ptr1.X + Math.Sin((SubAngle) + Math.PI / 2) * dist2vertexText * TheScale * dlg.poly.Orientation
                        ptr1.Y = (ptr1.Y) + Math.Cos((SubAngle) + Math.PI / 2) * dist2vertexText * TheScale * dlg.poly.Orientation
                        ptr2 = ptr1
                        If dlg.chkPolyDist.Checked Then
                            Dim ptext As New DBText
                            ptext.TextString = "(" + PointNames(i - 1) + "-" + PointNames(i) + ")" + "=" + SubLength.ToString("N" & pdec)
                            ptext.Position = ptr2.ToPoint3d
                            ptext.Height = TheScale * distTextHeight
                            ptext.HorizontalMode = TextHorizontalMode.TextCenter
                            ptext.VerticalMode = TextVerticalMode.TextVerticalMid
                            ptext.AlignmentPoint = ptext.Position
                            ptext.Justify = AttachmentPoint.MiddleCenter
                            Dim txt1 As DBText
                            txt1 = ptext
                            ' Rotation keeps the length text readable. PI / 2 - SubAngle turns the
                            ' azimuth into the counterclockwise angle the text needs. When that
                            ' angle falls outside (-PI/2, PI/2] the text would read upside down,
                            ' so it is turned a further PI. Example: a segment heading north (0)
                            ' gives PI/2. One heading south (PI) gives -PI/2, which is outside, so
                            ' it gets 3PI/2 - PI = PI/2 and reads the same way.
                            Dim testangle As Double = Math.PI / 2 - SubAngle
                            If testangle > -Math.PI / 2 And testangle <= Math.PI / 2 Then
                                txt1.Rotation = Math.PI / 2 - SubAngle
                            Else
                                txt1.Rotation = 3 * Math.PI / 2 - SubAngle
                            End If
                            ms.AppendEntity(txt1)
                            tx.AddNewlyCreatedDBObject(txt1, True)
                        End If
                        ' Without a distance column, a separator four columns wide is drawn under
                        ' each vertex row at 2 * (i + 1) text heights.
                        If TheyCheckColumn(4) = False Then
                            pt1 = New TwPoint(TheStartPoint.X, TheStartPoint.Y - (2 * (i + 1)) * TheScale * tableTextHeight)
                            pt2 = New TwPoint(TheStartPoint.X + (TheColUpperLimit(3) + TheColWidth(3)) * TheScale, TheStartPoint.Y - (2 * (i + 1)) * TheScale * tableTextHeight)
                            apt1 = pt1.Copy
                            apt2 = pt2.Copy
                            aLine = New Line(apt1.ToPoint3d, apt2.ToPoint3d)
                            ms.AppendEntity(aLine)
                            tx.AddNewlyCreatedDBObject(aLine, True)
                        Else
                            ' With a distance column, the segment text sits half a row lower, at 2
                            ' * (i + 1) + 2, between the rows of vertex i and vertex i + 1, so
                            ' each length appears between the two points it joins. The row
                            ' separator then stops at the distance column, and a short line one
                            ' text height lower splits the distance cells. totaldist grows only
                            ' here, so the perimeter is also printed only with this column.
                            ptr1 = New TwPoint(TheStartPoint.X + (TheColUpperLimit(4) + TheColWidth(4) / 2) * TheScale, TheStartPoint.Y - (2 * (i + 1) + 2) * TheScale * tableTextHeight)
                            ptr2 = ptr1.Copy
                            totaldist = totaldist + SubLength
                            Dim ptext As New DBText
                            ptext.TextString = "(" + PointNames(i - 1) + "-" + PointNames(i) + ")" + "=" + (SubLength).ToString("N" & pdec)
                            ptext.Position = ptr2.ToPoint3d
                            ptext.Height = TheScale * tableTextHeight
                            ptext.HorizontalMode = TextHorizontalMode.TextCenter
                            ptext.VerticalMode = TextVerticalMode.TextVerticalMid
                            ptext.AlignmentPoint = ptext.Position
                            ptext.Justify = AttachmentPoint.MiddleCenter
                            Dim txt1 As DBText
                            txt1 = ptext
                            ms.AppendEntity(txt1)
                            tx.AddNewlyCreatedDBObject(txt1, True)
                            pt1 = New TwPoint(TheStartPoint.X, TheStartPoint.Y - (2 * (i + 1)) * TheScale * tableTextHeight)
                            pt2 = New TwPoint(TheStartPoint.X + (TheColUpperLimit(4)) * TheScale, TheStartPoint.Y - (2 * (i + 1)) * TheScale * tableTextHeight)
                            apt1 = pt1.Copy
                            apt2 = pt2.Copy
                            aLine = New Line(apt1.ToPoint3d, apt2.ToPoint3d)
                            ms.AppendEntity(aLine)
                            tx.AddNewlyCreatedDBObject(aLine, True)
                            pt1 = New TwPoint(TheStartPoint.X + (TheColUpperLimit(4)) * TheScale, pt1.Y - TheScale * tableTextHeight)
                            pt2.X = TheStartPoint.X + (TheColUpperLimit(4) + TheColWidth(4)) * TheScale
                            pt2.Y = pt2.Y - TheScale * tableTextHeight
                            apt1 = pt1
                            apt2 = pt2
                            aLine = New Line(apt1.ToPoint3d, apt2.ToPoint3d)
                            ms.AppendEntity(aLine)
                            tx.AddNewlyCreatedDBObject(aLine, True)
                        End If

                    End If
                Next

                'Next Row Horizontal Lines
                i = i + 1
                ' After the loop i equals Vertices + 2, and the increment above makes it Vertices
                ' + 3. For 4 vertices i = 7: lines follow at 12, 14 and 16 text heights below the
                ' top, the area and perimeter text at 17, and the bottom edge at 18. The first two
                ' lines stop at the distance column; the third spans the full width.
                pt1.X = TheStartPoint.X
                pt1.Y = TheStartPoint.Y - (2 * (i - 1)) * TheScale * tableTextHeight
                pt2.X = TheStartPoint.X + (TheColUpperLimit(4)) * TheScale
                pt2.Y = TheStartPoint.Y - (2 * (i - 1)) * TheScale * tableTextHeight
                apt1 = pt1.Copy
                apt2 = pt2.Copy
                aLine = New Line(apt1.ToPoint3d, apt2.ToPoint3d)
                ms.AppendEntity(aLine)
                tx.AddNewlyCreatedDBObject(aLine, True)

                pt1.X = TheStartPoint.X
                pt1.Y = TheStartPoint.Y - (2 * i) * TheScale * tableTextHeight
                pt2.X = TheStartPoint.X + (TheColUpperLimit(4)) * TheScale
                pt2.Y = TheStartPoint.Y - (2 * i) * TheScale * tableTextHeight
                apt1 = pt1.Copy
                apt2 = pt2.Copy
                aLine = New Line(apt1.ToPoint3d, apt2.ToPoint3d)
                ms.AppendEntity(aLine)
                tx.AddNewlyCreatedDBObject(aLine, True)
                pt1.X = TheStartPoint.X
                pt1.Y = TheStartPoint.Y - (2 * (i + 1)) * TheScale * tableTextHeight
                pt2.X = TheStartPoint.X + (TheColUpperLimit(4) + TheColWidth(4)) * TheScale
                pt2.Y = TheStartPoint.Y - (2 * (i + 1)) * TheScale * tableTextHeight
                apt1 = pt1.Copy
                apt2 = pt2.Copy
                aLine = New Line(apt1.ToPoint3d, apt2.ToPoint3d)
                ms.AppendEntity(aLine)
                tx.AddNewlyCreatedDBObject(aLine, True)
                ' Area row: a label in the name column and the polyline Area in the X column,
                ' formatted with the chosen decimals.
                If TheyCheckColumn(0) Then
                    'Area Text
                    ptr1.X = TheStartPoint.X + (TheColWidth(0) / 2) * TheScale
                    ptr1.Y = TheStartPoint.Y - (2 * (i + 1) + 1) * TheScale * tableTextHeight
                    ptr2 = ptr1
                    Dim ptext As New DBText With {.TextString = "Εμβαδό:", .Position = ptr2.ToPoint3d, .Height = TheScale * tableTextHeight, .HorizontalMode = TextHorizontalMode.TextCenter, .VerticalMode = TextVerticalMode.TextVerticalMid}
                    ptext.AlignmentPoint = ptext.Position
                    ptext.Justify = AttachmentPoint.MiddleCenter
                    Dim txt1 As DBText
                    txt1 = ptext
                    ms.AppendEntity(txt1)
                    tx.AddNewlyCreatedDBObject(txt1, True)
                End If
                If TheyCheckColumn(1) Then
                    ptr1.X = TheStartPoint.X + (TheColUpperLimit(1) + TheColWidth(1) / 2) * TheScale
                    ptr1.Y = TheStartPoint.Y - (2 * (i + 1) + 1) * TheScale * tableTextHeight
                    ptr2 = ptr1
                    Dim ptext As New DBText With {.TextString = dlg.poly.Area.ToString("N" & pdec), .Position = ptr2.ToPoint3d, .Height = TheScale * tableTextHeight, .HorizontalMode = TextHorizontalMode.TextCenter, .VerticalMode = TextVerticalMode.TextVerticalMid}
                    ptext.AlignmentPoint = ptext.Position
                    ptext.Justify = AttachmentPoint.MiddleCenter
                    Dim txt1 As DBText
                    txt1 = ptext
                    ms.AppendEntity(txt1)
                    tx.AddNewlyCreatedDBObject(txt1, True)
                End If
                ' The perimeter label is centred in the Y column and its value one Y-column width
                ' further right, so both sit inside the table below the coordinate columns.
                If TheyCheckColumn(4) Then
                    'Total Distance Text
                    ptr1.X = TheStartPoint.X + (TheColUpperLimit(2) + TheColWidth(2) / 2) * TheScale
                    ptr1.Y = TheStartPoint.Y - (2 * (i + 1) + 1) * TheScale * tableTextHeight
                    ptr2 = ptr1.Copy
                    Dim ptext As New DBText With {.TextString = "Περίμετρος:", .Position = ptr2.ToPoint3d, .Height = TheScale * tableTextHeight, .HorizontalMode = TextHorizontalMode.TextCenter, .VerticalMode = TextVerticalMode.TextVerticalMid}
                    ptext.AlignmentPoint = ptext.Position
                    ptext.Justify = AttachmentPoint.MiddleCenter
                    Dim txt1 As DBText
                    txt1 = ptext
                    ms.AppendEntity(txt1)
                    tx.AddNewlyCreatedDBObject(txt1, True)
                    ptr1.X = TheStartPoint.X + (TheColUpperLimit(2) + TheColWidth(2) * 3 / 2) * TheScale
                    ptr1.Y = TheStartPoint.Y - (2 * (i + 1) + 1) * TheScale * tableTextHeight
                    ptr2 = ptr1.Copy
                    ptext = New DBText With {.TextString = totaldist.ToString("N" & pdec), .Position = ptr2.ToPoint3d, .Height = TheScale * tableTextHeight, .HorizontalMode = TextHorizontalMode.TextCenter, .VerticalMode = TextVerticalMode.TextVerticalMid}
                    ptext.AlignmentPoint = ptext.Position
                    ptext.Justify = AttachmentPoint.MiddleCenter
                    txt1 = ptext
                    ms.AppendEntity(txt1)
                    tx.AddNewlyCreatedDBObject(txt1, True)
                End If

                'Last Vertical Lines
                pt1.X = TheStartPoint.X
                ' The bottom edge lies at 2 * (i + 2) text heights, and the vertical dividers
                ' follow. The left border and the H and distance dividers run the full height. The
                ' name and X dividers stop at 2 * (i + 1), so the area row is not split there. The
                ' Y divider runs the full height only when there is no H column.
                pt1.Y = TheStartPoint.Y - (2 * (i + 2)) * TheScale * tableTextHeight
                pt2.X = TheStartPoint.X + (TheColUpperLimit(4) + TheColWidth(4)) * TheScale
                pt2.Y = TheStartPoint.Y - (2 * (i + 2)) * TheScale * tableTextHeight
                apt1 = pt1.Copy
                apt2 = pt2.Copy
                aLine = New Line(apt1.ToPoint3d, apt2.ToPoint3d)
                ms.AppendEntity(aLine)
                tx.AddNewlyCreatedDBObject(aLine, True)
                pt1.X = TheStartPoint.X
                pt1.Y = TheStartPoint.Y
                pt2.X = TheStartPoint.X
                pt2.Y = TheStartPoint.Y - (2 * (i + 2)) * TheScale * tableTextHeight
                apt1 = pt1.Copy
                apt2 = pt2.Copy
                aLine = New Line(apt1.ToPoint3d, apt2.ToPoint3d)
                ms.AppendEntity(aLine)
                tx.AddNewlyCreatedDBObject(aLine, True)
                If TheyCheckColumn(0) Then
                    pt1.X = TheStartPoint.X + TheColUpperLimit(1) * TheScale
                    pt1.Y = TheStartPoint.Y
                    pt2.X = TheStartPoint.X + TheColUpperLimit(1) * TheScale
                    pt2.Y = TheStartPoint.Y - (2 * (i + 1)) * TheScale * tableTextHeight
                    apt1 = pt1.Copy
                    apt2 = pt2.Copy
                    aLine = New Line(apt1.ToPoint3d, apt2.ToPoint3d)
                    ms.AppendEntity(aLine)
                    tx.AddNewlyCreatedDBObject(aLine, True)
                End If
                If TheyCheckColumn(1) Then
                    pt1.X = TheStartPoint.X + TheColUpperLimit(2) * TheScale
                    pt1.Y = TheStartPoint.Y
                    pt2.X = TheStartPoint.X + TheColUpperLimit(2) * TheScale
                    pt2.Y = TheStartPoint.Y - (2 * (i + 1)) * TheScale * tableTextHeight
                    apt1 = pt1.Copy
                    apt2 = pt2.Copy
                    aLine = New Line(apt1.ToPoint3d, apt2.ToPoint3d)
                    ms.AppendEntity(aLine)
                    tx.AddNewlyCreatedDBObject(aLine, True)
                End If
                If TheyCheckColumn(2) Then
                    pt1.X = TheStartPoint.X + TheColUpperLimit(3) * TheScale
                    pt1.Y = TheStartPoint.Y
                    pt2.X = TheStartPoint.X + TheColUpperLimit(3) * TheScale
                    If TheyCheckColumn(3) Then
                        pt2.Y = TheStartPoint.Y - (2 * (i + 1)) * TheScale * tableTextHeight
                    Else
                        pt2.Y = TheStartPoint.Y - (2 * (i + 2)) * TheScale * tableTextHeight
                    End If
                    apt1 = pt1.Copy
                    apt2 = pt2.Copy
                    aLine = New Line(apt1.ToPoint3d, apt2.ToPoint3d)
                    ms.AppendEntity(aLine)
                    tx.AddNewlyCreatedDBObject(aLine, True)
                End If
                If TheyCheckColumn(3) Then
                    pt1.X = TheStartPoint.X + TheColUpperLimit(4) * TheScale
                    pt1.Y = TheStartPoint.Y
                    pt2.X = TheStartPoint.X + TheColUpperLimit(4) * TheScale
                    pt2.Y = TheStartPoint.Y - (2 * (i + 2)) * TheScale * tableTextHeight
                    apt1 = pt1.Copy
                    apt2 = pt2.Copy
                    aLine = New Line(apt1.ToPoint3d, apt2.ToPoint3d)
                    ms.AppendEntity(aLine)
                    tx.AddNewlyCreatedDBObject(aLine, True)
                End If
                If TheyCheckColumn(4) Then
                    pt1.X = TheStartPoint.X + (TheColUpperLimit(4) + TheColWidth(4)) * TheScale
                    pt1.Y = TheStartPoint.Y
                    pt2.X = TheStartPoint.X + (TheColUpperLimit(4) + TheColWidth(4)) * TheScale
                    pt2.Y = TheStartPoint.Y - (2 * (i + 2)) * TheScale * tableTextHeight
                    apt1 = pt1.Copy
                    apt2 = pt2.Copy
                    aLine = New Line(apt1.ToPoint3d, apt2.ToPoint3d)
                    ms.AppendEntity(aLine)
                    tx.AddNewlyCreatedDBObject(aLine, True)
                End If
                ' Commit writes all entities at once. The saved layer and style are then restored
                ' through modAssist.
                tx.Commit()
            End Using
            modAssist.SetCurrentLayer(aLayer)
            modAssist.SetCurrentStyle(aStyle)

        End If

    End Sub
#End Region

#Region "Transformations"

    ''' <summary>
    ''' Applies the polynomial transform set up in frmTansform (dlg2.m_tpl) to the selected
    ''' entities. Point-defined types have each point mapped. Text and blocks can be limited to
    ''' moving their insertion point. Raster images can be resampled into a new file. Everything
    ''' else gets an affine fit on its extents. With TransformCopy set, clones are transformed and
    ''' appended, and the originals stay where they are.
    ''' </summary>
    <CommandMethod("TwRubberSheet")> _
    Public Sub TwRubberSheet()
        Dim Cancelled As Long
        Dim TransformErrors As String
        If CheckLicenseAndUpdate() = False Then Exit Sub

        If TwConv Is Nothing Then
            TwConv = New CoordConvert.TwCoordConvert
        End If

        Dim dlg2 As New frmTansform
        If Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(dlg2) = System.Windows.Forms.DialogResult.OK Then

            Dim db As Database = HostApplicationServices.WorkingDatabase
            Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            ed.WriteMessage(vbLf & "Επιλέξτε τα αντικείμενα:")

            'select a set of objects
            Dim aPS As PromptSelectionResult = ed.GetSelection()
            If aPS.Status <> PromptStatus.OK Then Return ' nothing selected
            Dim selection As SelectionSet = aPS.Value

            ' CheckSSExtents runs first, and the area check only runs when extents pass. Either
            ' warning lets the user cancel before any entity is opened for write.
            If CheckSSExtents(selection) = False Then
                If MsgBox("Το σχέδιο περιέχει Text Styles από τα οποία λείπουν τα αντίστοιχα Fonts και δεν έχει πραγματοποιηθεί η υποκατάστασή τους. Ο μετασχηματισμός δεν μπορει να πραγματοποιηθεί για τα αντικείμενα τα οποία περιέχουν Κείμενα (Texts) χωρίς Fonts. Είστε σίγουροι ότι θέλετε να συνεχίσετε;", MsgBoxStyle.OkCancel + MsgBoxStyle.Question) = MsgBoxResult.Cancel Then Exit Sub
            ElseIf CheckSSInGreece(selection) = False Then
                If MsgBox("Τα αντικείμενα που επιλέξατε φαίνεται να μην ανήκουν στον Ελλαδικό χώρο για το σύστημα προβολής προέλευσης που επιλέξατε." & vbCrLf & "Μπορείτε να τροποποιήσετε το σύστημα προβολής πατώντας Cancel και ξανατρέχοντας την εντολή. Αν θέλετε να συνεχίσετε πατήστε το ΟΚ", MsgBoxStyle.OkCancel + MsgBoxStyle.Information) = MsgBoxResult.Cancel Then Exit Sub
            End If

            Using myTransaction As Transaction = db.TransactionManager.StartTransaction()

                Dim bt As BlockTable = _
                    DirectCast(myTransaction.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)

                Dim ms As BlockTableRecord = DirectCast(myTransaction.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)

                Dim lt As LayerTable = DirectCast(myTransaction.GetObject(db.LayerTableId, OpenMode.ForRead), LayerTable)
                Dim TheSmPoly As TwPolynomialTransform = dlg2.m_tpl
                Dim dictObjId As ObjectId
                ' Entities are opened for read. With TransformCopy an in-memory clone is edited
                ' instead and appended only if it transformed. Otherwise UpgradeOpen switches the
                ' original entity to write.
                For Each dictCursor As ObjectId In selection.GetObjectIds()
                    ' get the entity from its ObjectId
                    Dim ent As Entity = CType(dictCursor.GetObject(OpenMode.ForRead), Entity)
                    Dim OkTransf As Boolean = True
                    If My.Settings.TransformCopy Then
                        ent = ent.Clone
                    End If
                    dictObjId = ent.LayerId
                    Dim dictLTR As LayerTableRecord = dictObjId.GetObject(OpenMode.ForRead)
                    ' Entities on locked layers are left untouched and counted in Cancelled, which
                    ' feeds the summary message.
                    If dictLTR.IsLocked = False Then
                        If My.Settings.TransformCopy = False Then
                            ent.UpgradeOpen()
                        End If
                        ' The dispatch compares runtime type names, so only exact types match.
                        ' Anything else, a derived type included, falls through to the
                        ' extents-based branch.
                        If TypeName(ent) = "Line" Then

                            Dim TheLine As Line = DirectCast(ent, Line)
                            Dim pt1 As New TwPoint(TheLine.StartPoint)
                            Dim pt2 As New TwPoint(TheLine.EndPoint)
                            TheLine.StartPoint = TheSmPoly.Transform(pt1).ToPoint3d
                            TheLine.EndPoint = TheSmPoly.Transform(pt2).ToPoint3d


                        ElseIf TypeName(ent) = "DBPoint" Then

                            Dim thePoint As DBPoint = DirectCast(ent, DBPoint)
                            Dim pt1 As New TwPoint(thePoint.Position)
                            thePoint.Position = TheSmPoly.Transform(pt1).ToPoint3d

                        ElseIf TypeName(ent) = "Polyline3d" Then

                            Dim tPoly As Polyline3d = DirectCast(ent, Polyline3d)
                            ' Old-style 3D and 2D polylines store their vertices as separate
                            ' objects, so each vertex is opened for write and moved. The
                            ' lightweight Polyline below stores 2D points and is rewritten with
                            ' SetPointAt, which drops the mapped Z.
                            For Each v As ObjectId In tPoly
                                Dim vertex As PolylineVertex3d = DirectCast(v.GetObject(OpenMode.ForWrite), PolylineVertex3d)
                                Dim vertexPosition As Point3d = vertex.Position
                                Dim pt1 As New TwPoint(vertexPosition)
                                vertexPosition = TheSmPoly.Transform(pt1).ToPoint3d
                                vertex.Position = vertexPosition
                            Next


                        ElseIf TypeName(ent) = "Polyline2d" Then

                            Dim tPoly As Polyline2d = DirectCast(ent, Polyline2d)
                            For Each v As ObjectId In tPoly
                                Dim vertex As Vertex2d = DirectCast(myTransaction.GetObject(v, OpenMode.ForWrite), Vertex2d)
                                Dim vertexPosition As Point3d = vertex.Position
                                Dim pt1 As New TwPoint(vertexPosition)
                                vertexPosition = TheSmPoly.Transform(pt1).ToPoint3d
                                vertex.Position = vertexPosition
                            Next


                        ElseIf TypeName(ent) = "Polyline" Then
                            Dim pLine As Polyline = DirectCast(ent, Polyline)
                            For n As Long = 0 To pLine.NumberOfVertices - 1
                                pLine.SetPointAt(n, TheSmPoly.Transform(New TwPoint(pLine.GetPoint3dAt(n))).ToPoint2d)
                            Next

                        ElseIf My.Settings.TransformTextInspoint And TypeName(ent) = "DBText" Then
                            ' With TransformTextInspoint only the insertion point is mapped, and
                            ' the text is displaced by the difference, so its height, rotation and
                            ' shape stay the same. Without that setting, text goes to the
                            ' extents-based branch and may be rotated and scaled.
                            Dim thedbtext As DBText = DirectCast(ent, DBText)
                            Dim InsPt As Point3d = thedbtext.Position
                            Dim pt1 As New TwPoint(InsPt)
                            InsPt = TheSmPoly.Transform(pt1).ToPoint3d
                            Dim DisplacementVector As Vector3d = New Vector3d(InsPt.X - thedbtext.Position.X, InsPt.Y - thedbtext.Position.Y, 0)
                            ent.TransformBy(Autodesk.AutoCAD.Geometry.Matrix3d.Displacement(DisplacementVector))

                        ElseIf My.Settings.TransformTextInspoint And TypeName(ent) = "MText" Then
                            Dim theMtext As MText = DirectCast(ent, MText)
                            Dim InsPt As Point3d = theMtext.Location
                            Dim pt1 As New TwPoint(InsPt)
                            InsPt = TheSmPoly.Transform(pt1).ToPoint3d
                            Dim DisplacementVector As Vector3d = New Vector3d(InsPt.X - theMtext.Location.X, InsPt.Y - theMtext.Location.Y, 0)
                            ent.TransformBy(Autodesk.AutoCAD.Geometry.Matrix3d.Displacement(DisplacementVector))

                        ElseIf My.Settings.TransformBlockInspoint And TypeName(ent) = "BlockReference" Then

                            ' Blocks likewise keep their scale and rotation and only get a new
                            ' Position when TransformBlockInspoint is set.
                            Dim TheBlock As BlockReference = DirectCast(ent, BlockReference)
                            Dim pt1 As New TwPoint(TheBlock.Position)
                            TheBlock.Position = TheSmPoly.Transform(pt1).ToPoint3d

                        ElseIf My.Settings.ImageRubberSheet And TypeName(ent) = "RasterImage" Then
                            ' Images are resampled into a new file the user names. The default
                            ' name appends _rubbersheet, and the filter index follows the source
                            ' extension (1 jpg, 2 tif, 3 png, 4 bmp). On success the source image
                            ' is reopened for write through its id and erased, because the
                            ' resampled image replaces it. A cancelled save dialog leaves the
                            ' image unchanged.
                            Dim TheRi As RasterImage = DirectCast(ent, RasterImage)
                            Dim ext As String = Path.GetExtension(TheRi.Path).ToLower
                            Dim fname As String = Path.GetFileNameWithoutExtension(TheRi.Path)
                            Dim savedlg As New System.Windows.Forms.SaveFileDialog With {.Filter = "Αρχεία jpg|*.jpg|Αρχεία tif|*.tif|Αρχεία png|*.png|Αρχεία bmp|*.bmp|Όλα τα αρχεία εικόνων|*.jpg;*.tif;*.png;*.bmp", .Title = "Επιλέξτε το όνομα της νέας εικόνας που θα προκύψει από τον μετασχηματισμό", .FileName = fname & "_rubbersheet"}
                            If ext = ".bmp" Then
                                savedlg.FilterIndex = 4
                            ElseIf ext = ".tif" Then
                                savedlg.FilterIndex = 2
                            ElseIf ext = ".png" Then
                                savedlg.FilterIndex = 3
                            ElseIf ext = ".jpg" Then
                                savedlg.FilterIndex = 1
                            End If

                            Dim myimageutils As New TwImageUtils()
                            If savedlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then

                                Dim result As TwImageProcessResult = myimageutils.PolynomialTransform(TheRi, savedlg.FileName, InterpolationMethod.NearestNeighbor, TheSmPoly)
                                If result.Status = ImageProcessResultEnum.ResultOk Then
                                    TheRi = dictCursor.GetObject(OpenMode.ForWrite)
                                    TheRi.Erase(True)
                                ElseIf result.Status = ImageProcessResultEnum.ResultCannotAlocateMemory Then
                                    MsgBox("Η μνήμη δεν επαρκεί", MsgBoxStyle.Information)
                                Else
                                    OkTransf = False
                                End If

                            End If

                        Else

                            Dim theEntity As Entity = ent

                            Try
                                ' Other entities are fitted with an affine transform from three
                                ' points of their extents: the lower-left corner, the upper-left
                                ' and the lower-right. Each is padded by toler, so an extent of
                                ' zero width or height still gives a triangle that is not
                                ' degenerate. Three point pairs fix the six affine coefficients
                                ' exactly.
                                Dim pt_1 As New TwPoint(theEntity.GeometricExtents.MinPoint)
                                Dim pt_2 As New TwPoint(theEntity.GeometricExtents.MinPoint.X, theEntity.GeometricExtents.MaxPoint.Y + toler)
                                Dim pt_3 As New TwPoint(theEntity.GeometricExtents.MaxPoint.X + toler, theEntity.GeometricExtents.MinPoint.Y)


                                Dim newpt1 As TwPoint = pt_1.Copy
                                Dim TrianglePtStart(2) As TwPoint
                                Dim TrianglePtEnd(2) As TwPoint
                                TrianglePtStart = {pt_1, pt_2, pt_3}
                                Dim refLength1 As Double = pt_1.Distance(pt_2)
                                Dim refLength2 As Double
                                Dim refLength3 As Double = pt_1.Distance(pt_3)
                                Dim refLength4 As Double
                                Dim refAngle1 As Double = pt_1.Azimouth(pt_3)

                                pt_1 = TheSmPoly.Transform(pt_1)
                                pt_2 = TheSmPoly.Transform(pt_2)
                                pt_3 = TheSmPoly.Transform(pt_3)

                                refLength2 = pt_1.Distance(pt_2)
                                refLength4 = pt_1.Distance(pt_3)
                                Dim refangle2 As Double = pt_1.Azimouth(pt_3)


                                TrianglePtEnd = {pt_1, pt_2, pt_3}

                                Dim AffTransf As GeneralMatrix = Affine(TrianglePtStart, TrianglePtEnd)
                                Try
                                    ' The affine result is laid into a 4x4 row-major matrix: X' =
                                    ' a00 X + a10 Y + a20 and Y' = a01 X + a11 Y + a21, with Z
                                    ' unchanged. Example: a00 = a11 = 1, a10 = a01 = 0, a20 = 5,
                                    ' a21 = -3 shifts the entity by (5, -3).
                                    Dim MyDisplacement As New Autodesk.AutoCAD.Geometry.Matrix3d(New Double() {AffTransf.GetElement(0, 0), AffTransf.GetElement(1, 0), 0.0, AffTransf.GetElement(2, 0), AffTransf.GetElement(0, 1), AffTransf.GetElement(1, 1), 0.0, AffTransf.GetElement(2, 1), 0.0, 0.0, 1.0, 0.0, 0.0, 0.0, 0.0, 1.0})
                                    theEntity.TransformBy(MyDisplacement)
                                Catch
                                    ' Entities that reject a general affine matrix, such as one
                                    ' with shear or unequal scaling, fall back to a similarity
                                    ' transform about the original lower-left corner. They are
                                    ' rotated by the change in azimuth of the bottom edge, negated
                                    ' because Matrix3d.Rotation turns counterclockwise. They are
                                    ' then scaled by the mean of the two edge ratios and
                                    ' translated so the corner lands on its mapped position.
                                    ' Example: edge ratios 1.02 and 0.98 give scale 1.00.
                                    Dim MyRot As Autodesk.AutoCAD.Geometry.Matrix3d = Autodesk.AutoCAD.Geometry.Matrix3d.Rotation(-(refangle2 - refAngle1), New Vector3d(0, 0, 1), newpt1.ToPoint3d)
                                    theEntity.TransformBy(MyRot) 'rotate ref. triangle
                                    MyRot = Autodesk.AutoCAD.Geometry.Matrix3d.Scaling((refLength2 / refLength1 + refLength4 / refLength3) / 2, newpt1.ToPoint3d)
                                    theEntity.TransformBy(MyRot) ' scale the ref. triangle 50% of the Affeen Transformed triangle 
                                    Dim vec As New Autodesk.AutoCAD.Geometry.Vector3d(pt_1.X - newpt1.X, pt_1.Y - newpt1.Y, 0)
                                    MyRot = Autodesk.AutoCAD.Geometry.Matrix3d.Displacement(vec)
                                    theEntity.TransformBy(MyRot)
                                End Try

                            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                                ' Runtime exceptions, such as GeometricExtents failing for an
                                ' entity whose extents cannot be computed, count as cancelled and
                                ' keep the clone out of the drawing.
                                Cancelled = Cancelled + 1
                                OkTransf = False
                            End Try
                        End If
                    Else
                        Cancelled = Cancelled + 1
                        OkTransf = False
                    End If
                    ' A successful clone is appended and registered with the transaction. A raster
                    ' clone is then linked to its image definition with reactors enabled, so the
                    ' definition tracks the new entity too. An unsuccessful clone never entered
                    ' the database and is disposed.
                    If (My.Settings.TransformCopy) And OkTransf Then
                        ms.AppendEntity(ent)
                        myTransaction.AddNewlyCreatedDBObject(ent, True)

                        If TypeName(ent) = "RasterImage" Then
                            Dim ri As RasterImage = DirectCast(ent, RasterImage)
                            RasterImage.EnableReactors(True)
                            ' Now add the ImageDef to the dictionary and link it
                            ' to our image entity
                            dictObjId = ri.ImageDefId
                            ri.AssociateRasterDef(dictObjId.GetObject(OpenMode.ForWrite))
                        End If
                    ElseIf My.Settings.TransformCopy Then
                        ent.Dispose()
                    End If


                Next
                myTransaction.Commit()
                ' The summary reports the selection size minus Cancelled, then adds the Cancelled
                ' count when it is not zero.
                TransformErrors = "Ο μετασχηματισμός ολοκληρώθηκε. " & vbCrLf & (selection.Count - Cancelled).ToString & " αντικείμενα μετασχηματίστηκαν επιτυχώς."
                If Cancelled > 0 Then
                    TransformErrors = TransformErrors & vbCrLf & Cancelled.ToString & " αντικείμενα δε μετασχηματίστηκαν."
                End If
                ed.WriteMessage(vbLf & TransformErrors)
            End Using
            ' The palette's source coordinates refer to geometry before the transform, so they are
            ' cleared and the dependent groups disabled until a new point is picked.
            If TwCtlPointInfo IsNot Nothing Then
                TwCtlPointInfo.lblSourceSRS.Text = TwConv.SRSName(TwEPSG)
                TwCtlPointInfo.txtSourceX.Text = ""
                TwCtlPointInfo.txtSourceY.Text = ""
                TwCtlPointInfo.GroupBox4.Enabled = False
                TwCtlPointInfo.GroupBox1.Enabled = False
            End If
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Two-point similarity transform. The first source point goes to the first destination point,
    ''' and the segment to the second source point is rotated and scaled onto the segment to the
    ''' second destination point. Example: source points 10 apart and destination points 20 apart
    ''' give scale 2. The two source points must differ, because Distance1 is the divisor.
    ''' </summary>
    <CommandMethod("TwTransform")> _
    Public Sub TwTransform()
        If CheckLicenseAndUpdate() = False Then Exit Sub

        If TwConv Is Nothing Then
            TwConv = New CoordConvert.TwCoordConvert
        End If


        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim acPoint As PromptPointResult
        Dim acSSPrompt As PromptSelectionResult

        Dim acSelectionOptions As New PromptSelectionOptions()
        acSelectionOptions.MessageForAdding = vbLf & "Επιλέξτε τα αντικείμενα"
        acSSPrompt = ed.GetSelection(acSelectionOptions)

        If acSSPrompt.Status <> PromptStatus.OK Then Exit Sub
        acPoint = ed.GetPoint(vbLf & "Επιλέξτε το 1o σημείο προέλευσης:")
        If acPoint.Status <> PromptStatus.OK Then Exit Sub
        Dim pt1 As Point3d = acPoint.Value
        Dim pt2 As Point3d
        ' Each destination prompt rubber-bands from its matching source point through BasePoint,
        ' so the user sees the displacement while picking.
        Dim AcPointOptions2 As New PromptPointOptions(vbLf & "Επιλέξτε το 1o σημείο προορισμού:")
        AcPointOptions2.UseBasePoint = True
        AcPointOptions2.BasePoint = pt1
        acPoint = ed.GetPoint(AcPointOptions2)
        If acPoint.Status <> PromptStatus.OK Then Exit Sub
        pt2 = acPoint.Value

        Dim pt3 As Point3d
        acPoint = ed.GetPoint(vbLf & "Επιλέξτε το 2o σημείο προέλευσης:")
        If acPoint.Status <> PromptStatus.OK Then Exit Sub
        pt3 = acPoint.Value
        Dim pt4 As Point3d
        Dim AcPointOptions4 As New PromptPointOptions(vbLf & "Επιλέξτε το 2o σημείο προορισμού:")
        AcPointOptions4.UseBasePoint = True
        AcPointOptions4.BasePoint = pt3
        acPoint = ed.GetPoint(AcPointOptions4)
        If acPoint.Status <> PromptStatus.OK Then Exit Sub
        pt4 = acPoint.Value

        Dim selection As SelectionSet = acSSPrompt.Value

        Dim twpt1 As New TwPoint(pt1)
        Dim twpt2 As New TwPoint(pt2)
        Dim twpt3 As New TwPoint(pt3)
        Dim twpt4 As New TwPoint(pt4)


        Dim Distance1 As Double = twpt1.Distance(twpt3)
        Dim angle1 As Double = twpt1.Azimouth(twpt3)

        Dim Distance2 As Double = twpt2.Distance(twpt4)
        Dim angle2 As Double = twpt2.Azimouth(twpt4)

        ' The rotation angle is the change in azimuth from the source segment to the destination
        ' segment, negated because Matrix3d.Rotation turns counterclockwise about Z. Rotation and
        ' scaling share the centre twpt1, so that point stays fixed until the displacement moves
        ' it onto twpt2. The displacement vector has Z 0, so elevations are kept.
        Dim MyRot As Autodesk.AutoCAD.Geometry.Matrix3d = Autodesk.AutoCAD.Geometry.Matrix3d.Rotation(-(angle2 - angle1), New Vector3d(0, 0, 1), twpt1.ToPoint3d)
        Dim Myrotscale As Autodesk.AutoCAD.Geometry.Matrix3d = Autodesk.AutoCAD.Geometry.Matrix3d.Scaling(Distance2 / Distance1, twpt1.ToPoint3d)
        Dim vec As New Autodesk.AutoCAD.Geometry.Vector3d(twpt2.X - twpt1.X, twpt2.Y - twpt1.Y, 0)
        Dim MyDispl As Autodesk.AutoCAD.Geometry.Matrix3d = Autodesk.AutoCAD.Geometry.Matrix3d.Displacement(vec)
        Using myTransaction As Transaction = Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction()
            ' Every selected entity is opened for write and receives the three matrices in the
            ' order rotation, scale, displacement. The transaction is committed once after the
            ' loop.
            For Each dictCursor As ObjectId In selection.GetObjectIds()
                ' get the entity from its ObjectId

                Dim ent As Entity = CType(dictCursor.GetObject(OpenMode.ForWrite), Entity)
                ent.TransformBy(MyRot)
                ent.TransformBy(Myrotscale)
                ent.TransformBy(MyDispl)

            Next
            myTransaction.Commit()
        End Using

    End Sub

#Region "Load GIS Menu"
    ''' <summary>
    ''' Installs the ribbon menu from the cui folder next to the assembly, then copies data files
    ''' into a per-user folder under ApplicationData.
    ''' </summary>
    <CommandMethod("TwLoad")> _
    Public Sub TwLoad()
        Dim mode As Integer = 0
        Dim resourcepath, apath As String
        Dim sourcepath As String = ""

        '*** Load Custom ribbon. This code shall be replaced if ribbon command is used ***
        Dim myfilename As String = "TopoWebMaps.cuix"
        Dim pathname As String = Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "..\\", "cui", myfilename)

        sourcepath = ""
        Dim files As New List(Of FileInfo)
        Dim MyMenuInstaller As New SydevexCadLoader.CadMenuInstaller(GetType(Application), "TopoWebMaps", New FileInfo(pathname), files, sourcepath)
        MyMenuInstaller.InstallMenus()
        '*************************************************************************************
        If mode = 0 Then
            ' mode is 0 here, so the resource folder is found by removing the assembly file name
            ' from its path and going two levels up. The per-user TopoWebMaps folder is created
            ' when it is missing.
            resourcepath = Path.Combine(System.Reflection.Assembly.GetExecutingAssembly().Location.Replace("\" & My.Application.Info.AssemblyName & ".dll", ""), "..\..\Resources")
            apath = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TopoWebMaps"
            If Not Directory.Exists(apath) Then
                Directory.CreateDirectory(apath)
            End If
        End If
        ' SRID.csv is overwritten with the shipped copy on every load. wmslist.txt is copied only
        ' when absent, so a list the user has edited survives reloads.
        If resourcepath <> apath Then
            File.Copy(resourcepath & "\SRID.csv", apath & "\SRID.csv", True)
            If Not File.Exists(apath & "\wmslist.txt") Then File.Copy(resourcepath & "\wmslist.txt", apath & "\wmslist.txt", True)
        End If
    End Sub
#End Region

#Region "Help"

    ''' <summary>
    ''' Opens the manual from the Help folder one level above the assembly folder. When the file is
    ''' missing, a message with the file name as its caption is shown instead.
    ''' </summary>
    <CommandMethod("TwHelp")> _
    Public Sub TwHelp()
        Dim myfilename As String = "manual.pdf"
        Dim pathname As String = ""

        pathname = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "..", "Help", myfilename))
        If System.IO.File.Exists(pathname) = True Then
            OpenDocument(pathname)
            Exit Sub
        End If
        MessageBox.Show("Το αρχείο δεν βρήθηκε", myfilename, MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    <CommandMethod("TwAbout")> _
    Public Sub TwAbout()
        Dim AboutBox1 As New frmAboutBox()
        AboutBox1.ShowDialog()
    End Sub

    ''' <summary>
    ''' Shows license details through MyLocker after the same license check the other commands use.
    ''' </summary>
    <CommandMethod("TwShowLocker")> _
    Public Sub TwShowLocker()
        If CheckLicenseAndUpdate() = False Then Exit Sub
        MyLocker.ShowLicenseInformation()
    End Sub

#End Region

#Region "Options"
    ''' <summary>
    ''' Shows the shared settings dialog modally through the host, so the CAD window is blocked
    ''' while it is open. The other commands read the saved My.Settings values each time they run,
    ''' so changes apply to the next command.
    ''' </summary>
    <CommandMethod("TwOptions")> _
    Public Sub TwOptions()
        If CheckLicenseAndUpdate() = False Then Exit Sub

        If TwConv Is Nothing Then
            TwConv = New CoordConvert.TwCoordConvert
        End If


        Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(Me.dlgSettings)

    End Sub
#End Region

    ''' <summary>
    ''' Queries an air-photo WMS at a picked point and draws the footprints the user chooses. The
    ''' point is checked against the current system and converted to EPSG 2100. A GetFeatureInfo
    ''' response is then downloaded to a temporary file, and TwKmlUtils parses its GML into
    ''' footprint rings keyed by photo name.
    ''' </summary>
    <CommandMethod("TwGetAirphotosInfo")> _
    Public Sub TwGetAirphotosInfo()
        If CheckLicenseAndUpdate() = False Then Exit Sub

        If TwConv Is Nothing Then
            TwConv = New CoordConvert.TwCoordConvert
        End If

        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim acPoint As PromptPointResult
        Dim AcPointOptions As New PromptPointOptions(vbLf & "Επιλέξτε το σημείο:")
        acPoint = ed.GetPoint(AcPointOptions)
        If acPoint.Status <> PromptStatus.OK Then Exit Sub
        Dim pt1 As Point3d = acPoint.Value
        Dim TheSourcePoint As New TwPoint(pt1)

        Dim MapZoom As Long = GetViewZoom()
        ' The loop repeats the area check. Yes opens TwSetSRS and tests again with the new TwEPSG,
        ' No accepts the point as it is, and Cancel ends the command. Any other result also
        ' repeats the check. The same pattern appears in the other point and selection commands
        ' below.
        While CheckPointInGreece(TheSourcePoint, TwEPSG) = False
            Select Case MsgBox("Το σημείο που επιλέξατε φαίνεται να μην ανήκει στον Ελλαδικό χώρο για το τρέχον σύστημα προβολής. Μήπως Θέλετε να τροποποιήσετε το σύστημα προβολής;", MsgBoxStyle.Information + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore)
                Case MsgBoxResult.Yes
                    TwSetSRS()
                Case MsgBoxResult.No
                    Exit While
                Case MsgBoxResult.Cancel
                    Exit Sub
            End Select
        End While

        TheSourcePoint = TwConv.TransformTo(TheSourcePoint, TwEPSG, "2100")

        Dim wc As System.Net.WebClient = New System.Net.WebClient()
        Dim tmpfile As String = FileIO.FileSystem.GetTempFileName
        ' The bbox runs from the point to the point plus one unit on each axis. The image is 5 by
        ' 5 pixels and the query pixel is (1, 1), so the service returns up to 200 features
        ' covering that spot, as GML. Coordinates are written with provider, so the decimal
        ' separator is always a dot.
        wc.DownloadFile("http://www1.okxe.gr/geoserver/wms/?request=GetFeatureInfo&service=WMS&version=1.3&layers=okxeairph&styles=&srs=EPSG%3A2100&format=image%2Fpng&bbox=" & TheSourcePoint.X.ToString(provider) & "%2C" & TheSourcePoint.Y.ToString(provider) & "%2C" & (TheSourcePoint.X + 1).ToString(provider) & "%2C" & (TheSourcePoint.Y + 1).ToString(provider) & "&width=5&height=5&query_layers=okxeairph&info_format=application%2Fvnd.ogc.gml&feature_count=200&x=1&y=1&exceptions=application%2Fvnd.ogc.se_xml", tmpfile)

        Dim theConvert As New TwKmlUtils.TwKmlUtils(2100)

        Dim AirphotosList As SortedList(Of String, Point3dCollection) = theConvert.GetGmlAirphotos(tmpfile)
        ' The dialog lists the photo names in sorted order, and only the checked names are drawn.
        Dim dlg As New dlgAirPhotos(AirphotosList.Keys.ToList)
        If Application.ShowModalDialog(dlg) = System.Windows.Forms.DialogResult.OK Then

            Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
            Using t As Transaction = db.TransactionManager.StartTransaction()

                Dim myBlockTable As BlockTable = t.GetObject(db.BlockTableId, OpenMode.ForWrite, False)
                Dim myBlockTableRecord As BlockTableRecord = t.GetObject(myBlockTable(BlockTableRecord.ModelSpace), OpenMode.ForWrite, False)
                Dim shortName As String
                For Each shortName In dlg.CheckedListBox1.CheckedItems
                    Dim myPolyline As New Polyline()
                    Dim thePoints As Point3dCollection = AirphotosList(shortName)
                    ' Footprints without points are skipped. Each ring becomes a closed
                    ' lightweight polyline with zero width and bulge. The trimmed photo name is
                    ' placed at its first vertex, with the text height taken from settings.
                    If (thePoints.Count > 0) Then
                        For i As Long = 0 To thePoints.Count - 1
                            myPolyline.AddVertexAt(CInt(i), New Point2d(thePoints(CInt(i)).X, thePoints(CInt(i)).Y), 0, 0, 0)
                        Next
                        myPolyline.Closed = True
                        myBlockTableRecord.AppendEntity(myPolyline)
                        t.AddNewlyCreatedDBObject(myPolyline, True)

                        Dim theLabel As New DBText With {.TextString = Trim(shortName), .Height = CType(My.Settings.TextHeight, Double), .Position = thePoints(0)}
                        myBlockTableRecord.AppendEntity(theLabel)
                        t.AddNewlyCreatedDBObject(theLabel, True)
                    End If
                Next
                t.Commit()
            End Using

        End If

    End Sub

    ''' <summary>
    ''' Imports a KML or KMZ file into the active database through TwKmlUtils, configured from the
    ''' saved options for grouping, Z reading, text height, text versus point and weight versus
    ''' width.
    ''' </summary>
    <CommandMethod("TwKmlLoad")> _
    Public Sub TwKmlLoad()

        If CheckLicenseAndUpdate() = False Then Exit Sub
        If TwConv Is Nothing Then
            TwConv = New CoordConvert.TwCoordConvert
        End If
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor

        If opendlg.ShowDialog <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        Dim theConverter As New TwKmlUtils.TwKmlUtils With {.GroupObjects = My.Settings.GroupObjects, .ReadZ = My.Settings.ReadZ, .TextHeight = CType(My.Settings.TextHeight, Double), .TextVsPoint = My.Settings.TextVsPoint, .WeightVsWidth = My.Settings.WeightVsWidth}

        Try
            ' Any error while reading produces one generic message. The folder of the chosen file
            ' is remembered either way.
            theConverter.kml2AcadObjects(opendlg.FileName, db)

        Catch
            ed.WriteMessage(vbLf & "Παρουσιάστηκε κάποιο πρόβλημα στην ανάγνωση του αρχείου. Ελέγξτε τον τύπο του αρχείου.")
        End Try

        opendlg.InitialDirectory = Path.GetDirectoryName(opendlg.FileName)

    End Sub

    ''' <summary>
    ''' Exports selected entities to KML or KMZ. The selection filter is a DXF type list built from
    ''' the enabled output groups. Example: curves plus texts give
    ''' LWPOLYLINE,POLYLINE,LINE,SPLINE,ARC,CIRCLE,TEXT,MTEXT once the trailing comma is removed.
    ''' </summary>
    <CommandMethod("TwKmlSave")> _
    Public Sub TwKmlSave()

        If CheckLicenseAndUpdate() = False Then Exit Sub
        If TwConv Is Nothing Then
            TwConv = New CoordConvert.TwCoordConvert
        End If
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim MDocName As String = Application.DocumentManager.MdiActiveDocument.Name
        Dim ObjectTypes As String = ""
        If My.Settings.kmlOutCurve Then
            ObjectTypes = "LWPOLYLINE,POLYLINE,LINE,SPLINE,ARC,CIRCLE,"
        End If
        If My.Settings.kmlOutBlock Then
            ObjectTypes = ObjectTypes & "INSERT,"
        End If
        If My.Settings.kmlOutPoint Then
            ObjectTypes = ObjectTypes & "POINT,"
        End If
        If My.Settings.kmlOutText Then
            ObjectTypes = ObjectTypes & "TEXT,MTEXT,"
        End If
        If ObjectTypes <> "" Then
            ObjectTypes = ObjectTypes.Remove(ObjectTypes.Length - 1)
        End If
        Dim filList(0) As TypedValue
        filList(0) = New TypedValue(CType(DxfCode.Start, System.Int16), ObjectTypes)
        Dim filter As New SelectionFilter(filList)
        Dim PromptSelectionOptions As New PromptSelectionOptions
        PromptSelectionOptions.MessageForAdding = vbLf & "Επιλέξτε τα αντικείμενα [Options]"
        Dim aPS As PromptSelectionResult = ed.GetSelection(PromptSelectionOptions, filter)
        ' An Error status from the filtered selection opens TwOptions and then selects again. This
        ' repeats until the status is something other than Error.
        While aPS.Status = PromptStatus.Error
            TwOptions()
            aPS = ed.GetSelection(PromptSelectionOptions, filter)
        End While
        If aPS.Status <> PromptStatus.OK Then Exit Sub
        Dim SelectionSet As SelectionSet = aPS.Value
        While CheckSSInGreece(SelectionSet) = False
            Select Case MsgBox("Τα αντικείμενα που επιλέξατε φαίνεται να μην ανήκουν στον Ελλαδικό χώρο για το τρέχον σύστημα προβολής. Μήπως Θέλετε να τροποποιήσετε το σύστημα προβολής;", MsgBoxStyle.Information + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore)
                Case MsgBoxResult.Yes
                    TwSetSRS()
                Case MsgBoxResult.No
                    Exit While
                Case MsgBoxResult.Cancel
                    Exit Sub
            End Select
        End While
        ' The default output name is the part of the drawing name between the last backslash and
        ' the last dot. Example: work\site.dwg gives site.
        savedlg.FileName = MDocName.Substring(MDocName.LastIndexOf("\") + 1, MDocName.LastIndexOf(".") - MDocName.LastIndexOf("\") - 1)
        If savedlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then

            Dim theconvert As New TwKmlUtils.TwKmlUtils With {.GroupObjects = My.Settings.GroupObjects, .ReadZ = My.Settings.ReadZ, .TextHeight = CType(My.Settings.TextHeight, Double), .TextVsPoint = My.Settings.TextVsPoint, .WeightVsWidth = My.Settings.WeightVsWidth}
            ' The export itself runs outside the Try. Only the optional opening of the result is
            ' guarded, with a hint about the associated viewer when opening fails.
            theconvert.SelectionSet2kml(savedlg.FileName, SelectionSet)
            Try
                If MsgBox("Θέλετε να δείτε το αρχείο που δημιουργήθηκε;", CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle)) = MsgBoxResult.Yes Then
                    Try
                        OpenDocument(savedlg.FileName)
                    Catch
                        ed.WriteMessage(vbLf & "Το άνοιγμα του αρχείου δεν μπορεί να πραγματοποιηθεί. Ελέγξτε ότι έχετε εγκαταστήσει το κατάλληλο πρόγραμμα διαχείρισης (π.χ. Google Earth) και ότι τα kml / kmz αρχεία στις επιλογές φακέλων είναι συνδεδεμένα με αυτό")
                    End Try
                End If
            Catch
                ed.WriteMessage(vbLf & "Παρουσιάστηκε κάποιο πρόβλημα στην εξαγωγή του αρχείου")
            End Try
        End If
        ' The export folder is remembered even when the save dialog was cancelled, in which case
        ' FileName still holds the preset name.
        savedlg.InitialDirectory = Path.GetDirectoryName(savedlg.FileName)

    End Sub


#Region "Get Maps"

    ''' <summary>
    ''' Downloads georeferenced map images as set in frmDownloadMapSettings. The area can be a
    ''' picked polyline, a single point, the current view or the current Google Earth view. The
    ''' selected tab decides which source strings reach TwDownloadMaps: tab 0 passes the WMS style,
    ''' server and layer, tab 1 passes none, and other tabs pass the tile server and its name.
    ''' </summary>
    <CommandMethod("TwGetMaps")> _
    Public Sub TwGetMaps()
        If CheckLicenseAndUpdate() = False Then Exit Sub

        If TwConv Is Nothing Then
            TwConv = New CoordConvert.TwCoordConvert
        End If


        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim frm As New frmDownloadMapSettings
        Dim ascale As Double
        frm.ShowDialog()
        If frm.DialogResult = System.Windows.Forms.DialogResult.OK Then
            If frm.chkCurrentScale.Checked Then
                ascale = GetViewScale()
            Else
                ' The scale text carries a two-character prefix that is stripped. Example: 1:5000
                ' gives 5000.
                ascale = CDbl(frm.cmbScale.Text.Substring(2))
            End If
            Dim Ms As MapSource = frm.MapSource
            Dim DisplayImg As Boolean = frm.chkShowImage.Checked
            Dim UniformScale As Boolean = frm.chkUniformScale.Checked
            Dim SaveCoords As Boolean = frm.chkImageSaveGeoref.Checked
            Dim useOriginalFileName As Boolean = frm.chkOriginalFileName.Checked
            Dim Style As String = frm.cmbWMS.Text
            Dim WmsServer As String = ""
            Dim WmsLayer As String = ""
            Dim TheWmsLayer As MyWmsLayer
            Dim frmts As New TwDownloadMaps
            ' For a WMS source, the server entry supplies the URL, credentials and extra
            ' parameters, and the Tag of the selected tree node is the layer name. For an XYZ
            ' source, Style is replaced by the tile source name.
            If frm.MapSource = MapSource.mpsWMS Then
                WmsServer = frm.WMSServersList(frm.cmbWMS.Text).Url
                WmsLayer = frm.WmsLayerNode.Tag
                TheWmsLayer = frm.WMSServersList(frm.cmbWMS.Text)
                TheWmsLayer.LayerName = WmsLayer
                frmts.WmsUserName = TheWmsLayer.UserName
                frmts.WmsPassword = TheWmsLayer.Password
                frmts.WmsAdditional = TheWmsLayer.AdditionalData
            ElseIf frm.MapSource = MapSource.XYZ Then
                WmsServer = frm.currentXyzData.URL
                Style = frm.currentXyzData.Name

            End If
            ' Use the custom SRS file if one is set
            Dim UseCustomSRS As Boolean = False
            ' A non-empty custom file path in settings makes the downloads use the custom
            ' coordinate system.
            If My.Settings.customMetFile <> "" Then
                UseCustomSRS = True
            End If

            If frm.SelectPoly Then

                Dim thepEnt As PromptEntityResult = ed.GetEntity(vbLf & "Επιλέξτε την polyline")
                If thepEnt.Status <> PromptStatus.OK Then Exit Sub
                Dim SourcePoly As Polyline
                Dim NeedsTransform As Boolean
                Using ta As Transaction = db.TransactionManager.StartTransaction()
                    ' Only lightweight polylines (class AcDbPolyline) are accepted. The While acts
                    ' as an If, because both of its paths leave. This first transaction only
                    ' reads, so it is aborted.
                    While thepEnt.ObjectId.ObjectClass.Name <> "AcDbPolyline"
                        ed.WriteMessage(vbLf & "Το αντικείμενο που επιλέξατε δεν είναι polyline")
                        ta.Abort()
                        Exit Sub
                    End While
                    SourcePoly = thepEnt.ObjectId.GetObject(OpenMode.ForRead)
                    While CheckPolyInGreece(SourcePoly) = False
                        Select Case MsgBox("Η περιοχή που επιλέξατε φαίνεται να μην ανήκει στον Ελλαδικό χώρο για το τρέχον σύστημα προβολής. Μήπως Θέλετε να τροποποιήσετε το σύστημα προβολής;", MsgBoxStyle.Information + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore)
                            Case MsgBoxResult.Yes
                                TwSetSRS()
                            Case MsgBoxResult.No
                                Exit While
                            Case MsgBoxResult.Cancel
                                Exit Sub
                        End Select
                    End While
                    ta.Abort()
                End Using

                Dim tooLarge As Boolean = False
                Using ta As Transaction = db.TransactionManager.StartTransaction()
                    SourcePoly = thepEnt.ObjectId.GetObject(OpenMode.ForRead)
                    ' The polyline area may not exceed the scale squared. Example: at scale 5000
                    ' the limit is 25,000,000 square drawing units. A larger area only prints a
                    ' message, and the transaction commits with nothing changed.
                    If (SourcePoly.Area > ascale * ascale) And tooLarge = False Then
                        ed.WriteMessage(vbLf & "Η περιοχή που έχετε επιλέξει έχει μεγαλύτερο μέγεθος από το μέγιστο επιτρεπόμενο για αυτήν την κλίμακα λήψης εικόνων.")
                    ElseIf frm.TabControl1.SelectedIndex = 0 Then  ' we call the command to download georefernece images selecting a poly
                        frmts.GetMapImages(Application.DocumentManager.MdiActiveDocument, SourcePoly, ascale, frm.ImagePath, frm.ImagePrefix, useOriginalFileName, Ms, DisplayImg, UniformScale, UseCustomSRS, My.Settings.getImageOverlap, SaveCoords, Style, WmsServer, WmsLayer, -1)
                    ElseIf frm.TabControl1.SelectedIndex = 1 Then
                        frmts.GetMapImages(Application.DocumentManager.MdiActiveDocument, SourcePoly, ascale, frm.ImagePath, frm.ImagePrefix, useOriginalFileName, Ms, DisplayImg, UniformScale, UseCustomSRS, My.Settings.getImageOverlap, SaveCoords, "", "", "", -1)
                    Else
                        frmts.GetMapImages(Application.DocumentManager.MdiActiveDocument, SourcePoly, ascale, frm.ImagePath, frm.ImagePrefix, useOriginalFileName, Ms, DisplayImg, UniformScale, UseCustomSRS, My.Settings.getImageOverlap, SaveCoords, "", WmsServer, Style, -1)
                    End If
                    ta.Commit()
                End Using


            ElseIf frm.SelectPoint Then

                If frm.CurrentView Then
                    ' With CurrentView, one image of the current view is fetched. New Point3d (the
                    ' origin) is passed as the point, the source strings are empty, and no point
                    ' is asked for.
                    frmts.GetSingleMapImage(Application.DocumentManager.MdiActiveDocument, New Point3d, ascale, frm.ImagePath, frm.ImagePrefix, useOriginalFileName, Ms, DisplayImg, UniformScale, UseCustomSRS, SaveCoords, "", "", "", frm.CurrentView)
                    Exit Sub
                End If
                Dim ThePoint As PromptPointResult = ed.GetPoint(vbLf & "Επιλέξτε το σημείο")
                If ThePoint.Status <> PromptStatus.OK Then Exit Sub

                While CheckPointInGreece(New TwPoint(ThePoint.Value), TwEPSG) = False
                    Select Case MsgBox("Το σημείο που επιλέξατε φαίνεται να μην ανήκει στον Ελλαδικό χώρο για το τρέχον σύστημα προβολής. Μήπως Θέλετε να τροποποιήσετε το σύστημα προβολής;", MsgBoxStyle.Information + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore)
                        Case MsgBoxResult.Yes
                            TwSetSRS()
                        Case MsgBoxResult.No
                            Exit While
                        Case MsgBoxResult.Cancel
                            Exit Sub
                    End Select
                End While
                ' The process-wide protocol setting is widened to include TLS 1.2 before
                ' single-image downloads, and it stays in effect for later requests in the
                ' process.
                System.Net.ServicePointManager.SecurityProtocol = CType(12288, SecurityProtocolType) Or SecurityProtocolType.Tls12

                If frm.TabControl1.SelectedIndex = 0 Then
                    frmts.GetSingleMapImage(Application.DocumentManager.MdiActiveDocument, ThePoint.Value, ascale, frm.ImagePath, frm.ImagePrefix, useOriginalFileName, Ms, DisplayImg, UniformScale, UseCustomSRS, SaveCoords, Style, WmsServer, WmsLayer, False)
                    Exit Sub
                ElseIf frm.TabControl1.SelectedIndex = 1 Then
                    frmts.GetSingleMapImage(Application.DocumentManager.MdiActiveDocument, ThePoint.Value, ascale, frm.ImagePath, frm.ImagePrefix, useOriginalFileName, Ms, DisplayImg, UniformScale, UseCustomSRS, SaveCoords, "", "", "", False)
                    Exit Sub
                Else
                    frmts.GetSingleMapImage(Application.DocumentManager.MdiActiveDocument, ThePoint.Value, ascale, frm.ImagePath, frm.ImagePrefix, useOriginalFileName, Ms, DisplayImg, UniformScale, UseCustomSRS, SaveCoords, "", WmsServer, Style, False)
                    Exit Sub
                End If

            ElseIf frm.SelectGE Then
                Dim Gedwn As New TwDownloadGoogleEarth
                If Gedwn.IsValid Then
                    ' Google Earth mode takes its boundary from the current Google Earth view when
                    ' the helper reports that it is valid. The same area limit applies, and any
                    ' tab other than 0 passes empty source strings.
                    Dim SourcePoly As Polyline = Gedwn.GetMapBoundary
                    If (SourcePoly.Area > ascale * ascale) Then ed.WriteMessage(vbLf & "Η περιοχή που έχετε επιλέξει έχει μεγαλύτερο μέγεθος από το μέγιστο επιτρεπόμενο για αυτήν την κλίμακα λήψης εικόνων.") : Exit Sub

                    If frm.TabControl1.SelectedIndex = 0 Then
                        frmts.GetMapImages(Application.DocumentManager.MdiActiveDocument, SourcePoly, ascale, frm.ImagePath, frm.ImagePrefix, useOriginalFileName, Ms, DisplayImg, UniformScale, UseCustomSRS, My.Settings.getImageOverlap, SaveCoords, Style, WmsServer, WmsLayer, -1)
                        Exit Sub
                    Else
                        frmts.GetMapImages(Application.DocumentManager.MdiActiveDocument, SourcePoly, ascale, frm.ImagePath, frm.ImagePrefix, useOriginalFileName, Ms, DisplayImg, UniformScale, UseCustomSRS, My.Settings.getImageOverlap, SaveCoords, "", "", "", -1)
                        Exit Sub
                    End If

                End If

            End If
        End If

    End Sub
#End Region

#Region "Set SRS"
    ''' <summary>
    ''' Lets the user choose the current source system. Several commands call this from their
    ''' out-of-area prompts and then test the point again.
    ''' </summary>
    <CommandMethod("TwSetSRS")> _
    Public Sub TwSetSRS()
        If CheckLicenseAndUpdate() = False Then Exit Sub

        If TwConv Is Nothing Then
            TwConv = New CoordConvert.TwCoordConvert
        End If

        Dim MyDlg As New frmSetSRS
        ' On OK the current TwEPSG value is stored in settings, and the filter text is stored too
        ' when the EPSG option is used. The palette label and solution are refreshed even when the
        ' dialog is cancelled.
        If Application.ShowModalDialog(MyDlg) = System.Windows.Forms.DialogResult.OK Then
            My.Settings.EPSG = TwEPSG
            If MyDlg.optiEPSG.Checked Then My.Settings.SRSFilter = MyDlg.txtFilter.Text
            My.Settings.Save()
        End If

        If TwCtlPointInfo IsNot Nothing Then
            TwCtlPointInfo.lblSourceSRS.Text = TwConv.SRSName(TwEPSG)
            TwCtlPointInfo.Solve()
        End If
    End Sub
#End Region

#Region "TransformSRS"
    ''' <summary>
    ''' Reprojects the selected entities from the current system TwEPSG to TwToEPSG through TwConv.
    ''' Per-type handling, copy mode, locked-layer skipping and counting work as in TwRubberSheet.
    ''' Each point is passed through TransformTo separately, so curved projections are followed
    ''' vertex by vertex.
    ''' </summary>
    <CommandMethod("TwTransformSRS")> _
    Public Sub TwTransformSRS()
        Dim Cancelled As Long
        Dim TransformErrors As String
        If CheckLicenseAndUpdate() = False Then Exit Sub

        If TwConv Is Nothing Then
            TwConv = New CoordConvert.TwCoordConvert
        End If


        Dim dlg2 As New frmTransformSRS
        If Application.ShowModalDialog(dlg2) = System.Windows.Forms.DialogResult.OK Then
            Dim db As Database = HostApplicationServices.WorkingDatabase
            Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            ed.WriteMessage(vbLf & "Επιλέξτε τα αντικείμενα:")
            Dim aPS As PromptSelectionResult = ed.GetSelection()
            If aPS.Status <> PromptStatus.OK Then Exit Sub
            Dim selection As SelectionSet = aPS.Value
            If CheckSSExtents(selection) = False Then
                If MsgBox("Το σχέδιο περιέχει Text Styles από τα οποία λείπουν τα αντίστοιχα Fonts και δεν έχει πραγματοποιηθεί η υποκατάστασή τους. Ο μετασχηματισμός δεν μπορει να πραγματοποιηθεί για τα αντικείμενα τα οποία περιέχουν Κείμενα (Texts) χωρίς Fonts. Είστε σίγουροι ότι θέλετε να συνεχίσετε;", MsgBoxStyle.OkCancel + MsgBoxStyle.Question) = MsgBoxResult.Cancel Then Exit Sub
            ElseIf CheckSSInGreece(selection) = False Then
                If MsgBox("Τα αντικείμενα που επιλέξατε φαίνεται να μην ανήκουν στον Ελλαδικό χώρο για το σύστημα προβολής προέλευσης που επιλέξατε." & vbCrLf & "Μπορείτε να τροποποιήσετε το σύστημα προβολής πατώντας Cancel και ξανατρέχοντας την εντολή. Αν θέλετε να συνεχίσετε πατήστε το ΟΚ", MsgBoxStyle.OkCancel + MsgBoxStyle.Information) = MsgBoxResult.Cancel Then Exit Sub
            End If


            Using myTransaction As Transaction = db.TransactionManager.StartTransaction()

                Dim bt As BlockTable = _
                    DirectCast(myTransaction.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)

                Dim ms As BlockTableRecord = DirectCast(myTransaction.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite), BlockTableRecord)

                Dim lt As LayerTable = DirectCast(myTransaction.GetObject(db.LayerTableId, OpenMode.ForRead), LayerTable)
                Dim dictObjId As ObjectId
                For Each dictCursor As ObjectId In selection.GetObjectIds()
                    ' get the entity from its ObjectId
                    Dim ent As Entity = CType(dictCursor.GetObject(OpenMode.ForRead), Entity)
                    Dim OkTransf As Boolean = True
                    If My.Settings.TransformCopy Then
                        ent = ent.Clone
                    End If
                    dictObjId = ent.LayerId
                    Dim dictLTR As LayerTableRecord = dictObjId.GetObject(OpenMode.ForRead)

                    If dictLTR.IsLocked = False Then
                        If My.Settings.TransformCopy = False Then ent.UpgradeOpen()
                        ' Lines, points and polyline vertices are reprojected point by point. The
                        ' lightweight polyline again loses the mapped Z through ToPoint2d.
                        If TypeName(ent) = "Line" Then

                            Dim TheLine As Line = DirectCast(ent, Line)
                            TheLine.StartPoint = TwConv.TransformTo(New TwPoint(TheLine.StartPoint), TwEPSG, TwToEPSG).ToPoint3d
                            TheLine.EndPoint = TwConv.TransformTo(New TwPoint(TheLine.EndPoint), TwEPSG, TwToEPSG).ToPoint3d


                        ElseIf TypeName(ent) = "DBPoint" Then

                            Dim thePoint As DBPoint = DirectCast(ent, DBPoint)
                            thePoint.Position = TwConv.TransformTo(New TwPoint(thePoint.Position), TwEPSG, TwToEPSG).ToPoint3d

                        ElseIf TypeName(ent) = "Polyline3d" Then

                            Dim tPoly As Polyline3d = DirectCast(ent, Polyline3d)
                            For Each v As ObjectId In tPoly
                                Dim vertex As PolylineVertex3d = DirectCast(v.GetObject(OpenMode.ForWrite), PolylineVertex3d)
                                Dim vertexPosition As Point3d = vertex.Position
                                vertexPosition = TwConv.TransformTo(New TwPoint(vertexPosition), TwEPSG, TwToEPSG).ToPoint3d
                                vertex.Position = vertexPosition
                            Next


                        ElseIf TypeName(ent) = "Polyline2d" Then

                            Dim tPoly As Polyline2d = DirectCast(ent, Polyline2d)
                            For Each v As ObjectId In tPoly
                                Dim vertex As Vertex2d = DirectCast(myTransaction.GetObject(v, OpenMode.ForWrite), Vertex2d)
                                Dim vertexPosition As Point3d = vertex.Position
                                vertexPosition = TwConv.TransformTo(New TwPoint(vertexPosition), TwEPSG, TwToEPSG).ToPoint3d
                                vertex.Position = vertexPosition
                            Next


                        ElseIf TypeName(ent) = "Polyline" Then
                            Dim pLine As Polyline = DirectCast(ent, Polyline)
                            For n As Long = 0 To pLine.NumberOfVertices - 1
                                pLine.SetPointAt(n, TwConv.TransformTo(New TwPoint(pLine.GetPoint3dAt(n)), TwEPSG, TwToEPSG).ToPoint2d)
                            Next

                        ElseIf My.Settings.TransformTextInspoint And TypeName(ent) = "DBText" Then
                            Dim thedbtext As DBText = DirectCast(ent, DBText)
                            Dim InsPt As Point3d = thedbtext.Position
                            InsPt = TwConv.TransformTo(New TwPoint(InsPt), TwEPSG, TwToEPSG).ToPoint3d

                            Dim DisplacementVector As Vector3d = New Vector3d(InsPt.X - thedbtext.Position.X, InsPt.Y - thedbtext.Position.Y, 0)
                            ent.TransformBy(Autodesk.AutoCAD.Geometry.Matrix3d.Displacement(DisplacementVector))
                        ElseIf My.Settings.TransformTextInspoint And TypeName(ent) = "MText" Then
                            Dim theMtext As MText = DirectCast(ent, MText)
                            Dim InsPt As Point3d = theMtext.Location
                            InsPt = TwConv.TransformTo(New TwPoint(InsPt), TwEPSG, TwToEPSG).ToPoint3d
                            Dim DisplacementVector As Vector3d = New Vector3d(InsPt.X - theMtext.Location.X, InsPt.Y - theMtext.Location.Y, 0)
                            ent.TransformBy(Autodesk.AutoCAD.Geometry.Matrix3d.Displacement(DisplacementVector))

                        ElseIf My.Settings.TransformBlockInspoint And TypeName(ent) = "BlockReference" Then

                            Dim TheBlock As BlockReference = DirectCast(ent, BlockReference)
                            TheBlock.Position = TwConv.TransformTo(New TwPoint(TheBlock.Position), TwEPSG, TwToEPSG).ToPoint3d


                        Else
                            Dim theEntity As Entity = ent

                            Try
                                ' Other entities are fitted from their extents as in
                                ' TwRubberSheet. A fourth corner is added, so raster images can
                                ' use a four-point polynomial transform instead of the three-point
                                ' affine fit.
                                Dim pt_1 As New TwPoint(theEntity.GeometricExtents.MinPoint)
                                Dim pt_2 As New TwPoint(theEntity.GeometricExtents.MinPoint.X, theEntity.GeometricExtents.MaxPoint.Y + toler)
                                Dim pt_3 As New TwPoint(theEntity.GeometricExtents.MaxPoint.X + toler, theEntity.GeometricExtents.MinPoint.Y)
                                Dim pt_4 As New TwPoint(theEntity.GeometricExtents.MaxPoint.X + toler, theEntity.GeometricExtents.MaxPoint.Y + toler)


                                Dim newpt1 As TwPoint = pt_1.Copy
                                Dim TrianglePtStart(2) As TwPoint
                                Dim TriangleStartPoints(3) As TwPoint
                                Dim TrianglePtEnd(2) As TwPoint
                                Dim TriangleEndPoints(3) As TwPoint
                                TrianglePtStart = {pt_1, pt_2, pt_3}
                                TriangleStartPoints = {pt_1, pt_2, pt_3, pt_4}
                                Dim refLength1 As Double = pt_1.Distance(pt_2)
                                Dim refLength2 As Double
                                Dim refLength3 As Double = pt_1.Distance(pt_3)
                                Dim refLength4 As Double
                                Dim refAngle1 As Double = pt_1.Azimouth(pt_3)
                                pt_1 = TwConv.TransformTo(pt_1, TwEPSG, TwToEPSG)
                                pt_2 = TwConv.TransformTo(pt_2, TwEPSG, TwToEPSG)
                                pt_3 = TwConv.TransformTo(pt_3, TwEPSG, TwToEPSG)
                                pt_4 = TwConv.TransformTo(pt_4, TwEPSG, TwToEPSG)

                                refLength2 = pt_1.Distance(pt_2)
                                refLength4 = pt_1.Distance(pt_3)

                                Dim refangle22 As Double = pt_1.Azimouth(pt_3)

                                TrianglePtEnd = {pt_1, pt_2, pt_3}
                                TriangleEndPoints = {pt_1, pt_2, pt_3, pt_4}

                                Dim AffTransf As GeneralMatrix = Affine(TrianglePtStart, TrianglePtEnd)
                                Try
                                    ' Raster images with ImageRubberSheet are resampled with a
                                    ' TwPolynomialTransform fitted to the four reprojected
                                    ' corners. Other entities get the affine matrix, with the
                                    ' similarity fallback in the Catch below. On success the
                                    ' source image is erased, as in TwRubberSheet.
                                    If TypeName(ent) = "RasterImage" And My.Settings.ImageRubberSheet Then

                                        Dim TheRi As RasterImage = DirectCast(ent, RasterImage)
                                        Dim ext As String = Path.GetExtension(TheRi.Path).ToLower
                                        Dim fname As String = Path.GetFileNameWithoutExtension(TheRi.Path)
                                        Dim savedlg As New System.Windows.Forms.SaveFileDialog With {.Filter = "Αρχεία jpg|*.jpg|Αρχεία tif|*.tif|Αρχεία png|*.png|Αρχεία bmp|*.bmp|Όλα τα αρχεία εικόνων|*.jpg;*.tif;*.png;*.bmp", .Title = "Επιλέξτε το όνομα της νέας εικόνας που θα προκύψει από τον μετασχηματισμό", .FileName = fname & "_rubbersheet"}
                                        If ext = ".bmp" Then
                                            savedlg.FilterIndex = 4
                                        ElseIf ext = ".tif" Then
                                            savedlg.FilterIndex = 2
                                        ElseIf ext = ".png" Then
                                            savedlg.FilterIndex = 3
                                        ElseIf ext = ".jpg" Then
                                            savedlg.FilterIndex = 1
                                        End If

                                        Dim myimageutils As New TwImageUtils()
                                        Dim TheSmPoly As New TwPolynomialTransform(TriangleStartPoints, TriangleEndPoints, TwEPSG)
                                        If savedlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then


                                            If myimageutils.PolynomialTransform(TheRi, savedlg.FileName, InterpolationMethod.NearestNeighbor, TheSmPoly).Status = ImageProcessResultEnum.ResultOk Then
                                                TheRi = dictCursor.GetObject(OpenMode.ForWrite)
                                                TheRi.Erase(True)

                                            Else
                                                OkTransf = False
                                            End If
                                        End If
                                    Else
                                        Dim MyDisplacement As New Autodesk.AutoCAD.Geometry.Matrix3d(New Double() {AffTransf.GetElement(0, 0), AffTransf.GetElement(1, 0), 0.0, AffTransf.GetElement(2, 0), AffTransf.GetElement(0, 1), AffTransf.GetElement(1, 1), 0.0, AffTransf.GetElement(2, 1), 0.0, 0.0, 1.0, 0.0, 0.0, 0.0, 0.0, 1.0})
                                        theEntity.TransformBy(MyDisplacement)
                                    End If

                                Catch
                                    Dim MyRot As Autodesk.AutoCAD.Geometry.Matrix3d = Autodesk.AutoCAD.Geometry.Matrix3d.Rotation(-(refangle22 - refAngle1), New Vector3d(0, 0, 1), newpt1.ToPoint3d)
                                    theEntity.TransformBy(MyRot) 'rotate ref. triangle
                                    MyRot = Autodesk.AutoCAD.Geometry.Matrix3d.Scaling((refLength2 / refLength1 + refLength4 / refLength3) / 2, newpt1.ToPoint3d)
                                    theEntity.TransformBy(MyRot) ' scale the ref. triangle 50% of the Affeen Transformed triangle 
                                    Dim vec As New Autodesk.AutoCAD.Geometry.Vector3d(pt_1.X - newpt1.X, pt_1.Y - newpt1.Y, 0)
                                    MyRot = Autodesk.AutoCAD.Geometry.Matrix3d.Displacement(vec)
                                    theEntity.TransformBy(MyRot)
                                End Try


                            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                                Cancelled = Cancelled + 1
                                OkTransf = False
                            End Try

                        End If
                    Else
                        Cancelled = Cancelled + 1
                        OkTransf = False
                    End If

                    If My.Settings.TransformCopy And OkTransf Then
                        ms.AppendEntity(ent)
                        myTransaction.AddNewlyCreatedDBObject(ent, True)

                        If TypeName(ent) = "RasterImage" Then
                            Dim ri As RasterImage = DirectCast(ent, RasterImage)
                            RasterImage.EnableReactors(True)
                            ' Now add the ImageDef to the dictionary and link it
                            ' to our image entity
                            dictObjId = ri.ImageDefId
                            ri.AssociateRasterDef(dictObjId.GetObject(OpenMode.ForWrite))

                        End If
                    ElseIf My.Settings.TransformCopy Then
                        ent.Dispose()
                    End If
                Next
                myTransaction.Commit()
                TransformErrors = "Ο μετασχηματισμός ολοκληρώθηκε. " & vbCrLf & (selection.Count - Cancelled).ToString & " αντικείμενα μετασχηματίστηκαν επιτυχώς."
                If Cancelled > 0 Then
                    TransformErrors = TransformErrors & vbCrLf & Cancelled.ToString & " αντικείμενα δε μετασχηματίστηκαν."
                End If
                ed.WriteMessage(vbLf & TransformErrors)
                ' The drawing now holds coordinates in the target system, so that system becomes
                ' the current one and is saved to settings for later commands.
                TwEPSG = TwToEPSG
                My.Settings.EPSG = TwEPSG
                My.Settings.Save()
            End Using

            If TwCtlPointInfo IsNot Nothing Then
                TwCtlPointInfo.lblSourceSRS.Text = TwConv.SRSName(TwEPSG)
                TwCtlPointInfo.txtSourceX.Text = ""
                TwCtlPointInfo.txtSourceY.Text = ""
                TwCtlPointInfo.GroupBox4.Enabled = False
                TwCtlPointInfo.GroupBox1.Enabled = False
            End If
        End If


    End Sub
#End Region

#Region "Min Share Maps"

    ''' <summary>
    ''' Moves the view to the location in a web map URL and marks it with a cross. The URL comes
    ''' from the clipboard, or is typed in when the clipboard text cannot be parsed.
    ''' GetUrlPointAndZoom fills the point in EPSG 4326 and the zoom level through its reference
    ''' arguments.
    ''' </summary>
    <CommandMethod("TwGetMapPos")> _
    Public Sub TwGetMapPos()
        If CheckLicenseAndUpdate() = False Then Exit Sub

        If TwConv Is Nothing Then
            TwConv = New CoordConvert.TwCoordConvert
        End If

        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim UrlText As String
        UrlText = System.Windows.Forms.Clipboard.GetText
        Dim P1 As New TwPoint
        Dim ExtractedZoom As Integer

        Try
            GetUrlPointAndZoom(UrlText, P1, ExtractedZoom)

        Catch ex As System.Exception

            Dim myPso As New PromptStringOptions(vbLf & "Επικολήστε (paste) το URL του χάρτη στη θέση του οποίου θέλετε να μεταβείτε")

            Dim res As PromptResult = ed.GetString(myPso)
            If res.Status <> PromptStatus.OK Then Exit Sub
            UrlText = res.StringResult

            Try
                GetUrlPointAndZoom(UrlText, P1, ExtractedZoom)
            Catch
                ed.WriteMessage(vbLf & "Η σύνταξη του URL που χρησιμοποιήσατε δεν αναγνωρίζεται")
                Exit Sub
            End Try
        End Try

        P1 = TwConv.TransformTo(P1, 4326, TwEPSG)

        ' An Integer compared with Nothing is compared with 0, so a zoom of 0 or a missing zoom
        ' becomes 15.
        If ExtractedZoom = Nothing Then
            ExtractedZoom = 15
        End If

        Dim myView As New ViewTableRecord()
        ' The view size halves with each zoom step: 160120694 / 2 ^ zoom gives about 4886.5 units
        ' at zoom 15 and about 9773 at zoom 14. Width and height are equal, so the host fits the
        ' square into the window.
        Dim ViewSize As Double = 160120694 / (2 ^ ExtractedZoom)
        myView.CenterPoint = P1.ToPoint2d
        myView.Width = ViewSize
        myView.Height = ViewSize
        Application.DocumentManager.MdiActiveDocument.Editor.SetCurrentView(myView)
        Dim pt1 As New TwPoint, pt2 As New TwPoint

        pt1.X = P1.X
        pt1.Y = P1.Y - ViewSize / 15
        pt2.X = P1.X
        pt2.Y = P1.Y + ViewSize / 15
        GrDraw(pt1.Coordinates, pt2.Coordinates, 2, 0)
        ' The marker is a cross through P1, ViewSize / 15 to each side, about 326 units at zoom
        ' 15: the vertical arm above, the horizontal one below.
        pt1.X = P1.X - ViewSize / 15
        pt1.Y = P1.Y
        pt2.X = P1.X + ViewSize / 15
        pt2.Y = P1.Y


        GrDraw(pt1.Coordinates, pt2.Coordinates, 2, 0)

        ' X is printed with three decimals and Y with default formatting.
        ed.WriteMessage(vbLf & "Η μετάβαση στο σημείο με συντεταγμένες " & P1.X.ToString("#0.000") & "," & P1.Y.ToString & " στο τρέχον σύστημα προβολής ολοκληρώθηκε")
    End Sub


#End Region

#Region "Set Shared Locations"

    ''' <summary>
    ''' Opens Bing Maps centred on a picked point. Typing a keyword instead of a point stores the
    ''' style in settings and asks for the point again. The point is checked against the area,
    ''' converted to EPSG 4326 and written as latitude (Y) then longitude (X), with the zoom derived
    ''' from the current view.
    ''' </summary>
    <CommandMethod("TwSetBMPoint")> _
    Public Sub TwSetBMPoint()
        If CheckLicenseAndUpdate() = False Then Exit Sub

        If TwConv Is Nothing Then
            TwConv = New CoordConvert.TwCoordConvert
        End If


        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim acPointOpt As New PromptPointOptions(vbLf & "Επιλέξτε το σημείο ή τη μορφή του χάρτη Bing Maps <" & My.Settings.BingStyle & "> [Map/Hybrid/Satellite/Bird's eye]", "Map Hybrid Satellite Bird")
        Dim acPoint As PromptPointResult = ed.GetPoint(acPointOpt)
        If acPoint.Status = PromptStatus.Keyword Then
            My.Settings.BingStyle = acPoint.StringResult
            acPoint = ed.GetPoint(vbLf & "Επιλέξτε το σημείο:")
        End If
        If acPoint.Status <> PromptStatus.OK Then Exit Sub
        Dim pt1 As Point3d = acPoint.Value
        Dim TheSourcePoint As New TwPoint(pt1)

        Dim MapZoom As Long = GetViewZoom()
        While CheckPointInGreece(TheSourcePoint, TwEPSG) = False
            Select Case MsgBox("Το σημείο που επιλέξατε φαίνεται να μην ανήκει στον Ελλαδικό χώρο για το τρέχον σύστημα προβολής. Μήπως Θέλετε να τροποποιήσετε το σύστημα προβολής;", MsgBoxStyle.Information + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore)
                Case MsgBoxResult.Yes
                    TwSetSRS()
                Case MsgBoxResult.No
                    Exit While
                Case MsgBoxResult.Cancel
                    Exit Sub
            End Select
        End While

        TheSourcePoint = TwConv.TransformTo(TheSourcePoint, TwEPSG, 4326)

        Dim TypeLetter As String

        ' Style letters: Satellite a, Map r, Hybrid h, Bird o. Any other stored value leaves
        ' TypeLetter Nothing, and it concatenates as an empty style parameter.
        Select Case My.Settings.BingStyle
            Case "Satellite"
                TypeLetter = "a"
            Case "Map"
                TypeLetter = "r"
            Case "Hybrid"
                TypeLetter = "h"
            Case "Bird"
                TypeLetter = "o"
        End Select
        ' SetPin adds a route position at the same coordinates. Settings are saved afterwards to
        ' keep the style that was chosen.
        If My.Settings.SetPin Then
            OpenDocument("http://maps.bing.com/?cp=" & TheSourcePoint.Y.ToString(provider) & "~" & TheSourcePoint.X.ToString(provider) & "&lvl=" & MapZoom & "&style=" & TypeLetter & "&rtp=pos." & TheSourcePoint.Y.ToString(provider) & "_" & TheSourcePoint.X.ToString(provider))
        Else
            OpenDocument("http://maps.bing.com/?cp=" & TheSourcePoint.Y.ToString(provider) & "~" & TheSourcePoint.X.ToString(provider) & "&lvl=" & MapZoom & "&style=" & TypeLetter)
        End If

        My.Settings.Save()

    End Sub
#End Region

#Region "Poleodomia"
    ''' <summary>
    ''' Opens the map service's page at a picked point. The zoom is capped at 19, and the
    ''' coordinates go into the URL path as longitude then latitude.
    ''' </summary>
    <CommandMethod("TwSetPoleoPoint")> _
    Public Sub TwSetPoleoPoint()
        If CheckLicenseAndUpdate() = False Then Exit Sub

        If TwConv Is Nothing Then
            TwConv = New CoordConvert.TwCoordConvert
        End If


        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim acPointOpt As New PromptPointOptions(vbLf & "Επιλέξτε σημείο")
        Dim acPoint As PromptPointResult = ed.GetPoint(acPointOpt)
        If acPoint.Status = PromptStatus.OK Then
            Dim pt1 As Point3d = acPoint.Value
            Dim TheSourcePoint As New TwPoint(pt1)

            Dim MapZoom As Long = GetViewZoom()
            While CheckPointInGreece(TheSourcePoint, TwEPSG) = False
                Select Case MsgBox("Το σημείο που επιλέξατε φαίνεται να μην ανήκει στον Ελλαδικό χώρο για το τρέχον σύστημα προβολής. Μήπως Θέλετε να τροποποιήσετε το σύστημα προβολής;", MsgBoxStyle.Information + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore)
                    Case MsgBoxResult.Yes
                        TwSetSRS()
                    Case MsgBoxResult.No
                        Exit While
                    Case MsgBoxResult.Cancel
                        Exit Sub
                End Select
            End While
            If MapZoom > 19 Then
                MapZoom = 19
            End If

            TheSourcePoint = TwConv.TransformTo(TheSourcePoint, TwEPSG, 4326)

            OpenDocument(String.Format("http://gis.epoleodomia.gov.gr/v11/#/{0}/{1}/{2}", TheSourcePoint.X, TheSourcePoint.Y, MapZoom))

        End If
    End Sub
    ''' <summary>
    ''' Google Maps version of the same flow. Style letters are Satellite h, Map m and Terrain p,
    ''' and Terrain caps the zoom at 15. With SetPin the position goes into q=; otherwise it goes
    ''' into ll=.
    ''' </summary>
    <CommandMethod("TwSetGMPoint")> _
    Public Sub TwSetGMPoint()
        If CheckLicenseAndUpdate() = False Then Exit Sub
        If TwConv Is Nothing Then TwConv = New CoordConvert.TwCoordConvert

        Dim TypeLetter As String
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim acPointOpt As New PromptPointOptions(vbLf & "Επιλέξτε το σημείο ή τη μορφή του χάρτη Google Maps <" & My.Settings.GoogleStyle & "> [Map/Satellite/Terrain]", "Map Satellite Terrain")
        Dim acPoint As PromptPointResult = ed.GetPoint(acPointOpt)
        If acPoint.Status = PromptStatus.Keyword Then
            My.Settings.GoogleStyle = acPoint.StringResult
            acPoint = ed.GetPoint(vbLf & "Επιλέξτε το σημείο:")
        End If
        If acPoint.Status = PromptStatus.OK Then
            Dim pt1 As Point3d = acPoint.Value
            Dim TheSourcePoint As New TwPoint(pt1)

            Dim MapZoom As Long = GetViewZoom()
            While CheckPointInGreece(TheSourcePoint, TwEPSG) = False
                Select Case MsgBox("Το σημείο που επιλέξατε φαίνεται να μην ανήκει στον Ελλαδικό χώρο για το τρέχον σύστημα προβολής. Μήπως Θέλετε να τροποποιήσετε το σύστημα προβολής;", MsgBoxStyle.Information + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore)
                    Case MsgBoxResult.Yes
                        TwSetSRS()
                    Case MsgBoxResult.No
                        Exit While
                    Case MsgBoxResult.Cancel
                        Exit Sub
                End Select
            End While
            If MapZoom > 15 And My.Settings.GoogleStyle = "Terrain" Then
                MapZoom = 15
            End If
            TheSourcePoint = TwConv.TransformTo(TheSourcePoint, TwEPSG, 4326)

            Select Case My.Settings.GoogleStyle
                Case "Satellite"
                    TypeLetter = "h"
                Case "Map"
                    TypeLetter = "m"
                Case "Terrain"
                    TypeLetter = "p"
            End Select
            If My.Settings.SetPin Then
                OpenDocument("http://maps.google.com/?q=" & TheSourcePoint.Y.ToString(provider) & "," & TheSourcePoint.X.ToString(provider) & "&t=" & TypeLetter & "&z=" & MapZoom)
            Else
                OpenDocument("http://maps.google.com/?ll=" & TheSourcePoint.Y.ToString(provider) & "," & TheSourcePoint.X.ToString(provider) & "&t=" & TypeLetter & "&z=" & MapZoom)
            End If
            My.Settings.Save()
        End If

    End Sub

    ''' <summary>
    ''' Yahoo Maps version. The style letter is the lowercase first letter of the stored style (Map
    ''' m, Hybrid h, Satellite s), and the zoom is capped at 20.
    ''' </summary>
    <CommandMethod("TwSetYMPoint")> _
    Public Sub TwSetYMPoint()
        If CheckLicenseAndUpdate() = False Then Exit Sub

        If TwConv Is Nothing Then
            TwConv = New CoordConvert.TwCoordConvert
        End If


        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim acPointOpt As New PromptPointOptions(vbLf & "Επιλέξτε το σημείο ή τη μορφή του χάρτη Yahoo Maps <" & My.Settings.YahooStyle & "> [Map/Hybrid/Satellite]", "Map Hybrid Satellite")
        Dim acPoint As PromptPointResult = ed.GetPoint(acPointOpt)
        If acPoint.Status = PromptStatus.Keyword Then
            My.Settings.YahooStyle = acPoint.StringResult
            acPoint = ed.GetPoint(vbLf & "Επιλέξτε το σημείο:")
        End If
        If acPoint.Status <> PromptStatus.OK Then Exit Sub
        Dim pt1 As Point3d = acPoint.Value
        Dim TheSourcePoint As New TwPoint(pt1)

        Dim MapZoom As Long = GetViewZoom()
        Dim tp As String
        While CheckPointInGreece(TheSourcePoint, TwEPSG) = False
            Select Case MsgBox("Το σημείο που επιλέξατε φαίνεται να μην ανήκει στον Ελλαδικό χώρο για το τρέχον σύστημα προβολής. Μήπως Θέλετε να τροποποιήσετε το σύστημα προβολής;", MsgBoxStyle.Information + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore)
                Case MsgBoxResult.Yes
                    TwSetSRS()
                Case MsgBoxResult.No
                    Exit While
                Case MsgBoxResult.Cancel
                    Exit Sub
            End Select
        End While

        TheSourcePoint = TwConv.TransformTo(TheSourcePoint, TwEPSG, 4326)

        tp = My.Settings.YahooStyle.Substring(0, 1).ToLower
        If MapZoom > 20 Then
            MapZoom = 20
        End If
        OpenDocument("http://maps.yahoo.com/#lat=" & TheSourcePoint.Y.ToString(provider) & "&lon=" & TheSourcePoint.X.ToString(provider) & "&zoom=" & MapZoom & "&mvt=" & tp & "&trf=0")
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Wikimapia version, with no style prompt and no zoom cap; the view zoom is passed unchanged.
    ''' </summary>
    <CommandMethod("TwSetWMPoint")> _
    Public Sub TwSetWMPoint()
        If CheckLicenseAndUpdate() = False Then Exit Sub

        If TwConv Is Nothing Then
            TwConv = New CoordConvert.TwCoordConvert
        End If

        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim acPoint As PromptPointResult = ed.GetPoint(vbLf & "Επιλέξτε το σημείο:")
        If acPoint.Status <> PromptStatus.OK Then Exit Sub
        Dim pt1 As Point3d = acPoint.Value
        Dim TheSourcePoint As New TwPoint(pt1)

        Dim MapZoom As Long = GetViewZoom()
        While CheckPointInGreece(TheSourcePoint, TwEPSG) = False
            Select Case MsgBox("Το σημείο που επιλέξατε φαίνεται να μην ανήκει στον Ελλαδικό χώρο για το τρέχον σύστημα προβολής. Μήπως Θέλετε να τροποποιήσετε το σύστημα προβολής;", MsgBoxStyle.Information + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore)
                Case MsgBoxResult.Yes
                    TwSetSRS()
                Case MsgBoxResult.No
                    Exit While
                Case MsgBoxResult.Cancel
                    Exit Sub
            End Select
        End While

        TheSourcePoint = TwConv.TransformTo(TheSourcePoint, TwEPSG, 4326)
        OpenDocument("http://www.wikimapia.org/#lat=" & TheSourcePoint.Y.ToString(provider) & "&lon=" & TheSourcePoint.X.ToString(provider) & "&z=" & MapZoom & "&l=14&m=b")

    End Sub

#End Region

#Region "Point Info Palette"

    ''' <summary>
    ''' Shows the point-info palette. The palette set is created once. The control is created and
    ''' added whenever the set is empty, which is the state assistBeginDocClose leaves behind, and
    ''' the palette is sized to the control.
    ''' </summary>
    <CommandMethod("TwPointInfo")> _
    Public Sub TwPointInfo()
        If CheckLicenseAndUpdate() = False Then Exit Sub
        If TwConv Is Nothing Then
            TwConv = New CoordConvert.TwCoordConvert
        End If

        ' The close handler is attached to whichever document is active at this moment.
        AddHandler Application.DocumentManager.MdiActiveDocument.BeginDocumentClose, AddressOf assistBeginDocClose
        If m_ps Is Nothing Then
            m_ps = New Autodesk.AutoCAD.Windows.PaletteSet("Πληροφορίες σημείου")
        End If
        If m_ps.Count = 0 Then
            TwCtlPointInfo = New ctlPointInfo
            m_ps.Add("Πληροφορίες σημείου", TwCtlPointInfo)
            m_ps.Size = TwCtlPointInfo.Size
        End If
        m_ps.Visible = True

    End Sub

#End Region

#Region "Image Import"

    ''' <summary>
    ''' Imports the chosen georeferenced images through ImportImage. Answering Yes to the
    ''' frames-only question passes False. A regen then redraws, and the folder is remembered.
    ''' </summary>
    <CommandMethod("TwImageImport")> _
    Public Sub TwImageImport()

        If CheckLicenseAndUpdate() = False Then Exit Sub

        If TwConv Is Nothing Then
            TwConv = New CoordConvert.TwCoordConvert
        End If


        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor

        If openimgdlg.ShowDialog <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        Dim frId As Boolean = True
        If MsgBox("Θέλετε να εμφανιστούν μόνο τα πλαίσια των εικόνων;", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then frId = False
        For Each fil As String In openimgdlg.FileNames
            ImportImage(fil, frId)
        Next
        ed.Regen()
        openimgdlg.InitialDirectory = Path.GetDirectoryName(openimgdlg.FileName)

    End Sub

#End Region

#Region "Export Tfw"

    ''' <summary>
    ''' Writes world files for the selected images through ExportTfw, which returns False for
    ''' formats it cannot handle.
    ''' </summary>
    <CommandMethod("TwExportTfw")> _
    Public Sub TwExportTfw()
        If CheckLicenseAndUpdate() = False Then Exit Sub

        If TwConv Is Nothing Then
            TwConv = New CoordConvert.TwCoordConvert
        End If


        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor


        Dim filList(0) As TypedValue
        filList(0) = New TypedValue(CType(DxfCode.Start, System.Int16), "IMAGE")
        Dim filter As New SelectionFilter(filList)

        ed.WriteMessage(vbLf & "Επιλέξτε τις εικόνες:")
        Dim aPS As PromptSelectionResult = ed.GetSelection(filter)
        If aPS.Status <> PromptStatus.OK Then Exit Sub

        Using myTransaction As Transaction = db.TransactionManager.StartTransaction()
            Dim CancelledFiles As Long = 0
            For Each dictCursor As ObjectId In aPS.Value.GetObjectIds()
                If ExportTfw(dictCursor) = False Then
                    CancelledFiles = CancelledFiles + 1
                End If
            Next
            ' Partial failures report how many images failed, and a full failure gets its own
            ' message. The drawing is not changed, so the transaction is aborted.
            If CancelledFiles > 0 And CancelledFiles < aPS.Value.Count Then
                ed.WriteMessage(vbLf & CancelledFiles & " από τις εικόνες που επιλέξατε δεν είναι jpg/ecw/tif/bmp/png και δεν έγινε δυνατή η εξαγωγή της γεωαναφοράς τους")
            ElseIf CancelledFiles = aPS.Value.Count Then
                ed.WriteMessage(vbLf & "Καμία από τις εικόνες που επιλέξατε δεν είναι jpg/ecw/tif/bmp/png ώστε να εξαχθεί η γεωαναφορά τους")
            End If
            myTransaction.Abort()
        End Using

    End Sub

#End Region


    ''' <summary>
    ''' Merges two or more selected images into one georeferenced file through an external merge
    ''' process, then imports the result.
    ''' </summary>
    <CommandMethod("TwImageMerge")> _
    Public Sub TwImageMerge()

        If CheckLicenseAndUpdate() = False Then Exit Sub

        If TwConv Is Nothing Then
            TwConv = New CoordConvert.TwCoordConvert
        End If

        ' db is the database to retrieve the blocks from
        ' ed is the editor (used to display messages and get user input)

        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor



        Dim filList(0) As TypedValue
        filList(0) = New TypedValue(CType(DxfCode.Start, System.Int16), "IMAGE")
        Dim filter As New SelectionFilter(filList)
        ed.WriteMessage(vbLf & "Επιλέξτε τις εικόνες:")
        Dim aPS As PromptSelectionResult = ed.GetSelection(filter)
        If aPS.Status <> PromptStatus.OK Then Exit Sub
        ' A single image cannot be merged, so the command stops with a message.
        If aPS.Value.Count = 1 Then MsgBox("Πρέπει να επιλέξετε περισσότερες από μία εικόνες", MsgBoxStyle.Information) : Exit Sub
        Using myTransaction As Transaction = db.TransactionManager.StartTransaction()
            Dim TheRasterimList As New List(Of RasterImage)
            Dim TheFiles As New List(Of String)
            Dim InputExt As String = ".bmp"
            Dim minPixX As Double = Double.MaxValue

            For Each dictCursor As ObjectId In aPS.Value.GetObjectIds()


                Dim ri As RasterImage = dictCursor.GetObject(OpenMode.ForRead)


                TheRasterimList.Add(ri)

                ' The default save filter follows the extension of the last image in the
                ' selection.
                InputExt = Path.GetExtension(ri.Path).ToLower


            Next


            ' This filter list starts with All images, so its indexes are shifted by one against
            ' the other save dialogs: 2 jpg, 3 tif, 4 png, 5 bmp.
            Dim savedlg As New System.Windows.Forms.SaveFileDialog With {.Filter = "Όλα τα αρχεία εικόνων|*.jpg;*.tif;*.png;*.bmp|Αρχεία jpg|*.jpg|Αρχεία tif|*.tif|Αρχεία png|*.png|Αρχεία bmp|*.bmp", .Title = "Επιλέξτε το όνομα της νέας εικόνας"}
            If InputExt = ".bmp" Then
                savedlg.FilterIndex = 5
            ElseIf InputExt = ".tif" Then
                savedlg.FilterIndex = 3
            ElseIf InputExt = ".png" Then
                savedlg.FilterIndex = 4
            ElseIf InputExt = ".jpg" Then
                savedlg.FilterIndex = 2
            End If

            ' Cancelling commits the read-only transaction, which changes nothing.
            If savedlg.ShowDialog <> System.Windows.Forms.DialogResult.OK Then myTransaction.Commit() : Exit Sub
            For Each ri As RasterImage In TheRasterimList

                ' Each source first gets its world file written, so the external process can read
                ' its georeference from the active file.
                ExportTfw(ri.ObjectId)
                Dim fname As String = DirectCast(ri.ImageDefId.GetObject(OpenMode.ForRead), RasterImageDef).ActiveFileName
                TheFiles.Add(fname)
                ' The pixel size on each axis is the length of a column of PixelToModelTransform.
                ' Example: a column (0.3, 0.4) means 0.5 model units per pixel, even for a rotated
                ' image. minPixX keeps the smallest value over all images and both axes, so the
                ' merged output has square pixels at the finest resolution.
                Dim matrix As Matrix3d = ri.PixelToModelTransform
                Dim pixelwidthx As Double = Math.Sqrt((matrix.ElementAt(0, 0) ^ 2) + (matrix.ElementAt(1, 0) ^ 2))
                Dim pixelwidthy As Double = Math.Sqrt((matrix.ElementAt(0, 1) ^ 2) + (matrix.ElementAt(1, 1) ^ 2))
                minPixX = Math.Min(minPixX, Math.Min(pixelwidthx, pixelwidthy))
            Next


            'merge the images with the external GDAL process
            Dim tmpfile As String = Path.ChangeExtension(Path.GetTempFileName(), "tif")
            Dim tmpwld As String = Path.ChangeExtension(tmpfile, "tfw")
            ' Through a message file: named memory-mapped files do not reach another process under Mono.
            Dim GeoProcess As New ExternalProcessDriver.GeoProcessCommunicatiorByFile

            ' The merged TIFF and its world file get temporary names. TFW=YES makes the process
            ' write the tfw beside the tif, and COMPRESS=JPEG sets the TIFF compression.
            Dim pathn As String = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)
            Dim TheProcessDriver As String

            Dim SuccessFileName As String
            ' If the process cannot be located or returns no existing file, File.Exists returns
            ' False, including for Nothing. The command then ends without changing the drawing.
            If GeoProcess.TryLocateExternalProcess("GdalExternal", TheProcessDriver) Then
                Dim TheConfig As New ExternalProcessDriver.PCConfigForMerge With {.ProcessFile = TheProcessDriver, .MethodName = "Merge", .Files = TheFiles.ToArray, .OutputFile = tmpfile, .PixelSizeForOutputFile = New Double() {minPixX, minPixX}, .DriverCreateOptions = {"TFW=YES", "COMPRESS=JPEG"}}

                SuccessFileName = GeoProcess.TransmitToProcess(Of String)(TheConfig)
            End If


            'Move the merged tif to the savedialog filename
            If File.Exists(SuccessFileName) = False Then
                Exit Sub
            End If

            ' An existing output file is deleted first. A tif is moved into place, and other
            ' formats are re-encoded from the temporary tif through System.Drawing.
            If File.Exists(savedlg.FileName) Then File.Delete(savedlg.FileName)
            Dim fext As String = Path.GetExtension(savedlg.FileName).ToLower

            If fext = ".tif" Then
                File.Move(SuccessFileName, savedlg.FileName)
            Else
                ' Image.FromFile keeps the source file open until Dispose, so disposal happens in
                ' Finally even when the save throws.
                Dim myimage As System.Drawing.Image = System.Drawing.Image.FromFile(SuccessFileName)
                Try
                    If fext = ".tif" Then
                        File.Move(SuccessFileName, savedlg.FileName)
                    ElseIf fext = ".jpg" Then
                        myimage.Save(savedlg.FileName, ImageFormat.Jpeg)
                    ElseIf fext = ".bmp" Then
                        myimage.Save(savedlg.FileName, ImageFormat.Bmp)
                    ElseIf fext = ".png" Then
                        myimage.Save(savedlg.FileName, ImageFormat.Png)
                    Else
                        Throw New NotSupportedException("Image format not supported")
                    End If
                Finally
                    myimage.Dispose()
                End Try
                myimage = Nothing
            End If

            Dim dir As String = Path.GetDirectoryName(savedlg.FileName)
            Dim fn As String = Path.GetFileNameWithoutExtension(savedlg.FileName)
            Dim actualwldFile As String = ""
            ' The world file extension follows the output: jgw, bpw, pgw or tfw. Any existing
            ' world file is deleted first and the temporary tfw is moved there.
            If fext = ".jpg" Then
                actualwldFile = Path.Combine(dir, fn & ".jgw")
            ElseIf fext = ".bmp" Then
                actualwldFile = Path.Combine(dir, fn & ".bpw")
            ElseIf fext = ".png" Then
                actualwldFile = Path.Combine(dir, fn & ".pgw")
            ElseIf fext = ".tif" Then
                actualwldFile = Path.Combine(dir, fn & ".tfw")
            Else
                Throw New NotSupportedException("Image format not supported")
            End If


            If File.Exists(actualwldFile) Then File.Delete(actualwldFile)
            File.Move(tmpwld, actualwldFile)
            ' The merged image is imported with its picture shown. The originals are erased only
            ' when the user confirms.
            ImportImage(savedlg.FileName, True)
            If MsgBox("Η συνένωση ολοκληρώθηκε. Θέλετε να διαγραφούν οι αρχικές εικόνες;", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                DeleteSelection(aPS.Value)
            End If
            ed.Regen()

            myTransaction.Commit()
        End Using
        ed.Regen()

    End Sub

    ''' <summary>
    ''' In-process merge through TwImageUtils.Mosaic, with the images opened for write.
    ''' </summary>
    <CommandMethod("TwImageMergeOld")> _
    Public Sub TwImageMergeOld()
        If CheckLicenseAndUpdate() = False Then Exit Sub

        If TwConv Is Nothing Then
            TwConv = New CoordConvert.TwCoordConvert
        End If

        ' db is the database to retrieve the blocks from
        ' ed is the editor (used to display messages and get user input)

        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor


        Dim filList(0) As TypedValue
        filList(0) = New TypedValue(CType(DxfCode.Start, System.Int16), "IMAGE")
        Dim filter As New SelectionFilter(filList)
        ed.WriteMessage(vbLf & "Επιλέξτε τις εικόνες:")
        Dim aPS As PromptSelectionResult = ed.GetSelection(filter)
        If aPS.Status <> PromptStatus.OK Then Exit Sub
        If aPS.Value.Count = 1 Then MsgBox("Πρέπει να επιλέξετε περισσότερες από μία εικόνες", MsgBoxStyle.Information) : Exit Sub
        Using myTransaction As Transaction = db.TransactionManager.StartTransaction()
            Dim TheRasterimList As New List(Of RasterImage)
            Dim InputExt As String
            For Each dictCursor As ObjectId In aPS.Value.GetObjectIds()


                Dim ri As RasterImage = DirectCast(dictCursor.GetObject(OpenMode.ForWrite), RasterImage)


                TheRasterimList.Add(ri)

                InputExt = Path.GetExtension(ri.Path).ToLower

            Next

            Dim savedlg As New System.Windows.Forms.SaveFileDialog With {.Filter = "Όλα τα αρχεία εικόνων|*.jpg;*.tif;*.png;*.bmp|Αρχεία jpg|*.jpg|Αρχεία tif|*.tif|Αρχεία png|*.png|Αρχεία bmp|*.bmp", .Title = "Επιλέξτε το όνομα της νέας εικόνας"}
            If InputExt = ".bmp" Then
                savedlg.FilterIndex = 5
            ElseIf InputExt = ".tif" Then
                savedlg.FilterIndex = 3
            ElseIf InputExt = ".png" Then
                savedlg.FilterIndex = 4
            ElseIf InputExt = ".jpg" Then
                savedlg.FilterIndex = 2
            End If

            If savedlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Dim myimageOtils As New TwImageUtils
                Dim mergeres As TwImageProcessResult = myimageOtils.Mosaic(TheRasterimList, savedlg.FileName, InterpolationMethod.NearestNeighbor)

                If mergeres.Status = ImageProcessResultEnum.ResultOk Then
                    If MsgBox("Η συνένωση ολοκληρώθηκε. Θέλετε να διαγραφούν οι αρχικές εικόνες;", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        DeleteSelection(aPS.Value)
                    End If
                ElseIf mergeres.Status = ImageProcessResultEnum.ResultCannotAlocateMemory Then
                    MsgBox("Η μνήμη δεν επαρκεί. Η συνέννωση δε μπορεί να πραγματοποιηθεί", MsgBoxStyle.Information)
                Else
                    ' Any status other than success or lack of memory is reported as a difference
                    ' in colour depth.
                    MsgBox("Οι εικόνες έχουν διαφορετικό βάθος χρώματος. Η συνέννωση δε μπορεί να πραγματοποιηθεί", MsgBoxStyle.Information)
                End If


            End If

            myTransaction.Commit()
        End Using

    End Sub


    ''' <summary>
    ''' Sends a position, and a viewing direction picked as a second point rubber-banded from the
    ''' first, to Google Earth through TwDownloadGoogleEarth.
    ''' </summary>
    <CommandMethod("TwSetSVPoint")> _
    Public Sub TwSetSVPoint()
        If CheckLicenseAndUpdate() = False Then Exit Sub

        If TwConv Is Nothing Then
            TwConv = New CoordConvert.TwCoordConvert
        End If


        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim acPoint As PromptPointResult
        Dim AcPointOptions As New PromptPointOptions(vbLf & "Επιλέξτε το σημείο"), AcpointOptions2 As PromptPointOptions
        acPoint = ed.GetPoint(AcPointOptions)
        If acPoint.Status <> PromptStatus.OK Then Exit Sub
        Dim pt1 As Point3d = acPoint.Value
        AcpointOptions2 = New PromptPointOptions(vbLf & "Επιλέξτε τη διεύθυνση")
        AcpointOptions2.BasePoint = pt1
        AcpointOptions2.UseBasePoint = True
        acPoint = ed.GetPoint(AcpointOptions2)
        If acPoint.Status <> PromptStatus.OK Then Exit Sub

        Dim GeDwn As New TwDownloadGoogleEarth
        If GeDwn.IsValid Then
            ' Here a point outside the area always ends the command, whatever button is pressed.
            If CheckPointInGreece(New TwPoint(pt1), TwEPSG) = False Then
                MsgBox("Το σημείο που επιλέξατε φαίνεται να μην ανήκει στον Ελλαδικό χώρο για το τρέχον σύστημα προβολής. Αν Θέλετε να τροποποιήσετε το σύστημα προβολής πατήστε το Cancel και εκτελέστε την εντολή TwSetSRS", MsgBoxStyle.Information + MsgBoxStyle.OkCancel)
                Exit Sub
            End If
            GeDwn.SetGoogleSVCoords(pt1, acPoint.Value)
        Else
            MsgBox("Το Google Earth δεν είναι εγκατεστημένο στον υπολογιστή", MsgBoxStyle.Information)
        End If

    End Sub

    ''' <summary>
    ''' Centres Google Earth on a picked point.
    ''' </summary>
    <CommandMethod("TwSetGEPoint")> _
    Public Sub TwSetGEPoint()
        If CheckLicenseAndUpdate() = False Then Exit Sub

        If TwConv Is Nothing Then
            TwConv = New CoordConvert.TwCoordConvert
        End If


        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim acPoint As PromptPointResult = Application.DocumentManager.MdiActiveDocument.Editor.GetPoint(vbLf & "Επιλέξτε το σημείο")
        If acPoint.Status <> PromptStatus.OK Then Exit Sub
        Dim pt1 As Point3d = acPoint.Value
        Dim GeDwn As New TwDownloadGoogleEarth
        If GeDwn.IsValid Then
            If CheckPointInGreece(New TwPoint(pt1), TwEPSG) = False Then
                ' Outside the area the user may still continue by pressing OK.
                If MsgBox("Το σημείο που επιλέξατε φαίνεται να μην ανήκει στον Ελλαδικό χώρο για το τρέχον σύστημα προβολής. Αν Θέλετε να τροποποιήσετε το σύστημα προβολής πατήστε το Cancel και εκτελέστε την εντολή TwSetSRS", MsgBoxStyle.Information + MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then Exit Sub
            End If
            GeDwn.SetGoogleCoords(pt1)
        Else
            MsgBox("Το Google Earth δεν είναι εγκατεστημένο στον υπολογιστή", MsgBoxStyle.Information)
        End If

    End Sub

#Region "Read from shapefile"

    ''' <summary>
    ''' Hands the whole job to ShapefileUtil.ReadFromJson after the license check.
    ''' </summary>
    <CommandMethod("TwReadFromJson")> _
    Public Sub TwReadFromJson()
        If CheckLicenseAndUpdate() = False Then Exit Sub
        KtimaDGM.ShapefileUtil.ReadFromJson()

    End Sub


#End Region


#Region "Normal Pin Georeference"

    ''' <summary>
    ''' Georeferences a scanned map-sheet image against a sheet frame chosen in dlgSelectPin; OutPin
    ''' points 1 to 4 are the frame corners. The user picks the four frame corners on the image.
    ''' They are ordered into a ring that matches the frame, and an affine preview is applied. The
    ''' user then chooses between polynomial resampling into a new file and a final affine
    ''' transform. A second transaction can refine the fit on grid crossings and clip the image to
    ''' the frame.
    ''' </summary>
    <CommandMethod("TwNormalPinGeoref")> _
    Public Sub TwNormalPinGeoref()
        If CheckLicenseAndUpdate() = False Then Exit Sub

        If TwConv Is Nothing Then
            TwConv = New CoordConvert.TwCoordConvert
        End If


        Dim dlg As New dlgSelectPin
        Dim cdb As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim acEd As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim dstPts() As TwPoint
        Dim srcPts() As TwPoint
        Dim myhint As Boolean


        Dim PromptResult As PromptEntityResult
        PromptResult = acEd.GetEntity(vbLf & "Επιλέξτε την εικόνα: ")

        If PromptResult.Status <> PromptStatus.OK Then Exit Sub
        ' The picked entity must be a raster image, judged by its class name.
        If PromptResult.ObjectId.ObjectClass.Name <> "AcDbRasterImage" Then
            acEd.WriteMessage(vbLf & "Το αντικείμενο που επιλέξατε δεν είναι εικόνα")
            Exit Sub
        End If

        If dlg.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        Dim objId As ObjectId = PromptResult.ObjectId

        Using tx As Transaction = cdb.TransactionManager.StartTransaction()


            Dim ent As Entity = CType(objId.GetObject(OpenMode.ForWrite), Entity)
            Dim cornerPts(3) As TwPoint

            Dim i As Long = 0
            ' Corner picking: Undo steps back one corner, never below the first. Cancel aborts the
            ' transaction. Any other result stores the point and advances, until four points
            ' exist.
            While (i <> 4)
                Dim acPtOpts As New PromptPointOptions(vbLf + "Επιλέξτε τη " + (i + 1).ToString + "η γωνία του πλαισίου της πινακίδας ή [Undo]", "Undo")
                Dim acPtRes As PromptPointResult

                acPtRes = acEd.GetPoint(acPtOpts)

                If PromptStatus.Keyword = acPtRes.Status Then
                    If i > 0 Then
                        i = i - 1
                    End If
                ElseIf PromptStatus.Cancel = acPtRes.Status Then
                    tx.Abort()
                    Exit Sub
                Else
                    cornerPts(i) = New TwPoint(acPtRes.Value)
                    i = i + 1
                End If
            End While
            Dim Ln1 As New TwLine(cornerPts(0), cornerPts(1))
            Dim Ln2 As New TwLine(cornerPts(2), cornerPts(3))
            ' If the line through the first two picks crosses the line through the last two, those
            ' lines are diagonals, so the pairs are regrouped into opposite sides. Example: picks
            ' (0,0), (10,10), (10,0), (0,10) give crossing lines, and the new sides are
            ' (0,0)-(10,0) and (10,10)-(0,10).
            If Ln1.Intersects(Ln2) IsNot Nothing Then
                Ln1 = New TwLine(cornerPts(0), cornerPts(2))
                Ln2 = New TwLine(cornerPts(1), cornerPts(3))
            End If

            Dim Ln3 As New TwLine(Ln1.p2, Ln2.p1)
            Dim Ln4 As New TwLine(Ln2.p2, Ln1.p1)
            ' Ln3 and Ln4 close the quadrilateral from the end of one side to the start of the
            ' other. If they cross, Ln2 is reversed so the ring does not cross itself. The example
            ' above gives Ln3 (10,0)-(10,10) and Ln4 (0,10)-(0,0), which do not cross.
            If Ln3.Intersects(Ln4) IsNot Nothing Then
                Ln2 = New TwLine(Ln2.p2, Ln2.p1)
                Ln3 = New TwLine(Ln1.p2, Ln2.p1)
                Ln4 = New TwLine(Ln2.p2, Ln1.p1)
            End If


            ' The ring runs Ln1.p1, Ln1.p2, Ln2.p1, Ln2.p2. It is reversed when its winding
            ' differs from the frame's, so corresponding corners run in the same direction.
            Dim myPoly As New TwPolyline
            myPoly.AddPoint(Ln1.p1)
            myPoly.AddPoint(Ln3.p1)
            myPoly.AddPoint(Ln2.p1)
            myPoly.AddPoint(Ln4.p1)

            If myPoly.Orientation() <> dlg.OutPin.Orientation() Then
                myPoly.Reverse()
            End If

            Dim OutPinLine As New TwLine(dlg.OutPin.GetPoint(1), dlg.OutPin.GetPoint(2))
            Dim OutPin2Line As New TwLine(dlg.OutPin.GetPoint(2), dlg.OutPin.GetPoint(3))

            ' Long sides are matched to long sides. The sign of (first picked side - second picked
            ' side) times (first frame side - second frame side) is -1 when they disagree, and
            ' ChangeStartPoint(2) then shifts the ring start. Example: picked sides 60 and 40 with
            ' frame sides 500 and 750 give 20 * -250, sign -1.
            Dim IsHorOK As Integer = Math.Sign((Ln1.Length - Ln3.Length) * (OutPinLine.Length - OutPin2Line.Length))
            If IsHorOK = -1 Then
                myPoly.ChangeStartPoint(2)
            End If

            dstPts = {dlg.OutPin.GetPoint(1), dlg.OutPin.GetPoint(2), dlg.OutPin.GetPoint(3), dlg.OutPin.GetPoint(4)}

            srcPts = {myPoly.GetPoint(1), myPoly.GetPoint(2), myPoly.GetPoint(3), myPoly.GetPoint(4)}
            ' The four point pairs feed Affine. The result is laid into the same row-major matrix
            ' used by the transform commands, and the image is moved onto the frame as a preview.
            Dim AffTransf As GeneralMatrix = Affine(srcPts, dstPts)
            Dim MyDisplacement As New Matrix3d(New Double() {AffTransf.GetElement(0, 0), AffTransf.GetElement(1, 0), 0.0, AffTransf.GetElement(2, 0) _
                                                             , AffTransf.GetElement(0, 1), AffTransf.GetElement(1, 1), 0.0, AffTransf.GetElement(2, 1) _
                                                             , 0.0, 0.0, 1.0, 0.0 _
                                                             , 0.0, 0.0, 0.0, 1.0})

            ent.TransformBy(MyDisplacement)

            ' The view is centred on the transformed image with a 10% margin on each dimension.
            Dim mView As New ViewTableRecord
            mView.CenterPoint = New Point2d((ent.GeometricExtents.MaxPoint.X + ent.GeometricExtents.MinPoint.X) / 2, (ent.GeometricExtents.MaxPoint.Y + ent.GeometricExtents.MinPoint.Y) / 2)
            mView.Width = (ent.GeometricExtents.MaxPoint.X - ent.GeometricExtents.MinPoint.X) * 1.1
            mView.Height = (ent.GeometricExtents.MaxPoint.Y - ent.GeometricExtents.MinPoint.Y) * 1.1
            acEd.SetCurrentView(mView)

            Dim theImage As RasterImage = TryCast(ent, RasterImage)
            Dim theDef As RasterImageDef = theImage.ImageDefId.GetObject(OpenMode.ForRead)
            ' Without a source file name the image cannot be shown or resampled, so the command
            ' aborts. An unloaded definition is opened for write and loaded; then the whole image
            ' is shown and graphics are flushed so the preview appears before the prompt.
            If theDef.SourceFileName = "" Then
                acEd.WriteMessage(vbLf & "Δεν βρέθηκε η εικόνα")
                tx.Abort()
                Exit Sub
            End If
            If theDef.IsLoaded = False Then
                theDef.UpgradeOpen()
                theDef.Load()
            End If

            theImage.SetClipBoundaryToWholeImage()
            theImage.ShowImage = True
            cdb.TransactionManager.QueueForGraphicsFlush()
            Dim PromptOpt As New PromptKeywordOptions(vbLf + "Εφόσον συμφωνείτε με την γεωαναφορά της εικόνας πατήστε το Enter ή [Rotate] για περιστροφή", "Rotate")
            PromptOpt.AllowNone = True
            Dim PromptRes As PromptResult
            ' Enter returns None status and accepts the preview. The Rotate keyword returns OK and
            ' shifts the source order by two corners, which pairs each picked corner with the
            ' opposite frame corner, a half turn.
            PromptRes = acEd.GetKeywords(PromptOpt)
            If PromptStatus.OK = PromptRes.Status Then
                srcPts = {myPoly.GetPoint(3), myPoly.GetPoint(4), myPoly.GetPoint(1), myPoly.GetPoint(2)}
            End If

            Dim ext As String = Path.GetExtension(theImage.Path).ToLower
            Dim fname As String = Path.GetFileNameWithoutExtension(theImage.Path)
            Dim savedlg As New System.Windows.Forms.SaveFileDialog With {.Filter = "Αρχεία jpg|*.jpg|Αρχεία tif|*.tif|Αρχεία png|*.png|Αρχεία bmp|*.bmp|Όλα τα αρχεία εικόνων|*.jpg;*.tif;*.png;*.bmp", .Title = "Επιλέξτε το όνομα της νέας εικόνας που θα προκύψει από τον μετασχηματισμό", .FileName = fname & "_rubbersheet"}
            If ext = ".bmp" Then
                savedlg.FilterIndex = 4
            ElseIf ext = ".tif" Then
                savedlg.FilterIndex = 2
            ElseIf ext = ".png" Then
                savedlg.FilterIndex = 3
            ElseIf ext = ".jpg" Then
                savedlg.FilterIndex = 1
            End If

            ' When a file name is chosen, the preview is undone and the image is resampled with a
            ' polynomial transform fitted to the four pairs. Its mean square error s0 is printed.
            ' On success objId switches to the new image, so clipping and refinement apply to it.
            ' Without a file name, the preview is undone and replaced by the affine fit of the
            ' possibly rotated pairs.
            If savedlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                theImage.TransformBy(MyDisplacement.Inverse)

                Dim TheSmPoly As New TwPolynomialTransform(srcPts, dstPts, TwEPSG)
                TheSmPoly.Solve()
                acEd.WriteMessage(vbLf + "Μέσο τετραγωνικό σφάλμα μετασχηματισμού:" + TheSmPoly.s0.ToString("#.00"))
                Dim myimageutils As New TwImageUtils()
                Dim myResult As TwImageProcessResult = myimageutils.PolynomialTransform(theImage, savedlg.FileName, InterpolationMethod.NearestNeighbor, TheSmPoly)
                If myResult.Status = ImageProcessResultEnum.ResultOk Then
                    objId = myResult.ObjectId
                End If
            Else
                theImage.TransformBy(MyDisplacement.Inverse)
                cdb.TransactionManager.QueueForGraphicsFlush()
                AffTransf = Affine(srcPts, dstPts)
                MyDisplacement = New Matrix3d(New Double() {AffTransf.GetElement(0, 0), AffTransf.GetElement(1, 0), 0.0, AffTransf.GetElement(2, 0) _
                                                             , AffTransf.GetElement(0, 1), AffTransf.GetElement(1, 1), 0.0, AffTransf.GetElement(2, 1) _
                                                             , 0.0, 0.0, 1.0, 0.0 _
                                                             , 0.0, 0.0, 0.0, 1.0})
                theImage.TransformBy(MyDisplacement)
                cdb.TransactionManager.QueueForGraphicsFlush()
            End If


            tx.Commit()
        End Using
        ' A second transaction is used, so cancelling the refinement or clip prompts leaves the
        ' committed georeference in place.
        Using Tx As Transaction = cdb.TransactionManager.StartTransaction()
            Dim riac As RasterImage = objId.GetObject(OpenMode.ForRead)
            ' Grid refinement is offered only when the frame's EPSG is not numeric, the suggested
            ' sheet has Type5000 H and the 1:5000 option is checked. Enter or Yes starts it.
            If IsNumeric(dlg.OutPin.EPSG) = False Then

                Dim MyPt = dlg.OutPin.GetPoint(1)
                Dim SysCoord As String = TwConv.SuggestFX(MyPt, TwEPSG).fName
                Dim TheAddPromptOpts As PromptKeywordOptions
                Dim TheAddPromptRes As PromptResult

                If TwConv.SuggestFX(MyPt, TwEPSG).Type5000 = "H" And dlg.optiGYS5000.Checked Then
                    TheAddPromptOpts = New PromptKeywordOptions(vbLf + "Θέλετε να βελτιωθεί η γεωαναφορά της πινακίδας βάση του κανάβου HATT; <Yes> [Yes/No]", "Yes No")
                    TheAddPromptOpts.AllowNone = True
                    TheAddPromptRes = acEd.GetKeywords(TheAddPromptOpts)
                    If PromptStatus.None = TheAddPromptRes.Status Or (PromptStatus.OK = TheAddPromptRes.Status And TheAddPromptRes.StringResult = "Yes") Then
                        Dim pointsDst(3) As TwPoint, OriginalPts(3) As TwPoint, trnsformedPts(3) As TwPoint, Originaltrnsformedpts(3) As TwPoint, pointsSrc(3) As TwPoint, OriginalPtsSrc(3) As TwPoint
                        Dim i As Long = 0
                        Dim xifra1, xifra2 As Integer
                        Dim HomoLine As TwLine, HomoLine1 As TwLine
                        ' Each frame corner i is converted to the suggested local system, and two
                        ' grid points are derived from it. X is snapped to a multiple of 500
                        ' (down, plus 500 when xifra1 is 1) at the corner's Y, and Y is snapped
                        ' the same way at the corner's X. Example: X = 1234.5 gives Int(2.469) *
                        ' 500 = 1000, or 1500 with xifra1 = 1. Int rounds down, negative values
                        ' included.
                        Do
                            MyPt = dlg.OutPin.GetPoint(i + 1)
                            If i = 0 Then
                                xifra1 = 1 : xifra2 = 1
                            ElseIf i = 1 Then
                                xifra1 = 0 : xifra2 = 1
                            ElseIf i = 2 Then
                                xifra1 = 0 : xifra2 = 0
                            ElseIf i = 3 Then
                                xifra1 = 1 : xifra2 = 0
                            End If
                            Dim Nqpt As TwPoint = TwConv.TransformTo(MyPt, TwEPSG, SysCoord)
                            trnsformedPts(i) = New TwPoint()
                            Originaltrnsformedpts(i) = New TwPoint()
                            trnsformedPts(i).X = Int(Nqpt.X / 500) * 500 + xifra1 * 500
                            trnsformedPts(i).Y = Nqpt.Y
                            Originaltrnsformedpts(i).Y = Int(Nqpt.Y / 500) * 500 + xifra2 * 500
                            Originaltrnsformedpts(i).X = Nqpt.X
                            pointsDst(i) = TwConv.TransformTo(trnsformedPts(i), SysCoord, TwEPSG)
                            OriginalPts(i) = TwConv.TransformTo(Originaltrnsformedpts(i), SysCoord, TwEPSG)
                            ' Each grid point is converted back to TwEPSG, and the view is centred
                            ' on it at the current size. The user then picks the matching grid
                            ' mark on the image, first on the horizontal edge and then on the
                            ' vertical edge. Cancel aborts only this transaction.
                            Dim MyVpt1 As ViewTableRecord = acEd.GetCurrentView
                            Dim MyVpt2 As ViewTableRecord = acEd.GetCurrentView
                            MyVpt1.CenterPoint = pointsDst(i).ToPoint2d
                            MyVpt1.Width = MyVpt2.Width
                            MyVpt1.Height = MyVpt2.Height
                            acEd.SetCurrentView(MyVpt1)

                            Dim PromtOpt As New PromptPointOptions(vbLf + "Επιλέξτε το πλησιέστερο σημείο κανάβου Hatt επάνω στην οριζόντια ακμή του πλαισίου")
                            PromtOpt.BasePoint = pointsDst(i).ToPoint3d
                            PromtOpt.UseBasePoint = True
                            Dim PromtRes As PromptPointResult = acEd.GetPoint(PromtOpt)
                            If PromptStatus.Cancel = PromtRes.Status Then
                                Tx.Abort()
                                Exit Sub
                            End If
                            pointsSrc(i) = New TwPoint(PromtRes.Value)
                            MyVpt2 = acEd.GetCurrentView
                            MyVpt1.CenterPoint = OriginalPts(i).ToPoint2d
                            MyVpt1.Width = MyVpt2.Width
                            MyVpt1.Height = MyVpt2.Height
                            acEd.SetCurrentView(MyVpt1)
                            PromtOpt = New PromptPointOptions(vbLf + "Επιλέξτε το πλησιέστερο σημείο κανάβου Hatt επάνω στην κάθετη ακμή του πλαισίου")
                            PromtOpt.BasePoint = OriginalPts(i).ToPoint3d
                            PromtOpt.UseBasePoint = True
                            PromtRes = acEd.GetPoint(PromtOpt)
                            If PromptStatus.Cancel = PromtRes.Status Then
                                Tx.Abort()
                                Exit Sub
                            End If

                            OriginalPtsSrc(i) = New TwPoint(PromtRes.Value)

                            i = i + 1
                        Loop While i <= 3
                        ' The horizontal-edge points of corners 0 and 3 and of corners 1 and 2,
                        ' together with the vertical-edge points of corners 0 and 1 and of corners
                        ' 2 and 3, form lines. Their four intersections are the grid crossings,
                        ' computed both for the target points and for the picks. A missing
                        ' intersection prints a message and turns the refinement off.
                        HomoLine = New TwLine(pointsDst(0), pointsDst(3))
                        HomoLine1 = New TwLine(pointsDst(1), pointsDst(2))
                        Dim VertLine As New TwLine(OriginalPts(0), OriginalPts(1))
                        Dim VertLine1 As New TwLine(OriginalPts(2), OriginalPts(3))

                        Dim TheLine As New TwLine(pointsSrc(0), pointsSrc(3))
                        Dim TheLine1 As New TwLine(pointsSrc(1), pointsSrc(2))
                        Dim TheVertLine As New TwLine(OriginalPtsSrc(0), OriginalPtsSrc(1))
                        Dim TheVertLine1 As New TwLine(OriginalPtsSrc(2), OriginalPtsSrc(3))
                        dstPts = {HomoLine.Intersects(VertLine), HomoLine.Intersects(VertLine1), HomoLine1.Intersects(VertLine), HomoLine1.Intersects(VertLine1)}
                        srcPts = {TheLine.Intersects(TheVertLine), TheLine.Intersects(TheVertLine1), TheLine1.Intersects(TheVertLine), TheLine1.Intersects(TheVertLine1)}
                        myhint = True
                        Dim hmcounter As Long = 0
                        While hmcounter <= 3
                            If dstPts(hmcounter) Is Nothing Or srcPts(hmcounter) Is Nothing Then
                                acEd.WriteMessage(vbLf & "Η βελτίωση της γεωαναφοράς απέτυχε")
                                myhint = False
                            End If
                            hmcounter = hmcounter + 1
                        End While

                    End If


                End If

            End If
            Dim PrmpRes As PromptKeywordOptions
            PrmpRes = New PromptKeywordOptions(vbLf + "Θέλετε να αποκοπεί (clip) το τμήμα της εικόνας εκτός του πλαισίου; <Yes> [Yes/No]", "Yes No")
            PrmpRes.AllowNone = True
            Dim PromptOutpin2Clip As PromptResult = acEd.GetKeywords(PrmpRes)
            If PromptStatus.None = PromptOutpin2Clip.Status Or (PromptStatus.OK = PromptOutpin2Clip.Status And PromptOutpin2Clip.StringResult = "Yes") Then
                ' The clip boundary must be in image pixel space, so the frame's five points are
                ' taken through the inverse of PixelToModelTransform and flattened to 2D. Because
                ' the boundary lives in pixel space, it moves with the image when the refinement
                ' transform follows.
                Dim myMatrix As Matrix3d = riac.PixelToModelTransform
                Dim inverseMatrix As Matrix3d = myMatrix.Inverse
                Dim mypoints As New Point2dCollection, myptr As Point3d
                For i As Long = 1 To 5
                    myptr = dlg.OutPin.GetPoint(i).ToPoint3d
                    myptr = myptr.TransformBy(inverseMatrix)
                    mypoints.Add(myptr.Convert2d(New Plane))
                Next
                riac.UpgradeOpen()
                riac.SetClipBoundary(ClipBoundaryType.Poly, mypoints)

            ElseIf PromptStatus.Cancel = PromptOutpin2Clip.Status Then
                Tx.Abort()
                Exit Sub
            End If
            ' Refinement is applied after the clip, as an affine transform from the picked
            ' crossings to the target crossings. A runtime failure only prints a message, and the
            ' clip is committed either way.
            If myhint = True Then
                Try
                    Dim AffTransf As GeneralMatrix = Affine(srcPts, dstPts)
                    Dim MyDisplacement As New Matrix3d(New Double() {AffTransf.GetElement(0, 0), AffTransf.GetElement(1, 0), 0.0, AffTransf.GetElement(2, 0) _
                                                                     , AffTransf.GetElement(0, 1), AffTransf.GetElement(1, 1), 0.0, AffTransf.GetElement(2, 1) _
                                                                     , 0.0, 0.0, 1.0, 0.0 _
                                                                     , 0.0, 0.0, 0.0, 1.0})
                    riac.UpgradeOpen()
                    riac.TransformBy(MyDisplacement)
                Catch ex As Autodesk.AutoCAD.Runtime.Exception
                    acEd.WriteMessage(vbLf & "Η βελτίωση της γεωαναφοράς απέτυχε")
                End Try
            End If

            Tx.Commit()
        End Using

    End Sub
#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' Empties the palette set when the document closes, so the next TwPointInfo finds Count = 0
    ''' and builds a new control.
    ''' </summary>
    Public Sub assistBeginDocClose()
        ' Close all relevant palettes when the drawing is closing
        For i As Integer = 1 To m_ps.Count
            m_ps.Remove(i - 1)
        Next i
    End Sub
#End Region


End Class
End Namespace
