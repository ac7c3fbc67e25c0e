''' <summary>
''' Chooses the map sheet whose frame a scanned image is fitted to (TwNormalPinGeoref): the
''' distribution and the sheet name. OK builds OutPin, the sheet frame in the drawing's system (its EPSG
''' stays as GetPin leaves it: none for the GYS 1:5000 sheets).
''' </summary>
Public Class dlgSelectPin
    Inherits Form

    ''' <summary>
    ''' GYS 1:5000 starts checked, the same case DistribType falls back to, so a distribution is
    ''' always chosen.
    ''' </summary>
    Friend WithEvents optiGYS5000 As New RadioButton With {.Name = "optiGYS5000", .Text = "ΓΥΣ 1:5000", .Checked = True, .AutoSize = True}
    Friend WithEvents optiGYS50000 As New RadioButton With {.Name = "optiGYS50000", .Text = "ΓΥΣ 1:50000", .AutoSize = True}
    Friend WithEvents optiTM3_500 As New RadioButton With {.Name = "optiTM3_500", .Text = "ΤΜ3 1:500", .AutoSize = True}
    Friend WithEvents optiTM3_1000 As New RadioButton With {.Name = "optiTM3_1000", .Text = "ΤΜ3 1:1000", .AutoSize = True}
    Friend WithEvents optiTM3_5000 As New RadioButton With {.Name = "optiTM3_5000", .Text = "ΤΜ3 1:5000", .AutoSize = True}
    Friend WithEvents optiEGSA1000 As New RadioButton With {.Name = "optiEGSA1000", .Text = "ΕΓΣΑ87 1:1000", .AutoSize = True}
    Friend WithEvents optiEGSA5000 As New RadioButton With {.Name = "optiEGSA5000", .Text = "ΕΓΣΑ87 1:5000", .AutoSize = True}
    Friend WithEvents txtPinName As New TextBox With {.Name = "txtPinName", .Width = 240}
    ''' <summary>
    ''' Unlike Cancel, OK has no DialogResult: its click handler decides whether the dialog closes,
    ''' so a sheet that is not found leaves it open.
    ''' </summary>
    Friend WithEvents OK_Button As New Button With {.Name = "OK_Button", .Text = "OK"}
    Friend WithEvents Cancel_Button As New Button With {.Name = "Cancel_Button", .Text = "Άκυρο", .DialogResult = DialogResult.Cancel}
    ''' <summary>The chosen sheet's frame, in TwEPSG.</summary>
    Public OutPin As TwPinakida

    Public Sub New()
        Stack(Me, "Επιλογή πινακίδας", OK_Button, Cancel_Button, optiGYS5000, optiGYS50000, optiTM3_500, optiTM3_1000,
              optiTM3_5000, optiEGSA1000, optiEGSA5000, Caption("Όνομα φύλλου / πινακίδας"), txtPinName)
    End Sub

    ''' <summary>
    ''' The buttons are tested in order and the first checked one wins; radio buttons in one
    ''' container exclude each other, and when none of the six tested here is checked the result is
    ''' GYS_5000.
    ''' </summary>
    Private ReadOnly Property DistribType As TwSRSDistributions.DistribType
        Get
            If optiGYS50000.Checked Then Return TwSRSDistributions.DistribType.GYS_50000
            If optiTM3_500.Checked Then Return TwSRSDistributions.DistribType.TM3_500
            If optiTM3_1000.Checked Then Return TwSRSDistributions.DistribType.TM3_1000
            If optiTM3_5000.Checked Then Return TwSRSDistributions.DistribType.TM3_5000
            If optiEGSA1000.Checked Then Return TwSRSDistributions.DistribType.EGSA_1000
            If optiEGSA5000.Checked Then Return TwSRSDistributions.DistribType.EGSA_5000
            Return TwSRSDistributions.DistribType.GYS_5000
        End Get
    End Property

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        If TwConv Is Nothing Then TwConv = New CoordConvert.TwCoordConvert
        ' Any exception from building the distribution or from the lookup is treated like a sheet
        ' that was not found.
        Try
            OutPin = New TwSRSDistributions(TwEPSG, DistribType).GetPin(txtPinName.Text.Trim)
        Catch ex As Exception
            OutPin = Nothing
        End Try
        ' A frame with fewer than 4 vertices also counts as not found: the message, with the name
        ' as typed, is shown and the dialog stays open; otherwise it closes with OK and OutPin
        ' set.
        CloseWithOK(Me, If(OutPin Is Nothing OrElse OutPin.Vertices < 4, "Η πινακίδα " & txtPinName.Text & " δεν βρέθηκε", Nothing))
    End Sub
End Class
