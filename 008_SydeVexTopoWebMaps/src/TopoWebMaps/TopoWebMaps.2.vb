' Implements the plug-in's typed CAD commands for georeferencing and transforming drawing objects
' and raster images, reading and writing KML/KMZ, downloading web map images, drawing boundary
' coordinate tables and opening web map sites at a picked location. Most commands first pass
' CheckLicenseAndUpdate and then create the shared TwConv converter on first use. Coordinates then
' move between the drawing's current system TwEPSG and other EPSG codes through
' TwConv.TransformTo. Commands that take a point, polygon or selection run a CheckPointInGreece,
' CheckSSInGreece or CheckPolyInGreece loop, which can call TwSetSRS to change TwEPSG before the
' work continues. Edits are made inside transactions on the active document's model space, and
' instance fields keep dialogs, the settings form and the point-info palette alive so folders and
' palette state carry from one command to the next; TwSetSRS, TwRubberSheet and TwTransformSRS
' refresh that palette when the coordinate system or the geometry changes.
Imports Teigha.DatabaseServices
Imports Teigha.Runtime
Imports Teigha.Geometry
Imports IntelliCAD.EditorInput
Imports Application = IntelliCAD.ApplicationServices.Application
Imports System.IO
Imports System.Windows.Forms
Imports System.Net
Imports DotNetMatrix
Imports System.Math
Imports System.Globalization
Imports System.Drawing.Imaging
Imports SydeVex.TopoWebMaps.CoordConvert
Imports ExternalProcessDriver


Namespace TopoWebMaps
''' <summary>
''' The fields below are instance state shared by the commands of this class: the dialogs keep their
''' last folder and control state, and m_ps with TwCtlPointInfo holds the point-info palette across
''' commands.
''' </summary>
<SydevexCadLoader.Attributes.CadCommandContainer()>
Public Class TopoWebMaps
    ''' <summary>
    ''' One settings dialog instance is shown by TwOptions, and TwKmlSave reaches it through
    ''' TwOptions, so the form's controls keep the state they had when it was last closed instead of
    ''' being rebuilt each time.
    ''' </summary>
    Dim dlgSettings As dlgSettings = New dlgSettings()
    ''' <summary>
    ''' Pins the decimal separator to '.' for numbers written into web request URLs, so a Windows
    ''' culture that uses a comma cannot turn 23.75 into '23,75' inside a query string; only the
    ''' URL-building calls pass it, while table text in TwBoundary uses the current culture.
    ''' </summary>
    Dim provider As NumberFormatInfo = New NumberFormatInfo() With {.NumberDecimalSeparator = "."}

    ''' <summary>
    ''' Kept as a field rather than a local so the InitialDirectory set at the end of TwKmlSave is
    ''' still there on the next export; WithEvents plus ShowHelp makes the Help button raise
    ''' HelpRequest, handled by savedlg_HelpRequest. FilterIndex 1 is KMZ and 2 is KML, and the
    ''' chosen file name with its extension is passed to SelectionSet2kml.
    ''' </summary>
    Dim WithEvents savedlg As New SaveFileDialog() With {
      .Filter = "Kmz files|*.kmz|Kml files|*.kml",
      .Title = "Επιλέξτε το όνομα και τον τύπου του αρχείου",
        .ShowHelp = True
      }
    ''' <summary>
    ''' Shared KML/KMZ open dialog for TwKmlLoad; its InitialDirectory is updated after each load so
    ''' the next run starts in the last folder, and its Help button routes to opendlg_HelpRequest.
    ''' </summary>
    Dim WithEvents opendlg As New OpenFileDialog() With {
      .Filter = "kmz / kml files|*.kmz;*.kml|kmz files|*.kmz|kml files|*.kml",
      .Title = "Επιλέξτε ένα kml / kmz αρχείο",
        .ShowHelp = True
      }
    ''' <summary>
    ''' Multi-select open dialog for TwImageImport; like the other dialog fields it remembers the
    ''' last folder and raises HelpRequest for openimgdlg_HelpRequest.
    ''' </summary>
    Dim WithEvents openimgdlg As New OpenFileDialog() With {
      .Filter = "All Georeferenced Image Files|*.jpg;*.tif;*.png;*.bmp;*.jp2;*.ecw",
      .Title = "Επιλέξτε τα αρχεία",
        .ShowHelp = True,
        .Multiselect = True
      }
    ''' <summary>
    ''' Palette set for the point-info control; created on the first TwPointInfo and then kept,
    ''' while assistBeginDocClose removes its palettes when the subscribed document starts closing.
    ''' </summary>
    Private WithEvents m_ps As IntelliCAD.Windows.PaletteSet
    ''' <summary>
    ''' The control hosted in m_ps. It stays Nothing until TwPointInfo runs, which is why TwSetSRS,
    ''' TwRubberSheet and TwTransformSRS test it before touching its labels and text boxes.
    ''' </summary>
    Private WithEvents TwCtlPointInfo As ctlPointInfo


    ''' <summary>
    ''' Asks for one or more image files and hands each to clsGeoRefImage.TextWithHyeprlink with a
    ''' second argument of 2; this sub itself opens no transaction.
    ''' </summary>
    <CommandMethod("TwGeoRefImages")> _
    Public Sub TwGeoRefImages()
        ' License gate followed by lazy creation of the shared TwConv: each licensed command
        ' repeats this pair, so TwConv exists before any TransformTo or SRSName call whichever
        ' command the user runs first.
        If Not CheckLicenseAndUpdate() Then
            Exit Sub
        End If
        If TwConv Is Nothing Then
            TwConv = New TwCoordConvert()
        End If
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        ' A local dialog is built here instead of using the opendlg field, so the KML dialog's
        ' folder is untouched and this image folder is not remembered between runs. FilterIndex
        ' starts at 1, which lists only jpg files until the user picks another entry.
        Dim opendlg As OpenFileDialog = New OpenFileDialog() With {.Multiselect = True, .Filter = "Αρχεία jpg|*.jpg|Αρχεία tif|*.tif|Αρχεία png|*.png|Αρχεία bmp|*.bmp|Όλα τα αρχεία εικόνων|*.jpg;*.tif;*.png;*.bmp", .Title = "Επιλέξτε τα αρχεία εικόνων"}
        If opendlg.ShowDialog() = DialogResult.OK Then
            ' A single clsGeoRefImage instance serves every selected file.
            Dim TwGeorefImage As clsGeoRefImage = New clsGeoRefImage
            For Each imageFile As String In opendlg.FileNames
                ' The Try wraps one file, so an image that cannot be georeferenced is reported by
                ' its file name and the loop still processes the remaining files.
                Try
                    TwGeorefImage.TextWithHyeprlink(imageFile, 2)
                Catch
                    ed.WriteMessage(vbCrLf & "Η εικόνα {0} δεν ήταν δυνατό να γεωαναφερθεί", Path.GetFileName(imageFile))
                End Try
            Next
        End If
    End Sub

    ''' <summary>
    ''' Draws, on the polygon chosen in frmBoundary, a point and small circle at every vertex with
    ''' its name, optional length labels along each side, and a coordinate table at a picked
    ''' insertion point with columns for name, X, Y, H and distance plus an area/perimeter row. The
    ''' current layer and text style are switched to the form's choices for the new objects and
    ''' restored on both the cancel path and the finished path.
    ''' </summary>
    <CommandMethod("TwBoundary")> _
    Public Sub TwBoundary()
        If Not CheckLicenseAndUpdate() Then
            Exit Sub
        End If
        If TwConv Is Nothing Then
            TwConv = New TwCoordConvert()
        End If
        ' The form supplies everything below: the TwPolyline in boundFrm.poly, the column grid,
        ' text heights, offsets, scale, layer and style; nothing is drawn unless the form closes
        ' with OK.
        Dim boundFrm As frmBoundary = New frmBoundary

        If boundFrm.ShowDialog() <> DialogResult.OK Then
            Exit Sub
        End If
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim visc As List(Of Boolean) = New List(Of Boolean)
        Dim table_cols As List(Of Double) = New List(Of Double)
        Dim OldMaxStr As String, OldMinStr As String
        ' Each grid row stands for one table column, in the order name, X, Y, H, distance that the
        ' header code uses as indices 0 to 4. Cell 1 is the show flag and cell 2 the width; an
        ' unchecked or hidden row gets width 0, so the columns after it close up. The code indexes
        ' 0 to 4 directly, so the grid must have at least five rows.
        For Each Row As DataGridViewRow In boundFrm.dgvTableProps.Rows
            visc.Add(Row.Cells(1).Value And Row.Visible)
            If Row.Cells(1).Value = True And Row.Visible Then
                table_cols.Add(Row.Cells(2).Value)
            Else
                table_cols.Add(0)
            End If
        Next
        ' Vertex names are read at indices Real_point_idx - 1 and Real_point_idx with
        ' Real_point_idx up to Vertices + 1, which reaches indices 0 to Vertices, so the array
        ' returned here must hold at least Vertices + 1 names.
        Dim b_boundary_str() As String = CreateNames(boundFrm.poly.Vertices, boundFrm.optiNumbers.Checked, boundFrm.txtNumPrefix.Text, boundFrm.txtNum.Text, boundFrm.txtLetters.Text)
        ' OldMaxStr holds the current layer and OldMinStr the current text style so both can be
        ' put back, both when the insertion-point prompt is cancelled and after the transaction
        ' commits.
        OldMaxStr = GetCurrentLayer()
        OldMinStr = GetCurrentStyle()
        SetCurrentLayer(boundFrm.cmbLayer.Text)
        SetCurrentStyle(boundFrm.cmbTxtStyle.Text)
        'revrese polyline
        If boundFrm.optiLeft.Checked = True And boundFrm.poly.Orientation = -1 Or _
           boundFrm.optiRight.Checked = True And boundFrm.poly.Orientation = 1 Then
            ' And binds tighter than Or, so this reads (left side and Orientation -1) or (right
            ' side and Orientation 1); reversing in those two cases makes the vertex order match
            ' the side picked in the form, and ChangeStartPoint(Vertices) then re-seats the start
            ' vertex after the reversal.
            boundFrm.poly.Reverse()
            boundFrm.poly.ChangeStartPoint(boundFrm.poly.Vertices)
        End If
        ' Every height, width and offset from the form is multiplied by scale before use, so with
        ' scale 200 a table text height of 2 gives text 400 drawing units high and table rows, two
        ' text heights each, 800 units apart.
        Dim TableTextHeight As Double = CDbl(boundFrm.txtTableTextHeight.Text) 'ύψος πίνακα με ένα ενώ αν θέλουμε δύο επειδή το ύψος του πίνακα θα είναι διπλάσιο τότε ένα μόνο
        Dim VerticeTextHeight As Double = CDbl(boundFrm.txtVertexTextHeight.Text)
        Dim DistTextHeight As Double = CDbl(boundFrm.txtDistTextHeight.Text)
        Dim distFromline As Double = CDbl(boundFrm.txtTextDist.Text)
        ' numdecimals becomes the .NET 'N' format, e.g. 2 gives 'N2', which renders 1234.5678 as
        ' 1,234.57 with the current culture's group and decimal separators, since provider is not
        ' passed here.
        Dim numdecimals As Integer = Convert.ToInt32(boundFrm.NumericUpDown1.Value)
        Dim lastCol As Double = table_cols(4)
        Dim cols_left_x As List(Of Double) = New List(Of Double)
        ' cols_left_x(k) is the left edge of column k in paper units, the running sum of the
        ' widths before it. Widths 10, 20, 20, 15, 30 give 0, 10, 30, 50, 65, and the full table
        ' width is cols_left_x(4) + table_cols(4) = 95; a hidden column of width 0 repeats the
        ' previous edge.
        cols_left_x.Add(0) : Dim near_col As Integer
        For near_col = 1 To 4
            cols_left_x.Add(cols_left_x(near_col - 1) + table_cols(near_col - 1))
        Next
        ' Cancelling here must restore the layer and style switched above, because nothing later
        ' in the command runs on this path.
        Dim ptr As PromptPointResult = ed.GetPoint(vbLf & "Επιλέξτε το σημείο εισαγωγής του πίνακα  ")
        If ptr.Status <> PromptStatus.OK Then
            SetCurrentLayer(OldMaxStr)
            SetCurrentStyle(OldMinStr)
            Exit Sub
        End If
        Dim bbspt As TwPoint = New TwPoint(ptr.Value)
        ' CDbl parses with the current culture, so the scale combo text must be a plain number in
        ' that culture's format.
        Dim scale As Double = CDbl(boundFrm.cmbScale.Text)
        ' Header cells sit one text height below the top edge and are centred in each column;
        ' column 0's centre is table_cols(0)/2 × scale right of the insertion point.
        Dim textStart As TwPoint = New TwPoint(bbspt.X + table_cols(0) / 2 * scale, bbspt.Y - scale * TableTextHeight)
        Dim colMid As TwPoint = textStart.Copy
        Dim BlockTableRec As BlockTableRecord
        Dim DbTxt As DBText
        Dim perim As Double

        ' All entities are added in this single transaction; if anything throws before Commit, the
        ' Using block disposes it and none of the table, markers or labels reach the drawing.
        Using TableToCreate As Transaction = db.TransactionManager.StartTransaction

            Dim blkTbl As BlockTable = TableToCreate.GetObject(db.BlockTableId, OpenMode.ForRead)
            BlockTableRec = TableToCreate.GetObject(blkTbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
            'γραψιμο των επικεφαλιδων του πινακα
            If visc(0) = True Then
                DbTxt = New DBText
                DbTxt.TextString = "Κορυφή"
                DbTxt.Position = colMid.ToPoint3d
                DbTxt.Height = scale * TableTextHeight
                DbTxt.HorizontalMode = TextHorizontalMode.TextCenter
                DbTxt.VerticalMode = TextVerticalMode.TextVerticalMid
                ' With centre/middle justification the text is placed by its AlignmentPoint, so it
                ' is set equal to Position to put the text's middle on the computed cell centre;
                ' every text created in this command repeats this sequence.
                DbTxt.AlignmentPoint = DbTxt.Position
                DbTxt.Justify = AttachmentPoint.MiddleCenter
                BlockTableRec.AppendEntity(DbTxt)
                TableToCreate.AddNewlyCreatedDBObject(DbTxt, True)
            End If
            ' Columns after the first are centred at bbspt.X + (left edge + half width) × scale;
            ' with cols_left_x(1) = 10, table_cols(1) = 20 and scale 200 the X header sits 4000
            ' units right of the insertion point.
            If visc(1) = True Then
                textStart.X = bbspt.X + (cols_left_x(1) + table_cols(1) / 2) * scale
                textStart.Y = bbspt.Y - scale * TableTextHeight
                colMid = textStart.Copy
                DbTxt = New DBText
                DbTxt.TextString = "Χ"
                DbTxt.Position = colMid.ToPoint3d
                DbTxt.Height = scale * TableTextHeight
                DbTxt.HorizontalMode = TextHorizontalMode.TextCenter
                DbTxt.VerticalMode = TextVerticalMode.TextVerticalMid
                DbTxt.AlignmentPoint = DbTxt.Position
                DbTxt.Justify = AttachmentPoint.MiddleCenter
                BlockTableRec.AppendEntity(DbTxt)
                TableToCreate.AddNewlyCreatedDBObject(DbTxt, True)
            End If
            If visc(2) = True Then
                textStart.X = bbspt.X + (cols_left_x(2) + table_cols(2) / 2) * scale
                textStart.Y = bbspt.Y - scale * TableTextHeight
                colMid = textStart.Copy
                DbTxt = New DBText
                DbTxt.TextString = "Υ"
                DbTxt.Position = colMid.ToPoint3d
                DbTxt.Height = scale * TableTextHeight
                DbTxt.HorizontalMode = TextHorizontalMode.TextCenter
                DbTxt.VerticalMode = TextVerticalMode.TextVerticalMid
                DbTxt.AlignmentPoint = DbTxt.Position
                DbTxt.Justify = AttachmentPoint.MiddleCenter
                BlockTableRec.AppendEntity(DbTxt)
                TableToCreate.AddNewlyCreatedDBObject(DbTxt, True)
            End If
            If visc(3) = True Then
                textStart.X = bbspt.X + (cols_left_x(3) + table_cols(3) / 2) * scale
                textStart.Y = bbspt.Y - scale * TableTextHeight
                colMid = textStart.Copy
                DbTxt = New DBText
                DbTxt.TextString = "H"
                DbTxt.Position = colMid.ToPoint3d
                DbTxt.Height = scale * TableTextHeight
                DbTxt.HorizontalMode = TextHorizontalMode.TextCenter
                DbTxt.VerticalMode = TextVerticalMode.TextVerticalMid
                DbTxt.AlignmentPoint = DbTxt.Position
                DbTxt.Justify = AttachmentPoint.MiddleCenter
                BlockTableRec.AppendEntity(DbTxt)
                TableToCreate.AddNewlyCreatedDBObject(DbTxt, True)
            End If
            If visc(4) = True Then
                textStart.X = bbspt.X + (cols_left_x(4) + table_cols(4) / 2) * scale
                textStart.Y = bbspt.Y - scale * TableTextHeight
                colMid = textStart.Copy
                DbTxt = New DBText
                DbTxt.TextString = "Απόσταση"
                DbTxt.Position = colMid.ToPoint3d
                DbTxt.Height = scale * TableTextHeight
                DbTxt.HorizontalMode = TextHorizontalMode.TextCenter
                DbTxt.VerticalMode = TextVerticalMode.TextVerticalMid
                DbTxt.AlignmentPoint = DbTxt.Position
                DbTxt.Justify = AttachmentPoint.MiddleCenter
                BlockTableRec.AppendEntity(DbTxt)
                TableToCreate.AddNewlyCreatedDBObject(DbTxt, True)
            End If
            ' RowMins and RowMaxs are the two ends of the next horizontal or vertical line and are
            ' reused for every line below; this first one is the table's top edge, spanning the
            ' full width cols_left_x(4) + table_cols(4).
            Dim RowMins As TwPoint = New TwPoint(bbspt.X, bbspt.Y)
            Dim RowMaxs As TwPoint = New TwPoint(bbspt.X + (cols_left_x(4) + table_cols(4)) * scale, bbspt.Y)
            Dim pointMins As TwPoint = RowMins.Copy
            Dim pointMaxs As TwPoint = RowMaxs.Copy
            'γραψιμο των γραμμων του πινακα
            Dim line1 As Line = New Line(pointMins.ToPoint3d, pointMaxs.ToPoint3d)
            BlockTableRec.AppendEntity(line1)
            TableToCreate.AddNewlyCreatedDBObject(line1, True)

            ' The loop runs for indices 1 to Vertices + 1, and GetPoint and GetSubLine are called
            ' with these indices, GetSubLine also with index - 1 for the previous side. The last
            ' pass still draws a marker, a name and a table row, but the side block guarded by
            ' Real_point_idx <= Vertices is skipped. After the loop Real_point_idx is left at
            ' Vertices + 2, which the closing rows below build on.
            Dim Real_point_idx As Integer
            Dim next_angle, prev_angle, boundary_angle As Double
            'με μια for loop δημιουργούμε 2 vertices δηλαδή μία γραμμή
            For Real_point_idx = 1 To boundFrm.poly.Vertices + 1
                ' σχεδιασμός κορυφών
                next_angle = boundFrm.poly.GetSubLine(Real_point_idx).Angle
                ' prev_angle is the side arriving at this vertex and next_angle the side leaving
                ' it; for index 1 this asks GetSubLine for index 0.
                prev_angle = boundFrm.poly.GetSubLine(Real_point_idx - 1).Angle
                ' Assuming AddAngle adds two angles and wraps the result, this is (prev + π +
                ' next)/2 + π: (prev + π + next)/2 bisects the corner between the reversed
                ' incoming side and the outgoing side, and the extra π points to the other side of
                ' the corner. Angles here are azimuths, since X offsets use Sin and Y offsets use
                ' Cos.
                boundary_angle = AddAngle(AddAngle(prev_angle, AddAngle(next_angle, AddAngle(Math.PI, -prev_angle)) / 2), Math.PI)
                ' Each vertex gets a point entity and a circle, both at the vertex itself; only
                ' the name is offset.
                Dim pnt As DBPoint = New DBPoint(boundFrm.poly.GetPoint(Real_point_idx).ToPoint3d)
                BlockTableRec.AppendEntity(pnt) : TableToCreate.AddNewlyCreatedDBObject(pnt, True)
                ' The circle radius is a quarter of the vertex text height in drawing units, e.g.
                ' 100 with scale 200 and vertex text height 2.
                Dim circ As Circle = New Circle(boundFrm.poly.GetPoint(Real_point_idx).ToPoint3d, Vector3d.ZAxis, scale * VerticeTextHeight / 4)
                BlockTableRec.AppendEntity(circ) : TableToCreate.AddNewlyCreatedDBObject(circ, True)
                ' For Orientation 1 the bisector direction is turned a further π, so the name goes
                ' to the opposite side of the corner compared with the Orientation -1 case; either
                ' way its centre is distFromline × scale away from the vertex.
                If boundFrm.poly.Orientation = 1 Then
                    textStart.X = boundFrm.poly.GetPoint(Real_point_idx).X + Sin(boundary_angle + Math.PI) * distFromline * scale
                    textStart.Y = boundFrm.poly.GetPoint(Real_point_idx).Y + Cos(boundary_angle + Math.PI) * distFromline * scale
                Else
                    textStart.X = boundFrm.poly.GetPoint(Real_point_idx).X + Sin(boundary_angle) * distFromline * scale
                    textStart.Y = boundFrm.poly.GetPoint(Real_point_idx).Y + Cos(boundary_angle) * distFromline * scale
                End If

                colMid = textStart.Copy
                DbTxt = New DBText
                ' The vertex name uses index Real_point_idx - 1, so vertex 1 gets the first
                ' generated name.
                DbTxt.TextString = b_boundary_str(Real_point_idx - 1)
                DbTxt.Position = colMid.ToPoint3d
                DbTxt.Height = scale * VerticeTextHeight
                DbTxt.HorizontalMode = TextHorizontalMode.TextCenter
                DbTxt.VerticalMode = TextVerticalMode.TextVerticalMid
                DbTxt.AlignmentPoint = DbTxt.Position
                DbTxt.Justify = AttachmentPoint.MiddleCenter
                BlockTableRec.AppendEntity(DbTxt)
                TableToCreate.AddNewlyCreatedDBObject(DbTxt, True)

                'γράψιμο Φ
                If visc(0) = True Then
                    ' Vertex rows are two text heights apart: the text for vertex i is ((i + 1) ×
                    ' 2 + 1) text heights below the top, so with scale × TableTextHeight = 1
                    ' vertex 1 sits at 5, vertex 2 at 7 and vertex 3 at 9.
                    textStart.X = bbspt.X + table_cols(0) / 2 * scale
                    textStart.Y = bbspt.Y - ((Real_point_idx + 1) * 2 + 1) * scale * TableTextHeight
                    colMid = textStart.Copy
                    DbTxt = New DBText
                    DbTxt.TextString = b_boundary_str(Real_point_idx - 1)
                    DbTxt.Position = colMid.ToPoint3d
                    DbTxt.Height = scale * TableTextHeight
                    DbTxt.HorizontalMode = TextHorizontalMode.TextCenter
                    DbTxt.VerticalMode = TextVerticalMode.TextVerticalMid
                    DbTxt.AlignmentPoint = DbTxt.Position
                    DbTxt.Justify = AttachmentPoint.MiddleCenter
                    BlockTableRec.AppendEntity(DbTxt)
                    TableToCreate.AddNewlyCreatedDBObject(DbTxt, True)
                End If
                'γράψιμο Χ
                If visc(1) = True Then
                    textStart.X = bbspt.X + (cols_left_x(1) + table_cols(1) / 2) * scale
                    textStart.Y = bbspt.Y - ((Real_point_idx + 1) * 2 + 1) * scale * TableTextHeight
                    colMid = textStart.Copy
                    DbTxt = New DBText
                    ' X, Y and H cells print the vertex coordinates as stored in the drawing, with
                    ' numdecimals decimals.
                    DbTxt.TextString = boundFrm.poly.GetPoint(Real_point_idx).X.ToString("N" & numdecimals)
                    DbTxt.Position = colMid.ToPoint3d
                    DbTxt.Height = scale * TableTextHeight
                    DbTxt.HorizontalMode = TextHorizontalMode.TextCenter
                    DbTxt.VerticalMode = TextVerticalMode.TextVerticalMid
                    DbTxt.AlignmentPoint = DbTxt.Position
                    DbTxt.Justify = AttachmentPoint.MiddleCenter
                    BlockTableRec.AppendEntity(DbTxt)
                    TableToCreate.AddNewlyCreatedDBObject(DbTxt, True)
                End If
                'γράψιμο Υ
                If visc(2) = True Then
                    textStart.X = bbspt.X + (cols_left_x(2) + table_cols(2) / 2) * scale
                    textStart.Y = bbspt.Y - ((Real_point_idx + 1) * 2 + 1) * scale * TableTextHeight
                    colMid = textStart.Copy
                    DbTxt = New DBText
                    DbTxt.TextString = boundFrm.poly.GetPoint(Real_point_idx).Y.ToString("N" & numdecimals)
                    DbTxt.Position = colMid.ToPoint3d
                    DbTxt.Height = scale * TableTextHeight
                    DbTxt.HorizontalMode = TextHorizontalMode.TextCenter
                    DbTxt.VerticalMode = TextVerticalMode.TextVerticalMid
                    DbTxt.AlignmentPoint = DbTxt.Position
                    DbTxt.Justify = AttachmentPoint.MiddleCenter
                    BlockTableRec.AppendEntity(DbTxt)
                    TableToCreate.AddNewlyCreatedDBObject(DbTxt, True)
                End If
                'γράψιμο Η
                If visc(3) = True Then
                    textStart.X = bbspt.X + (cols_left_x(3) + table_cols(3) / 2) * scale
                    textStart.Y = bbspt.Y - ((Real_point_idx + 1) * 2 + 1) * scale * TableTextHeight
                    colMid = textStart.Copy
                    DbTxt = New DBText
                    ' The H column shows the vertex Z value.
                    DbTxt.TextString = boundFrm.poly.GetPoint(Real_point_idx).Z.ToString("N" & numdecimals)
                    DbTxt.Position = colMid.ToPoint3d
                    DbTxt.Height = scale * TableTextHeight
                    DbTxt.HorizontalMode = TextHorizontalMode.TextCenter
                    DbTxt.VerticalMode = TextVerticalMode.TextVerticalMid
                    DbTxt.AlignmentPoint = DbTxt.Position
                    DbTxt.Justify = AttachmentPoint.MiddleCenter
                    BlockTableRec.AppendEntity(DbTxt)
                    TableToCreate.AddNewlyCreatedDBObject(DbTxt, True)
                End If

                'γήψιμο της γραμμής που ενώνει 2 εδρα
                Dim BndLine As TwLine = boundFrm.poly.GetSubLine(Real_point_idx)
                ' Only real sides, with index up to Vertices, get a length label, a distance cell
                ' and row lines; the extra final pass skips this block.
                If Real_point_idx <= boundFrm.poly.Vertices Then

                    Dim old_Line_Angle As Double = BndLine.Angle
                    Dim old_Line_Length As Double = BndLine.Length

                    ' The side's midpoint is reached by walking half the side length from the
                    ' start vertex along its azimuth, Sin for X and Cos for Y.
                    textStart.X = boundFrm.poly.GetPoint(Real_point_idx).X + Sin(old_Line_Angle) * old_Line_Length / 2
                    textStart.Y = boundFrm.poly.GetPoint(Real_point_idx).Y + Cos(old_Line_Angle) * old_Line_Length / 2
                    ' The label is then pushed distFromline × scale sideways, perpendicular to the
                    ' side; multiplying by Orientation (±1) picks the side, flipping it when the
                    ' polygon runs the other way round.
                    textStart.X = textStart.X + Sin(old_Line_Angle + Math.PI / 2) * distFromline * scale * boundFrm.poly.Orientation
                    textStart.Y = textStart.Y + Cos(old_Line_Angle + Math.PI / 2) * distFromline * scale * boundFrm.poly.Orientation

                    colMid = textStart
                    ' Length labels along the sides are optional and independent of the table's
                    ' distance column.
                    If boundFrm.chkPolyDist.Checked Then
                        DbTxt = New DBText
                        DbTxt.TextString = "(" & b_boundary_str(Real_point_idx - 1) & "-" & b_boundary_str(Real_point_idx) & ")=" & old_Line_Length.ToString("N" & numdecimals)
                        DbTxt.Position = colMid.ToPoint3d
                        DbTxt.Height = scale * DistTextHeight
                        DbTxt.HorizontalMode = TextHorizontalMode.TextCenter
                        DbTxt.VerticalMode = TextVerticalMode.TextVerticalMid
                        DbTxt.AlignmentPoint = DbTxt.Position
                        DbTxt.Justify = AttachmentPoint.MiddleCenter
                        ' π/2 - azimuth turns the azimuth into a text rotation measured
                        ' counter-clockwise from +X. Values outside (-π/2, π/2] would draw the
                        ' text upside down, so π is added for them. Example: a side with azimuth
                        ' 3π/2 gives -π, outside the range, so Rotation becomes 3π/2 - 3π/2 = 0
                        ' and the text reads left to right.
                        Dim rot_test As Double = Math.PI / 2 - old_Line_Angle
                        If rot_test > -Math.PI / 2 And rot_test <= Math.PI / 2 Then
                            DbTxt.Rotation = Math.PI / 2 - old_Line_Angle
                        Else
                            DbTxt.Rotation = 3 * Math.PI / 2 - old_Line_Angle
                        End If
                        BlockTableRec.AppendEntity(DbTxt)
                        TableToCreate.AddNewlyCreatedDBObject(DbTxt, True)
                    End If
                    'γράψιμο αποστάσεων
                    If visc(4) = False Then 'Τότε ζωγραφίζουμε τις γραμμές του αθροίσματος της περιμέτρου
                        ' Without a distance column only the row separators are drawn, one per
                        ' side at (i + 1) × 2 text heights below the top, across columns 0 to 3 up
                        ' to the right edge of H.
                        RowMins = New TwPoint(bbspt.X, bbspt.Y - (Real_point_idx + 1) * 2 * scale * TableTextHeight)
                        RowMaxs = New TwPoint(bbspt.X + (cols_left_x(3) + table_cols(3)) * scale, bbspt.Y - (Real_point_idx + 1) * 2 * scale * TableTextHeight)
                        pointMins = RowMins.Copy
                        pointMaxs = RowMaxs.Copy
                        line1 = New Line(pointMins.ToPoint3d, pointMaxs.ToPoint3d)
                        BlockTableRec.AppendEntity(line1)
                        TableToCreate.AddNewlyCreatedDBObject(line1, True)
                    Else 'γραψιμο αποστασεων
                        ' A distance cell is centred at ((i + 1) × 2 + 2) text heights, on the
                        ' boundary between the rows of the two vertices it joins: with scale ×
                        ' height = 1 the side 1–2 sits at 6, between vertex 1 at 5 and vertex 2 at
                        ' 7.
                        textStart = New TwPoint(bbspt.X + (cols_left_x(4) + table_cols(4) / 2) * scale, bbspt.Y - ((Real_point_idx + 1) * 2 + 2) * scale * TableTextHeight)
                        colMid = textStart.Copy
                        ' perim is summed only in this branch, so it holds the perimeter only when
                        ' the distance column is shown, which is also the only case in which it is
                        ' printed.
                        perim += old_Line_Length
                        DbTxt = New DBText
                        DbTxt.TextString = "(" & b_boundary_str(Real_point_idx - 1) & "-" & b_boundary_str(Real_point_idx) & ")=" & old_Line_Length.ToString("N" & numdecimals)
                        DbTxt.Position = colMid.ToPoint3d
                        DbTxt.Height = scale * TableTextHeight
                        DbTxt.HorizontalMode = TextHorizontalMode.TextCenter
                        DbTxt.VerticalMode = TextVerticalMode.TextVerticalMid
                        DbTxt.AlignmentPoint = DbTxt.Position
                        DbTxt.Justify = AttachmentPoint.MiddleCenter
                        BlockTableRec.AppendEntity(DbTxt)
                        TableToCreate.AddNewlyCreatedDBObject(DbTxt, True)
                        ' Row separator for columns 0 to 3 at the top of vertex i's row.
                        RowMins = New TwPoint(bbspt.X, bbspt.Y - (Real_point_idx + 1) * 2 * scale * TableTextHeight)
                        RowMaxs = New TwPoint(bbspt.X + cols_left_x(4) * scale, bbspt.Y - (Real_point_idx + 1) * 2 * scale * TableTextHeight)
                        pointMins = RowMins.Copy
                        pointMaxs = RowMaxs.Copy
                        line1 = New Line(pointMins.ToPoint3d, pointMaxs.ToPoint3d)
                        BlockTableRec.AppendEntity(line1)
                        TableToCreate.AddNewlyCreatedDBObject(line1, True)
                        ' The distance column's separator is drawn one text height lower than the
                        ' other columns' row lines, staggering its cells half a row so each
                        ' distance straddles the two vertex rows it belongs to.
                        RowMins = New TwPoint(bbspt.X + cols_left_x(4) * scale, RowMins.Y - scale * TableTextHeight)
                        RowMaxs.X = bbspt.X + (cols_left_x(4) + table_cols(4)) * scale
                        RowMaxs.Y = RowMaxs.Y - scale * TableTextHeight
                        pointMins = RowMins
                        pointMaxs = RowMaxs
                        line1 = New Line(pointMins.ToPoint3d, pointMaxs.ToPoint3d)
                        BlockTableRec.AppendEntity(line1)
                        TableToCreate.AddNewlyCreatedDBObject(line1, True)
                    End If
                End If
            Next
            ' With n vertices the loop leaves the counter at n + 2; bumping it to n + 3 positions
            ' the closing rows. For n = 4 and scale × height = 1, lines follow at 12, 14 and 16
            ' units below the top, the area/perimeter text sits at 17 and the bottom edge at 18.
            Real_point_idx += 1
            RowMins.X = bbspt.X
            ' These two lines span columns 0 to 3 only, the same width as the per-vertex row
            ' lines.
            RowMins.Y = bbspt.Y - (Real_point_idx - 1) * 2 * scale * TableTextHeight
            RowMaxs.X = bbspt.X + cols_left_x(4) * scale
            RowMaxs.Y = bbspt.Y - (Real_point_idx - 1) * 2 * scale * TableTextHeight
            pointMins = RowMins.Copy
            pointMaxs = RowMaxs.Copy
            line1 = New Line(pointMins.ToPoint3d, pointMaxs.ToPoint3d)
            BlockTableRec.AppendEntity(line1)
            TableToCreate.AddNewlyCreatedDBObject(line1, True)

            RowMins.X = bbspt.X
            RowMins.Y = bbspt.Y - Real_point_idx * 2 * scale * TableTextHeight
            RowMaxs.X = bbspt.X + cols_left_x(4) * scale
            RowMaxs.Y = bbspt.Y - Real_point_idx * 2 * scale * TableTextHeight
            pointMins = RowMins.Copy
            pointMaxs = RowMaxs.Copy
            line1 = New Line(pointMins.ToPoint3d, pointMaxs.ToPoint3d)
            BlockTableRec.AppendEntity(line1)
            TableToCreate.AddNewlyCreatedDBObject(line1, True)

            RowMins.X = bbspt.X
            ' Full-width line at the top of the area/perimeter row.
            RowMins.Y = bbspt.Y - (Real_point_idx + 1) * 2 * scale * TableTextHeight
            RowMaxs.X = bbspt.X + (cols_left_x(4) + table_cols(4)) * scale
            RowMaxs.Y = bbspt.Y - (Real_point_idx + 1) * 2 * scale * TableTextHeight
            pointMins = RowMins.Copy
            pointMaxs = RowMaxs.Copy
            line1 = New Line(pointMins.ToPoint3d, pointMaxs.ToPoint3d)
            BlockTableRec.AppendEntity(line1)
            TableToCreate.AddNewlyCreatedDBObject(line1, True)
            If visc(0) = True Then
                ' Area label in column 0 and the polygon's Area value in column 1, the X column,
                ' both on the summary row.
                textStart.X = bbspt.X + table_cols(0) / 2 * scale
                textStart.Y = bbspt.Y - ((Real_point_idx + 1) * 2 + 1) * scale * TableTextHeight
                colMid = textStart
                DbTxt = New DBText
                DbTxt.TextString = "Εμβαδό:"
                DbTxt.Position = colMid.ToPoint3d
                DbTxt.Height = scale * TableTextHeight
                DbTxt.HorizontalMode = TextHorizontalMode.TextCenter
                DbTxt.VerticalMode = TextVerticalMode.TextVerticalMid
                DbTxt.AlignmentPoint = DbTxt.Position
                DbTxt.Justify = AttachmentPoint.MiddleCenter
                BlockTableRec.AppendEntity(DbTxt)
                TableToCreate.AddNewlyCreatedDBObject(DbTxt, True)
            End If
            If visc(1) = True Then
                textStart.X = bbspt.X + (cols_left_x(1) + table_cols(1) / 2) * scale
                textStart.Y = bbspt.Y - ((Real_point_idx + 1) * 2 + 1) * scale * TableTextHeight
                colMid = textStart
                DbTxt = New DBText
                DbTxt.TextString = boundFrm.poly.Area.ToString("N" & numdecimals)
                DbTxt.Position = colMid.ToPoint3d
                DbTxt.Height = scale * TableTextHeight
                DbTxt.HorizontalMode = TextHorizontalMode.TextCenter
                DbTxt.VerticalMode = TextVerticalMode.TextVerticalMid
                DbTxt.AlignmentPoint = DbTxt.Position
                DbTxt.Justify = AttachmentPoint.MiddleCenter
                BlockTableRec.AppendEntity(DbTxt)
                TableToCreate.AddNewlyCreatedDBObject(DbTxt, True)
            End If
            'γραψιμο περιμετρου |---|
            If visc(4) = True Then
                ' The perimeter label goes in column 2 (Y) and its value at cols_left_x(2) + 1.5 ×
                ' table_cols(2) = cols_left_x(3) + 0.5 × table_cols(2), which is column 3's centre
                ' only when columns 2 and 3 have the same width; with widths 20 and 15 starting at
                ' 30, the value sits at 60 while column 3's centre is 57.5.
                textStart.X = bbspt.X + (cols_left_x(2) + table_cols(2) / 2) * scale
                textStart.Y = bbspt.Y - ((Real_point_idx + 1) * 2 + 1) * scale * TableTextHeight
                colMid = textStart.Copy
                DbTxt = New DBText
                DbTxt.TextString = "Περίμετρος:"
                DbTxt.Position = colMid.ToPoint3d
                DbTxt.Height = scale * TableTextHeight
                DbTxt.HorizontalMode = TextHorizontalMode.TextCenter
                DbTxt.VerticalMode = TextVerticalMode.TextVerticalMid
                DbTxt.AlignmentPoint = DbTxt.Position
                DbTxt.Justify = AttachmentPoint.MiddleCenter
                BlockTableRec.AppendEntity(DbTxt)
                TableToCreate.AddNewlyCreatedDBObject(DbTxt, True)
                textStart.X = bbspt.X + (cols_left_x(2) + table_cols(2) * 3 / 2) * scale
                textStart.Y = bbspt.Y - ((Real_point_idx + 1) * 2 + 1) * scale * TableTextHeight
                colMid = textStart.Copy
                DbTxt = New DBText
                ' perim is the sum of the side lengths added while the distance column was drawn,
                ' formatted with numdecimals.
                DbTxt.TextString = perim.ToString("N" & numdecimals)
                DbTxt.Position = colMid.ToPoint3d
                DbTxt.Height = scale * TableTextHeight
                DbTxt.HorizontalMode = TextHorizontalMode.TextCenter
                DbTxt.VerticalMode = TextVerticalMode.TextVerticalMid
                DbTxt.AlignmentPoint = DbTxt.Position
                DbTxt.Justify = AttachmentPoint.MiddleCenter
                BlockTableRec.AppendEntity(DbTxt)
                TableToCreate.AddNewlyCreatedDBObject(DbTxt, True)
            End If

            RowMins.X = bbspt.X
            ' Bottom edge of the table, full width, one text height below the summary text.
            RowMins.Y = bbspt.Y - (Real_point_idx + 2) * 2 * scale * TableTextHeight
            RowMaxs.X = bbspt.X + (cols_left_x(4) + table_cols(4)) * scale
            RowMaxs.Y = bbspt.Y - (Real_point_idx + 2) * 2 * scale * TableTextHeight
            pointMins = RowMins.Copy
            pointMaxs = RowMaxs.Copy
            line1 = New Line(pointMins.ToPoint3d, pointMaxs.ToPoint3d)
            BlockTableRec.AppendEntity(line1)
            TableToCreate.AddNewlyCreatedDBObject(line1, True)
            ' Left border from the top edge down to the bottom edge.
            RowMins.X = bbspt.X
            RowMins.Y = bbspt.Y
            RowMaxs.X = bbspt.X
            RowMaxs.Y = bbspt.Y - (Real_point_idx + 2) * 2 * scale * TableTextHeight
            pointMins = RowMins.Copy
            pointMaxs = RowMaxs.Copy

            line1 = New Line(pointMins.ToPoint3d, pointMaxs.ToPoint3d)
            BlockTableRec.AppendEntity(line1)
            TableToCreate.AddNewlyCreatedDBObject(line1, True)
            'Σύνορα που χωρίζουν τις στήλες
            If visc(0) = True Then
                ' Separators after columns 0 and 1 stop at the top of the summary row, (n + 4) × 2
                ' text heights down, leaving that row open so the area label and value are not
                ' split; the separators at the H and distance columns run the full height.
                RowMins.X = bbspt.X + (cols_left_x(1)) * scale
                RowMins.Y = bbspt.Y
                RowMaxs.X = bbspt.X + (cols_left_x(1)) * scale
                RowMaxs.Y = bbspt.Y - (Real_point_idx + 1) * 2 * scale * TableTextHeight
                pointMins = RowMins.Copy
                pointMaxs = RowMaxs.Copy
                line1 = New Line(pointMins.ToPoint3d, pointMaxs.ToPoint3d)
                BlockTableRec.AppendEntity(line1)
                TableToCreate.AddNewlyCreatedDBObject(line1, True)
            End If
            If visc(1) = True Then
                RowMins.X = bbspt.X + (cols_left_x(2)) * scale
                RowMins.Y = bbspt.Y

                RowMaxs.X = bbspt.X + (cols_left_x(2)) * scale
                RowMaxs.Y = bbspt.Y - (Real_point_idx + 1) * 2 * scale * TableTextHeight
                pointMins = RowMins.Copy
                pointMaxs = RowMaxs.Copy

                line1 = New Line(pointMins.ToPoint3d, pointMaxs.ToPoint3d)
                BlockTableRec.AppendEntity(line1)
                TableToCreate.AddNewlyCreatedDBObject(line1, True)
            End If
            If visc(2) = True Then
                RowMins.X = bbspt.X + (cols_left_x(3)) * scale
                RowMins.Y = bbspt.Y
                RowMaxs.X = bbspt.X + (cols_left_x(3)) * scale
                ' With H hidden its width is 0, so cols_left_x(3) equals cols_left_x(4) and this
                ' line becomes the full-height left edge of the distance column; with H shown it
                ' stops at the summary row like the two before it.
                If visc(3) = True Then
                    RowMaxs.Y = bbspt.Y - (Real_point_idx + 1) * 2 * scale * TableTextHeight
                Else
                    RowMaxs.Y = bbspt.Y - (Real_point_idx + 2) * 2 * scale * TableTextHeight
                End If
                pointMins = RowMins.Copy
                pointMaxs = RowMaxs.Copy

                line1 = New Line(pointMins.ToPoint3d, pointMaxs.ToPoint3d)
                BlockTableRec.AppendEntity(line1)
                TableToCreate.AddNewlyCreatedDBObject(line1, True)
            End If
            ' The separator at cols_left_x(4) is drawn only when H is shown, and the right border
            ' only with the distance column, at the full table width.
            If visc(3) = True Then
                RowMins.X = bbspt.X + cols_left_x(4) * scale
                RowMins.Y = bbspt.Y
                RowMaxs.X = bbspt.X + cols_left_x(4) * scale
                RowMaxs.Y = bbspt.Y - (Real_point_idx + 2) * 2 * scale * TableTextHeight
                pointMins = RowMins.Copy
                pointMaxs = RowMaxs.Copy

                line1 = New Line(pointMins.ToPoint3d, pointMaxs.ToPoint3d)
                BlockTableRec.AppendEntity(line1)
                TableToCreate.AddNewlyCreatedDBObject(line1, True)
            End If
            If visc(4) = True Then
                RowMins.X = bbspt.X + (cols_left_x(4) + table_cols(4)) * scale
                RowMins.Y = bbspt.Y
                RowMaxs.X = bbspt.X + (cols_left_x(4) + table_cols(4)) * scale
                RowMaxs.Y = bbspt.Y - (Real_point_idx + 2) * 2 * scale * TableTextHeight
                pointMins = RowMins.Copy
                pointMaxs = RowMaxs.Copy

                line1 = New Line(pointMins.ToPoint3d, pointMaxs.ToPoint3d)
                BlockTableRec.AppendEntity(line1)
                TableToCreate.AddNewlyCreatedDBObject(line1, True)
            End If

            ' Commit writes all vertex markers, labels and table entities at once.
            TableToCreate.Commit()

        End Using
        ' Restores the layer and text style saved before drawing.
        SetCurrentLayer(OldMaxStr)
        SetCurrentStyle(OldMinStr)
    End Sub
    ''' <summary>
    ''' Applies the polynomial (rubber-sheet) transform prepared in frmTansform to a selection, in
    ''' place or on copies depending on My.Settings.TransformCopy. Lines, points, 2D/3D and
    ''' lightweight polylines have each vertex mapped; texts and blocks are moved by their insertion
    ''' point when the matching settings are on; raster images are resampled into a new file when
    ''' ImageRubberSheet is on; other entities are fitted with an affine matrix from three corners
    ''' of their extents. Failures are counted and reported at the end.
    ''' </summary>
    <CommandMethod("TwRubberSheet")> _
    Public Sub TwRubberSheet()
        If Not CheckLicenseAndUpdate() Then
            Exit Sub
        End If
        If TwConv Is Nothing Then
            TwConv = New TwCoordConvert()
        End If
        Dim tform As frmTansform = New frmTansform

        ' ShowModalDialog shows the form modally under the CAD host; only OK continues, and the
        ' form's m_tpl is the transform used for every entity below.
        If Application.ShowModalDialog(tform) <> DialogResult.OK Then
            Exit Sub
        End If
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        ed.WriteMessage(vbLf & "Επιλέξτε τα αντικείμενα:")
        Dim ps As PromptSelectionResult = ed.GetSelection()
        If ps.Status = PromptStatus.OK Then
            Dim ss As SelectionSet = ps.Value
            ' CheckSSExtents is tested first; if it fails the user is warned about texts with
            ' missing fonts and may continue, and in that case the Greece check is skipped because
            ' of the ElseIf. Cancel in either message ends the command before any change.
            If Not CheckSSExtents(ss) Then
                If MsgBox("Το σχέδιο περιέχει Text Styles από τα οποία λείπουν τα αντίστοιχα Fonts και δεν έχει πραγματοποιηθεί η υποκατάστασή τους. Ο μετασχηματισμός δεν μπορει να πραγματοποιηθεί για τα αντικείμενα τα οποία περιέχουν Κείμενα (Texts) χωρίς Fonts. Είστε σίγουροι ότι θέλετε να συνεχίσετε;", vbOKCancel + vbQuestion) = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            ElseIf Not CheckSSInGreece(ss) Then
                If MsgBox("Τα αντικείμενα που επιλέξατε φαίνεται να μην ανήκουν στον Ελλαδικό χώρο για το σύστημα προβολής προέλευσης που επιλέξατε." & vbCrLf & "Μπορείτε να τροποποιήσετε το σύστημα προβολής πατώντας Cancel και ξανατρέχοντας την εντολή. " + _
                        "Αν θέλετε να συνεχίσετε πατήστε το ΟΚ", vbOKCancel + vbInformation) = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            End If

            Using Ttrans As Transaction = db.TransactionManager.StartTransaction()
                Dim blktbl As BlockTable = Ttrans.GetObject(db.BlockTableId, OpenMode.ForRead)
                Dim BlockTableRec As BlockTableRecord = Ttrans.GetObject(blktbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
                Dim lyrtbl As LayerTable = Ttrans.GetObject(db.LayerTableId, OpenMode.ForRead)
                Dim tplate As TwPolynomialTransform = tform.m_tpl
                Dim errors As Long
                Dim ent_id As ObjectId
                ' Each selected object is handled on its own: errors counts objects on locked
                ' layers and objects whose generic transform threw, and add_entity decides whether
                ' a copy is appended to model space.
                For Each obj As ObjectId In ss.GetObjectIds
                    Dim pEntity As Entity = obj.GetObject(OpenMode.ForRead)
                    Dim add_entity As Boolean = True
                    ' With TransformCopy the work is done on an in-memory Clone that is not yet in
                    ' the database; without it the original is upgraded to write and changed in
                    ' place.
                    If My.Settings.TransformCopy Then
                        pEntity = pEntity.Clone
                    End If
                    ent_id = pEntity.LayerId
                    ' Objects on locked layers are left untouched and counted as errors.
                    If Not CType(ent_id.GetObject(OpenMode.ForRead), LayerTableRecord).IsLocked Then
                        If Not My.Settings.TransformCopy Then
                            pEntity.UpgradeOpen()
                        End If
                        ' TypeName returns the runtime class name, so only these exact classes
                        ' take the specific branches; any other class, including a subclass of one
                        ' of them, falls to the generic extents-based branch.
                        If TypeName(pEntity) = "Line" Then
                            With DirectCast(pEntity, Line)
                                .StartPoint = tplate.Transform(New TwPoint(.StartPoint)).ToPoint3d
                                .EndPoint = tplate.Transform(New TwPoint(.EndPoint)).ToPoint3d
                            End With
                        ElseIf TypeName(pEntity) = "DBPoint" Then
                            With DirectCast(pEntity, DBPoint)
                                .Position = tplate.Transform(New TwPoint(.Position)).ToPoint3d
                            End With
                        ElseIf TypeName(pEntity) = "Polyline3d" Then
                            Dim poly3d As Polyline3d = DirectCast(pEntity, Polyline3d)
                            Dim poly_vetex As ObjectId
                            ' Old-style 3D polyline vertices are separate objects, so each is
                            ' opened for write through its ObjectId and its position replaced by
                            ' the transformed one.
                            For Each poly_vetex In poly3d
                                Dim pvertex As PolylineVertex3d = poly_vetex.GetObject(OpenMode.ForWrite)
                                Dim current_posit As Point3d = pvertex.Position
                                current_posit = tplate.Transform(New TwPoint(current_posit)).ToPoint3d
                                pvertex.Position = current_posit
                            Next
                        ElseIf TypeName(pEntity) = "Polyline2d" Then
                            Dim poly2d As Polyline2d = DirectCast(pEntity, Polyline2d)
                            Dim poly_vetex As ObjectId
                            For Each poly_vetex In poly2d
                                Dim pvertex As Vertex2d = Ttrans.GetObject(poly_vetex, OpenMode.ForWrite)
                                Dim current_posit As Point3d = pvertex.Position
                                current_posit = tplate.Transform(New TwPoint(current_posit)).ToPoint3d
                                pvertex.Position = current_posit
                            Next
                        ElseIf TypeName(pEntity) = "Polyline" Then
                            With DirectCast(pEntity, Polyline)
                                ' SetPointAt takes a 2D point, so the transformed Z is dropped and
                                ' the polyline keeps its own elevation.
                                For index As Long = 0 To .NumberOfVertices - 1
                                    .SetPointAt(index, tplate.Transform(New TwPoint(.GetPoint3dAt(index))).ToPoint2d)
                                Next
                            End With
                        ElseIf My.Settings.TransformTextInspoint And TypeName(pEntity) = "DBText" Then
                            With DirectCast(pEntity, DBText)
                                ' For text only the insertion point is mapped; the entity is then
                                ' displaced by the difference, so height, width factor and
                                ' rotation stay as they were, and the vector's Z of 0 keeps the
                                ' elevation.
                                Dim curpos As Point3d = .Position
                                curpos = tplate.Transform(New TwPoint(curpos)).ToPoint3d
                                Dim thevector As Vector3d = New Vector3d(curpos.X - .Position.X, curpos.Y - .Position.Y, 0)
                                pEntity.TransformBy(Matrix3d.Displacement(thevector))
                            End With
                        ElseIf My.Settings.TransformTextInspoint And TypeName(pEntity) = "MText" Then
                            With DirectCast(pEntity, MText)
                                Dim curpos As Point3d = .Location
                                curpos = tplate.Transform(New TwPoint(curpos)).ToPoint3d
                                Dim thevector As Vector3d = New Vector3d(curpos.X - .Location.X, curpos.Y - .Location.Y, 0)
                                pEntity.TransformBy(Matrix3d.Displacement(thevector))
                            End With
                        ElseIf My.Settings.TransformBlockInspoint And TypeName(pEntity) = "BlockReference" Then
                            With DirectCast(pEntity, BlockReference)
                                ' Block references only get their insertion point mapped; their
                                ' scale and rotation are not adjusted.
                                .Position = tplate.Transform(New TwPoint(.Position)).ToPoint3d
                            End With
                        ElseIf My.Settings.ImageRubberSheet And TypeName(pEntity) = "RasterImage" Then
                            ' Raster images are resampled into a new image file instead of being
                            ' moved; the user names the file, defaulting to the source name plus
                            ' '_rubbersheet'.
                            Dim img As RasterImage = pEntity
                            Dim ext As String = System.IO.Path.GetExtension(img.Path).ToLower()
                            Dim fname As String = System.IO.Path.GetFileNameWithoutExtension(img.Path)
                            Dim fdlg As SaveFileDialog = New SaveFileDialog() With {.Filter = "Αρχεία jpg|*.jpg|Αρχεία tif|*.tif|Αρχεία png|*.png|Αρχεία bmp|*.bmp|Όλα τα αρχεία εικόνων|*.jpg;*.tif;*.png;*.bmp", .Title = "Επιλέξτε το όνομα της νέας εικόνας που θα προκύψει από τον μετασχηματισμό", .FileName = fname & "_rubbersheet"}
                            ' FilterIndex is 1-based and follows the filter order jpg, tif, png,
                            ' bmp, so the dialog opens on the source image's own format; other
                            ' extensions keep the default index.
                            If ext = ".bmp" Then
                                fdlg.FilterIndex = 4
                            ElseIf ext = ".tif" Then
                                fdlg.FilterIndex = 2
                            ElseIf ext = ".png" Then
                                fdlg.FilterIndex = 3
                            ElseIf ext = ".jpg" Then
                                fdlg.FilterIndex = 1
                            End If
                            Dim oTransform As TwImageUtils = New TwImageUtils()
                            If fdlg.ShowDialog() = DialogResult.OK Then

                                ' Nearest-neighbour resampling through the same polynomial; on
                                ' success the original image is reopened for write by its
                                ' ObjectId, not through the clone, and erased. Cancelling the save
                                ' dialog skips all of this.
                                Dim res As TwImageProcessResult = oTransform.PolynomialTransform(img, fdlg.FileName, InterpolationMethod.NearestNeighbor, tplate)
                                If res.Status = ImageProcessResultEnum.ResultOk Then
                                    img = obj.GetObject(OpenMode.ForWrite)
                                    img.Erase(True)
                                ElseIf res.Status = ImageProcessResultEnum.ResultCannotAlocateMemory Then
                                    MsgBox("Η μνήμη δεν επαρκεί", vbInformation)
                                Else
                                    ' Any other failure keeps a copy out of the drawing.
                                    add_entity = False
                                End If
                            End If
                        Else
                            Try
                                With pEntity
                                    ' Generic branch: three control points come from the entity's
                                    ' extents (the minimum corner, a point above it at MaxY +
                                    ' toler, and a point to its right at MaxX + toler), are mapped
                                    ' through the polynomial, and an affine matrix is solved from
                                    ' the old and new triangles. A positive toler keeps both edges
                                    ' non-zero when the extents are flat in one direction.
                                    Dim OldMin As New TwPoint(.GeometricExtents.MinPoint)
                                    Dim OldMin_X As New TwPoint(.GeometricExtents.MinPoint.X, .GeometricExtents.MaxPoint.Y + toler)
                                    Dim OldMin_Y As New TwPoint(.GeometricExtents.MaxPoint.X + toler, .GeometricExtents.MinPoint.Y)
                                    Dim OldMin_copy As TwPoint = OldMin.Copy
                                    Dim OldTris() As TwPoint = {OldMin, OldMin_X, OldMin_Y}
                                    Dim Ldx, Rdx, Tdx, Bdx As Double
                                    Dim Rot As Double
                                    ' Edge lengths and the azimuth of the horizontal edge are
                                    ' measured before the points are transformed; they feed the
                                    ' fallback below.
                                    Rdx = OldMin.Distance(OldMin_X)
                                    Ldx = OldMin.Distance(OldMin_Y)
                                    Rot = OldMin.Azimouth(OldMin_Y)
                                    ' OldMin is replaced by its transformed point, which is why
                                    ' OldMin_copy keeps the original minimum corner as the
                                    ' fallback pivot.
                                    OldMin = tplate.Transform(OldMin)
                                    OldMin_X = tplate.Transform(OldMin_X)
                                    OldMin_Y = tplate.Transform(OldMin_Y)
                                    Bdx = OldMin.Distance(OldMin_X)
                                    Tdx = OldMin.Distance(OldMin_Y)
                                    Dim newRot As Double = OldMin.Azimouth(OldMin_Y)
                                    Dim NewTris() As TwPoint = {OldMin, OldMin_X, OldMin_Y}
                                    ' affine2 holds the six coefficients with x' = a00·x + a10·y +
                                    ' a20 and y' = a01·x + a11·y + a21, as the matrix built below
                                    ' shows.
                                    Dim affine2 As GeneralMatrix = Affine(OldTris, NewTris)
                                    Dim plmat As Matrix3d
                                    Try
                                        ' Matrix3d's array constructor is row-major, so the first
                                        ' row (a00, a10, 0, a20) gives x' and the second gives y';
                                        ' Z passes through unchanged.
                                        plmat = New Matrix3d({affine2.GetElement(0, 0), affine2.GetElement(1, 0), 0, affine2.GetElement(2, 0), affine2.GetElement(0, 1), affine2.GetElement(1, 1), 0, affine2.GetElement(2, 1), 0, 0, 1.0, 0, 0, 0, 0, 1.0})
                                        .TransformBy(plmat)
                                    Catch
                                        ' Entities that reject this matrix throw and are instead
                                        ' rotated, uniformly scaled and moved, which keeps their
                                        ' shape. The rotation is the negated azimuth change,
                                        ' because azimuths turn clockwise while Matrix3d.Rotation
                                        ' about +Z turns counter-clockwise, and it pivots on the
                                        ' original minimum corner.
                                        plmat = Matrix3d.Rotation(-(newRot - Rot), New Vector3d(0, 0, 1), OldMin_copy.ToPoint3d)
                                        .TransformBy(plmat)
                                        ' The scale is the mean of the two edge ratios, e.g. edges
                                        ' 100→102 and 50→49 give (1.02 + 0.98)/2 = 1.00; the
                                        ' displacement then moves the original minimum corner to
                                        ' its transformed position.
                                        plmat = Matrix3d.Scaling((Bdx / Rdx + Tdx / Ldx) / 2, OldMin_copy.ToPoint3d)
                                        .TransformBy(plmat)
                                        plmat = Matrix3d.Displacement(New Vector3d(OldMin.X - OldMin_copy.X, OldMin.Y - OldMin_copy.Y, 0))
                                        .TransformBy(plmat)
                                    End Try
                                End With

                            Catch Ex As Teigha.Runtime.Exception
                                ' Host exceptions from the extents or the transform count this
                                ' object as failed and keep a copy out of the drawing.
                                errors += 1
                                add_entity = False
                            End Try
                        End If
                    Else
                        errors += 1
                        add_entity = False
                    End If
                    ' Copies are appended only when their transform succeeded; copies not appended
                    ' never entered the database, so they are disposed here.
                    If My.Settings.TransformCopy And add_entity Then
                        BlockTableRec.AppendEntity(pEntity)
                        Ttrans.AddNewlyCreatedDBObject(pEntity, True)
                        If TypeName(pEntity) = "RasterImage" Then
                            Dim img As RasterImage = pEntity
                            ent_id = img.ImageDefId
                            ' A cloned raster image is re-associated with its image definition
                            ' once it is in the database.
                            img.AssociateRasterDef(ent_id.GetObject(OpenMode.ForWrite))
                        End If
                    ElseIf My.Settings.TransformCopy Then
                        pEntity.Dispose()
                    End If
                Next
                Ttrans.Commit()
                ' The success count is the selection size minus errors.
                Dim Message As String = "Ο μετασχηματισμός ολοκληρώθηκε. " & vbCrLf & (ss.Count - errors).ToString & " αντικείμενα μετασχηματίστηκαν επιτυχώς."
                If errors > 0 Then
                    Message = Message & vbCrLf & errors.ToString & " αντικείμενα δε μετασχηματίστηκαν."
                End If
                ed.WriteMessage(vbLf & Message)
            End Using
            ' Geometry has moved, so the palette's source coordinates no longer match the drawing:
            ' its source-system label is refreshed, the coordinate boxes are cleared and two group
            ' boxes are disabled.
            If Not TwCtlPointInfo Is Nothing Then
                'Αλλαγή του source SRS στο Palette
                TwCtlPointInfo.lblSourceSRS.Text = TwConv.SRSName(TwEPSG)
                TwCtlPointInfo.txtSourceX.Text = ""
                TwCtlPointInfo.txtSourceY.Text = ""
                TwCtlPointInfo.GroupBox4.Enabled = False
                TwCtlPointInfo.GroupBox1.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Two-point similarity transform: the first source point is moved onto the first destination
    ''' point, and the selection is rotated and uniformly scaled so the second source point lands on
    ''' the second destination point.
    ''' </summary>
    <CommandMethod("TwTransform")> _
    Public Sub TwTransform()
        If Not CheckLicenseAndUpdate() Then
            Exit Sub
        End If
        If TwConv Is Nothing Then
            TwConv = New TwCoordConvert()
        End If
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim ptr As PromptPointResult
        Dim promptSelection As New PromptSelectionOptions
        promptSelection.MessageForAdding = vbLf & "Επιλέξτε τα αντικείμενα"
        ' The selection comes first; any cancelled prompt after it ends the command before
        ' anything is changed.
        Dim ss As PromptSelectionResult = ed.GetSelection(promptSelection)
        If ss.Status <> PromptStatus.OK Then
            Exit Sub
        End If

        ptr = ed.GetPoint(vbLf & "Επιλέξτε το 1o σημείο προέλευσης:")
        If ptr.Status <> PromptStatus.OK Then
            Exit Sub
        End If
        Dim point1 As Point3d = ptr.Value
        ' Επιλέγουμε η ορίζουμε το 1ο σημείο προορισμού
        Dim point1ton As PromptPointOptions = New PromptPointOptions(vbLf & "Επιλέξτε το 1o σημείο προορισμού:")
        ' Using the source point as BasePoint draws a rubber-band line from it while the
        ' destination is picked.
        point1ton.UseBasePoint = True
        point1ton.BasePoint = point1
        ' Επιλέγωντας το σημείο προορισμού στο αποτέλεσμα
        ptr = ed.GetPoint(point1ton)
        If ptr.Status <> PromptStatus.OK Then
            Exit Sub
        End If
        Dim point1n As Point3d = ptr.Value
        ptr = ed.GetPoint(vbLf & "Επιλέξτε το 2o σημείο προέλευσης:")
        If ptr.Status <> PromptStatus.OK Then
            Exit Sub
        End If
        Dim point2 As Point3d = ptr.Value
        ' Επιλέγωντας το 2o  σημείο προορισμού στο αποτέλεσμα
        Dim point2nto As PromptPointOptions = New PromptPointOptions(vbLf & "Επιλέξτε το 2o σημείο προορισμού:")
        point2nto.UseBasePoint = True
        point2nto.BasePoint = point2
        ptr = ed.GetPoint(point2nto)
        If ptr.Status <> PromptStatus.OK Then
            Exit Sub
        End If
        Dim point2n As Point3d = ptr.Value
        Dim ssn As SelectionSet = ss.Value
        Dim pt0 As TwPoint = New TwPoint(point1)
        Dim pt1 As TwPoint = New TwPoint(point1n)
        Dim pt2 As TwPoint = New TwPoint(point2)
        Dim pt2n As TwPoint = New TwPoint(point2n)

        ' Scale and rotation come from the source pair pt0→pt2 and the destination pair pt1→pt2n:
        ' scale = destination length / source length, so the two source points must be distinct.
        Dim twdx As Double = pt0.Distance(pt2)
        Dim twrot As Double = pt0.Azimouth(pt2)
        Dim twdy As Double = pt1.Distance(pt2n)
        Dim twnewrot As Double = pt1.Azimouth(pt2n)


        ' Rotation and scaling pivot on pt0 so it stays fixed, then the translation carries pt0 to
        ' pt1. Example with azimuths clockwise from +Y: pt0 (0,0), pt2 (10,0), pt1 (5,5), pt2n
        ' (5,25) give azimuths π/2 and 0, a counter-clockwise turn of π/2 taking (10,0) to (0,10),
        ' scale 20/10 = 2 giving (0,20), and the shift (5,5) giving (5,25).
        Dim twRotMat As Matrix3d = Matrix3d.Rotation(-(twnewrot - twrot), New Vector3d(0, 0, 1), pt0.ToPoint3d)
        Dim twScaleMat As Matrix3d = Matrix3d.Scaling(twdy / twdx, pt0.ToPoint3d)
        Dim twTranslateMat As Matrix3d = Matrix3d.Displacement(New Vector3d(pt1.X - pt0.X, pt1.Y - pt0.Y, 0))
        Using trans As Transaction = Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction()
            ' The three matrices must be applied in this order; translating first would move the
            ' geometry away from the pt0 pivot that rotation and scaling use.
            For Each obj As ObjectId In ssn.GetObjectIds
                Dim ent As Entity = obj.GetObject(OpenMode.ForWrite)
                ent.TransformBy(twRotMat)
                ent.TransformBy(twScaleMat)
                ent.TransformBy(twTranslateMat)
            Next
            trans.Commit()
        End Using

    End Sub

    ''' <summary>
    ''' Installs the plug-in's menu file and prepares the per-user data folder: the menu comes from
    ''' a 'cui' folder one level above the assembly, and the SRID and WMS list files are copied from
    ''' a Resources folder two levels above it into the user's application-data folder.
    ''' </summary>
    <CommandMethod("TwLoad")>
    Public Sub TwLoad()

        Dim resourcePath As String
        Dim homeDir As String
        Dim result As Integer = 0
        Dim menFil As String = ""
        Dim mnuName As String = "TopoWebMaps.cuix"
        Dim currLoc As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        Dim cuiFile As String = Path.Combine(currLoc, "..\\", "cui", mnuName)
        menFil = ""
        menFil = "ActCAD"
        ' CadMenuInstaller receives the host Application type, a group name, the .cuix file and
        ' the fixed menu-group string set just above.
        Dim installer = New SydevexCadLoader.CadMenuInstaller(GetType(Application), "TopoWebMaps", New FileInfo(cuiFile), menFil)

        installer.InstallMenus()

        If result = 0 Then
            ' Removing "\<assembly name>.dll" from the location leaves the assembly folder, so
            ' this resolves to a Resources folder two levels above it.
            resourcePath = Path.Combine(System.Reflection.Assembly.GetExecutingAssembly().Location.Replace("\" & My.Application.Info.AssemblyName & ".dll", ""), "..\..\Resources")
            ' Per-user folder under roaming application data, created on first run.
            homeDir = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TopoWebMaps"
            If Directory.Exists(homeDir) = False Then
                Directory.CreateDirectory(homeDir)

            End If
        End If
        ' SRID.csv is overwritten on every load so it follows the installed copy, while
        ' wmslist.txt is copied only if missing, so a user's edited server list survives later
        ' loads.
        If resourcePath <> homeDir Then
            File.Copy(resourcePath & "\SRID.csv", homeDir & "\SRID.csv", True)
            If File.Exists(homeDir & "\wmslist.txt") = False Then
                File.Copy(resourcePath & "\wmslist.txt", homeDir & "\wmslist.txt", True)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Opens manual.pdf from a Help folder one level above the assembly with the shell's default
    ''' program, or reports that it was not found.
    ''' </summary>
    <CommandMethod("TwHelp")> _
    Public Sub TwHelp()
        Dim docDir As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        Dim docFil As String = "manual.pdf"
        Dim fname As String = ""
        fname = Path.Combine(docDir, "..\\", "Help", docFil)
        If File.Exists(fname) Then
            Process.Start(fname)
            Exit Sub
        Else
            MessageBox.Show("Το αρχείο δεν βρήθηκε", docFil, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
    End Sub


    ''' <summary>
    ''' Shows the about box modally, without a license check.
    ''' </summary>
    <CommandMethod("TwAbout")> _
    Public Sub TwAbout()
        Dim dlg As New frmAboutBox
        dlg.ShowDialog()
    End Sub

    ''' <summary>
    ''' Shows license information once the license check itself succeeds.
    ''' </summary>
    <CommandMethod("TwShowLocker")> _
    Public Sub TwShowLocker()
        If CheckLicenseAndUpdate() = False Then Exit Sub
        MyLocker.ShowLicenseInformation()
    End Sub

    ''' <summary>
    ''' Shows the shared dlgSettings field modally; TwKmlSave also opens it when its selection
    ''' prompt returns an error.
    ''' </summary>
    <CommandMethod("TwOptions")> _
    Public Sub TwOptions()
        If Not CheckLicenseAndUpdate() Then
            Exit Sub
        End If
        If TwConv Is Nothing Then
            TwConv = New TwCoordConvert()
        End If
        Application.ShowModalDialog(Me.dlgSettings)

    End Sub

    ''' <summary>
    ''' Finds aerial photo footprints around a picked point through a WMS GetFeatureInfo request,
    ''' lets the user tick which to keep, and draws each ticked footprint as a closed polyline
    ''' labelled with its name.
    ''' </summary>
    <CommandMethod("TwGetAirphotosInfo")> _
   Public Sub TwGetAirphotosInfo()
        If Not CheckLicenseAndUpdate() Then
            Exit Sub
        End If
        If TwConv Is Nothing Then
            TwConv = New TwCoordConvert()
        End If
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim point_options As PromptPointOptions = New PromptPointOptions(vbLf & "Επιλέξτε το σημείο:")
        Dim ptr As PromptPointResult = ed.GetPoint(point_options)
        If ptr.Status <> PromptStatus.OK Then
            Exit Sub
        End If
        Dim thePoint As Point3d = ptr.Value
        Dim bspt As TwPoint = New TwPoint(thePoint)
        GetViewZoom()
        ' vbOKCancel (1) plus vbAbortRetryIgnore (2) adds up to the Yes/No/Cancel button set,
        ' which is why the cases test Yes, No and Cancel: Yes opens TwSetSRS and re-checks the
        ' same point against the new TwEPSG, No accepts the point as it is, and Cancel ends the
        ' command. The same loop appears in the other point and selection commands.
        While CheckPointInGreece(bspt, TwEPSG) = False
            Select Case MsgBox("Το σημείο που επιλέξατε φαίνεται να μην ανήκει στον Ελλαδικό χώρο για το τρέχον σύστημα προβολής. Μήπως Θέλετε να τροποποιήσετε το σύστημα προβολής;", vbOKCancel + vbAbortRetryIgnore + vbInformation)
                Case MsgBoxResult.Yes
                    TwSetSRS()
                Case MsgBoxResult.No
                    Exit While
                Case MsgBoxResult.Cancel
                    Exit Sub
            End Select
        End While

        ' The point is converted into EPSG 2100, the same code named in the request's srs
        ' parameter below.
        bspt = TwConv.TransformTo(bspt, TwEPSG, 2100)
        Dim webclient As Net.WebClient = New WebClient()
        ' The response is written to a temporary file that GetGmlAirphotos then reads.
        Dim the_xml_file As String = Microsoft.VisualBasic.FileIO.FileSystem.GetTempFileName
        ' The bbox is a 1 × 1 unit square with the point at its lower-left corner, e.g. (450000.5,
        ' 4200000.25) gives 450000.5,4200000.25,450001.5,4200001.25; provider keeps '.' as the
        ' decimal mark, and feature_count caps the reply at 200 features.
        webclient.DownloadFile("http://www1.okxe.gr/geoserver/wms/?request=GetFeatureInfo&service=WMS&version=1.3&layers=okxeairph&styles=&srs=EPSG%3A2100&format=image%2Fpng&bbox=" & bspt.X.ToString(provider) & "%2C" & bspt.Y.ToString(provider) & "%2C" & (bspt.X + 1).ToString(provider) & "%2C" & (bspt.Y + 1).ToString(provider) & "&width=5&height=5&query_layers=okxeairph&info_format=application%2Fvnd.ogc.gml&feature_count=200&x=1&y=1&exceptions=application%2Fvnd.ogc.se_xml", the_xml_file)
        Dim kmlutils As New TwKmlUtils.TwKmlUtils(2100)
        ' The result maps each photo name to its outline coordinates, sorted by name; its keys
        ' fill the dialog's list.
        Dim airPhotos As SortedList(Of String, Point3dCollection) = kmlutils.GetGmlAirphotos(the_xml_file)

        Dim dlgPhotos As New dlgAirPhotos(airPhotos.Keys.ToList)
        If Application.ShowModalDialog(dlgPhotos) <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Using Ttrans As Transaction = db.TransactionManager.StartTransaction()
            Dim blktbl As BlockTable = Ttrans.GetObject(db.BlockTableId, OpenMode.ForWrite, False)
            Dim BlockTableRec As BlockTableRecord = Ttrans.GetObject(blktbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite, False)
            ' Only ticked names are drawn, each looked up in airPhotos; names with an empty
            ' coordinate list are skipped.
            For Each item_ As String In dlgPhotos.CheckedListBox1.CheckedItems
                Dim airphoto As New Polyline
                Dim coords As Point3dCollection = airPhotos.Item(item_)
                ' Coordinates become lightweight polyline vertices by X and Y with zero bulge and
                ' width; Closed adds the edge back to the first vertex.
                If coords.Count > 0 Then
                    For i As Long = 0 To coords.Count - 1
                        airphoto.AddVertexAt(i, New Point2d(coords(i).X, coords(i).Y), 0, 0, 0)
                    Next
                    airphoto.Closed = True
                    BlockTableRec.AppendEntity(airphoto)
                    Ttrans.AddNewlyCreatedDBObject(airphoto, True)
                    ' Ετικέτα
                    Dim mtext As New DBText With {.TextString = Trim(item_), .Height = CDbl(My.Settings.TextHeight), .Position = coords(0)}
                    BlockTableRec.AppendEntity(mtext)
                    Ttrans.AddNewlyCreatedDBObject(mtext, True)
                End If
            Next

            Ttrans.Commit()
        End Using
    End Sub


    ''' <summary>
    ''' Reads a KML or KMZ file into the active drawing through TwKmlUtils, after passing it the
    ''' grouping, Z, text-height, text-versus-point and weight-versus-width settings.
    ''' </summary>
    <CommandMethod("TwKmlLoad")> _
    Public Sub TwKmlLoad()
        If Not CheckLicenseAndUpdate() Then
            Exit Sub
        End If
        If TwConv Is Nothing Then
            TwConv = New TwCoordConvert()
        End If
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim ans As DialogResult = opendlg.ShowDialog()
        If ans <> DialogResult.OK Then Exit Sub
        Dim kmlUtils As TwKmlUtils.TwKmlUtils = New TwKmlUtils.TwKmlUtils()
        kmlUtils.GroupObjects = My.Settings.GroupObjects
        kmlUtils.ReadZ = My.Settings.ReadZ
        kmlUtils.TextHeight = CDbl(My.Settings.TextHeight)
        kmlUtils.TextVsPoint = My.Settings.TextVsPoint
        kmlUtils.WeightVsWidth = My.Settings.WeightVsWidth
        Try
            ' Any exception from the reader becomes one message asking the user to check the file
            ' type.
            kmlUtils.kml2AcadObjects(opendlg.FileName, db)
        Catch
            ed.WriteMessage(vbLf & "Παρουσιάστηκε κάποιο πρόβλημα στην ανάγνωση του αρχείου. Ελέγξτε τον τύπο του αρχείου.")
        End Try
        ' Runs whether or not the read succeeded, so the next open starts in this file's folder.
        opendlg.InitialDirectory = System.IO.Path.GetDirectoryName(opendlg.FileName)
    End Sub

    ''' <summary>
    ''' Exports selected entities to KML/KMZ: the selection is filtered by entity type according to
    ''' the kmlOut settings, checked against the current system, and written through
    ''' SelectionSet2kml, after which the file can be opened with its associated program.
    ''' </summary>
    <CommandMethod("TwKmlSave")>
    Public Sub TwKmlSave()
        If Not CheckLicenseAndUpdate() Then
            Exit Sub
        End If
        If TwConv Is Nothing Then
            TwConv = New TwCoordConvert()
        End If
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim namedoc As String = Application.DocumentManager.MdiActiveDocument.Name
        Dim our_filter As String = ""
        Dim filterlist As TypedValue()
        ' our_filter is a comma-separated list of DXF entity names built from the enabled kmlOut
        ' settings, e.g. points and texts only give 'POINT,TEXT,MTEXT,' before the trailing comma
        ' is removed.
        If My.Settings.kmlOutCurve Then
            our_filter = "LWPOLYLINE,POLYLINE,LINE,SPLINE,ARC,CIRCLE,"
        End If
        If My.Settings.kmlOutBlock Then
            our_filter = our_filter & "INSERT,"
        End If
        If My.Settings.kmlOutPoint Then
            our_filter = our_filter & "POINT,"
        End If
        If My.Settings.kmlOutText Then
            our_filter = our_filter & "TEXT,MTEXT,"
        End If
        If our_filter <> "" Then our_filter = our_filter.Remove(our_filter.Length - 1)
        ' A single DxfCode.Start value holding a comma list matches any of the listed entity
        ' types.
        filterlist = New TypedValue(0) {New TypedValue(CInt(DxfCode.Start), our_filter)}
        Dim selfilter = New SelectionFilter(filterlist)
        Dim promptSelection As New PromptSelectionOptions
        promptSelection.MessageForAdding = vbLf & "Επιλέξτε τα αντικείμενα [Options]"
        Dim ss As PromptSelectionResult = ed.GetSelection(promptSelection, selfilter)
        ' An Error status from the selection opens the options dialog and retries; the filter
        ' built above is reused as it is, so changed export options apply from the next run of the
        ' command.
        While ss.Status = PromptStatus.Error
            TwOptions()
            ss = ed.GetSelection(promptSelection, selfilter)
        End While

        If ss.Status <> PromptStatus.OK Then
            Exit Sub
        End If
        Dim sset As SelectionSet = ss.Value
        ' Same Yes/No/Cancel loop as in TwGetAirphotosInfo, here on the whole selection.
        While CheckSSInGreece(sset) = False
            Select Case MsgBox("Τα αντικείμενα που επιλέξατε φαίνεται να μην ανήκουν στον Ελλαδικό χώρο για το τρέχον σύστημα προβολής. Μήπως Θέλετε να τροποποιήσετε το σύστημα προβολής;", vbOKCancel + vbAbortRetryIgnore + vbInformation)
                Case MsgBoxResult.Yes
                    TwSetSRS()
                Case MsgBoxResult.No
                    Exit While
                Case MsgBoxResult.Cancel
                    Exit Sub
            End Select
        End While
        ' The suggested name is the drawing name between the last '\' and the last '.', e.g.
        ' 'D:\plans\site.dwg' gives 'site'.
        savedlg.FileName = namedoc.Substring(namedoc.LastIndexOf("\") + 1, namedoc.LastIndexOf(".") - namedoc.LastIndexOf("\") - 1)
        Dim ans As DialogResult = savedlg.ShowDialog()
        If ans = DialogResult.OK Then
            ' A new TwKmlUtils gets the same settings as in TwKmlLoad.
            Dim kmlUtils As TwKmlUtils.TwKmlUtils = New TwKmlUtils.TwKmlUtils() With {.GroupObjects = My.Settings.GroupObjects, .ReadZ = My.Settings.ReadZ, .TextHeight = CDbl(My.Settings.TextHeight), .TextVsPoint = My.Settings.TextVsPoint, .WeightVsWidth = My.Settings.WeightVsWidth}
            kmlUtils.SelectionSet2kml(savedlg.FileName, sset)
            Try
                ' Opening the result goes through the shell association for .kml/.kmz; a failure
                ' there prints advice about the viewer program instead of ending the command.
                Dim answeropen As MsgBoxResult = MsgBox("Θέλετε να δείτε το αρχείο που δημιουργήθηκε;", vbYesNo + vbQuestion)
                If answeropen = MsgBoxResult.Yes Then
                    Try
                        Process.Start(savedlg.FileName)
                    Catch
                        ed.WriteMessage(vbLf & "Το άνοιγμα του αρχείου δεν μπορεί να πραγματοποιηθεί. Ελέγξτε ότι έχετε εγκαταστήσει το κατάλληλο πρόγραμμα διαχείρισης (π.χ. Google Earth) και ότι τα kml / kmz αρχεία στις επιλογές φακέλων είναι συνδεδεμένα με αυτό")
                    End Try
                End If
            Catch
                ed.WriteMessage(vbLf & "Παρουσιάστηκε κάποιο πρόβλημα στην εξαγωγή του αρχείου")
            End Try
        End If
        ' Remembers the export folder for the next run from whatever FileName the dialog holds.
        savedlg.InitialDirectory = System.IO.Path.GetDirectoryName(savedlg.FileName)
    End Sub


    ''' <summary>
    ''' Downloads georeferenced map images: settings come from frmDownloadMapSettings, and the area
    ''' is a selected lightweight polyline, a picked point or the current view, or the boundary of
    ''' the current Google Earth view, which GetMapImages or GetSingleMapImage then receives.
    ''' </summary>
    <CommandMethod("TwGetMaps")> _
    Public Sub TwGetMaps()
        If Not CheckLicenseAndUpdate() Then
            Exit Sub
        End If
        If TwConv Is Nothing Then
            TwConv = New TwCoordConvert()
        End If
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim frmMapSettings As New frmDownloadMapSettings
        frmMapSettings.ShowDialog()
        If frmMapSettings.DialogResult <> DialogResult.OK Then
            Exit Sub
        End If
        Dim thescale As Double
        ' The scale comes from the current view or from the combo text after its first two
        ' characters, e.g. '1:5000' gives 5000.
        If frmMapSettings.chkCurrentScale.Checked = True Then
            thescale = GetViewScale()
        Else
            thescale = CDbl(frmMapSettings.cmbScale.Text.Substring(2))
        End If
        ' For WMS the server URL, the layer (the Tag of the selected tree node) and the
        ' credentials come from the form's server list; for XYZ the URL and name come from
        ' currentXyzData, with the name replacing theMapType.
        Dim theMapSource As MapSource = frmMapSettings.MapSource
        Dim theImageViewer As Boolean = frmMapSettings.chkShowImage.Checked
        Dim theUniformScale As Boolean = frmMapSettings.chkUniformScale.Checked
        Dim theImageSaveGeoref As Boolean = frmMapSettings.chkImageSaveGeoref.Checked
        Dim theOriginalFileName As Boolean = frmMapSettings.chkOriginalFileName.Checked
        Dim theMapType As String = frmMapSettings.cmbWMS.Text
        Dim Wmsurl As String = ""
        Dim layerName As String = ""
        Dim wmsLayer As MyWmsLayer
        Dim twdw As New TwDownloadMaps
        If frmMapSettings.MapSource = MapSource.mpsWMS Then
            Wmsurl = frmMapSettings.WMSServersList(frmMapSettings.cmbWMS.Text).Url
            layerName = frmMapSettings.trvWMSLayers.SelectedNode.Tag
            wmsLayer = frmMapSettings.WMSServersList(frmMapSettings.cmbWMS.Text)
            wmsLayer.LayerName = layerName
            twdw.WmsUserName = wmsLayer.UserName
            twdw.WmsPassword = wmsLayer.Password
            twdw.WmsAdditional = wmsLayer.AdditionalData
        ElseIf frmMapSettings.MapSource = MapSource.XYZ Then
            Wmsurl = frmMapSettings.currentXyzData.URL
            theMapType = frmMapSettings.currentXyzData.Name
        End If
        Dim UseCustomMetFile As Boolean


        ' Any non-empty customMetFile setting turns UseCustomMetFile on for the download calls.
        If My.Settings.customMetFile <> "" Then
            UseCustomMetFile = True
        End If
        ' Polygon branch: the first transaction only reads the entity and runs the system check,
        ' then aborts; a second one reads it again for the download.
        If frmMapSettings.SelectPoly Then
            Dim polylineSel As PromptEntityResult = ed.GetEntity(vbLf & "Επιλέξτε την polyline")
            If polylineSel.Status <> PromptStatus.OK Then
                Exit Sub
            End If
            Dim thePoly As Polyline
            Dim Errors As Boolean
            Using Ttrans As Transaction = db.TransactionManager.StartTransaction()
                ' ObjectClass.Name must be exactly AcDbPolyline, the lightweight polyline class;
                ' old-style 2D and 3D polylines are rejected with a message.
                If polylineSel.ObjectId.ObjectClass.Name <> "AcDbPolyline" Then
                    ed.WriteMessage(vbLf & "Το αντικείμενο που επιλέξατε δεν είναι polyline")
                    Ttrans.Abort()
                    Exit Sub
                End If
                thePoly = polylineSel.ObjectId.GetObject(OpenMode.ForRead)
                While CheckPolyInGreece(thePoly) = False
                    Select Case MsgBox("Η περιοχή που επιλέξατε φαίνεται να μην ανήκει στον Ελλαδικό χώρο για το τρέχον σύστημα προβολής. Μήπως Θέλετε να τροποποιήσετε το σύστημα προβολής;", vbOKCancel + vbAbortRetryIgnore + vbInformation)
                        Case MsgBoxResult.Yes
                            TwSetSRS()
                        Case MsgBoxResult.No
                            Exit While
                        Case MsgBoxResult.Cancel
                            Exit Sub
                    End Select
                End While
                Ttrans.Abort()
            End Using
            Dim thePolyMaps As Polyline
            Errors = False
            Using Ttrans As Transaction = db.TransactionManager.StartTransaction()
                thePolyMaps = polylineSel.ObjectId.GetObject(OpenMode.ForRead)
                ' The polygon's area may not exceed the square of the scale, e.g. 25,000,000
                ' square units at 1:5000.
                If thePolyMaps.Area > thescale * thescale And Not Errors Then
                    ed.WriteMessage(vbLf & "Η περιοχή που έχετε επιλέξει έχει μεγαλύτερο μέγεθος από το μέγιστο επιτρεπόμενο για αυτήν την κλίμακα λήψης εικόνων.")
                ElseIf frmMapSettings.TabControl1.SelectedIndex = 0 Then
                    'Κατέβασμα χάρτη που περικλείεται μέσα στην πολυγωνική γραμμή
                    twdw.GetMapImages(Application.DocumentManager.MdiActiveDocument, thePolyMaps, thescale, frmMapSettings.ImagePath, frmMapSettings.ImagePrefix, theOriginalFileName, theMapSource, theImageViewer, theUniformScale, UseCustomMetFile, My.Settings.getImageOverlap, theImageSaveGeoref, theMapType, Wmsurl, layerName, -1)
                ElseIf frmMapSettings.TabControl1.SelectedIndex = 1 Then

                    ' Tab 0 passes map type, URL and layer; tab 1 passes empty strings for all
                    ' three; any other tab passes an empty map type, the URL, and theMapType in
                    ' the layer position.
                    twdw.GetMapImages(Application.DocumentManager.MdiActiveDocument, thePolyMaps, thescale, frmMapSettings.ImagePath, frmMapSettings.ImagePrefix, theOriginalFileName, theMapSource, theImageViewer, theUniformScale, UseCustomMetFile, My.Settings.getImageOverlap, theImageSaveGeoref, "", "", "", -1)
                Else
                    twdw.GetMapImages(Application.DocumentManager.MdiActiveDocument, thePolyMaps, thescale, frmMapSettings.ImagePath, frmMapSettings.ImagePrefix, theOriginalFileName, theMapSource, theImageViewer, theUniformScale, UseCustomMetFile, My.Settings.getImageOverlap, theImageSaveGeoref, "", Wmsurl, theMapType, -1)
                End If

                Ttrans.Commit()
            End Using
        ElseIf frmMapSettings.SelectPoint Then
            ' CurrentView sends Nothing instead of a point together with the CurrentView flag, and
            ' no point is prompted for.
            If frmMapSettings.CurrentView Then
                twdw.GetSingleMapImage(Application.DocumentManager.MdiActiveDocument, Nothing, thescale, frmMapSettings.ImagePath, frmMapSettings.ImagePrefix, theOriginalFileName, theMapSource, theImageViewer, theUniformScale, UseCustomMetFile, theImageSaveGeoref, "", "", "", frmMapSettings.CurrentView)
            Else
                Dim ptr As PromptPointResult = ed.GetPoint(vbLf & "Επιλέξτε το σημείο")
                If ptr.Status <> PromptStatus.OK Then
                    Exit Sub

                End If
                Dim thePoint As Point3d = ptr.Value
                While CheckPointInGreece(New TwPoint(thePoint), TwEPSG) = False
                    Select Case MsgBox("Το σημείο που επιλέξατε φαίνεται να μην ανήκει στον Ελλαδικό χώρο για το τρέχον σύστημα προβολής. Μήπως Θέλετε να τροποποιήσετε το σύστημα προβολής;", vbOKCancel + vbAbortRetryIgnore + vbInformation)
                        Case MsgBoxResult.Yes
                            TwSetSRS()
                        Case MsgBoxResult.No
                            Exit While
                        Case MsgBoxResult.Cancel
                            Exit Sub
                    End Select
                End While


                'Κατέβασμα χάρτης στο οποίο περικλείεται το σημείο
                System.Net.ServicePointManager.SecurityProtocol = CType(12288 Or 3072, System.Net.SecurityProtocolType)

                ' The security-protocol flags set just above are process-wide, so they also hold
                ' for later web requests of other commands. The tab choice routes the same three
                ' string arguments as in the polygon branch.
                If frmMapSettings.TabControl1.SelectedIndex = 0 Then
                    twdw.GetSingleMapImage(Application.DocumentManager.MdiActiveDocument, ptr.Value, thescale, frmMapSettings.ImagePath, frmMapSettings.ImagePrefix, theOriginalFileName, theMapSource, theImageViewer, theUniformScale, UseCustomMetFile, theImageSaveGeoref, theMapType, Wmsurl, layerName, False)
                ElseIf frmMapSettings.TabControl1.SelectedIndex = 1 Then
                    twdw.GetSingleMapImage(Application.DocumentManager.MdiActiveDocument, ptr.Value, thescale, frmMapSettings.ImagePath, frmMapSettings.ImagePrefix, theOriginalFileName, theMapSource, theImageViewer, theUniformScale, UseCustomMetFile, theImageSaveGeoref, "", "", "", False)
                Else
                    twdw.GetSingleMapImage(Application.DocumentManager.MdiActiveDocument, ptr.Value, thescale, frmMapSettings.ImagePath, frmMapSettings.ImagePrefix, theOriginalFileName, theMapSource, theImageViewer, theUniformScale, UseCustomMetFile, theImageSaveGeoref, "", Wmsurl, theMapType, False)
                End If
            End If
        ElseIf frmMapSettings.SelectGE Then
            Dim tgogleEarth As TwDownloadGoogleEarth
            tgogleEarth = New TwDownloadGoogleEarth
            ' IsValid gates the branch; when it is False nothing happens and no message is shown.
            If tgogleEarth.IsValid = True Then
                Dim pl As Polyline = tgogleEarth.GetMapBoundary
                ' Same area limit as the polygon branch, applied to the boundary read from Google
                ' Earth.
                If pl.Area > thescale * thescale Then
                    ed.WriteMessage(vbLf & "Η περιοχή που έχετε επιλέξει έχει μεγαλύτερο μέγεθος από το μέγιστο επιτρεπόμενο για αυτήν την κλίμακα λήψης εικόνων.")
                Else
                    If frmMapSettings.TabControl1.SelectedIndex = 0 Then
                        twdw.GetMapImages(Application.DocumentManager.MdiActiveDocument, pl, thescale, frmMapSettings.ImagePath, frmMapSettings.ImagePrefix, theOriginalFileName, theMapSource, theImageViewer, theUniformScale, UseCustomMetFile, My.Settings.getImageOverlap, theImageSaveGeoref, theMapType, Wmsurl, layerName, -1)
                    Else
                        twdw.GetMapImages(Application.DocumentManager.MdiActiveDocument, pl, thescale, frmMapSettings.ImagePath, frmMapSettings.ImagePrefix, theOriginalFileName, theMapSource, theImageViewer, theUniformScale, UseCustomMetFile, My.Settings.getImageOverlap, theImageSaveGeoref, "", "", "", -1)
                    End If

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets the user choose the drawing's coordinate system in frmSetSRS; other commands call this
    ''' from their system-check loops and then re-check.
    ''' </summary>
    <CommandMethod("TwSetSRS")> _
    Public Sub TwSetSRS()
        If Not CheckLicenseAndUpdate() Then
            Exit Sub
        End If
        If TwConv Is Nothing Then
            TwConv = New TwCoordConvert()
        End If
        Dim sfrm As frmSetSRS = New frmSetSRS
        Application.ShowModalDialog(sfrm)
        ' Refreshes the palette's source-system label and re-solves its coordinates for the new
        ' system.
        If Not TwCtlPointInfo Is Nothing Then
            'Αλλαγή του source SRS στο Palette
            TwCtlPointInfo.lblSourceSRS.Text = TwConv.SRSName(TwEPSG)
            TwCtlPointInfo.Solve()
        End If
    End Sub
    ''' <summary>
    ''' Reprojects the selection from TwEPSG to TwToEPSG, chosen in frmTransformSRS: point by point
    ''' where a type-specific branch exists, through an affine fit of converted extent corners
    ''' otherwise, with optional rubber-sheeting of raster images; afterwards the drawing's system
    ''' becomes TwToEPSG and is saved to settings.
    ''' </summary>
    <CommandMethod("TwTransformSRS")> _
    Public Sub TwTransformSRS()
        If Not CheckLicenseAndUpdate() Then Exit Sub
        If TwConv Is Nothing Then
            TwConv = New TwCoordConvert()
        End If

        Dim sTfrm As frmTransformSRS = New frmTransformSRS()
        If Application.ShowModalDialog(sTfrm) <> DialogResult.OK Then
            Exit Sub
        End If

        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        ed.WriteMessage(vbLf & "Επιλέξτε τα αντικείμενα:")
        Dim ps As PromptSelectionResult = ed.GetSelection()
        If ps.Status <> PromptStatus.OK Then
            Exit Sub
        End If
        Dim ss As SelectionSet = ps.Value
        If Not CheckSSExtents(ss) Then
            If MsgBox("Το σχέδιο περιέχει Text Styles από τα οποία λείπουν τα αντίστοιχα Fonts και δεν έχει πραγματοποιηθεί η υποκατάστασή τους. Ο μετασχηματισμός δεν μπορει να πραγματοποιηθεί για τα αντικείμενα τα οποία περιέχουν Κείμενα (Texts) χωρίς Fonts. Είστε σίγουροι ότι θέλετε να συνεχίσετε;", vbOKCancel + vbQuestion) = MsgBoxResult.Cancel Then
                Exit Sub
            End If
        ElseIf Not CheckSSInGreece(ss) Then
            If MsgBox("Τα αντικείμενα που επιλέξατε φαίνεται να μην ανήκουν στον Ελλαδικό χώρο για το σύστημα προβολής προέλευσης που επιλέξατε." & vbCrLf & "Μπορείτε να τροποποιήσετε το σύστημα προβολής πατώντας Cancel και ξανατρέχοντας την εντολή. " + _
                    "Αν θέλετε να συνεχίσετε πατήστε το ΟΚ", vbOKCancel + vbInformation) = MsgBoxResult.Cancel Then
                Exit Sub
            End If
        End If
        ' mutimat is the affine matrix for entities without a point-wise branch.
        Dim mutimat As Matrix3d
        Using Ttrans As Transaction = db.TransactionManager.StartTransaction()
            Dim blktbl As BlockTable = Ttrans.GetObject(db.BlockTableId, OpenMode.ForRead)
            Dim BlockTableRec As BlockTableRecord = Ttrans.GetObject(blktbl(BlockTableRecord.ModelSpace), OpenMode.ForWrite)
            Dim lyrtbl As LayerTable = Ttrans.GetObject(db.LayerTableId, OpenMode.ForRead)
            Dim errors As Long
            Dim ent_id As ObjectId
            ' Same copy or in-place, locked-layer and per-type rules as TwRubberSheet, with
            ' TwConv.TransformTo in place of the polynomial.
            For Each obj As ObjectId In ss.GetObjectIds
                Dim pEntity As Entity = obj.GetObject(OpenMode.ForRead)
                Dim add_entity As Boolean = True
                If My.Settings.TransformCopy Then
                    pEntity = pEntity.Clone
                End If
                ent_id = pEntity.LayerId
                If Not CType(ent_id.GetObject(OpenMode.ForRead), LayerTableRecord).IsLocked Then
                    If Not My.Settings.TransformCopy Then
                        pEntity.UpgradeOpen()
                    End If
                    If TypeName(pEntity) = "Line" Then
                        With DirectCast(pEntity, Line)
                            .StartPoint = TwConv.TransformTo(New TwPoint(.StartPoint), TwEPSG, TwToEPSG).ToPoint3d
                            .EndPoint = TwConv.TransformTo(New TwPoint(.EndPoint), TwEPSG, TwToEPSG).ToPoint3d
                        End With
                    ElseIf TypeName(pEntity) = "DBPoint" Then
                        With DirectCast(pEntity, DBPoint)
                            .Position = TwConv.TransformTo(New TwPoint(.Position), TwEPSG, TwToEPSG).ToPoint3d
                        End With
                    ElseIf TypeName(pEntity) = "Polyline3d" Then
                        Dim poly3d As Polyline3d = DirectCast(pEntity, Polyline3d)
                        Dim poly_vetex As ObjectId
                        For Each poly_vetex In poly3d
                            Dim pvertex As PolylineVertex3d = poly_vetex.GetObject(OpenMode.ForWrite)
                            Dim current_posit As Point3d = pvertex.Position
                            current_posit = TwConv.TransformTo(New TwPoint(current_posit), TwEPSG, TwToEPSG).ToPoint3d
                            pvertex.Position = current_posit
                        Next
                    ElseIf TypeName(pEntity) = "Polyline2d" Then
                        Dim poly2d As Polyline2d = DirectCast(pEntity, Polyline2d)
                        Dim poly_vetex As ObjectId
                        For Each poly_vetex In poly2d
                            Dim pvertex As Vertex2d = Ttrans.GetObject(poly_vetex, OpenMode.ForWrite)
                            Dim current_posit As Point3d = pvertex.Position
                            current_posit = TwConv.TransformTo(New TwPoint(current_posit), TwEPSG, TwToEPSG).ToPoint3d
                            pvertex.Position = current_posit
                        Next
                    ElseIf TypeName(pEntity) = "Polyline" Then
                        With DirectCast(pEntity, Polyline)
                            For index As Long = 0 To .NumberOfVertices - 1
                                .SetPointAt(index, TwConv.TransformTo(New TwPoint(.GetPoint3dAt(index)), TwEPSG, TwToEPSG).ToPoint2d)
                            Next
                        End With
                    ElseIf My.Settings.TransformTextInspoint And TypeName(pEntity) = "DBText" Then
                        With DirectCast(pEntity, DBText)
                            Dim curpos As Point3d = .Position
                            curpos = TwConv.TransformTo(New TwPoint(curpos), TwEPSG, TwToEPSG).ToPoint3d
                            Dim thevector As Vector3d = New Vector3d(curpos.X - .Position.X, curpos.Y - .Position.Y, 0)
                            pEntity.TransformBy(Matrix3d.Displacement(thevector))
                        End With
                    ElseIf My.Settings.TransformTextInspoint And TypeName(pEntity) = "MText" Then
                        With DirectCast(pEntity, MText)
                            Dim curpos As Point3d = .Location
                            curpos = TwConv.TransformTo(New TwPoint(curpos), TwEPSG, TwToEPSG).ToPoint3d
                            Dim thevector As Vector3d = New Vector3d(curpos.X - .Location.X, curpos.Y - .Location.Y, 0)
                            pEntity.TransformBy(Matrix3d.Displacement(thevector))
                        End With
                    ElseIf My.Settings.TransformBlockInspoint And TypeName(pEntity) = "BlockReference" Then
                        With DirectCast(pEntity, BlockReference)
                            .Position = TwConv.TransformTo(New TwPoint(.Position), TwEPSG, TwToEPSG).ToPoint3d
                        End With
                    Else
                        Try
                            With pEntity
                                ' Four extent corners are converted here: the triangle fixes the
                                ' affine matrix, and the fourth, top-right corner padded by toler
                                ' completes four point pairs for the raster rubber-sheet.
                                Dim OldMin As New TwPoint(.GeometricExtents.MinPoint)
                                Dim OldMin_X As New TwPoint(.GeometricExtents.MinPoint.X, .GeometricExtents.MaxPoint.Y + toler)
                                Dim OldMin_Y As New TwPoint(.GeometricExtents.MaxPoint.X + toler, .GeometricExtents.MinPoint.Y)
                                Dim OldMin_XY As New TwPoint(.GeometricExtents.MaxPoint.X + toler, .GeometricExtents.MaxPoint.Y + toler)
                                Dim OldMin_copy As TwPoint = OldMin.Copy
                                Dim OldTris() As TwPoint = {OldMin, OldMin_X, OldMin_Y}
                                Dim OldMins() As TwPoint = {OldMin, OldMin_X, OldMin_Y, OldMin_XY}
                                Dim Ldx, Rdx, Tdx, Bdx As Double
                                Dim Rot As Double
                                Rdx = OldMin.Distance(OldMin_X)
                                Ldx = OldMin.Distance(OldMin_Y)
                                Rot = OldMin.Azimouth(OldMin_Y)
                                OldMin = TwConv.TransformTo(OldMin, TwEPSG, TwToEPSG)
                                OldMin_X = TwConv.TransformTo(OldMin_X, TwEPSG, TwToEPSG)
                                OldMin_Y = TwConv.TransformTo(OldMin_Y, TwEPSG, TwToEPSG)
                                OldMin_XY = TwConv.TransformTo(OldMin_XY, TwEPSG, TwToEPSG)
                                Bdx = OldMin.Distance(OldMin_X)
                                Tdx = OldMin.Distance(OldMin_Y)
                                Dim newRot As Double = OldMin.Azimouth(OldMin_Y)
                                Dim NewTris() As TwPoint = {OldMin, OldMin_X, OldMin_Y}
                                Dim NewMins() As TwPoint = {OldMin, OldMin_X, OldMin_Y, OldMin_XY}
                                Dim affine2 As GeneralMatrix = Affine(OldTris, NewTris)
                                Try
                                    ' RasterImage has no specific branch above, so images arrive
                                    ' here; with ImageRubberSheet on they are resampled to a new
                                    ' file, otherwise they get the affine matrix like any other
                                    ' entity.
                                    If TypeName(pEntity) = "RasterImage" And My.Settings.ImageRubberSheet Then
                                        Dim img As RasterImage = pEntity
                                        Dim ext As String = System.IO.Path.GetExtension(img.Path).ToLower()
                                        Dim fname As String = System.IO.Path.GetFileNameWithoutExtension(img.Path)
                                        Dim fdlg As SaveFileDialog = New SaveFileDialog() With {.Filter = "Αρχεία jpg|*.jpg|Αρχεία tif|*.tif|Αρχεία png|*.png|Αρχεία bmp|*.bmp|Όλα τα αρχεία εικόνων|*.jpg;*.tif;*.png;*.bmp", .Title = "Επιλέξτε το όνομα της νέας εικόνας που θα προκύψει από τον μετασχηματισμό", .FileName = fname & "_rubbersheet"}
                                        If ext = ".bmp" Then
                                            fdlg.FilterIndex = 4
                                        ElseIf ext = ".tif" Then
                                            fdlg.FilterIndex = 2
                                        ElseIf ext = ".png" Then
                                            fdlg.FilterIndex = 3
                                        ElseIf ext = ".jpg" Then
                                            fdlg.FilterIndex = 1
                                        End If
                                        Dim oTransform As TwImageUtils = New TwImageUtils()
                                        ' The polynomial is fitted from the four old/new corner
                                        ' pairs, with TwEPSG as its system argument.
                                        Dim pTransform As TwPolynomialTransform = New TwPolynomialTransform(OldMins, NewMins, TwEPSG)
                                        If fdlg.ShowDialog() = DialogResult.OK Then
                                            ' On success the original image is reopened by
                                            ' ObjectId and erased; any other result keeps a copy
                                            ' out of the drawing.
                                            Dim res As TwImageProcessResult = oTransform.PolynomialTransform(img, fdlg.FileName, InterpolationMethod.NearestNeighbor, pTransform)
                                            If res.Status = ImageProcessResultEnum.ResultOk Then
                                                img = obj.GetObject(OpenMode.ForWrite)
                                                img.Erase(True)
                                            Else
                                                add_entity = False
                                            End If
                                        End If
                                    Else
                                        mutimat = New Matrix3d({affine2.GetElement(0, 0), affine2.GetElement(1, 0), 0, affine2.GetElement(2, 0), affine2.GetElement(0, 1), affine2.GetElement(1, 1), 0, affine2.GetElement(2, 1), 0, 0, 1.0, 0, 0, 0, 0, 1.0})
                                        .TransformBy(mutimat)
                                    End If
                                Catch
                                    ' Same rotate, scale and move fallback as in TwRubberSheet,
                                    ' pivoting on the original minimum corner.
                                    Dim plmat As Matrix3d = Matrix3d.Rotation(-(newRot - Rot), New Vector3d(0, 0, 1), OldMin_copy.ToPoint3d)
                                    .TransformBy(plmat)
                                    plmat = Matrix3d.Scaling((Bdx / Rdx + Tdx / Ldx) / 2, OldMin_copy.ToPoint3d)
                                    .TransformBy(plmat)
                                    plmat = Matrix3d.Displacement(New Vector3d(OldMin.X - OldMin_copy.X, OldMin.Y - OldMin_copy.Y, 0))
                                    .TransformBy(plmat)
                                End Try
                            End With

                        Catch Ex As Teigha.Runtime.Exception
                            errors += 1
                            add_entity = False
                        End Try
                    End If
                Else
                    errors += 1
                    add_entity = False
                End If
                ' Copies are appended or disposed, and raster copies re-associated, exactly as in
                ' TwRubberSheet.
                If My.Settings.TransformCopy And add_entity Then
                    BlockTableRec.AppendEntity(pEntity)
                    Ttrans.AddNewlyCreatedDBObject(pEntity, True)
                    If TypeName(pEntity) = "RasterImage" Then
                        Dim img As RasterImage = pEntity
                        ent_id = img.ImageDefId
                        img.AssociateRasterDef(ent_id.GetObject(OpenMode.ForWrite))
                    End If
                ElseIf My.Settings.TransformCopy Then
                    pEntity.Dispose()
                End If
            Next
            Ttrans.Commit()
            Dim Message As String = "Ο μετασχηματισμός ολοκληρώθηκε. " & vbCrLf & (ss.Count - errors).ToString & " αντικείμενα μετασχηματίστηκαν επιτυχώς."
            If errors > 0 Then
                Message = Message & vbCrLf & errors.ToString & " αντικείμενα δε μετασχηματίστηκαν."
            End If
            ed.WriteMessage(vbLf & Message)
            ' Only after the commit does the drawing's system become the target; saving it to
            ' settings makes later sessions start with it.
            TwEPSG = TwToEPSG
            My.Settings.EPSG = TwEPSG
            My.Settings.Save()
        End Using
        ' The palette is reset for the same reason as in TwRubberSheet.
        If Not TwCtlPointInfo Is Nothing Then
            'Αλλαγή του source SRS στο Palette
            TwCtlPointInfo.lblSourceSRS.Text = TwConv.SRSName(TwEPSG)
            TwCtlPointInfo.txtSourceX.Text = ""
            TwCtlPointInfo.txtSourceY.Text = ""
            TwCtlPointInfo.GroupBox4.Enabled = False
            TwCtlPointInfo.GroupBox1.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Centres the view on the location held in a web map URL, taken from the clipboard or, if that
    ''' does not parse, from a prompt, and marks it with a cross.
    ''' </summary>
    <CommandMethod("TwGetMapPos")> _
    Public Sub TwGetMapPos()
        If Not CheckLicenseAndUpdate() Then
            Exit Sub
        End If
        If TwConv Is Nothing Then
            TwConv = New TwCoordConvert()
        End If
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim urlstring As String = Clipboard.GetText()
        Dim thePoint As New TwPoint
        Dim zZoom As Integer
        Try
            ' GetUrlPointAndZoom fills thePoint and zZoom by reference; an exception means the
            ' clipboard did not hold a usable URL.
            GetUrlPointAndZoom(urlstring, thePoint, zZoom)
        Catch
            Dim promptString As New PromptStringOptions(vbLf & "Επικολήστε (paste) το URL του χάρτη στη θέση του οποίου θέλετε να μεταβείτε")
            Dim sres As PromptResult = ed.GetString(promptString)
            If sres.Status = PromptStatus.OK Then
                urlstring = sres.StringResult
            Else
                Exit Sub
            End If
            Try
                GetUrlPointAndZoom(urlstring, thePoint, zZoom)
            Catch
                ed.WriteMessage(vbLf & "Η σύνταξη του URL που χρησιμοποιήσατε δεν αναγνωρίζεται")
                Exit Sub
            End Try
        End Try
        ' The URL point is treated as EPSG 4326 and converted to the drawing's system.
        thePoint = TwConv.TransformTo(thePoint, 4326, TwEPSG)
        'Αν η ανάλυση δεν έχει οριστεί από το URL
        If zZoom = 0 Then
            zZoom = 15
        End If
        Dim t_view As ViewTableRecord = New ViewTableRecord
        ' The view size halves with each zoom step: 160120694 / 2^zoom, so zoom 15 gives about
        ' 4886.5 units and zoom 16 about 2443.3; width and height are equal.
        Dim scale As Double = 160120694 / (2 ^ zZoom)
        t_view.CenterPoint = thePoint.ToPoint2d
        t_view.Width = scale
        t_view.Height = scale
        Application.DocumentManager.MdiActiveDocument.Editor.SetCurrentView(t_view)
        'Ζωγραφίζουμε σταυρό
        Dim newpos As New TwPoint
        Dim newpos2 As New TwPoint
        ' The first GrDraw draws the vertical arm, from scale/15 below to scale/15 above the
        ' point.
        newpos.X = thePoint.X : newpos.Y = thePoint.Y - scale / 15 : newpos2.X = thePoint.X : newpos2.Y = thePoint.Y + scale / 15
        GrDraw(newpos.Coordinates, newpos2.Coordinates, 2, 0)
        newpos.X = thePoint.X - scale / 15 : newpos.Y = thePoint.Y : newpos2.X = thePoint.X + scale / 15 : newpos2.Y = thePoint.Y
        ' The second GrDraw gets the segment running from scale / 15 left of the point to scale / 15
        ' right of it, about 325.8 units each side at zoom 15.
        GrDraw(newpos.Coordinates, newpos2.Coordinates, 2, 0)
        ' X is printed with three decimals and Y with default formatting.
        ed.WriteMessage(vbLf & "Η μετάβαση στο σημείο με συντεταγμένες " & thePoint.X.ToString("#0.000") & "," & thePoint.Y.ToString & " στο τρέχον σύστημα προβολής ολοκληρώθηκε")
    End Sub


    ''' <summary>
    ''' Opens Bing Maps in the browser at the picked point, using the view's zoom and a stored map
    ''' style that the user can change with a keyword.
    ''' </summary>
    <CommandMethod("TwSetBMPoint")> _
   Public Sub TwSetBMPoint()
        If Not CheckLicenseAndUpdate() Then
            Exit Sub
        End If
        If TwConv Is Nothing Then
            TwConv = New TwCoordConvert()
        End If
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        ' The keywords are Map, Hybrid, Satellite and Bird, and the stored BingStyle is shown in
        ' the prompt.
        Dim point_options As PromptPointOptions = New PromptPointOptions(vbLf & "Επιλέξτε το σημείο ή τη μορφή του χάρτη Bing Maps <" & My.Settings.BingStyle & ">" & " [Map/Hybrid/Satellite/Bird's eye]", "Map Hybrid Satellite Bird")
        Dim ptr As PromptPointResult = ed.GetPoint(point_options)
        ' A keyword stores the new style and asks for the point again with a plain prompt.
        If ptr.Status = PromptStatus.Keyword Then
            My.Settings.BingStyle = ptr.StringResult
            ptr = ed.GetPoint(vbLf & "Επιλέξτε το σημείο:")
        End If
        If ptr.Status <> PromptStatus.OK Then
            Exit Sub
        End If
        Dim thePoint As Point3d = ptr.Value
        Dim bspt As TwPoint = New TwPoint(thePoint)
        ' GetViewZoom supplies the zoom level sent as lvl.
        Dim scale As Long = GetViewZoom()
        While CheckPointInGreece(bspt, TwEPSG) = False
            Select Case MsgBox("Το σημείο που επιλέξατε φαίνεται να μην ανήκει στον Ελλαδικό χώρο για το τρέχον σύστημα προβολής. Μήπως Θέλετε να τροποποιήσετε το σύστημα προβολής;", vbOKCancel + vbAbortRetryIgnore + vbInformation)
                Case MsgBoxResult.Yes
                    TwSetSRS()
                Case MsgBoxResult.No
                    Exit While
                Case MsgBoxResult.Cancel
                    Exit Sub
            End Select
        End While
        ' Converted to EPSG 4326; the URL writes Y as latitude before X as longitude.
        bspt = TwConv.TransformTo(bspt, TwEPSG, 4326)
        Dim maptype As String
        ' Each stored style maps to the one-letter style code used in the URL.
        Select Case My.Settings.BingStyle
            Case "Satellite"
                maptype = "a"
            Case "Map"
                maptype = "r"
            Case "Hybrid"
                maptype = "h"
            Case "Bird"
                maptype = "o"

        End Select
        ' SetPin adds an rtp position at the same coordinates.
        If My.Settings.SetPin Then
            Process.Start("http://maps.bing.com/?cp=" & bspt.Y.ToString(provider) & "~" & bspt.X.ToString(provider) & "&lvl=" & scale & "&style=" & maptype & "&rtp=pos." & bspt.Y.ToString(provider) & "_" & bspt.X.ToString(provider))
        Else
            Process.Start("http://maps.bing.com/?cp=" & bspt.Y.ToString(provider) & "~" & bspt.X.ToString(provider) & "&lvl=" & scale & "&style=" & maptype)
        End If
        ' Saving settings keeps a style changed by keyword for later runs.
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Opens a web planning map at the picked point converted to EPSG 4326, with the view zoom
    ''' capped at 19.
    ''' </summary>
    <CommandMethod("TwSetPoleoPoint")>
    Public Sub TwSetPoleoPoint()
        If Not CheckLicenseAndUpdate() Then
            Exit Sub
        End If
        If TwConv Is Nothing Then
            TwConv = New TwCoordConvert()
        End If
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim point_options As PromptPointOptions = New PromptPointOptions(vbLf & "Επιλέξτε σημείο")
        Dim ptr As PromptPointResult = ed.GetPoint(point_options)
        If ptr.Status <> PromptStatus.OK Then
            Exit Sub
        End If
        Dim point3d As Point3d = ptr.Value
        Dim TPnt As TwPoint = New TwPoint(point3d)
        Dim zoom As Long = GetViewZoom()
        While CheckPointInGreece(TPnt, TwEPSG) = False
            Select Case MsgBox("Το σημείο που επιλέξατε φαίνεται να μην ανήκει στον Ελλαδικό χώρο για το τρέχον σύστημα προβολής. Μήπως Θέλετε να τροποποιήσετε το σύστημα προβολής;", vbOKCancel + vbAbortRetryIgnore + vbInformation)
                Case MsgBoxResult.Yes
                    TwSetSRS()
                Case MsgBoxResult.No
                    Exit While
                Case MsgBoxResult.Cancel
                    Exit Sub
            End Select
        End While
        If zoom > 19 Then zoom = 19
        TPnt = TwConv.TransformTo(TPnt, TwEPSG, 4326)
        ' The path carries X, then Y, then the zoom.
        Dim url As String = $"http://gis.epoleodomia.gov.gr/v11/#/{TPnt.X}/{TPnt.Y}/{zoom}"
        Process.Start(url)
    End Sub

    ''' <summary>
    ''' Opens Google Maps at the picked point with a stored style (Map, Satellite, Terrain) and the
    ''' view zoom.
    ''' </summary>
    <CommandMethod("TwSetGMPoint")> _
   Public Sub TwSetGMPoint()
        If Not CheckLicenseAndUpdate() Then
            Exit Sub
        End If
        If TwConv Is Nothing Then
            TwConv = New TwCoordConvert()
        End If
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim point_options As PromptPointOptions = New PromptPointOptions(vbLf & "Επιλέξτε το σημείο ή τη μορφή του χάρτη Google Maps <" & My.Settings.GoogleStyle & ">" & " [Map/Satellite/Terrain]", "Map Satellite Terrain")
        Dim ptr As PromptPointResult = ed.GetPoint(point_options)
        If ptr.Status = PromptStatus.Keyword Then
            My.Settings.GoogleStyle = ptr.StringResult
            ptr = ed.GetPoint(vbLf & "Επιλέξτε το σημείο:")
        End If
        If ptr.Status <> PromptStatus.OK Then Exit Sub


        Dim thePoint As Point3d = ptr.Value
        Dim bspt As TwPoint = New TwPoint(thePoint)
        Dim scale As Long = GetViewZoom()
        While CheckPointInGreece(bspt, TwEPSG) = False
            Select Case MsgBox("Το σημείο που επιλέξατε φαίνεται να μην ανήκει στον Ελλαδικό χώρο για το τρέχον σύστημα προβολής. Μήπως Θέλετε να τροποποιήσετε το σύστημα προβολής;", vbOKCancel + vbAbortRetryIgnore + vbInformation)
                Case MsgBoxResult.Yes
                    TwSetSRS()
                Case MsgBoxResult.No
                    Exit While
                Case MsgBoxResult.Cancel
                    Exit Sub
            End Select
        End While

        ' Terrain is capped at zoom 15; the other styles use the view zoom as it is.
        If scale > 15 And My.Settings.GoogleStyle = "Terrain" Then scale = 15
        bspt = TwConv.TransformTo(bspt, TwEPSG, 4326)
        Dim maptype As String
        ' Style codes: Map gives m, Satellite h, Terrain p.
        Select Case My.Settings.GoogleStyle
            Case "Map"
                maptype = "m"
            Case "Satellite"
                maptype = "h"
            Case "Terrain"
                maptype = "p"
        End Select
        ' With SetPin the point is sent as a query (q) instead of a centre (ll).
        If My.Settings.SetPin Then
            Process.Start("http://maps.google.com/?q=" & bspt.Y.ToString(provider) & "," & bspt.X.ToString(provider) & "&t=" & maptype & "&z=" & scale)
        Else
            Process.Start("http://maps.google.com/?ll=" & bspt.Y.ToString(provider) & "," & bspt.X.ToString(provider) & "&t=" & maptype & "&z=" & scale)
        End If
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Opens Yahoo Maps at the picked point with a stored style and the view zoom.
    ''' </summary>
    <CommandMethod("TwSetYMPoint")> _
  Public Sub TwSetYMPoint()
        If Not CheckLicenseAndUpdate() Then
            Exit Sub
        End If
        If TwConv Is Nothing Then
            TwConv = New TwCoordConvert()
        End If
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim point_options As PromptPointOptions = New PromptPointOptions(vbLf & "Επιλέξτε το σημείο ή τη μορφή του χάρτη Yahoo Maps <" & My.Settings.YahooStyle & ">" & " [Map/Hybrid/Satellite]", "Map Hybrid Satellite")

        Dim ptr As PromptPointResult = ed.GetPoint(point_options)
        If ptr.Status = PromptStatus.Keyword Then
            My.Settings.YahooStyle = ptr.StringResult
            ptr = ed.GetPoint(vbLf & "Επιλέξτε το σημείο:")
        End If
        If ptr.Status <> PromptStatus.OK Then
            Exit Sub
        End If
        Dim thePoint As Point3d = ptr.Value
        Dim bspt As TwPoint = New TwPoint(thePoint)
        Dim scale As Long = GetViewZoom()
        While CheckPointInGreece(bspt, TwEPSG) = False
            Select Case MsgBox("Το σημείο που επιλέξατε φαίνεται να μην ανήκει στον Ελλαδικό χώρο για το τρέχον σύστημα προβολής. Μήπως Θέλετε να τροποποιήσετε το σύστημα προβολής;", vbOKCancel + vbAbortRetryIgnore + vbInformation)
                Case MsgBoxResult.Yes
                    TwSetSRS()
                Case MsgBoxResult.No
                    Exit While
                Case MsgBoxResult.Cancel
                    Exit Sub
            End Select
        End While

        bspt = TwConv.TransformTo(bspt, TwEPSG, 4326)
        ' The map type is the style's first letter in lower case, e.g. 'Hybrid' gives 'h'.
        Dim mapType As String = My.Settings.YahooStyle.Substring(0, 1).ToLower
        ' Zoom is capped at 20.
        If scale > 20 Then scale = 20
        Process.Start("http://maps.yahoo.com/#lat=" & bspt.Y.ToString(provider) & "&lon=" & bspt.X.ToString(provider) & "&zoom=" & scale & "&mvt=" & mapType & "&trf=0")
        My.Settings.Save()
    End Sub
    ''' <summary>
    ''' Opens Wikimapia at the picked point with the view zoom; the remaining URL parameters are
    ''' fixed.
    ''' </summary>
    <CommandMethod("TwSetWMPoint")> _
    Public Sub TwSetWMPoint()
        If Not CheckLicenseAndUpdate() Then
            Exit Sub
        End If
        If TwConv Is Nothing Then
            TwConv = New TwCoordConvert()
        End If
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim ptr As PromptPointResult = ed.GetPoint(vbLf & "Επιλέξτε το σημείο:")
        If ptr.Status <> PromptStatus.OK Then
            Exit Sub
        End If
        Dim point3d As Point3d = ptr.Value
        Dim TPnt As TwPoint = New TwPoint(point3d)
        Dim zoom As Long = GetViewZoom()
        While CheckPointInGreece(TPnt, TwEPSG) = False
            Select Case MsgBox("Το σημείο που επιλέξατε φαίνεται να μην ανήκει στον Ελλαδικό χώρο για το τρέχον σύστημα προβολής. Μήπως Θέλετε να τροποποιήσετε το σύστημα προβολής;", vbOKCancel + vbAbortRetryIgnore + vbInformation)
                Case MsgBoxResult.Yes
                    TwSetSRS()
                Case MsgBoxResult.No
                    Exit While
                Case MsgBoxResult.Cancel
                    Exit Sub
            End Select
        End While
        TPnt = TwConv.TransformTo(TPnt, TwEPSG, 4326)

        Process.Start("http://www.wikimapia.org/#lat=" & TPnt.Y.ToString(provider) & "&lon=" & TPnt.X.ToString(provider) & "&z=" & zoom & "&l=14&m=b")
    End Sub

    ''' <summary>
    ''' Shows the point-info palette, creating the palette set on first use and adding a control
    ''' whenever the set has no palettes.
    ''' </summary>
    <CommandMethod("TwPointInfo")>
    Public Sub TwPointInfo()
        If Not CheckLicenseAndUpdate() Then Exit Sub
        If TwConv Is Nothing Then
            TwConv = New TwCoordConvert()
        End If
        ' Subscribes assistBeginDocClose to the active document's closing event, so palettes are
        ' removed when that drawing begins to close.
        AddHandler Application.DocumentManager.MdiActiveDocument.BeginDocumentClose, AddressOf assistBeginDocClose
        If m_ps Is Nothing Then
            m_ps = New IntelliCAD.Windows.PaletteSet("Πληροφορίες σημείου")
        End If
        ' A new ctlPointInfo is created only when the palette set has no palettes, so repeated
        ' calls reuse the same control; its size becomes the palette's minimum size.
        If m_ps.Count = 0 Then
            TwCtlPointInfo = New ctlPointInfo()
            m_ps.Add("Πληροφορίες σημείου", TwCtlPointInfo)
            m_ps.MinimumSize = TwCtlPointInfo.Size
        End If
        m_ps.Visible = True

    End Sub

    ''' <summary>
    ''' Imports the chosen georeferenced image files one by one through ImportImage.
    ''' </summary>
    <CommandMethod("TwImageImport")>
    Public Sub TwImageImport()
        If Not CheckLicenseAndUpdate() Then Exit Sub
        If TwConv Is Nothing Then
            TwConv = New TwCoordConvert()
        End If
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim ans As DialogResult = openimgdlg.ShowDialog()
        If ans <> DialogResult.OK Then Exit Sub
        ' Answering Yes sets FramesOnly to False; the flag is passed unchanged to ImportImage for
        ' every file.
        Dim FramesOnly As Boolean = True
        If MsgBox("Θέλετε να εμφανιστούν μόνο τα πλαίσια των εικόνων;", vbYesNo + vbQuestion) = vbYes Then
            FramesOnly = False
        End If
        For Each filename As String In openimgdlg.FileNames
            ImportImage(filename, FramesOnly)
        Next

        ' Regen redraws once after all imports, and the dialog then remembers the folder.
        ed.Regen()
        openimgdlg.InitialDirectory = System.IO.Path.GetDirectoryName(openimgdlg.FileName)
    End Sub

    ''' <summary>
    ''' Writes world files for the selected images through ExportTfw and reports how many could not
    ''' be exported.
    ''' </summary>
    <CommandMethod("TwExportTfw")>
    Public Sub TwExportTfw()
        If Not CheckLicenseAndUpdate() Then Exit Sub
        If TwConv Is Nothing Then
            TwConv = New TwCoordConvert()
        End If
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        ' DXF name IMAGE restricts the selection to raster images.
        Dim filterlist As TypedValue() = New TypedValue(0) {New TypedValue(CInt(DxfCode.Start), "IMAGE")}
        Dim selfilter = New SelectionFilter(filterlist)
        ed.WriteMessage(vbLf & "Επιλέξτε τις εικόνες:")
        Dim ps As PromptSelectionResult = ed.GetSelection(selfilter)
        If ps.Status <> PromptStatus.OK Then Exit Sub
        Using Ttrans As Transaction = db.TransactionManager.StartTransaction
            Dim num_bad As Long
            ' ExportTfw runs inside this transaction, which is aborted afterwards, so nothing it
            ' opened is written back.
            For Each img As ObjectId In ps.Value.GetObjectIds
                If Not ExportTfw(img) Then num_bad += 1
            Next
            ' The messages distinguish some versus all images failing; when none fail nothing is
            ' printed.
            If num_bad > 0 And num_bad < ps.Value.Count Then
                ed.WriteMessage(vbLf & num_bad & " από τις εικόνες που επιλέξατε δεν είναι jpg/ecw/tif/bmp/png και δεν έγινε δυνατή η εξαγωγή της γεωαναφοράς τους")
            ElseIf num_bad = ps.Value.Count Then
                ed.WriteMessage(vbLf & "Καμία από τις εικόνες που επιλέξατε δεν είναι jpg/ecw/tif/bmp/png ώστε να εξαχθεί η γεωαναφορά τους")
            End If
            Ttrans.Abort()
        End Using


    End Sub

    ''' <summary>
    ''' Merges two or more selected raster images into one georeferenced image through an external
    ''' GDAL process, saves it in the chosen format with a matching world file, inserts it and
    ''' optionally deletes the originals.
    ''' </summary>
    <CommandMethod("TwImageMerge")>
    Public Sub TwImageMerge()
        If Not CheckLicenseAndUpdate() Then Exit Sub
        If TwConv Is Nothing Then
            TwConv = New TwCoordConvert()
        End If
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim filterlist As TypedValue() = New TypedValue(0) {New TypedValue(CInt(DxfCode.Start), "IMAGE")}
        Dim selfilter = New SelectionFilter(filterlist)
        ed.WriteMessage(vbLf & "Επιλέξτε τις εικόνες:")
        Dim ps As PromptSelectionResult = ed.GetSelection(selfilter)
        If ps.Status <> PromptStatus.OK Then
            ed.Regen()
            Exit Sub
        End If
        ' A single image is refused; an empty or cancelled selection already returned above.
        If ps.Value.Count = 1 Then
            MsgBox("Πρέπει να επιλέξετε περισσότερες από μία εικόνες", vbInformation)
            Exit Sub
        End If
        Using Ttrans As Transaction = db.TransactionManager.StartTransaction
            ' Images are opened for write and kept in a list; ext ends as the extension of the
            ' last image and picks the save dialog's default format.
            Dim raster_images As List(Of RasterImage) = New List(Of RasterImage)
            Dim ext As String = ".bmp"
            For Each img As ObjectId In ps.Value.GetObjectIds
                Dim img_ent As RasterImage = img.GetObject(OpenMode.ForWrite)
                raster_images.Add(img_ent)
                ext = System.IO.Path.GetExtension(img_ent.Path).ToLower()
            Next
            Dim fdlg As SaveFileDialog = New SaveFileDialog() With {.Filter = "Όλα τα αρχεία εικόνων|*.jpg;*.tif;*.png;*.bmp|Αρχεία jpg|*.jpg|Αρχεία tif|*.tif|Αρχεία png|*.png|Αρχεία bmp|*.bmp", .Title = "Επιλέξτε το όνομα της νέας εικόνας"}
            ' This filter lists all images first, so the indices are one higher than in the other
            ' image dialogs: jpg 2, tif 3, png 4, bmp 5.
            If ext = ".bmp" Then
                fdlg.FilterIndex = 5
            ElseIf ext = ".tif" Then
                fdlg.FilterIndex = 3
            ElseIf ext = ".png" Then
                fdlg.FilterIndex = 4
            ElseIf ext = ".jpg" Then
                fdlg.FilterIndex = 2
            End If
            ' Cancelling commits the still-unchanged transaction and leaves.
            If fdlg.ShowDialog() <> DialogResult.OK Then
                Ttrans.Commit()
                Exit Sub
            End If

            Dim new_files As List(Of String) = New List(Of String)
            ' wwres becomes the smallest pixel size among the images, so the merged output keeps
            ' the finest resolution: pixel sizes 0.5 and 0.25 give 0.25.
            Dim wwres As Double = Double.MaxValue
            For Each img In raster_images

                ' A world file is written for each image first, and the definition's active file
                ' name is what the merge process receives.
                ExportTfw(img.ObjectId)
                Dim pdef As RasterImageDef = img.ImageDefId.GetObject(OpenMode.ForRead)
                Dim imgPath As String = pdef.ActiveFileName
                new_files.Add(imgPath)
                ' An image's pixel size is the smaller absolute diagonal element of its
                ' pixel-to-model matrix, e.g. 0.5 and -0.5 give 0.5.
                Dim itestx As Double = Math.Min(Math.Abs(img.PixelToModelTransform.ElementAt(0, 0)), Math.Abs(img.PixelToModelTransform.ElementAt(1, 1)))

                wwres = Math.Min(wwres, itestx)
            Next
            ' Output goes to a temporary .tif whose world file has the same base name with .tfw.
            Dim path_foroutput As String = System.IO.Path.ChangeExtension(System.IO.Path.GetTempFileName, "tif")
            Dim path_foroutput_world As String = System.IO.Path.ChangeExtension(path_foroutput, "tfw")
            Dim driver As GeoProcessCommunicator = New GeoProcessCommunicator()
            Dim exepath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
            Dim gdal_path_server As String
            Dim merged_file As String = Nothing
            ' TryLocateExternalProcess fills gdal_path_server by reference; if the process is not
            ' found merged_file stays Nothing and the command leaves at the existence test.
            If driver.TryLocateExternalProcess("GdalExternal", gdal_path_server) Then
                Dim stackconfig As PCConfigForMerge = New PCConfigForMerge
                stackconfig.ProcessFile = gdal_path_server
                stackconfig.MethodName = "Merge"
                stackconfig.Files = new_files.ToArray()
                stackconfig.OutputFile = path_foroutput
                stackconfig.PixelSizeForOutputFile = {wwres, wwres}
                ' TFW=YES makes the GeoTIFF driver write the .tfw beside the output, which is
                ' moved next to the saved image later; COMPRESS=JPEG sets JPEG compression inside
                ' the TIFF.
                stackconfig.DriverCreateOptions = {"TFW=YES", "COMPRESS=JPEG"}
                merged_file = driver.TransmitToProcess(Of String)(stackconfig)
            End If
            ' Leaving here disposes the transaction without Commit, so nothing in the drawing
            ' changes.
            If System.IO.File.Exists(merged_file) = False Then
                Exit Sub
            End If
            If System.IO.File.Exists(fdlg.FileName) Then
                System.IO.File.Delete(fdlg.FileName)
            End If

            Dim ext_save As String = Path.GetExtension(fdlg.FileName)
            ' A .tif result is moved as it is; other formats are re-encoded through
            ' System.Drawing.
            If ext_save = ".tif" Then
                File.Move(merged_file, fdlg.FileName)
            Else
                Dim img As System.Drawing.Image = System.Drawing.Image.FromFile(merged_file)
                Try
                    If ext_save = ".tif" Then
                        File.Move(merged_file, fdlg.FileName)
                    ElseIf ext_save = ".jpg" Then
                        img.Save(fdlg.FileName, ImageFormat.Jpeg)
                    ElseIf ext_save = ".bmp" Then
                        img.Save(fdlg.FileName, ImageFormat.Bmp)
                    ElseIf ext_save = ".png" Then
                        img.Save(fdlg.FileName, ImageFormat.Png)
                    Else
                        Throw New NotSupportedException("Image format not supported")
                    End If
                Finally
                    ' Image.FromFile keeps the file open until Dispose, so the image is disposed
                    ' even when saving throws.
                    img.Dispose()
                End Try
                img = Nothing
            End If

            Dim ext_savepath As String = IO.Path.GetDirectoryName(fdlg.FileName)
            Dim ext_number As String = IO.Path.GetFileNameWithoutExtension(fdlg.FileName)
            Dim twfnew As String = ""
            ' World-file extensions follow the usual first-and-last-letter-plus-w rule: jpg→jgw,
            ' bmp→bpw, png→pgw, tif→tfw.
            If ext_save = ".jpg" Then
                twfnew = IO.Path.Combine(ext_savepath, ext_number & ".jgw")
            ElseIf ext_save = ".bmp" Then
                twfnew = IO.Path.Combine(ext_savepath, ext_number & ".bpw")
            ElseIf ext_save = ".png" Then
                twfnew = IO.Path.Combine(ext_savepath, ext_number & ".pgw")
            ElseIf ext_save = ".tif" Then
                twfnew = IO.Path.Combine(ext_savepath, ext_number & ".tfw")
            Else
                Throw New NotSupportedException("Image format not supported")
            End If
            If File.Exists(twfnew) Then File.Delete(twfnew)
            ' The .tfw written by the merge is moved under the new name; a world file describes
            ' pixel size, rotation and origin, not the format, so it serves any of the four.
            File.Move(path_foroutput_world, twfnew)
            ' The merged image is inserted with ImportImage; the originals are deleted only on an
            ' explicit Yes.
            ImportImage(fdlg.FileName, True)
            If MsgBox("Η συνένωση ολοκληρώθηκε. Θέλετε να διαγραφούν οι αρχικές εικόνες;", vbYesNo + vbQuestion) = MsgBoxResult.Yes Then
                DeleteSelection(ps.Value)
            End If
            ed.Regen()
            Ttrans.Commit()
        End Using
        ed.Regen()
    End Sub


    ''' <summary>
    ''' Opens Google Earth Street View at the picked point, looking toward a second picked point,
    ''' after checking that Google Earth is available and that the point passes the system check.
    ''' </summary>
    <CommandMethod("TwSetSVPoint")> _
    Public Sub TwSetSVPoint()
        If Not CheckLicenseAndUpdate() Then
            Exit Sub
        End If
        If TwConv Is Nothing Then
            TwConv = New TwCoordConvert()
        End If
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim ptr As PromptPointResult
        ptr = ed.GetPoint(vbLf & "Επιλέξτε το σημείο")
        If ptr.Status <> PromptStatus.OK Then
            Exit Sub
        End If
        Dim point1 As Point3d = ptr.Value
        Dim point2nto As PromptPointOptions = New PromptPointOptions(vbLf & "Επιλέξτε τη διεύθυνση")
        point2nto.BasePoint = point1
        point2nto.UseBasePoint = True
        ptr = ed.GetPoint(point2nto)
        If ptr.Status <> PromptStatus.OK Then Exit Sub
        Dim tgogleEarth As TwDownloadGoogleEarth
        tgogleEarth = New TwDownloadGoogleEarth
        If tgogleEarth.IsValid = True Then
            ' Here an out-of-range point ends the command whichever button is pressed; the message
            ' tells the user to run TwSetSRS.
            If Not CheckPointInGreece(New TwPoint(point1), TwEPSG) Then
                MsgBox("Το σημείο που επιλέξατε φαίνεται να μην ανήκει στον Ελλαδικό χώρο για το τρέχον σύστημα προβολής. Αν Θέλετε να τροποποιήσετε το σύστημα προβολής πατήστε το Cancel και εκτελέστε την εντολή TwSetSRS", vbOKCancel + vbInformation)
                Exit Sub
            Else
                tgogleEarth.SetGoogleSVCoords(point1, ptr.Value)
            End If
        Else
            MsgBox("Το Google Earth δεν είναι εγκατεστημένο στον υπολογιστή", vbInformation)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Moves Google Earth's view to the picked point; an out-of-range point continues on OK and
    ''' stops on Cancel.
    ''' </summary>
    <CommandMethod("TwSetGEPoint")> _
    Public Sub TwSetGEPoint()
        If Not CheckLicenseAndUpdate() Then
            Exit Sub
        End If
        If TwConv Is Nothing Then
            TwConv = New TwCoordConvert()
        End If
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim ptr As PromptPointResult
        ptr = ed.GetPoint(vbLf & "Επιλέξτε το σημείο")
        If ptr.Status <> PromptStatus.OK Then
            Exit Sub
        End If
        Dim tgogleEarth As TwDownloadGoogleEarth
        tgogleEarth = New TwDownloadGoogleEarth
        If tgogleEarth.IsValid = True Then
            If Not CheckPointInGreece(New TwPoint(ptr.Value), TwEPSG) Then
                If MsgBox("Το σημείο που επιλέξατε φαίνεται να μην ανήκει στον Ελλαδικό χώρο για το τρέχον σύστημα προβολής. Αν Θέλετε να τροποποιήσετε το σύστημα προβολής πατήστε το Cancel και εκτελέστε την εντολή TwSetSRS", vbOKCancel + vbInformation) = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            End If
            Dim point1 As Point3d = ptr.Value
            tgogleEarth.SetGoogleCoords(point1)
        Else
            MsgBox("Το Google Earth δεν είναι εγκατεστημένο στον υπολογιστή", vbInformation)
        End If

    End Sub

    ''' <summary>
    ''' Georeferences a scanned map sheet from its frame: the user clicks the four frame corners on
    ''' the image, these are paired with the sheet corners from dlgSelectPin, an affine fit places
    ''' the image, and an optional polynomial resample, a grid-based refinement and a clip to the
    ''' frame follow.
    ''' </summary>
    <CommandMethod("TwNormalPinGeoref")>
    Public Sub TwNormalPinGeoref()
        If Not CheckLicenseAndUpdate() Then
            Exit Sub
        End If
        If TwConv Is Nothing Then
            TwConv = New TwCoordConvert()
        End If
        Dim FrmDialog As dlgSelectPin = New dlgSelectPin
        Dim db As Database = Application.DocumentManager.MdiActiveDocument.Database
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim ptr_img As PromptEntityResult = ed.GetEntity(vbLf + "Επιλέξτε την εικόνα: ")
        If ptr_img.Status <> PromptStatus.OK Then
            Exit Sub
        End If
        ' Only host class AcDbRasterImage is accepted.
        If ptr_img.ObjectId.ObjectClass.Name <> "AcDbRasterImage" Then
            ed.WriteMessage(vbLf & "Το αντικείμενο που επιλέξατε δεν είναι εικόνα")
            Exit Sub
        End If
        If FrmDialog.ShowDialog() = DialogResult.Cancel Then
            Exit Sub
        End If
        Dim id_img As ObjectId = ptr_img.ObjectId
        Dim pinpoints() As TwPoint
        Dim imgpoints() As TwPoint
        Dim istestok As Boolean
        ' The first transaction places or resamples the image; the grid refinement and clipping
        ' run in a second one on id_img, which may by then be the resampled image.
        Using Ttrans As Transaction = db.TransactionManager.StartTransaction
            Dim img_entity As Entity = id_img.GetObject(OpenMode.ForWrite)
            Dim framepoints(3) As TwPoint
            Dim js As Long
            ' js counts accepted corners; Undo steps back one corner, not below zero, so the next
            ' click overwrites it, and Cancel aborts without changes.
            While (js <> 4)
                Dim point1ton As PromptPointOptions = New PromptPointOptions(vbLf + "Επιλέξτε τη " + CStr(js + 1) + "η γωνία του πλαισίου της πινακίδας ή [Undo]", "Undo")
                Dim ptr As PromptPointResult = ed.GetPoint(point1ton)
                If ptr.Status = PromptStatus.Keyword Then
                    If js > 0 Then
                        js -= 1
                    End If
                ElseIf ptr.Status = PromptStatus.Cancel Then
                    Ttrans.Abort()
                    Exit Sub
                Else
                    framepoints(js) = New TwPoint(ptr.Value)
                    js += 1
                End If
            End While
            ' The four clicks may come in any order. Sides 0–1 and 2–3 are tried first; if they
            ' cross, corners 0 and 1 were diagonal and sides 0–2 and 1–3 are used instead.
            Dim imgline1 As TwLine = New TwLine(framepoints(0), framepoints(1))
            Dim imgline2 As TwLine = New TwLine(framepoints(2), framepoints(3))
            If imgline1.Intersects(imgline2) IsNot Nothing Then
                imgline1 = New TwLine(framepoints(0), framepoints(2))
                imgline2 = New TwLine(framepoints(1), framepoints(3))
            End If

            Dim imgline3 As TwLine = New TwLine(imgline1.p2, imgline2.p1)
            Dim imgline4 As TwLine = New TwLine(imgline2.p2, imgline1.p1)
            If imgline3.Intersects(imgline4) IsNot Nothing Then
                imgline2 = New TwLine(imgline2.p2, imgline2.p1)
                imgline3 = New TwLine(imgline1.p2, imgline2.p1)
                imgline4 = New TwLine(imgline2.p2, imgline1.p1)
            End If
            Dim imgPoly As TwPolyline = New TwPolyline
            imgPoly.AddPoint(imgline1.p1)
            imgPoly.AddPoint(imgline3.p1)
            imgPoly.AddPoint(imgline2.p1)
            imgPoly.AddPoint(imgline4.p1)
            ' The clicked ring is reversed when its winding differs from the sheet frame's, so the
            ' corners run the same way round in both.
            If imgPoly.Orientation <> FrmDialog.OutPin.Orientation Then
                imgPoly.Reverse()
            End If


            Dim pinLine1 = New TwLine(FrmDialog.OutPin.GetPoint(1), FrmDialog.OutPin.GetPoint(2))
            Dim pinLine2 = New TwLine(FrmDialog.OutPin.GetPoint(2), FrmDialog.OutPin.GetPoint(3))
            ' Compares which of the first two sides is longer on the image and on the sheet: image
            ' sides 300 and 200 with sheet sides 500 and 800 give (100)(-300) < 0, sign -1, and
            ' the start is moved with ChangeStartPoint(2) so long sides pair with long sides.
            Dim lin_test As Double = Math.Sign((imgline1.Length - imgline3.Length) * (pinLine1.Length - pinLine2.Length))
            If lin_test = -1 Then
                'Δεν είναι σωστή η σειρά στα pin
                imgPoly.ChangeStartPoint(2)
            End If

            ' Sheet corners 1–4 and image corners 1–4 are paired by position.
            pinpoints = {FrmDialog.OutPin.GetPoint(1), FrmDialog.OutPin.GetPoint(2), FrmDialog.OutPin.GetPoint(3), FrmDialog.OutPin.GetPoint(4)}
            imgpoints = {imgPoly.GetPoint(1), imgPoly.GetPoint(2), imgPoly.GetPoint(3), imgPoly.GetPoint(4)}
            'Εδώ ο μετασχηματισμός affine είναι ορθόγωνιος άρα δεν θα επηρεαστεί 
            Dim AffT As GeneralMatrix = Affine(imgpoints, pinpoints)
            ' Same coefficient layout as elsewhere: x' = a00·x + a10·y + a20, y' = a01·x + a11·y +
            ' a21.
            Dim mutimat As Matrix3d = New Matrix3d({AffT.GetElement(0, 0), AffT.GetElement(1, 0), 0, AffT.GetElement(2, 0), AffT.GetElement(0, 1), AffT.GetElement(1, 1), 0, AffT.GetElement(2, 1), 0, 0, 1.0, 0, 0, 0, 0, 1.0})
            img_entity.TransformBy(mutimat)
            ' The view is centred on the placed image with a 10% margin so the user can judge the
            ' fit.
            Dim t_view As ViewTableRecord = New ViewTableRecord
            t_view.CenterPoint = New Point2d((img_entity.GeometricExtents.MaxPoint.X + img_entity.GeometricExtents.MinPoint.X) / 2, (img_entity.GeometricExtents.MaxPoint.Y + img_entity.GeometricExtents.MinPoint.Y) / 2)
            t_view.Width = (img_entity.GeometricExtents.MaxPoint.X - img_entity.GeometricExtents.MinPoint.X) * 1.1
            t_view.Height = (img_entity.GeometricExtents.MaxPoint.Y - img_entity.GeometricExtents.MinPoint.Y) * 1.1
            ed.SetCurrentView(t_view)
            Dim rasta_image As RasterImage = TryCast(img_entity, RasterImage)
            Dim defId As ObjectId = rasta_image.ImageDefId

            Dim defObj As RasterImageDef = CType(defId.GetObject(OpenMode.ForRead), RasterImageDef)
            ' An empty source file name aborts the whole transaction, undoing the placement.
            If defObj.SourceFileName = "" Then
                ed.WriteMessage(vbLf & "Δεν βρέθηκε η εικόνα")
                Ttrans.Abort()
                Exit Sub
            End If
            ' An unloaded definition is loaded so the image can be shown for the check.
            If defObj.IsLoaded = False Then
                defObj.UpgradeOpen()
                defObj.Load()
            End If
            ' The clip is reset to the whole image and the queued graphics flush shows the new
            ' placement before the keyword prompt.
            rasta_image.SetClipBoundaryToWholeImage()
            rasta_image.ShowImage = True
            db.TransactionManager.QueueForGraphicsFlush()
            Dim keyopts As PromptKeywordOptions = New PromptKeywordOptions(vbLf & "Εφόσον συμφωνείτε με την γεωαναφορά της εικόνας πατήστε το Enter ή [Rotate] για περιστροφή", "Rotate")
            keyopts.AllowNone = True
            Dim keyres As PromptResult = ed.GetKeywords(keyopts)
            ' Rotate reorders the image corners by two positions (3, 4, 1, 2), a half turn; the
            ' image on screen is not moved at this point, only the pairing used next changes.
            If keyres.Status = PromptStatus.OK Then
                imgpoints = {imgPoly.GetPoint(3), imgPoly.GetPoint(4), imgPoly.GetPoint(1), imgPoly.GetPoint(2)}
            End If
            Dim outtypw As String = System.IO.Path.GetExtension(rasta_image.Path).ToLower()
            Dim outfile As String = System.IO.Path.GetFileNameWithoutExtension(rasta_image.Path)
            Dim fdlg As SaveFileDialog = New SaveFileDialog() With {.Filter = "Αρχεία jpg|*.jpg|Αρχεία tif|*.tif|Αρχεία png|*.png|Αρχεία bmp|*.bmp|Όλα τα αρχεία εικόνων|*.jpg;*.tif;*.png;*.bmp", .Title = "Επιλέξτε το όνομα της νέας εικόνας που θα προκύψει από τον μετασχηματισμό", .FileName = outfile & "_rubbersheet"}
            If outtypw = ".bmp" Then
                fdlg.FilterIndex = 4
            ElseIf outtypw = ".tif" Then
                fdlg.FilterIndex = 2
            ElseIf outtypw = ".png" Then
                fdlg.FilterIndex = 3
            ElseIf outtypw = ".jpg" Then
                fdlg.FilterIndex = 1
            End If
            ' With a file name the image first goes back to its original position with the inverse
            ' matrix, then is resampled through a polynomial fitted to the corner pairs; s0 is
            ' printed with two decimals.
            If fdlg.ShowDialog() = DialogResult.OK Then
                rasta_image.TransformBy(mutimat.Inverse)
                Dim pTransform As TwPolynomialTransform = New TwPolynomialTransform(imgpoints, pinpoints, TwEPSG)
                pTransform.Solve()
                ed.WriteMessage(vbLf + "Μέσο τετραγωνικό σφάλμα μετασχηματισμού:" & pTransform.s0.ToString("#.00"))

                Dim oTransform As TwImageUtils = New TwImageUtils()
                ' On success id_img switches to the new image's ObjectId, so the second
                ' transaction works on it.
                Dim res As TwImageProcessResult = oTransform.PolynomialTransform(rasta_image, fdlg.FileName, InterpolationMethod.NearestNeighbor, pTransform)
                If res.Status = ImageProcessResultEnum.ResultOk Then
                    id_img = res.ObjectId
                End If
            Else
                ' Without a file name the affine is undone and recomputed from the possibly
                ' rotated pairing, and the image is placed again.
                rasta_image.TransformBy(mutimat.Inverse)
                db.TransactionManager.QueueForGraphicsFlush()
                AffT = Affine(imgpoints, pinpoints)
                mutimat = New Matrix3d({AffT.GetElement(0, 0), AffT.GetElement(1, 0), 0, AffT.GetElement(2, 0), AffT.GetElement(0, 1), AffT.GetElement(1, 1), 0, AffT.GetElement(2, 1), 0, 0, 1.0, 0, 0, 0, 0, 1.0})
                rasta_image.TransformBy(mutimat)
                db.TransactionManager.QueueForGraphicsFlush()
            End If

            Ttrans.Commit()
        End Using

        Using Ttrans As Transaction = db.TransactionManager.StartTransaction
            Dim rasta_image As RasterImage = id_img.GetObject(OpenMode.ForRead)
            ' Refinement is offered only when the sheet's EPSG text is not numeric, SuggestFX
            ' reports type 'H' for the first sheet corner and optiGYS5000 is checked.
            If IsNumeric(FrmDialog.OutPin.EPSG) = False Then
                Dim bspt As TwPoint = FrmDialog.OutPin.GetPoint(1)
                Dim fName As String = TwConv.SuggestFX(bspt, TwEPSG).fName
                If TwConv.SuggestFX(bspt, TwEPSG).Type5000 = "H" And FrmDialog.optiGYS5000.Checked = True Then
                    Dim grid_optis As PromptKeywordOptions = New PromptKeywordOptions(vbLf + "Θέλετε να βελτιωθεί η γεωαναφορά της πινακίδας βάση του κανάβου HATT;" + " <Yes> [Yes/No]", "Yes No")
                    grid_optis.AllowNone = True
                    Dim kyres As PromptResult = ed.GetKeywords(grid_optis)
                    ' PromptStatus.None is the bare Enter allowed by AllowNone and is treated as
                    ' Yes.
                    If kyres.Status = PromptStatus.None Or (kyres.Status = PromptStatus.OK And kyres.StringResult = "Yes") Then
                        Dim mycoords(3) As TwPoint
                        Dim pointorCoords(3) As TwPoint
                        Dim initalgridX(3) As TwPoint
                        Dim initalgridY(3) As TwPoint
                        Dim updategridx(3) As TwPoint
                        Dim updategridy(3) As TwPoint
                        Dim iloop As Long
                        ' For each sheet corner the nearest 500-unit grid lines are found in
                        ' system fName; adx and ady choose the line above or below: corner 0
                        ' (1,1), 1 (0,1), 2 (0,0), 3 (1,0). Int floors, so X 1234.5 gives 1000, or
                        ' 1500 with adx 1.
                        For iloop = 0 To 3
                            bspt = FrmDialog.OutPin.GetPoint(iloop + 1)
                            Dim adx, ady As Integer
                            If iloop = 0 Then
                                adx = 1 : ady = 1
                            ElseIf iloop = 1 Then
                                adx = 0 : ady = 1
                            ElseIf iloop = 2 Then
                                adx = 0 : ady = 0
                            ElseIf iloop = 3 Then
                                adx = 1 : ady = 0
                            End If

                            ' The corner is converted from TwEPSG into system fName, where grid
                            ' lines fall on multiples of 500.
                            Dim trbspt As TwPoint = TwConv.TransformTo(bspt, TwEPSG, fName)
                            initalgridX(iloop) = New TwPoint
                            initalgridY(iloop) = New TwPoint
                            ' initalgridX lies on the vertical grid line at the corner's Y and
                            ' initalgridY on the horizontal grid line at the corner's X; both go
                            ' back to TwEPSG for display.
                            initalgridX(iloop).X = Int(trbspt.X / 500) * 500 + adx * 500
                            initalgridX(iloop).Y = trbspt.Y
                            initalgridY(iloop).Y = Int(trbspt.Y / 500) * 500 + ady * 500
                            initalgridY(iloop).X = trbspt.X
                            mycoords(iloop) = TwConv.TransformTo(initalgridX(iloop), fName, TwEPSG)
                            pointorCoords(iloop) = TwConv.TransformTo(initalgridY(iloop), fName, TwEPSG)
                            ' The view is recentred on each expected grid point keeping the
                            ' current width and height, and the user clicks the real grid mark;
                            ' Cancel aborts this transaction, while the first transaction's
                            ' placement stays committed.
                            Dim t_view As ViewTableRecord = ed.GetCurrentView
                            Dim t_view2 As ViewTableRecord = ed.GetCurrentView
                            t_view.CenterPoint = mycoords(iloop).ToPoint2d
                            t_view.Width = t_view2.Width
                            t_view.Height = t_view2.Height
                            ed.SetCurrentView(t_view)
                            Dim kmpmt As PromptPointOptions = New PromptPointOptions(vbLf + "Επιλέξτε το πλησιέστερο σημείο κανάβου Hatt επάνω στην οριζόντια ακμή του πλαισίου")
                            kmpmt.BasePoint = mycoords(iloop).ToPoint3d
                            kmpmt.UseBasePoint = True
                            Dim kmres As PromptPointResult = ed.GetPoint(kmpmt)
                            If kmres.Status = PromptStatus.Cancel Then
                                Ttrans.Abort()
                                Exit Sub
                            End If
                            updategridx(iloop) = New TwPoint(kmres.Value)
                            t_view2 = ed.GetCurrentView
                            t_view.CenterPoint = pointorCoords(iloop).ToPoint2d
                            t_view.Width = t_view2.Width
                            t_view.Height = t_view2.Height
                            ed.SetCurrentView(t_view)
                            kmpmt = New PromptPointOptions(vbLf + "Επιλέξτε το πλησιέστερο σημείο κανάβου Hatt επάνω στην κάθετη ακμή του πλαισίου")
                            kmpmt.BasePoint = pointorCoords(iloop).ToPoint3d
                            kmpmt.UseBasePoint = True
                            kmres = ed.GetPoint(kmpmt)
                            If kmres.Status = PromptStatus.Cancel Then
                                Ttrans.Abort()
                                Exit Sub
                            End If
                            updategridy(iloop) = New TwPoint(kmres.Value)
                        Next
                        ' Expected points of corners 0 and 3 share the vertical line from adx 1,
                        ' those of 1 and 2 the one from adx 0, and the horizontal lines pair the
                        ' same way; their four intersections are the theoretical grid nodes
                        ' (pinpoints), and the same intersections of the clicked points are the
                        ' image nodes (imgpoints).
                        Dim line1 As TwLine = New TwLine(mycoords(0), mycoords(3))
                        Dim line2 As TwLine = New TwLine(mycoords(1), mycoords(2))
                        Dim line3 As TwLine = New TwLine(pointorCoords(0), pointorCoords(1))
                        Dim line4 As TwLine = New TwLine(pointorCoords(2), pointorCoords(3))
                        Dim line5 As TwLine = New TwLine(updategridx(0), updategridx(3))
                        Dim line6 As TwLine = New TwLine(updategridx(1), updategridx(2))
                        Dim line7 As TwLine = New TwLine(updategridy(0), updategridy(1))
                        Dim line8 As TwLine = New TwLine(updategridy(2), updategridy(3))
                        pinpoints = {line1.Intersects(line3), line1.Intersects(line4), line2.Intersects(line3), line2.Intersects(line4)}
                        imgpoints = {line5.Intersects(line7), line5.Intersects(line8), line6.Intersects(line7), line6.Intersects(line8)}
                        ' A missing intersection, as with parallel lines, reports failure and
                        ' turns istestok back off, so the refinement matrix is not applied.
                        istestok = True
                        For iloop = 0 To 3
                            If pinpoints(iloop) Is Nothing Or imgpoints(iloop) Is Nothing Then
                                ed.WriteMessage(vbLf & "Η βελτίωση της γεωαναφοράς απέτυχε")
                                istestok = False
                            End If
                        Next
                    End If
                End If
            End If
            ' Clipping to the sheet frame defaults to Yes; Cancel here aborts this transaction.
            Dim opts As PromptKeywordOptions = New PromptKeywordOptions(vbLf + "Θέλετε να αποκοπεί (clip) το τμήμα της εικόνας εκτός του πλαισίου; " + "<Yes> [Yes/No]", "Yes No")
            opts.AllowNone = True
            Dim kyesno As PromptResult = ed.GetKeywords(opts)
            If kyesno.Status = PromptStatus.None Or (kyesno.Status = PromptStatus.OK And kyesno.StringResult = "Yes") Then
                ' Frame points 1 to 5 are taken to pixel space with the inverse of
                ' PixelToModelTransform, because the clip boundary is given in image coordinates
                ' and so moves with the image under later transforms.
                Dim model_trans As Matrix3d = rasta_image.PixelToModelTransform
                Dim ctoModel As Matrix3d = model_trans.Inverse()
                Dim ptsColl As Point2dCollection = New Point2dCollection()
                For iclip As Long = 1 To 5
                    ptsColl.Add(FrmDialog.OutPin.GetPoint(iclip).ToPoint3d.TransformBy(ctoModel).Convert2d(New Plane()))
                Next
                rasta_image.UpgradeOpen()
                rasta_image.SetClipBoundary(ClipBoundaryType.Poly, ptsColl)
            ElseIf kyesno.Status = PromptStatus.Cancel Then
                Ttrans.Abort()
                Exit Sub
            End If
            ' istestok is True only when the grid refinement ran and found all four nodes; the
            ' matrix maps the clicked nodes onto the theoretical ones.
            If istestok Then
                Try

                    Dim Affine2 As GeneralMatrix = Affine(imgpoints, pinpoints)
                    Dim clTrans As Matrix3d = New Matrix3d({Affine2.GetElement(0, 0), Affine2.GetElement(1, 0), 0, Affine2.GetElement(2, 0), Affine2.GetElement(0, 1), Affine2.GetElement(1, 1), 0, Affine2.GetElement(2, 1), 0, 0, 1.0, 0, 0, 0, 0, 1.0})
                    rasta_image.UpgradeOpen()
                    rasta_image.TransformBy(clTrans)
                Catch Ex As Teigha.Runtime.Exception
                    ed.WriteMessage(vbLf & "Η βελτίωση της γεωαναφοράς απέτυχε")
                End Try
            End If
            ' Commits the clip and any refinement.
            Ttrans.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Runs when the document subscribed in TwPointInfo starts closing; it removes entries from
    ''' m_ps by index for the count taken on entry, and TwPointInfo creates a new control when the
    ''' set has no palettes.
    ''' </summary>
    Public Sub assistBeginDocClose()
        Dim lav_pc As Integer = m_ps.Count
        For i As Integer = 1 To lav_pc
            m_ps.Remove(i - 1)
        Next i
    End Sub

    ''' <summary>
    ''' ShowHelp on savedlg raises this; a fixed page number is passed to ShowHelpPage, and the two
    ''' handlers below do the same for the other dialog fields.
    ''' </summary>
    Private Sub savedlg_HelpRequest(sender As Object, e As EventArgs) Handles savedlg.HelpRequest
        ShowHelpPage(34)
    End Sub

    Private Sub opendlg_HelpRequest(sender As Object, e As EventArgs) Handles opendlg.HelpRequest
        ShowHelpPage(36)
    End Sub

    Private Sub openimgdlg_HelpRequest(sender As Object, e As EventArgs) Handles openimgdlg.HelpRequest
        ShowHelpPage(68)
    End Sub
End Class

End Namespace
