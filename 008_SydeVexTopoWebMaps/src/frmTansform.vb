' Keeps a table of control point pairs and fits a TwPolynomialTransform to the checked pairs.
' Columns 0–1 hold the source X/Y, 3–4 the target X/Y and column 8 a checkbox. Points can be typed
' in, picked in the active AutoCAD drawing through the button columns 2 and 5, or loaded from a
' semicolon-separated file that cmdSave writes in the same layout. A pick, a grade change, a
' checkbox change or a row removal each ends in Solve, which rebuilds m_tpl, refreshes σ0 and
' columns 6–7, and sets whether OK is enabled. OK saves four option checkboxes to the user
' settings; Cancel leaves them unchanged.
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices.Core

Public Class frmTansform
    ''' <summary>
    ''' Holds the transform built by the latest Solve; every call to Solve replaces it with a new
    ''' instance.
    ''' </summary>
    Public m_tpl As TwPolynomialTransform

    Private Sub dgvCoords_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCoords.CellClick
        ' Columns 2 and 5 are the "..." button columns that start a point pick in the drawing; a
        ' click on their header (row -1) picks nothing.
        If (e.ColumnIndex = 2 Or e.ColumnIndex = 5) And e.RowIndex >= 0 Then
            Dim ed As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
            ' The form is hidden while points are picked in the drawing and shown again after
            ' Solve.
            Me.Hide()

            Dim res As PromptPointResult

            ' A click on the last row takes two picks, source and then target. The second pick
            ' uses the first as its base point, so AutoCAD draws a rubber-band line from it. The
            ' new pair goes into the row at the clicked index, and its checkbox is ticked.
            If e.RowIndex = dgvCoords.RowCount - 1 Then

                Dim ptOpt As New Autodesk.AutoCAD.EditorInput.PromptPointOptions(vbCrLf & "Επιλέξτε το σημείο προέλευσης:")
                res = ed.GetPoint(ptOpt)
                If res.Status = PromptStatus.OK Then
                    Dim p1 As Autodesk.AutoCAD.Geometry.Point3d = res.Value
                    ptOpt = New Autodesk.AutoCAD.EditorInput.PromptPointOptions(vbCrLf & "Επιλέξτε το σημείο προορισμού:")
                    ptOpt.BasePoint = p1
                    ptOpt.UseBasePoint = True
                    res = ed.GetPoint(ptOpt)
                    If res.Status = PromptStatus.OK Then
                        Dim p2 As Autodesk.AutoCAD.Geometry.Point3d = res.Value
                        dgvCoords.Rows.Add()
                        ' Setting column 8 raises CellValueChanged, so Solve runs here before the
                        ' coordinates below are filled in. The Solve at the end of this handler
                        ' then runs with the full pair.
                        dgvCoords.Rows(e.RowIndex).Cells(8).Value = True
                        dgvCoords.Rows(e.RowIndex).Cells(0).Value = p1.X
                        dgvCoords.Rows(e.RowIndex).Cells(1).Value = p1.Y
                        dgvCoords.Rows(e.RowIndex).Cells(3).Value = p2.X
                        dgvCoords.Rows(e.RowIndex).Cells(4).Value = p2.Y
                    End If
                End If
            Else
                Dim row As DataGridViewRow = dgvCoords.Rows(e.RowIndex)
                Dim ptOpt As Autodesk.AutoCAD.EditorInput.PromptPointOptions
                Dim pt As Autodesk.AutoCAD.Geometry.Point3d
                ' On an existing row only one point is picked again. The rubber band starts from
                ' the coordinates the row already holds for that side.
                If e.ColumnIndex = 2 Then
                    ptOpt = New Autodesk.AutoCAD.EditorInput.PromptPointOptions(vbCrLf & "Επιλέξτε το σημείο προέλευσης:")
                    pt = New Autodesk.AutoCAD.Geometry.Point3d(row.Cells(0).Value, row.Cells(1).Value, 0.0)
                Else
                    ptOpt = New Autodesk.AutoCAD.EditorInput.PromptPointOptions(vbCrLf & "Επιλέξτε το σημείο προορισμού:")
                    pt = New Autodesk.AutoCAD.Geometry.Point3d(row.Cells(3).Value, row.Cells(4).Value, 0.0)
                End If
                ptOpt.BasePoint = pt
                ptOpt.UseBasePoint = True
                res = ed.GetPoint(ptOpt)
                If res.Status = PromptStatus.OK Then
                    Dim p As Autodesk.AutoCAD.Geometry.Point3d = res.Value
                    If e.ColumnIndex = 2 Then
                        dgvCoords.Rows(e.RowIndex).Cells(0).Value = p.X
                        dgvCoords.Rows(e.RowIndex).Cells(1).Value = p.Y
                    ElseIf e.ColumnIndex = 5 Then
                        dgvCoords.Rows(e.RowIndex).Cells(3).Value = p.X
                        dgvCoords.Rows(e.RowIndex).Cells(4).Value = p.Y
                    End If
                End If
            End If
            ' This runs even when a pick is cancelled, so the table and σ0 are always refreshed
            ' from the current rows.
            Solve()
            Me.Show()

        End If
    End Sub

    Public Sub Solve()
        Dim frompoints As New List(Of TwPoint)
        Dim topoints As New List(Of TwPoint)
        For Each row As DataGridViewRow In dgvCoords.Rows
            ' An unset checkbox (Nothing) compares as False, so unticked rows and the blank entry
            ' row are left out. The source and target lists grow together, so entry i of each
            ' comes from the same row.
            If row.Cells(8).Value = True Then
                frompoints.Add(New TwPoint(row.Cells(0).Value, row.Cells(1).Value))
                topoints.Add(New TwPoint(row.Cells(3).Value, row.Cells(4).Value))
            End If
        Next
        m_tpl = New TwPolynomialTransform(frompoints.ToArray, topoints.ToArray, modAssist.TwEPSG)
        Dim pol As Integer
        Try
            ' If MaxGrade is not positive, no grade is applied and OK stays disabled. Otherwise
            ' the spinner is limited to 1..MaxGrade.
            If m_tpl.MaxGrade > 0 Then
                udGrade.Maximum = m_tpl.MaxGrade
                udGrade.Minimum = 1
                ' Changing udGrade.Value raises ValueChanged, which calls Solve again from inside
                ' this call.
                If udGrade.Value = 0 And udGrade.Maximum > 0 Then
                    udGrade.Value = 1
                End If
                m_tpl.Grade = udGrade.Value
                m_tpl.Solve()
                ' pol walks VPoints in the same order the rows were collected above. So the k-th
                ' ticked row, counting from 0, shows VPoints(k) in columns 6–7, and unticked rows
                ' show "-" in grey.
                If m_tpl.IsSolved Then
                    lblS0.Text = "σ0=" & m_tpl.s0.ToString("N3")
                    For Each row As DataGridViewRow In dgvCoords.Rows
                        If row.Cells(8).Value = True Then
                            row.Cells(6).Value = m_tpl.VPoints(pol).X
                            row.Cells(7).Value = m_tpl.VPoints(pol).Y
                            pol += 1
                            row.DefaultCellStyle.ForeColor = Color.FromArgb(0, 0, 0)
                        Else
                            row.Cells(6).Value = "-"
                            row.Cells(7).Value = "-"
                            row.DefaultCellStyle.ForeColor = Color.FromArgb(150, 150, 150)
                        End If
                    Next
                End If
                ' OK is enabled whenever MaxGrade is positive, even if IsSolved is false.
                ' Exceptions raised inside the Try are dropped, and the form keeps whatever it
                ' last displayed.
                OK_Button.Enabled = True
            Else
                OK_Button.Enabled = False
            End If

        Catch ex As System.Exception
        End Try
    End Sub


    Private Sub frmTansform_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim ncol As Integer
        For Each col As DataGridViewColumn In dgvCoords.Columns
            ' ncol tracks the column position. The coordinate columns 0,1,3,4 and result columns
            ' 6,7 are right-aligned, and every column gets three decimals.
            If ncol = 0 Or ncol = 1 Or ncol = 3 Or ncol = 4 Or ncol = 6 Or ncol = 7 Then
                col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End If
            col.DefaultCellStyle.Format = "N3"
            ncol += 1
        Next
        ' The four option checkboxes start from the user settings. They are written back only in
        ' OK_Button_Click.
        chkTransformBlock.Checked = My.Settings.TransformBlockInspoint
        chkTransformCopy.Checked = My.Settings.TransformCopy
        chkTransformText.Checked = My.Settings.TransformTextInspoint
        chkImgRS.Checked = My.Settings.ImageRubberSheet


    End Sub

    Private Sub udGrade_ValueChanged(sender As Object, e As EventArgs) Handles udGrade.ValueChanged
        Solve()
    End Sub

    Private Sub dgvCoords_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCoords.CellValueChanged
        ' Only a change to the checkbox column re-solves. Coordinate edits wait for the next
        ' trigger.
        If e.ColumnIndex = 8 Then Solve()
    End Sub

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        My.Settings.TransformBlockInspoint = chkTransformBlock.Checked
        My.Settings.TransformCopy = chkTransformCopy.Checked
        My.Settings.TransformTextInspoint = chkTransformText.Checked
        My.Settings.ImageRubberSheet = chkImgRS.Checked
        My.Settings.Save()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdOpen_Click(sender As Object, e As EventArgs) Handles cmdOpen.Click
        Dim opfile As New OpenFileDialog
        opfile.Title = "TopoWebMaps - Επιλέξτε το αρχείο γεωαναφοράς"
        opfile.Multiselect = False
        opfile.CheckFileExists = True
        If opfile.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim sr As New IO.StreamReader(opfile.FileName)
            Try
                Dim sProp() As String
                Dim epsg As Long
                ' The header line is "TwEPSG;value". The first field goes to modAssist.TwEPSG, and
                ' the optional second field is kept in epsg and later applied to udGrade. A bad
                ' header shows a message but reading the rows still goes on.
                sProp = sr.ReadLine.Split(";")
                Try
                    modAssist.TwEPSG = sProp(0)
                    If sProp.Length > 1 Then epsg = sProp(1)
                Catch ex As System.Exception
                    MsgBox("Η μορφή του αρχείου δεν αναγνωρίζεται", MsgBoxStyle.Exclamation, "TopoWebMaps")
                End Try

                Dim nline As Integer
                dgvCoords.Rows.Clear()
                Do Until sr.EndOfStream
                    sProp = sr.ReadLine.Split(";")
                    ' Each line adds a row, even a malformed one. For example, "1;2;3;4;False"
                    ' gives source (1,2), target (3,4) and an unticked box. A line with four
                    ' fields is ticked by default. A line with non-numeric coordinates keeps its
                    ' checkbox but leaves those cells empty.
                    Dim r As Integer = dgvCoords.Rows.Add()
                    If sProp.Count > 3 Then
                        If IsNumeric(sProp(0)) And IsNumeric(sProp(1)) And IsNumeric(sProp(2)) And IsNumeric(sProp(3)) Then
                            dgvCoords.Rows(r).Cells(0).Value = CDbl(sProp(0))
                            dgvCoords.Rows(r).Cells(1).Value = CDbl(sProp(1))
                            dgvCoords.Rows(r).Cells(3).Value = CDbl(sProp(2))
                            dgvCoords.Rows(r).Cells(4).Value = CDbl(sProp(3))
                        End If
                        Dim participate As Boolean = True
                        ' CBool accepts the "True"/"False" text that cmdSave writes. Other text
                        ' throws to the outer Catch, which stops reading the remaining lines.
                        If sProp.Count > 4 Then participate = CBool(sProp(4))
                        dgvCoords.Rows(r).Cells(8).Value = participate
                    Else
                        MsgBox("Η μορφή του αρχείου δεν αναγνωρίζεται", MsgBoxStyle.Exclamation, "TopoWebMaps")
                    End If
                    nline += 1
                Loop
                sr.Close()
                Solve()
                ' When the header had no second field, epsg stays 0. That value is ignored once
                ' Solve has set the spinner's Minimum to 1.
                If CDec(epsg) <= udGrade.Maximum And CDec(epsg) >= udGrade.Minimum Then udGrade.Value = CDec(epsg)

            Catch ex As System.Exception
                MsgBox("Η μορφή του αρχείου δεν αναγνωρίζεται", MsgBoxStyle.Exclamation, "TopoWebMaps")
            End Try
        End If
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Dim savefile As New SaveFileDialog
        savefile.Filter = "Met Files|*.met|Text files|*.txt"
        savefile.Title = "Επιλέξτε το αρχείο γεωαναφοράς"
        If savefile.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Dim sw As New IO.StreamWriter(savefile.FileName)
            Try
                ' This writes the same layout that cmdOpen reads: a header of TwEPSG and the
                ' grade, then "x1;y1;x2;y2;checkbox" for each data row. The grid's blank entry row
                ' is skipped.
                sw.WriteLine(modAssist.TwEPSG & ";" & udGrade.Value)
                For Each row As DataGridViewRow In dgvCoords.Rows
                    If Not row.IsNewRow Then
                        sw.WriteLine(row.Cells(0).Value & ";" & row.Cells(1).Value & ";" & row.Cells(3).Value & ";" & row.Cells(4).Value & ";" & row.Cells(8).Value)
                    End If
                Next
                sw.Close()
            Catch ex As System.Exception
                MsgBox("Η μορφή του αρχείου δεν αναγνωρίζεται", MsgBoxStyle.Exclamation, "TopoWebMaps")
            End Try
        End If
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        ' This closes without saving the option checkboxes.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dgvCoords_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles dgvCoords.RowsRemoved
        ' Removing rows changes the set of ticked pairs, so the fit is rebuilt.
        Solve()
    End Sub

    Private Sub dgvCoords_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCoords.CellContentClick

    End Sub


End Class
