''' <summary>
''' Lists the aerial photos found at a point; the checked ones are drawn (TwGetAirphotosInfo).
''' </summary>
Public Class dlgAirPhotos
    Inherits Form

    ''' <summary>
    ''' CheckOnClick lets one click toggle a photo's check mark, instead of a first click that only
    ''' selects the row.
    ''' </summary>
    Friend WithEvents CheckedListBox1 As New CheckedListBox With {.Name = "CheckedListBox1", .Dock = DockStyle.Fill, .CheckOnClick = True}
    ''' <summary>
    ''' Both buttons carry a DialogResult, so a click closes the modal dialog with that result and
    ''' no click handler is needed.
    ''' </summary>
    Friend WithEvents OK_Button As New Button With {.Name = "OK_Button", .Text = "OK", .DialogResult = DialogResult.OK}
    Friend WithEvents Cancel_Button As New Button With {.Name = "Cancel_Button", .Text = "Άκυρο", .DialogResult = DialogResult.Cancel}

    Public Sub New(photos As List(Of String))
        Text = "Αεροφωτογραφίες"
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(360, 320)
        For Each p In photos
            CheckedListBox1.Items.Add(p)
        Next
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True, .FlowDirection = FlowDirection.RightToLeft}
        buttons.Controls.AddRange(New Control() {Cancel_Button, OK_Button})
        ' The filled list goes in before the bottom-docked strip, so the strip takes its edge
        ' first and the list fills only the space left.
        Controls.Add(CheckedListBox1)
        Controls.Add(buttons)
        AcceptButton = OK_Button
        CancelButton = Cancel_Button
    End Sub
End Class
