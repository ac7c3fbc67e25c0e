''' <summary>
''' Chooses the drawing's coordinate system: one of the systems of SRID.csv (filtered by the text
''' in the box, My.Settings.SRSFilter) or a Hatt map sheet. OK sets TwEPSG; TwSetSRS saves it as
''' the drawing's system (My.Settings.EPSG), with the filter.
''' </summary>
Public Class frmSetSRS
    Inherits Form

    Friend WithEvents txtFilter As New TextBox With {.Name = "txtFilter", .Dock = DockStyle.Top}
    Friend WithEvents optiEPSG As New RadioButton With {.Name = "optiEPSG", .Text = "Σύστημα αναφοράς", .Checked = True, .AutoSize = True}
    Friend WithEvents optiHatt As New RadioButton With {.Name = "optiHatt", .Text = "Φύλλο χάρτη (Hatt)", .AutoSize = True}
    Friend WithEvents lstSRS As New ListBox With {.Name = "lstSRS", .Dock = DockStyle.Fill}
    Friend WithEvents OK_Button As New Button With {.Name = "OK_Button", .Text = "OK"}
    Friend WithEvents Cancel_Button As New Button With {.Name = "Cancel_Button", .Text = "Άκυρο", .DialogResult = DialogResult.Cancel}
    ''' <summary>The code (or sheet name) of each row of lstSRS.</summary>
    Private ReadOnly Codes As New List(Of String)

    Public Sub New()
        Text = "Σύστημα προβολής"
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(460, 420)
        Dim kinds As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
        kinds.Controls.AddRange(New Control() {optiEPSG, optiHatt})
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True, .FlowDirection = FlowDirection.RightToLeft}
        buttons.Controls.AddRange(New Control() {Cancel_Button, OK_Button})
        ' Later-added controls dock first. The buttons take the bottom, the kind options the top,
        ' the filter sits below them and the list fills the rest.
        Controls.Add(lstSRS)
        Controls.Add(txtFilter)
        Controls.Add(kinds)
        Controls.Add(buttons)
        AcceptButton = OK_Button
        CancelButton = Cancel_Button
    End Sub

    Private Sub frmSetSRS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The converter is shared module state. It is created here on first use because both lists
        ' are read from it.
        If TwConv Is Nothing Then TwConv = New CoordConvert.TwCoordConvert
        ' EPSG codes are numeric text and sheet names are not. A current value like 4326 opens the
        ' system list; a sheet name opens the sheet list. When this changes the choice, optiEPSG
        ' raises CheckedChanged, which refills the list.
        optiHatt.Checked = Not IsNumeric(TwEPSG)
        ' The saved filter applies only to systems; the sheet list starts unfiltered.
        txtFilter.Text = If(optiHatt.Checked, "", My.Settings.SRSFilter)
        FillList()
    End Sub

    ''' <summary>
    ''' Runs on every filter keystroke and whenever the kind changes. Checking either radio toggles
    ''' optiEPSG, because both share one panel. Codes is rebuilt alongside the items, so list row i
    ''' has code i.
    ''' </summary>
    Private Sub FillList() Handles txtFilter.TextChanged, optiEPSG.CheckedChanged
        lstSRS.Items.Clear()
        Codes.Clear()
        Dim f As String = txtFilter.Text.Trim.ToUpperInvariant
        If optiEPSG.Checked Then
            For Each kv In TwConv.ReferenceSystems
                Dim row As String = kv.Key & " - " & kv.Value.Name
                ' The filter matches anywhere in the code or name, ignoring case, so "432" keeps a
                ' row starting "4326 - ".
                If f = "" OrElse row.ToUpperInvariant.Contains(f) Then
                    Codes.Add(kv.Key)
                    lstSRS.Items.Add(row)
                End If
            Next
        Else
            For Each kv In TwConv.FyllaXartou
                ' Sheets are filtered by their key, while the list shows their fName.
                If f = "" OrElse kv.Key.ToUpperInvariant.Contains(f) Then
                    Codes.Add(kv.Key)
                    lstSRS.Items.Add(kv.Value.fName)
                End If
            Next
        End If
        ' Reselects the current system if it passed the filter. Otherwise IndexOf gives -1, which
        ' clears the selection.
        lstSRS.SelectedIndex = Codes.IndexOf(TwEPSG)
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click, lstSRS.DoubleClick
        ' A double-click on empty list space also arrives here with no selected row.
        If lstSRS.SelectedIndex < 0 Then
            MsgBox("Επιλέξτε ένα σύστημα προβολής", MsgBoxStyle.Information)
            Exit Sub
        End If
        ' Codes is index-aligned with the list, so the chosen row maps straight to its code or
        ' sheet key.
        TwEPSG = Codes(lstSRS.SelectedIndex)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
