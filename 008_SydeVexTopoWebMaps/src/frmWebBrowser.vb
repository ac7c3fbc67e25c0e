' Shows the HTML in pStr in the browser control and uses a one-second timer as a step counter: it
' loads the page, waits, reads the zoom level, saves a screenshot to ImageFileName, then closes
' the form. Callers read gotImage and ResultedZoomScale afterwards.
Imports System.Windows.Forms
Public Class frmWebBrowser
    Private WithEvents tmr As New Timer() With {.Interval = 1000, .Enabled = True}
    Public ImageFileName As String
    Public pStr As String
    Dim timerCount As Long
    Public gotImage As Boolean = True
    Public ResultedZoomScale As Integer

    Private Sub frmWebBrowser_Click(sender As Object, e As EventArgs) Handles Me.Click
        Me.Close()
    End Sub

    Private Sub frmWebBrowser_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        tmr.Start()
        timerCount = 0
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        ' If the page finishes loading while the count is 1, the count moves ahead one step, so
        ' the capture happens a tick sooner.
        If timerCount = 1 Then timerCount += 1
    End Sub

    Private Sub tmr_Tick(sender As Object, e As EventArgs) Handles tmr.Tick
        If timerCount = 0 Then
            WebBrowser1.DocumentText = pStr
            timerCount += 1
        ElseIf timerCount < 5 Then
            timerCount += 1
        ElseIf timerCount = 5 Then

            Dim w As New TwGetWindowScreenshot()
            Try
                ' If reading or converting the zoomlevel element fails, the screenshot is skipped
                ' and gotImage becomes False.
                ResultedZoomScale = CInt(WebBrowser1.Document.GetElementById("zoomlevel").InnerHtml)
                w.GetWindowScreenshot(WebBrowser1.Handle, ImageFileName, 1)
            Catch
                gotImage = False
            End Try

            timerCount += 1
        ElseIf timerCount > 5 Then
            tmr.Stop()
            Me.Close()
        End If
    End Sub
End Class
