''' <summary>The plain layout the program's small dialogs share: one column of controls over OK and Cancel.</summary>
Friend Module DialogLayout

    ''' <summary>Lays the dialog out: title, the controls top to bottom, then the two buttons (Enter = OK, Esc = Cancel).</summary>
    Friend Sub Stack(form As Form, title As String, ok As Button, cancel As Button, ParamArray items As Control())
        form.Text = title
        form.FormBorderStyle = FormBorderStyle.FixedDialog
        form.MaximizeBox = False
        form.MinimizeBox = False
        form.StartPosition = FormStartPosition.CenterParent
        form.AutoSize = True
        form.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Dim panel As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .Padding = New Padding(8)}
        panel.Controls.AddRange(items)
        Dim buttons As New FlowLayoutPanel With {.AutoSize = True}
        buttons.Controls.AddRange(New Control() {ok, cancel})
        panel.Controls.Add(buttons)
        form.Controls.Add(panel)
        form.AcceptButton = ok
        form.CancelButton = cancel
    End Sub

    ''' <summary>A caption above a control.</summary>
    Friend Function Caption(text As String) As Label
        Return New Label With {.Text = text, .AutoSize = True}
    End Function

    ''' <summary>Closes the dialog with OK, or keeps it open with the message when it is not Nothing.</summary>
    Friend Sub CloseWithOK(form As Form, Optional refusal As String = Nothing)
        If refusal IsNot Nothing Then
            MsgBox(refusal, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        form.DialogResult = DialogResult.OK
        form.Close()
    End Sub
End Module
