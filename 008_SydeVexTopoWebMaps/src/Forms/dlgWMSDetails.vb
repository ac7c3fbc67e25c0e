''' <summary>
''' A WMS server entry: name, address, credentials and extra query text (frmDownloadMapSettings).
''' </summary>
Public Class dlgWMSDetails
    Inherits Form

    Friend WithEvents txtName As New TextBox With {.Name = "txtName", .Width = 320}
    Friend WithEvents txtURL As New TextBox With {.Name = "txtURL", .Width = 320}
    Friend WithEvents txtUserName As New TextBox With {.Name = "txtUserName", .Width = 320}
    ''' <summary>
    ''' The box hides the typed characters with the system password character. OK_Button_Click still
    ''' reads the full text.
    ''' </summary>
    Friend WithEvents txtPassword As New TextBox With {.Name = "txtPassword", .Width = 320, .UseSystemPasswordChar = True}
    Friend WithEvents txtAdditional As New TextBox With {.Name = "txtAdditional", .Width = 320}
    Friend WithEvents OK_Button As New Button With {.Name = "OK_Button", .Text = "OK"}
    Friend WithEvents Cancel_Button As New Button With {.Name = "Cancel_Button", .Text = "Άκυρο", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Stack(Me, "Στοιχεία εξυπηρετητή WMS", OK_Button, Cancel_Button,
              Caption("Όνομα"), txtName, Caption("URL"), txtURL, Caption("Χρήστης"), txtUserName,
              Caption("Κωδικός"), txtPassword, Caption("Πρόσθετες παράμετροι"), txtAdditional)
    End Sub

    ''' <summary>A name and an http(s) address are required; ';' would break wmslist.txt.</summary>
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Dim url As String = txtURL.Text.Trim
        Dim fields = {txtName.Text, txtURL.Text, txtUserName.Text, txtPassword.Text, txtAdditional.Text}
        If txtName.Text.Trim = "" OrElse Not (url.StartsWith("http://", StringComparison.OrdinalIgnoreCase) Or url.StartsWith("https://", StringComparison.OrdinalIgnoreCase)) Then
            CloseWithOK(Me, "Δώστε όνομα και διεύθυνση http(s) του εξυπηρετητή")
        Else
            ' Once the name and address are valid, Nothing is passed when no field holds ';', and
            ' the semicolon message otherwise. The check runs on the untrimmed text of all five
            ' fields, the password included.
            CloseWithOK(Me, If(fields.Any(Function(f) f.Contains(";")), "Ο χαρακτήρας ; δεν επιτρέπεται", Nothing))
        End If
    End Sub
End Class
