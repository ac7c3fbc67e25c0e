' Wraps a SharpMap WMS layer so that a map image can be fetched for a given map view, using basic
' credentials and extra query text. Connect builds the inner layer lazily. GetMap and the
' LayerName and SRID accessors all call Connect first, so they can be used in any order after
' construction.
Imports SharpMap.Layers
Imports System.Net
Imports Microsoft.VisualBasic
Imports System.IO
Imports System.Drawing
Imports SharpMap
Public Class MyWmsLayer
    Public Property WmsLayer As WmsLayer
    Public Property ServerName As String
    Public Property UserName As String
    Public Property Password As String
    Public Property AdditionalData As String
    Public Property Url As String

    Public Sub New(ServerName As String, Url As String)
        Me.Url = Url
        Me.ServerName = ServerName
    End Sub

    Public Sub New(ServerName As String, Url As String, UserName As String, Password As String, AdditionalData As String)
        Me.ServerName = ServerName
        Me.Url = Url
        Me.UserName = UserName
        Me.Password = Password
        Me.AdditionalData = AdditionalData
    End Sub
    Public Function GetMap(Map As SharpMap.Map) As Image
        ' UserName and Password reach the inner layer only when it is first created; later changes
        ' affect the WebClient below but not the layer.
        Connect()
        Dim Url1 As String = WmsLayer.GetRequestUrl(Map.Envelope, Map.Size)
        Using wc As WebClient = New WebClient()
            wc.Credentials = New NetworkCredential(UserName, Password)
            Dim FileName = System.IO.Path.GetTempFileName()
            Try
                wc.DownloadFile(Url1 + "&" + AdditionalData, FileName)
                ' Reading the bytes into memory lets the Finally block delete the temp file while
                ' the returned image keeps its data.
                Return System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(FileName)))
            Finally
                System.IO.File.Delete(FileName)
            End Try
        End Using
    End Function
    Public Sub Connect()

        If WmsLayer Is Nothing Then
            WmsLayer = New WmsLayer(ServerName, Url, New TimeSpan, Nothing, New NetworkCredential(UserName, Password))
        End If
    End Sub
    Public Property LayerName As String
        Get
            Connect()
            Return WmsLayer.LayerName
        End Get
        Set(value As String)
            Connect()
            WmsLayer.LayerName = value
        End Set
    End Property
    Public Property SRID As String
        Get
            Connect()
            Return WmsLayer.SRID
        End Get
        Set(value As String)
            Connect()
            WmsLayer.SRID = value
        End Set
    End Property
End Class
