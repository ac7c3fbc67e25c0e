Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Application = Autodesk.AutoCAD.ApplicationServices.Application

''' <summary>
''' The settings of TwBoundary: the polygon (an LW polyline picked in the drawing), vertex names,
''' direction, layer and text style, text heights and offsets (paper metres, times the scale), the
''' table's columns (name, X, Y, H, distance: shown or not, width) and the decimals.
''' </summary>
Public Class frmBoundary
    Inherits Form

    ''' <summary>
    ''' One row per table column, created by the constructor. The user may edit the Show and Width
    ''' cells but cannot add or delete rows.
    ''' </summary>
    Friend WithEvents dgvTableProps As New DataGridView With {.Name = "dgvTableProps", .Width = 330, .Height = 150, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False}
    Friend WithEvents cmdSelectPoly As New Button With {.Name = "cmdSelectPoly", .Text = "Επιλογή πολυγώνου <", .AutoSize = True}
    Friend WithEvents lblPoly As New Label With {.Name = "lblPoly", .Text = "Δεν έχει επιλεγεί πολύγωνο", .AutoSize = True}
    Friend WithEvents optiNumbers As New RadioButton With {.Name = "optiNumbers", .Text = "Αριθμοί", .Checked = True, .AutoSize = True}
    Friend WithEvents optiLetters As New RadioButton With {.Name = "optiLetters", .Text = "Γράμματα", .AutoSize = True}
    Friend WithEvents txtNumPrefix As New TextBox With {.Name = "txtNumPrefix", .Text = "Σ", .Width = 60}
    Friend WithEvents txtNum As New TextBox With {.Name = "txtNum", .Text = "1", .Width = 60}
    Friend WithEvents txtLetters As New TextBox With {.Name = "txtLetters", .Text = "ΑΒΓΔΕΖΗΘΙΚΛΜΝΞΟΠΡΣΤΥΦΧΨΩ", .Width = 220}
    Friend WithEvents optiLeft As New RadioButton With {.Name = "optiLeft", .Text = "Αριστερόστροφα", .Checked = True, .AutoSize = True}
    Friend WithEvents optiRight As New RadioButton With {.Name = "optiRight", .Text = "Δεξιόστροφα", .AutoSize = True}
    Friend WithEvents cmbLayer As New ComboBox With {.Name = "cmbLayer", .Width = 200}
    Friend WithEvents cmbTxtStyle As New ComboBox With {.Name = "cmbTxtStyle", .Width = 200}
    ''' <summary>
    ''' This is an editable combo, so any typed scale is accepted here and only checked in
    ''' OK_Button_Click. 500 is preset as text.
    ''' </summary>
    Friend WithEvents cmbScale As New ComboBox With {.Name = "cmbScale", .Width = 100, .Text = "500"}
    ''' <summary>
    ''' The text heights and the text offset are typed as text and checked with IsNumeric on OK. At
    ''' the default scale 500, the 0.0025 table height becomes 1.25 drawing units.
    ''' </summary>
    Friend WithEvents txtTableTextHeight As New TextBox With {.Name = "txtTableTextHeight", .Text = "0.0025", .Width = 80}
    Friend WithEvents txtVertexTextHeight As New TextBox With {.Name = "txtVertexTextHeight", .Text = "0.002", .Width = 80}
    Friend WithEvents txtDistTextHeight As New TextBox With {.Name = "txtDistTextHeight", .Text = "0.0015", .Width = 80}
    Friend WithEvents txtTextDist As New TextBox With {.Name = "txtTextDist", .Text = "0.003", .Width = 80}
    ''' <summary>
    ''' Number of decimals, limited to 0–4, default 2.
    ''' </summary>
    Friend WithEvents NumericUpDown1 As New NumericUpDown With {.Name = "NumericUpDown1", .Minimum = 0, .Maximum = 4, .Value = 2, .Width = 60}
    Friend WithEvents chkPolyDist As New CheckBox With {.Name = "chkPolyDist", .Text = "Μήκη πλευρών στο σχέδιο", .Checked = True, .AutoSize = True}
    Friend WithEvents OK_Button As New Button With {.Name = "OK_Button", .Text = "OK"}
    Friend WithEvents Cancel_Button As New Button With {.Name = "Cancel_Button", .Text = "Άκυρο", .DialogResult = DialogResult.Cancel}
    ''' <summary>The polygon, with its elevation as Z.</summary>
    Public poly As TwPolyline

    Public Sub New()
        ' The Double ValueType makes the grid parse edited width cells as Double values rather
        ' than keep them as text.
        dgvTableProps.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Στήλη", .ReadOnly = True})
        dgvTableProps.Columns.Add(New DataGridViewCheckBoxColumn With {.HeaderText = "Εμφάνιση"})
        dgvTableProps.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Πλάτος", .ValueType = GetType(Double)})
        ' Rows are added in the order name, X, Y, H, distance. Each starts visible, with its own
        ' default width.
        For Each r In {Tuple.Create("Όνομα", 0.01), Tuple.Create("X", 0.025), Tuple.Create("Y", 0.025), Tuple.Create("H", 0.015), Tuple.Create("Απόσταση", 0.03)}
            dgvTableProps.Rows.Add(r.Item1, True, r.Item2)
        Next
        cmbScale.Items.AddRange(New Object() {"100", "200", "500", "1000", "2000", "5000"})
        ' The name options and the direction options sit in separate panels, so each pair of radio
        ' buttons is its own exclusive group.
        Dim names As New FlowLayoutPanel With {.AutoSize = True}
        names.Controls.AddRange(New Control() {optiNumbers, txtNumPrefix, txtNum, optiLetters, txtLetters})
        Dim direction As New FlowLayoutPanel With {.AutoSize = True}
        direction.Controls.AddRange(New Control() {optiLeft, optiRight})
        Stack(Me, "Πίνακας συντεταγμένων", OK_Button, Cancel_Button, cmdSelectPoly, lblPoly, names, direction,
              Caption("Layer"), cmbLayer, Caption("Στυλ κειμένου"), cmbTxtStyle, Caption("Κλίμακα 1:"), cmbScale,
              Caption("Ύψη κειμένων: πίνακα / κορυφών / αποστάσεων, απόσταση κειμένου"),
              txtTableTextHeight, txtVertexTextHeight, txtDistTextHeight, txtTextDist,
              Caption("Δεκαδικά"), NumericUpDown1, chkPolyDist, dgvTableProps)
        FormBorderStyle = FormBorderStyle.Sizable
    End Sub

    Private Sub frmBoundary_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Lists every layer and text style of the working drawing in one read-only transaction.
        ' Commit only ends it; nothing is changed.
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Using tr As Transaction = db.TransactionManager.StartTransaction()
            For Each id As ObjectId In CType(tr.GetObject(db.LayerTableId, OpenMode.ForRead), LayerTable)
                cmbLayer.Items.Add(CType(tr.GetObject(id, OpenMode.ForRead), LayerTableRecord).Name)
            Next
            For Each id As ObjectId In CType(tr.GetObject(db.TextStyleTableId, OpenMode.ForRead), TextStyleTable)
                cmbTxtStyle.Items.Add(CType(tr.GetObject(id, OpenMode.ForRead), TextStyleTableRecord).Name)
            Next
            tr.Commit()
        End Using
        ' Preselects the drawing's current layer and text style. The combos stay editable, so a
        ' typed name that is not in the list is kept as text.
        cmbLayer.Text = GetCurrentLayer()
        cmbTxtStyle.Text = GetCurrentStyle()
    End Sub

    ''' <summary>Picks the LW polyline of the polygon in the drawing.</summary>
    Private Sub cmdSelectPoly_Click(sender As Object, e As EventArgs) Handles cmdSelectPoly.Click
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        ' In the AutoCAD API, the reject message must be set before AddAllowedClass. The True
        ' argument admits only the exact Polyline class.
        Dim opt As New PromptEntityOptions(vbLf & "Επιλέξτε την κλειστή polyline του πολυγώνου: ")
        opt.SetRejectMessage(vbLf & "Μόνο LW polyline")
        opt.AddAllowedClass(GetType(Polyline), True)
        Dim res As PromptEntityResult = ed.GetEntity(opt)
        ' If the pick is cancelled or fails, any earlier polygon in poly stays as it was.
        If res.Status <> PromptStatus.OK Then Exit Sub
        Using tr As Transaction = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
            Dim pl As Polyline = tr.GetObject(res.ObjectId, OpenMode.ForRead)
            Dim p As New TwPolyline
            For i As Integer = 0 To pl.NumberOfVertices - 1
                ' GetPoint2dAt drops the height, so every vertex takes the polyline's single
                ' elevation as its Z.
                Dim v As New TwPoint(pl.GetPoint2dAt(i))
                v.Z = pl.Elevation
                p.AddPoint(v)
            Next
            ' The polygon is always marked closed, whatever the picked polyline's own Closed flag.
            p.Closed = True
            ' poly is replaced only after every vertex has been read.
            poly = p
            tr.Commit()
        End Using
        ' Abs keeps the area non-negative: an Area of -200 shows as 200.00, with N2 using the
        ' current culture's separators.
        lblPoly.Text = "Πολύγωνο " & poly.Vertices & " κορυφών, εμβαδό " & Math.Abs(poly.Area).ToString("N2")
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' A polygon needs at least three vertices. The checks run in order, and only the first
        ' failure's message is passed to CloseWithOK.
        If poly Is Nothing OrElse poly.Vertices < 3 Then
            CloseWithOK(Me, "Επιλέξτε πρώτα το πολύγωνο")
        ElseIf Not {txtTableTextHeight, txtVertexTextHeight, txtDistTextHeight, txtTextDist}.All(Function(t) IsNumeric(t.Text)) Then
            CloseWithOK(Me, "Τα ύψη και οι αποστάσεις κειμένων πρέπει να είναι αριθμοί")
        Else
            ' Nothing is passed only when every earlier check has passed and the scale is numeric.
            CloseWithOK(Me, If(IsNumeric(cmbScale.Text), Nothing, "Η κλίμακα πρέπει να είναι αριθμός, π.χ. 500"))
        End If
    End Sub
End Class
