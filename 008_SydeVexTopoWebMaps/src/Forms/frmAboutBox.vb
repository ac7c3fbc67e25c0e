''' <summary>
''' The program's About box: product, version, copyright and description from the assembly.
''' </summary>
Public Class frmAboutBox
    Inherits Form

    Friend WithEvents LogoPictureBox As New PictureBox With {.Name = "LogoPictureBox", .Dock = DockStyle.Left, .Width = 120, .SizeMode = PictureBoxSizeMode.Zoom}
    Friend WithEvents LabelProductName As New Label With {.Name = "LabelProductName", .AutoSize = True}
    Friend WithEvents LabelVersion As New Label With {.Name = "LabelVersion", .AutoSize = True}
    Friend WithEvents LabelCopyright As New Label With {.Name = "LabelCopyright", .AutoSize = True}
    Friend WithEvents LabelCompanyName As New Label With {.Name = "LabelCompanyName", .AutoSize = True}
    Friend WithEvents TextBoxDescription As New TextBox With {.Name = "TextBoxDescription", .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Width = 300, .Height = 90}
    ''' <summary>
    ''' With DialogResult OK, the button closes the box when it is shown modally. OKButton_Click
    ''' closes it in every case.
    ''' </summary>
    Friend WithEvents OKButton As New Button With {.Name = "OKButton", .Text = "OK", .DialogResult = DialogResult.OK}

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(440, 230)
        LogoPictureBox.Image = My.Resources.TopoWebMapsLogo
        Dim panel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .Padding = New Padding(8)}
        panel.Controls.AddRange(New Control() {LabelProductName, LabelVersion, LabelCopyright, LabelCompanyName, TextBoxDescription, OKButton})
        ' The fill panel is added before the logo. The logo, later in the collection, is therefore
        ' docked first along the left edge, and the panel takes the remaining width.
        Controls.Add(panel)
        Controls.Add(LogoPictureBox)
        ' The same button is both the accept and the cancel button, so Enter and Esc both close
        ' the box.
        AcceptButton = OKButton
        CancelButton = OKButton
    End Sub

    Private Sub frmAboutBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Reads the attributes of the assembly that contains this form, whichever program loaded
        ' it.
        Dim info As New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(GetType(frmAboutBox).Assembly)
        ' When no title attribute is set, the assembly name is used as the title, with
        ' GetFileNameWithoutExtension removing anything after its last dot.
        Dim title As String = If(info.Title <> "", info.Title, System.IO.Path.GetFileNameWithoutExtension(info.AssemblyName))
        Me.Text = String.Format("Πληροφορίες για {0}", title)
        LabelProductName.Text = info.ProductName
        LabelVersion.Text = String.Format("Έκδοση {0}", info.Version.ToString)
        LabelCopyright.Text = info.Copyright
        LabelCompanyName.Text = info.CompanyName
        TextBoxDescription.Text = info.Description
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub
End Class
