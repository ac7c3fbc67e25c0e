' Captures the whole area of a window, frame included, as an image and saves it as a JPEG file.
' The window's device context is copied by BitBlt into a bitmap selected in a memory DC. That
' bitmap is then deselected, the DCs are freed, and the bitmap is wrapped as a managed Image for
' saving. The GDI bitmap is deleted afterwards even if saving fails.
Imports System.Runtime.InteropServices

Friend Class TwGetWindowScreenshot

    <StructLayout(LayoutKind.Sequential)> Private Structure PicBmp
        Dim Size As Integer
        Dim Type As Integer
        Dim hBmp As Integer
        Dim hPal As Integer
        Dim Reserved As Integer
    End Structure

    ''' <summary>
    ''' Receives the window's bounds in screen coordinates from GetWindowRect, so only the
    ''' differences between edges are used.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Private Structure RECT
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure

    <StructLayout(LayoutKind.Sequential)> Private Structure guid
        Dim data1 As Integer
        Dim data2 As Short
        Dim data3 As Short
        Dim data4() As Byte
        Sub New(ByVal NumOfData4)
            data4 = New Byte(NumOfData4) {}
        End Sub
    End Structure

    Private Declare Function GetWindowRect Lib "user32" _
    (ByVal hwnd As Integer, ByRef lpRect As RECT) As Long

    Private Declare Function GetWindowDC Lib "user32" _
    (ByVal hwnd As IntPtr) As IntPtr

    Private Declare Function CreateCompatibleDC Lib "gdi32" _
    (ByVal hdc As IntPtr) As IntPtr

    Private Declare Function CreateCompatibleBitmap Lib "gdi32" _
    (ByVal hdc As IntPtr, ByVal nWidth As Integer, _
     ByVal nHeight As Integer) As IntPtr

    Private Declare Function DeleteDC Lib "gdi32" _
    (ByVal hdc As IntPtr) As Boolean

    Private Declare Function DeleteObject Lib "gdi32" _
    (ByVal hdc As IntPtr) As Boolean

    Private Declare Function ReleaseDC Lib "user32" _
    (ByVal hwnd As IntPtr, ByVal hdc As IntPtr) As Integer

    Private Declare Function SelectObject Lib "gdi32" _
    (ByVal hdc As IntPtr, ByVal hObject As IntPtr) As IntPtr

    Private Declare Function BitBlt Lib "gdi32" _
    (ByVal hDCDest As IntPtr, ByVal XDest As Integer, _
     ByVal YDest As Integer, ByVal nWidth As Integer, _
     ByVal nHeight As Integer, ByVal hDCSrc As IntPtr, _
     ByVal XSrc As Integer, ByVal YSrc As Integer, _
     ByVal dwRop As Integer) As Long

    Private Declare Function BringWindowToTop Lib "user32" _
    (ByVal hwnd As IntPtr) As Integer

    Private Declare Function ShowWindow Lib "user32.dll" _
    (ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Boolean

    Private Declare Function OleCreatePictureIndirect Lib "olepro32" _
    (ByVal PicDesc As PicBmp, _
        ByVal RefIID As guid, _
        ByVal fPictureOwnsHandle As Integer, _
        ByRef ppvObj As Object) As Long

    ''' <summary>
    ''' The SRCCOPY raster operation, which makes BitBlt copy source pixels unchanged.
    ''' </summary>
    Const SRCCOPY As Integer = 13369376

    ''' <summary>
    ''' BringFront is 1 by default; any other value skips raising the window.
    ''' </summary>
    Public Sub GetWindowScreenshot(ByVal WndHandle As IntPtr, ByVal SavePath As String, Optional ByVal BringFront As Integer = 1)

        Dim hWndDC As IntPtr
        Dim iWidth, iHeight As Integer
        Dim rc As RECT
        Dim hDC As IntPtr
        Dim hBMP As IntPtr
        Dim hBMPOld As IntPtr

        ' The copy reads pixels from the window's DC, so raising it first helps the captured area
        ' show this window.
        If BringFront = 1 Then BringWindowToTop(WndHandle)

        'GET THE WIDTH AND HEIGHT OF THE WINDOW
        GetWindowRect(WndHandle, rc)

        ' For example, Left=100 and Right=740 give a width of 640, which includes the border and
        ' title bar.
        iWidth = rc.Right - rc.Left
        iHeight = rc.Bottom - rc.Top

        'GET A DEVICE CONTEXT, A MEMORY DEVICE CONTEXT, AND A BITMAP
        hWndDC = GetWindowDC(WndHandle)
        hDC = CreateCompatibleDC(hWndDC)
        ' Created from the window DC, not the memory DC, because a new memory DC holds only a 1x1
        ' monochrome bitmap and a bitmap made from it would lose colour.
        hBMP = CreateCompatibleBitmap(hWndDC, iWidth, iHeight)
        ' The previous bitmap is kept so it can be reselected after the copy. That also returns
        ' hBMP and detaches it before the DC is deleted.
        hBMPOld = SelectObject(hDC, hBMP)

        'COPY THE DEVICE CONTEXT AREA

        BitBlt(hDC, 0, 0, iWidth, iHeight, hWndDC, 0, 0, SRCCOPY)

        'SELECT THE OLD HANDLE AGAIN INTO THE MEMORY DC
        hBMP = SelectObject(hDC, hBMPOld)

        'DELETE THE MEMORY DC
        DeleteDC(hDC)

        'RELEASE THE DEVICE CONTEXT
        ReleaseDC(WndHandle, hWndDC)

        'CONVERT TO IMAGE
        Try
            ' FromHbitmap makes a GDI+ copy, so the GDI handle still has to be deleted in the
            ' Finally block.
            Using bmpImage As Image = Image.FromHbitmap(hBMP)
                ' Always saves in JPEG format, whatever extension SavePath has.
                bmpImage.Save(SavePath, System.Drawing.Imaging.ImageFormat.Jpeg)
            End Using
        Finally
            'DELETE THE BITMAP CREATED
            DeleteObject(hBMP)
        End Try

    End Sub

End Class
