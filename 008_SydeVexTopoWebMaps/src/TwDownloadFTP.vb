' Fetches a JPEG 2000 tile from an FTP tree and places it, georeferenced, in an AutoCAD drawing.
' GetMapImage converts a WGS84 point to the server's EPSG system, builds tile keys for three
' nested grid levels, and has GetFileRecursive walk the FTP directories for the first key with a
' matching .jp2 file, finest level first. The tile's corners are then converted to the drawing
' system and passed to InsertWebMap inside a transaction that is committed only on success.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports System.IO
Imports System.Net

Class TwDownloadFTP

    Private ftpSource, ftpUserName, ftpPassword, ftpPort As String
    Private tileWidth, tileHeight As Double
    Private ftpEPSG As String
    Private tileXGroupNum As Long
    Private tileYGroupNum As Long

    Public Sub New(source As String, username As String, password As String, port As String, tileWidth As Double, tileHeight As Double, ftpEPSG As String)

        Me.ftpSource = source
        Me.ftpUserName = username
        Me.ftpPassword = password
        Me.ftpPort = port

        Me.tileHeight = tileHeight
        Me.tileWidth = tileWidth
        Me.ftpEPSG = ftpEPSG

    End Sub

    Public Function GetMapImage(db As Database, pPoint As TwPoint, ImageFileName As String, ShowImage As Boolean, UniformScale As Boolean, CustomMet As Boolean, ImageSaveGeoref As Boolean) As Boolean

        pPoint = TwConv.TransformTo(pPoint, 4326, ftpEPSG)


        Dim pPoints As New List(Of String)
        Dim tilePoint As New TwPoint

        ' The key for level i snaps the point down to a grid of tileWidth*5^i by tileHeight*5^i,
        ' pads each origin to seven digits and keeps the first five of each, giving ten
        ' characters. With tiles of 1000, X 456789 and Y 4212345 give 04560 and 42120 at level 0,
        ' and 04550 and 42100 at level 1.
        For i = 0 To 2

            tilePoint.X = Int(pPoint.X / (tileWidth * 5 ^ i)) * tileWidth * 5 ^ i
            tilePoint.Y = Int(pPoint.Y / (tileHeight * 5 ^ i)) * tileHeight * 5 ^ i

            pPoints.Add(tilePoint.X.ToString("0000000").Substring(0, 5) & tilePoint.Y.ToString("0000000").Substring(0, 5))
        Next

        pPoint.X = Int(pPoint.X / tileWidth) * tileWidth
        pPoint.Y = Int(pPoint.Y / tileHeight) * tileHeight

        Dim file As String = ""
        Dim foundWidth, foundHeight As Double

        Try

            Dim i As Long = 0
            ' Keys are tried from finest to coarsest, stopping at the first hit. GetFileRecursive
            ' yields Nothing when nothing matches, and VB's = treats Nothing as equal to an empty
            ' string. If all three keys fail, the calls below throw and the Catch returns False.
            Do

                file = GetFileRecursive("", pPoints(i))
                i += 1

            Loop While file = "" And i <= 2

            Dim wc As New WebClient
            If ImageFileName.EndsWith(IO.Path.DirectorySeparatorChar) Then
                ImageFileName = ImageFileName & file.Substring(file.LastIndexOf("/") + 1)
            End If

            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            wc.DownloadFile(file, ImageFileName)

            ' i is one past the level that was found, so 5^(i-1) gives that level's tile size.
            foundHeight = tileHeight * (5 ^ (i - 1))
            foundWidth = tileWidth * (5 ^ (i - 1))

            ' Snapping the finest origin again, to the found level's grid, gives that tile's
            ' lower-left corner. With tiles of 1000 and a level-1 hit, 456000 becomes 455000 and
            ' the tile spans 5000.
            pPoint.X = Int(pPoint.X / foundWidth) * foundWidth
            pPoint.Y = Int(pPoint.Y / foundHeight) * foundHeight

        Catch
            Return False
        End Try


        Using tr As Transaction = db.TransactionManager.StartTransaction

            Try

                Dim wmsPoly As New TwPolyline
                Dim tPoint As New TwPoint(pPoint.X, pPoint.Y)
                tPoint = TwConv.TransformTo(tPoint, ftpEPSG, TwEPSG, CustomMet)
                Dim p1 As New Point2d(tPoint.X, tPoint.Y)

                tPoint = New TwPoint(pPoint.X, pPoint.Y + foundHeight)
                tPoint = TwConv.TransformTo(tPoint, ftpEPSG, TwEPSG, CustomMet)
                Dim p2 As New Point2d(tPoint.X, tPoint.Y)

                tPoint = New TwPoint(pPoint.X + foundWidth, pPoint.Y + foundHeight)
                tPoint = TwConv.TransformTo(tPoint, ftpEPSG, TwEPSG, CustomMet)
                Dim p3 As New Point2d(tPoint.X, tPoint.Y)

                tPoint = New TwPoint(pPoint.X + foundWidth, pPoint.Y)
                tPoint = TwConv.TransformTo(tPoint, ftpEPSG, TwEPSG, CustomMet)
                Dim p4 As New Point2d(tPoint.X, tPoint.Y)

                Dim imageId As ObjectId = InsertWebMap(ImageFileName, ShowImage, UniformScale, p1, p2, p4)
                If ImageSaveGeoref Then ExportTfw(imageId)


            Catch

                Return False

            End Try

            ' Only a successful insert reaches this line. An early Return leaves the Using block
            ' without Commit, so the transaction is aborted when it is disposed.
            tr.Commit()

        End Using

        Return True

    End Function

    Public Function GetMapImageCenter(pPoint As TwPoint)

        pPoint = TwConv.TransformTo(pPoint, 4326, ftpEPSG)


        Dim pPoints As New List(Of String)
        Dim tilePoint As New TwPoint

        For i = 0 To 2

            tilePoint.X = Int(pPoint.X / (tileWidth * 5 ^ i)) * tileWidth * 5 ^ i
            tilePoint.Y = Int(pPoint.Y / (tileHeight * 5 ^ i)) * tileHeight * 5 ^ i

            pPoints.Add(tilePoint.X.ToString("0000000").Substring(0, 5) & tilePoint.Y.ToString("0000000").Substring(0, 5))
        Next

        pPoint.X = Int(pPoint.X / tileWidth) * tileWidth + (tileWidth / 2)
        pPoint.Y = Int(pPoint.Y / tileHeight) * tileHeight + (tileHeight / 2)

        pPoint = TwConv.TransformTo(pPoint, ftpEPSG, 4326)

        Return pPoint

    End Function

    Private My_MapWidth As Double
    Private My_MapHeight As Double
    Public Function GetMapWidth() As Double
        Return My_MapWidth
    End Function
    Public Function GetMapHeight() As Double
        Return My_MapHeight
    End Function
    Public Sub SetScale(ByVal sScale As Double)

        ' The size depends only on the tile dimensions; the sScale argument is not used in the
        ' calculation.
        My_MapWidth = tileWidth * 0.000009
        My_MapHeight = tileHeight * 0.000009

    End Sub

    ''' <summary>
    ''' Depth-first search under CurFl for a file named after the ten-character key pPoints plus
    ''' .jp2. Each call lists one directory with the stored credentials, and the first match wins.
    ''' </summary>
    Private Function GetFileRecursive(CurFl As String, pPoints As String) As String

        Dim request As FtpWebRequest = WebRequest.Create(ftpSource & ":" & ftpPort & CurFl)
        request.Method = WebRequestMethods.Ftp.ListDirectoryDetails
        request.Credentials = New NetworkCredential(ftpUserName, ftpPassword)

        Dim response As FtpWebResponse = request.GetResponse()
        Dim responseStream = response.GetResponseStream()
        Dim reader As New StreamReader(responseStream)
        Dim res = reader.ReadToEnd
        ' The listing is read whole, so the connection is closed before any return or descent.
        reader.Close()
        response.Close()
        Dim dirListing = res.Split(vbCr)

        For Each listing As String In dirListing

            Dim lineInfo = listing.Split(" ")

            If lineInfo.Count > 0 Then

                Dim fl = lineInfo(lineInfo.Count - 1).Trim

                ' Non-empty names without a dot are descended into unless they are ten-digit
                ' numbers other than the key, so folders belonging to other tiles are skipped.
                ' Names with a dot are never descended into and are only checked as candidate
                ' files.
                If ((IsNumeric(fl) And fl.Length = 10 And pPoints = fl) Or Not IsNumeric(fl) Or fl.Length <> 10) And Not fl.Contains(".") And fl <> "" Then

                    Dim ret As String = GetFileRecursive(CurFl & "/" & fl, pPoints)

                    If ret = "" Then Continue For

                    Return ret

                ElseIf fl = pPoints & ".jp2" Then

                    ' The returned URL embeds the user name and password after the scheme, so
                    ' WebClient can download it without being given credentials separately.
                    Return ftpSource.Replace("://", "://" & ftpUserName & ":" & ftpPassword & "@") & ":" & ftpPort & CurFl & "/" & fl

                End If

            End If

        Next

    End Function

End Class
