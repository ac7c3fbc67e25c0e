''' <summary>
''' Chooses the source and the target system of TwTransformSRS: OK sets TwEPSG and TwToEPSG.
''' </summary>
Public Class frmTransformSRS
    Inherits Form

    Friend WithEvents cmbSource As New ComboBox With {.Name = "cmbSource", .DropDownStyle = ComboBoxStyle.DropDownList, .Width = 420}
    Friend WithEvents cmbTarget As New ComboBox With {.Name = "cmbTarget", .DropDownStyle = ComboBoxStyle.DropDownList, .Width = 420}
    Friend WithEvents OK_Button As New Button With {.Name = "OK_Button", .Text = "OK"}
    Friend WithEvents Cancel_Button As New Button With {.Name = "Cancel_Button", .Text = "Άκυρο", .DialogResult = DialogResult.Cancel}
    ''' <summary>
    ''' Holds the codes in the same order as the items of both combos, so a single index serves all
    ''' three lists.
    ''' </summary>
    Private ReadOnly Codes As New List(Of String)

    Public Sub New()
        Stack(Me, "Μετασχηματισμός συστήματος προβολής", OK_Button, Cancel_Button,
              Caption("Από (τρέχον σύστημα του σχεδίου)"), cmbSource, Caption("Σε"), cmbTarget)
    End Sub

    Private Sub frmTransformSRS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If TwConv Is Nothing Then TwConv = New CoordConvert.TwCoordConvert
        ' Reference systems come first, then sheets, in the same order for source and target.
        For Each kv In TwConv.ReferenceSystems
            Codes.Add(kv.Key)
            cmbSource.Items.Add(kv.Key & " - " & kv.Value.Name)
            cmbTarget.Items.Add(kv.Key & " - " & kv.Value.Name)
        Next
        For Each kv In TwConv.FyllaXartou
            Codes.Add(kv.Key)
            cmbSource.Items.Add(kv.Value.fName)
            cmbTarget.Items.Add(kv.Value.fName)
        Next
        ' IndexOf gives -1 when the system is not listed, e.g. while TwToEPSG is still "". The
        ' combo is then left unselected.
        cmbSource.SelectedIndex = Codes.IndexOf(TwEPSG)
        cmbTarget.SelectedIndex = Codes.IndexOf(TwToEPSG)
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' The checks run in order. TwEPSG and TwToEPSG are set only when both systems are chosen
        ' and they differ.
        If cmbSource.SelectedIndex < 0 Or cmbTarget.SelectedIndex < 0 Then
            CloseWithOK(Me, "Επιλέξτε και τα δύο συστήματα προβολής")
        ElseIf cmbSource.SelectedIndex = cmbTarget.SelectedIndex Then
            CloseWithOK(Me, "Τα δύο συστήματα προβολής είναι ίδια")
        Else
            TwEPSG = Codes(cmbSource.SelectedIndex)
            TwToEPSG = Codes(cmbTarget.SelectedIndex)
            ' This is the only branch that passes no message to CloseWithOK.
            CloseWithOK(Me)
        End If
    End Sub
End Class
