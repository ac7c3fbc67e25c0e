' Implements an AutoCAD-hosted panel that reports, for one picked drawing point, its coordinates
' and local scale factor in the source reference system, the names of the map sheets containing it
' in seven sheet series, and optionally its coordinates and scale factor in a destination system.
' Source and destination systems live in the shared TwEPSG and TwToEPSG, which the single frmSRS
' dialog is read back through, and one TwDistrs object is reused by switching its PinDistrType
' before each lookup. Picking a point or changing either system ends in Solve, while each sheet
' button calls DrawPinakida to zoom to that sheet and sketch it. Most actions first require
' CheckLicenseAndUpdate to return True.
Imports GeoAPI
Imports SydeVex.Maps.Dwg

Public Class ctlPointInfo
    ''' <summary>
    ''' Created in Load and shared by Solve and DrawPinakida; its PinDistrType and EPSGOrFX are
    ''' overwritten on every use, so callers must set them right before each GetPin call.
    ''' </summary>
    Private TwDistrs As TwSRSDistributions
    Private frmSRS As New frmSetSRS

#Region "Event Handlers"



    ''' <summary>
    ''' Relies on the dialog leaving its choice in TwEPSG, then relabels and re-solves the current
    ''' point under that system whatever the dialog result.
    ''' </summary>
    Private Sub cmdSourceSRS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSourceSRS.Click
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(frmSRS)
        lblSourceSRS.Text = TwConv.SRSName(TwEPSG)
        Solve()
    End Sub

    Private Sub cmdSelectPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectPoint.Click
        Dim ed As Autodesk.AutoCAD.EditorInput.Editor = SydeVex.Maps.Dwg.Active.Editor
        Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = SydeVex.Maps.Dwg.Active.Document
        If Not CheckLicenseAndUpdate() Then Exit Sub
        Using notheLock As Autodesk.AutoCAD.ApplicationServices.DocumentLock = doc.LockDocument()
            ' Focus moves to the AutoCAD main window so the point prompt is answered in the
            ' drawing rather than in this panel.
            SetFocus(Autodesk.AutoCAD.ApplicationServices.Core.Application.MainWindow.Handle)
            Dim point As Autodesk.AutoCAD.EditorInput.PromptPointResult = ed.GetPoint(vbLf & "Επιλέξτε το σημείο: ")
            ' A cancelled or failed pick leaves the fields untouched; leaving the Using block
            ' still releases the lock.
            If point.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
                Exit Sub
            End If
            Dim value As Autodesk.AutoCAD.Geometry.Point3d = point.Value
            Dim twvalue As New TwPoint(value)
            ' Values inside ±180 on both axes, as geographic degrees would be, get eight decimals,
            ' and others get three; for example X = 23.7 shows as 23.70000000, while X = 476543.2
            ' shows as 476543.200.
            If value.X > -180 And value.X < 180 And value.Y > -180 And value.Y < 180 Then
                txtSourceX.Text = value.X.ToString("#0.00000000")
                txtSourceY.Text = value.Y.ToString("#0.00000000")
            Else
                txtSourceX.Text = value.X.ToString("#0.000")
                txtSourceY.Text = value.Y.ToString("#0.000")
            End If
            ' Solve may disable this group again if the point turns out to lie outside Greece.
            GroupBox1.Enabled = True 'Enable distributions list now
            ' Chr(27) is the escape character, sent to clear any prompt left pending on the
            ' command line.
            doc.SendStringToExecute(Chr(27), False, False, False)
            Solve()
        End Using
    End Sub

    ''' <summary>
    ''' Reuses the same dialog for the destination by temporarily putting the previous destination,
    ''' if any, into TwEPSG. Because TwEPSG may then hold the destination code, it must be restored
    ''' to the saved source on both OK and cancel, or the source system would silently change.
    ''' </summary>
    Private Sub cmdDestSRS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDestSRS.Click
        If Not CheckLicenseAndUpdate() Then Exit Sub
        Dim CurrentSRS As String = TwEPSG
        If TwToEPSG <> "" Then
            TwEPSG = TwToEPSG
        End If
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(frmSRS)
        If frmSRS.DialogResult = System.Windows.Forms.DialogResult.OK Then
            TwToEPSG = TwEPSG
            TwEPSG = CurrentSRS
            lblDestSRS.Text = TwConv.SRSName(TwToEPSG)
            Solve()
        Else
            'Not sure that this next line is required
            TwEPSG = CurrentSRS
        End If
    End Sub

    ''' <summary>
    ''' F1 opens the help page for this panel.
    ''' </summary>
    Private Sub ctlPointInfo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            ShowHelpPage(26)
        End If
    End Sub

    ''' <summary>
    ''' The sheet combo is filled with the keys of TwConv.FyllaXartou, the same keys its TextChanged
    ''' handler checks against.
    ''' </summary>
    Private Sub clsPointInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For Each chz As String In TwConv.FyllaXartou.Keys
            cmbGYS50000.Items.Add(chz)
        Next
        lblSourceSRS.Text = TwConv.SRSName(TwEPSG)
        TwDistrs = New TwSRSDistributions(TwEPSG, TwSRSDistributions.DistribType.GYS_50000)
    End Sub


    ''' <summary>
    ''' Each masked sheet box enables its draw button only once every required mask position is
    ''' filled, so partial names cannot be sent to DrawPinakida.
    ''' </summary>
    Private Sub txtGYS5000_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGYS5000.TextChanged
        cmdGYS5000.Enabled = txtGYS5000.MaskFull
    End Sub

    Private Sub txtTM3500_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTM3500.TextChanged
        cmdTM3500.Enabled = txtTM3500.MaskFull
    End Sub

    Private Sub txtTM31000_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTM31000.TextChanged
        cmdTM31000.Enabled = txtTM31000.MaskFull
    End Sub

    Private Sub txtTM35000_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTM35000.TextChanged
        cmdTM35000.Enabled = txtTM35000.MaskFull
    End Sub

    Private Sub txtEGSA1000_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEGSA1000.TextChanged
        cmdEGSA1000.Enabled = txtEGSA1000.MaskFull
    End Sub

    Private Sub txtEGSA5000_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEGSA5000.TextChanged
        cmdEGSA5000.Enabled = txtEGSA5000.MaskFull
    End Sub

#End Region

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Looks the sheet up by name in the given series and source system, and shows a message and
    ''' returns if GetPin throws. Otherwise it zooms out if needed and draws the sheet outline with
    ''' its two diagonals.
    ''' </summary>
    Public Sub DrawPinakida(ByVal pName As String, ByVal pintype As TwSRSDistributions.DistribType)
        TwDistrs.PinDistrType = pintype
        ' Refreshed on every call because the source system may have changed since the last
        ' lookup.
        TwDistrs.EPSGOrFX = TwEPSG
        Dim acPin As TwPinakida
        Try
            acPin = TwDistrs.GetPin(pName)
        Catch
            MsgBox("Η πινακίδα δεν αναγνωρίζεται. Ελέγξτε το τρόπο σύνταξής της", MsgBoxStyle.Information)
            Exit Sub
        End Try
        Dim acCurDb As Autodesk.AutoCAD.DatabaseServices.Database
        Dim acDocMgr As Autodesk.AutoCAD.ApplicationServices.DocumentCollection
        acDocMgr = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager()
        acCurDb = acDocMgr.MdiActiveDocument.Database
        Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = acDocMgr.MdiActiveDocument

        'Lock the document
        Using acLckDoc As Autodesk.AutoCAD.ApplicationServices.DocumentLock = doc.LockDocument()
            Dim ed As Autodesk.AutoCAD.EditorInput.Editor = acDocMgr.MdiActiveDocument.Editor
            Dim docview As Autodesk.AutoCAD.DatabaseServices.ViewTableRecord = ed.GetCurrentView
            ' If the sheet's bounding box already lies fully inside the current view, the view is
            ' kept as it is.
            If acPin.MaxPoint.X < docview.CenterPoint.X + docview.Width / 2 And acPin.MinPoint.X > docview.CenterPoint.X - docview.Width / 2 And acPin.MaxPoint.Y < docview.CenterPoint.Y + docview.Height / 2 And acPin.MinPoint.Y > docview.CenterPoint.Y - docview.Height / 2 Then
                'Σε αυτή την περίπτωση default action is "Doing nothing"
            Else
                Dim newview As New Autodesk.AutoCAD.DatabaseServices.ViewTableRecord
                newview.CenterPoint = acPin.Centroid.ToPoint2d
                ' The new view spans the sheet plus 10 percent but never shrinks; for example a
                ' sheet 4000 wide in a 3000-wide view gives 4400, while a 1000-wide sheet keeps
                ' the width at 3000.
                newview.Width = Math.Max((acPin.MaxPoint.X - acPin.MinPoint.X) * 1.1, docview.Width)
                newview.Height = Math.Max((acPin.MaxPoint.Y - acPin.MinPoint.Y) * 1.1, docview.Height)
                Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.SetCurrentView(newview)
            End If
            ' With i from 0 to 3, this draws between points 1–2, 2–3, 3–4 and 4–5, and the next
            ' two calls add the diagonals 1–3 and 2–4.
            For i As Long = 0 To 3
                GrDraw(acPin.GetPoint(i + 1).Coordinates, acPin.GetPoint(i + 2).Coordinates, 252, 0)
            Next
            GrDraw(acPin.GetPoint(1).Coordinates, acPin.GetPoint(3).Coordinates, 252, 0)
            GrDraw(acPin.GetPoint(2).Coordinates, acPin.GetPoint(4).Coordinates, 252, 0)
            ed.WriteMessage(vbLf & "Σχεδιάστηκε η πινακίδα " & pName & " ")
            doc.SendStringToExecute(Chr(27), False, False, False)
        End Using
        Dim hwnd As IntPtr = Autodesk.AutoCAD.ApplicationServices.Core.Application.MainWindow.Handle
    End Sub

    ''' <summary>
    ''' The sheet name is taken from the combo text, which its TextChanged handler only lets through
    ''' when it is a known key.
    ''' </summary>
    Private Sub cmdGYS50000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGYS50000.Click
        If Not CheckLicenseAndUpdate() Then Exit Sub
        DrawPinakida(cmbGYS50000.Text, TwSRSDistributions.DistribType.GYS_50000)
        cmbGYS50000.Focus()
    End Sub

    Private Sub cmdGYS5000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGYS5000.Click
        If Not CheckLicenseAndUpdate() Then Exit Sub
        DrawPinakida(txtGYS5000.Text, TwSRSDistributions.DistribType.GYS_5000)
        txtGYS5000.Focus()
    End Sub

    Private Sub cmdTM3500_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTM3500.Click
        If Not CheckLicenseAndUpdate() Then Exit Sub
        DrawPinakida(txtTM3500.Text, TwSRSDistributions.DistribType.TM3_500)
        txtTM3500.Focus()
    End Sub

    Private Sub cmdTM31000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTM31000.Click
        If Not CheckLicenseAndUpdate() Then Exit Sub
        DrawPinakida(txtTM31000.Text, TwSRSDistributions.DistribType.TM3_1000)
        txtTM31000.Focus()
    End Sub

    Private Sub cmdTM35000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTM35000.Click
        If Not CheckLicenseAndUpdate() Then Exit Sub
        DrawPinakida(txtTM35000.Text, TwSRSDistributions.DistribType.TM3_5000)
        txtTM35000.Focus()
    End Sub

    Private Sub cmdEGSA1000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEGSA1000.Click
        If Not CheckLicenseAndUpdate() Then Exit Sub
        DrawPinakida(txtEGSA1000.Text, TwSRSDistributions.DistribType.EGSA_1000)
        txtEGSA1000.Focus()
    End Sub

    Private Sub cmdEGSA5000_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEGSA5000.Click
        If Not CheckLicenseAndUpdate() Then Exit Sub
        DrawPinakida(txtEGSA5000.Text, TwSRSDistributions.DistribType.EGSA_5000)
        txtEGSA5000.Focus()
    End Sub

    ''' <summary>
    ''' Does nothing until a source X has been entered. The parsed point is checked against Greece
    ''' under TwEPSG before any sheet lookup.
    ''' </summary>
    Friend Sub Solve()
        If Not txtSourceX.Text = "" Then
            Dim p As New TwPoint(CDbl(txtSourceX.Text), CDbl(txtSourceY.Text))
            Dim CurPoint As TwPoint = p

            ' Yes reopens the source dialog and checks again, so this loop repeats until the point
            ' fits or the user stops. No leaves the loop so the recheck below disables both
            ' groups, and Cancel returns with the panel unchanged.
            While Not CBool(CheckPointInGreece(CurPoint, TwEPSG))
                Dim reply As MsgBoxResult = MsgBox("Το σημείο που επιλέξατε φαίνεται να μην ανήκει στον Ελλαδικό χώρο για το τρέχον σύστημα προβολής. Μήπως Θέλετε να τροποποιήσετε το σύστημα προβολής;", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Information)
                If reply = MsgBoxResult.Yes Then
                    Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(frmSRS)
                    lblSourceSRS.Text = TwConv.SRSName(TwEPSG)
                ElseIf reply = MsgBoxResult.No Then
                    Exit While
                ElseIf reply = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            End While

            If CBool(CheckPointInGreece(CurPoint, TwEPSG)) Then
                GroupBox1.Enabled = True
                GroupBox4.Enabled = True
                ' Each assignment to PinDistrType must come right before its GetPin, since the
                ' same TwDistrs answers for all seven series.
                TwDistrs.PinDistrType = TwSRSDistributions.DistribType.GYS_50000
                cmbGYS50000.Text = TwDistrs.GetPin(CurPoint, TwEPSG).Name
                TwDistrs.PinDistrType = TwSRSDistributions.DistribType.GYS_5000
                txtGYS5000.Text = TwDistrs.GetPin(CurPoint, TwEPSG).Name
                TwDistrs.PinDistrType = TwSRSDistributions.DistribType.TM3_500
                txtTM3500.Text = TwDistrs.GetPin(CurPoint, TwEPSG).Name
                TwDistrs.PinDistrType = TwSRSDistributions.DistribType.TM3_1000
                txtTM31000.Text = TwDistrs.GetPin(CurPoint, TwEPSG).Name
                TwDistrs.PinDistrType = TwSRSDistributions.DistribType.TM3_5000
                txtTM35000.Text = TwDistrs.GetPin(CurPoint, TwEPSG).Name
                TwDistrs.PinDistrType = TwSRSDistributions.DistribType.EGSA_1000
                txtEGSA1000.Text = TwDistrs.GetPin(CurPoint, TwEPSG).Name
                TwDistrs.PinDistrType = TwSRSDistributions.DistribType.EGSA_5000
                txtEGSA5000.Text = TwDistrs.GetPin(CurPoint, TwEPSG).Name
                ' The source scale factor is computed first, because p is replaced by the
                ' transformed point just below.
                txtSourceK.Text = TwConv.LocalScaleFactor(p, TwEPSG).ToString("0.00000000")
                ' The destination label is only filled once a destination system has been
                ' accepted, so without one only the source results are shown.
                If lblDestSRS.Text <> "" Then
                    p = TwConv.TransformTo(p, TwEPSG, TwToEPSG)
                    txtDestK.Text = TwConv.LocalScaleFactor(p, TwToEPSG).ToString("0.00000000")
                    If p.X > -180 And p.X < 180 And p.Y > -180 And p.Y < 180 Then
                        txtDestX.Text = p.X.ToString("#0.00000000")
                        txtDestY.Text = p.Y.ToString("#0.00000000")
                    Else
                        txtDestX.Text = p.X.ToString("#0.000")
                        txtDestY.Text = p.Y.ToString("#0.000")
                    End If
                End If
            Else
                GroupBox1.Enabled = False
                GroupBox4.Enabled = False
            End If
        End If
    End Sub

    Private Sub cmbGYS50000_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbGYS50000.TextChanged
        ' If the license check fails, the draw button keeps its previous state; otherwise it is
        ' enabled only for exact keys of FyllaXartou.
        If Not CheckLicenseAndUpdate() Then Exit Sub
        cmdGYS50000.Enabled = TwConv.FyllaXartou.Keys.Contains(cmbGYS50000.Text)
    End Sub
End Class
