Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

''' <summary>
''' A GDI+ bitmap whose pixels are read and written as raw values between LockBits and UnlockBits
''' (TwImage / TwImageUtils): GetPixel gives the bytes of a pixel, GetBitPixel the bit of a 1bpp
''' pixel, and SetPixel takes either.
''' </summary>
Public Class TwLockBitmap
    Implements IDisposable

    Private ReadOnly Source As Bitmap
    Private Data As BitmapData
    Private Bytes As Byte()
    Private Stride As Integer

    ''' <summary>Opens an image file (GDI+ formats).</summary>
    Public Sub New(fileName As String)
        Using img As New Bitmap(fileName)
            ' A copy in the file's own pixel format, so the file is not held open.
            Source = img.Clone(New Rectangle(0, 0, img.Width, img.Height), img.PixelFormat)
        End Using
    End Sub

    ''' <summary>A new, blank bitmap. An out-of-memory failure throws.</summary>
    Public Sub New(width As Integer, height As Integer, format As PixelFormat)
        Source = New Bitmap(width, height, format)
    End Sub

    Public ReadOnly Property Width As Integer
        Get
            Return Source.Width
        End Get
    End Property

    Public ReadOnly Property Height As Integer
        Get
            Return Source.Height
        End Get
    End Property

    Public ReadOnly Property PixelFormat As PixelFormat
        Get
            Return Source.PixelFormat
        End Get
    End Property

    Public Property Palette As ColorPalette
        Get
            Return Source.Palette
        End Get
        Set(value As ColorPalette)
            Source.Palette = value
        End Set
    End Property

    Private ReadOnly Property BitsPerPixel As Integer
        Get
            Return Image.GetPixelFormatSize(Source.PixelFormat)
        End Get
    End Property

    Public Sub LockBits()
        Data = Source.LockBits(New Rectangle(0, 0, Source.Width, Source.Height), ImageLockMode.ReadWrite, Source.PixelFormat)
        Stride = Math.Abs(Data.Stride)
        Bytes = New Byte(Stride * Source.Height - 1) {}
        Marshal.Copy(Data.Scan0, Bytes, 0, Bytes.Length)
    End Sub

    ''' <summary>Writes the pixel values back into the bitmap.</summary>
    Public Sub UnlockBits()
        If Data Is Nothing Then Exit Sub
        Marshal.Copy(Bytes, 0, Data.Scan0, Bytes.Length)
        Source.UnlockBits(Data)
        Data = Nothing
    End Sub

    ''' <summary>The bytes of the pixel at column x, row y (formats of 8 bits per pixel or more).</summary>
    Public Function GetPixel(x As Integer, y As Integer) As Byte()
        Dim n As Integer = BitsPerPixel \ 8
        Dim px(n - 1) As Byte
        Array.Copy(Bytes, y * Stride + x * n, px, 0, n)
        Return px
    End Function

    ''' <summary>The bit of the pixel at column x, row y of a 1bpp bitmap.</summary>
    Public Function GetBitPixel(x As Integer, y As Integer) As Boolean
        Return (Bytes(y * Stride + x \ 8) And CByte(&H80 >> (x Mod 8))) <> 0
    End Function

    Public Sub SetPixel(x As Integer, y As Integer, value As Byte())
        Array.Copy(value, 0, Bytes, y * Stride + x * value.Length, value.Length)
    End Sub

    Public Sub SetPixel(x As Integer, y As Integer, value As Boolean)
        Dim i As Integer = y * Stride + x \ 8
        Dim mask As Byte = CByte(&H80 >> (x Mod 8))
        Bytes(i) = If(value, Bytes(i) Or mask, Bytes(i) And Not mask)
    End Sub

    ''' <summary>Saves in the format of the file's extension (PNG when it is unknown).</summary>
    Public Sub SaveAs(fileName As String)
        Dim format As ImageFormat = ImageFormat.Png
        Select Case IO.Path.GetExtension(fileName).ToLowerInvariant()
            Case ".jpg", ".jpeg" : format = ImageFormat.Jpeg
            Case ".bmp" : format = ImageFormat.Bmp
            Case ".tif", ".tiff" : format = ImageFormat.Tiff
            Case ".gif" : format = ImageFormat.Gif
        End Select
        Source.Save(fileName, format)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        UnlockBits()
        Source.Dispose()
    End Sub
End Class
