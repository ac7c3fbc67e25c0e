Imports SydeVex.TopoWebMaps
Imports Xunit

''' <summary>The rules of modAssist that the commands rest on.</summary>
Public Class ModAssistTests
    Public Sub New()
        Fixture.Init()
    End Sub

    <Fact>
    Public Sub VertexNamesCloseTheRing()
        ' TwBoundary reads Vertices + 1 names; the last repeats the first.
        Assert.Equal({"Σ08", "Σ09", "Σ10", "Σ08"}, CreateNames(3, True, "Σ", "08", ""))
        ' With the letters "ABC", the names run A, B, C and then start over with the suffix "1"
        ' (A1, B1). The last name repeats the first, so 5 vertices give 6 names.
        Assert.Equal({"A", "B", "C", "A1", "B1", "A"}, CreateNames(5, False, "", "1", "ABC"))
        ' A start value that is not a number ("x") makes the numbering begin at 1. With 2 vertices
        ' that gives 1, 2 and then 1 again.
        Assert.Equal({"1", "2", "1"}, CreateNames(2, True, "", "x", ""))
    End Sub

    <Fact>
    Public Sub AnglesAddWithinOneTurnAndPackedDegreesConvert()
        ' Sums are wrapped into one turn: 3π/2 + π = 5π/2 becomes π/2, 0 − π/2 becomes 3π/2, and π
        ' + π becomes 0.
        Assert.Equal(Math.PI / 2, AddAngle(3 * Math.PI / 2, Math.PI), 12)
        Assert.Equal(3 * Math.PI / 2, AddAngle(0, -Math.PI / 2), 12)
        Assert.Equal(0.0, AddAngle(Math.PI, Math.PI), 12)
        ' 37.5820132 packed is 37°58'20.132".
        Assert.Equal(37 + 58 / 60.0 + 20.132 / 3600, DegToRad(37.5820132, False) * 180 / Math.PI, 9)
        Assert.Equal(37.5820132, RadToDeg(DegToRad(37.5820132, False), False), 9)
        ' With the flag True, the value is plain decimal degrees, and −23.5 round-trips with its
        ' sign kept.
        Assert.Equal(-23.5, RadToDeg(DegToRad(-23.5, True), True), 12)
        ' 38 + 30/60 + 45/3600 = 38 + 0.5 + 0.0125 = 38.5125.
        Assert.Equal(38.5125, Degree2Double(New Degree With {.Deg = 38, .Min = 30, .Sec = 45}), 12)
    End Sub

    <Fact>
    Public Sub GreeceChecksTransformIntoWgs84()
        ' The point is given in EPSG:2100 metres; the check transforms it into WGS84 before
        ' testing whether it lies in Greece.
        Dim athens As New TwPoint(476000, 4203000)
        Assert.True(CheckPointInGreece(athens, "2100"))
        Assert.True(CheckPointInGreece(New TwPoint(25.1, 35.3), "4326"))
        Assert.False(CheckPointInGreece(New TwPoint(12.5, 41.9), "4326"))   ' Rome
        Assert.False(CheckPointInGreece(athens, "4326"))                     ' metres read as degrees
        ' An unknown system name makes the check return False rather than throw.
        Assert.False(CheckPointInGreece(athens, "no such system"))
    End Sub

    <Fact>
    Public Sub SegmentsMeetOnlyWithinTheirEnds()
        Dim a As New TwLine(New TwPoint(0, 0), New TwPoint(10, 10))
        ' The two diagonals of the 10 × 10 box cross at (5, 5).
        Dim p As TwPoint = Intersection(a, New TwLine(New TwPoint(0, 10), New TwPoint(10, 0)))
        Assert.Equal(5.0, p.X, 9) : Assert.Equal(5.0, p.Y, 9)
        ' This segment stops at (4, 6). Its line would meet x = y at (5, 5), which lies past the
        ' segment's end, so no point is returned.
        Assert.Null(Intersection(a, New TwLine(New TwPoint(0, 10), New TwPoint(4, 6))))
        Assert.Null(Intersection(a, New TwLine(New TwPoint(0, 1), New TwPoint(10, 11))))   ' parallel
        ' (2, 2) lies on the segment; (11, 11) lies on the same line but beyond the end at (10,
        ' 10).
        Assert.True(IntersectionPoinLine(a, New TwPoint(2, 2)))
        Assert.False(IntersectionPoinLine(a, New TwPoint(11, 11)))
        ' The ray test of TwPolyline.Contains rests on both.
        Dim sq As New TwPolyline
        ' The flat array holds x,y pairs: the four corners of a 10 × 10 square, closed back to the
        ' first.
        sq.ConvertFromArray({0, 0, 10, 0, 10, 10, 0, 10}, TwPolyline.TwPolyType.PolyLW, True)
        Assert.True(sq.Contains(New TwPoint(5, 3)))
        Assert.False(sq.Contains(New TwPoint(15, 3)))
    End Sub

    <Fact>
    Public Sub AffineFitsThreePairsExactlyAndFourBySquares()
        ' x' = 2x - y + 100, y' = x + 3y - 50
        Dim f = Function(p As TwPoint) New TwPoint(2 * p.X - p.Y + 100, p.X + 3 * p.Y - 50)
        Dim src = {New TwPoint(0, 0), New TwPoint(10, 0), New TwPoint(0, 10)}
        Dim m = Affine(src, src.Select(f).ToArray())
        ' Column 0 of the matrix holds x' = a·x + b·y + c as rows 0–2, and column 1 holds y' the
        ' same way. For example, (10, 0) maps to (120, −40).
        Assert.Equal({2.0, -1.0, 100.0}, {m.GetElement(0, 0), m.GetElement(1, 0), m.GetElement(2, 0)}.Select(Function(v) Math.Round(v, 9)))
        Assert.Equal({1.0, 3.0, -50.0}, {m.GetElement(0, 1), m.GetElement(1, 1), m.GetElement(2, 1)}.Select(Function(v) Math.Round(v, 9)))
        ' Four pairs with one moved by 0.4 in x: the fit spreads the error, each residual 0.1.
        Dim src4 = {New TwPoint(0, 0), New TwPoint(10, 0), New TwPoint(10, 10), New TwPoint(0, 10)}
        Dim dst4 = src4.Select(f).ToArray()
        dst4(2).X += 0.4
        ' A least-squares fit over four pairs: the 0.4 error at one corner is shared out as 0.1 at
        ' each of the four points.
        Dim m4 = Affine(src4, dst4)
        For i As Integer = 0 To 3
            Dim x As Double = m4.GetElement(0, 0) * src4(i).X + m4.GetElement(1, 0) * src4(i).Y + m4.GetElement(2, 0)
            Assert.Equal(0.1, Math.Abs(x - dst4(i).X), 9)
        Next
        ' Two pairs cannot fix the three unknowns of each axis, so Affine throws
        ' ArgumentException.
        Assert.Throws(Of ArgumentException)(Function() Affine(src.Take(2).ToArray(), src.Take(2).ToArray()))
    End Sub

    <Theory>
    <InlineData("https://www.google.com/maps/@37.9715,23.7257,17z", 23.7257, 37.9715, 17)>
    <InlineData("http://maps.google.com/?ll=37.9,23.7&t=h&z=15", 23.7, 37.9, 15)>
    <InlineData("http://maps.bing.com/?cp=38.25~21.73&lvl=16&style=h", 21.73, 38.25, 16)>
    <InlineData("https://www.openstreetmap.org/#map=12/40.6401/22.9444", 22.9444, 40.6401, 12)>
    <InlineData("http://maps.yahoo.com/#lat=35.33&lon=25.13&zoom=14&mvt=m&trf=0", 25.13, 35.33, 14)>
    <InlineData("http://gis.epoleodomia.gov.gr/v11/#/23.72/37.98/18", 23.72, 37.98, 18)>
    Public Sub WebMapUrlsGivePlaceAndZoom(url As String, lon As Double, lat As Double, zoom As Integer)
        Dim p As New TwPoint
        Dim z As Integer
        ' Most of these URLs give latitude first, and the last one's path gives longitude,
        ' latitude; the result always holds longitude in X and latitude in Y.
        GetUrlPointAndZoom(url, p, z)
        Assert.Equal(lon, p.X, 9)
        Assert.Equal(lat, p.Y, 9)
        Assert.Equal(zoom, z)
    End Sub

    <Fact>
    Public Sub UrlsWithoutAPlaceThrow()
        ' TwGetMapPos asks for a URL when the clipboard's text throws.
        Dim z As Integer = 7
        Assert.ThrowsAny(Of Exception)(Sub() GetUrlPointAndZoom("just some text", New TwPoint, z))
        Assert.ThrowsAny(Of Exception)(Sub() GetUrlPointAndZoom("", New TwPoint, z))
        ' A latitude of 123 is out of range, so this URL throws even though it has both
        ' parameters.
        Assert.ThrowsAny(Of Exception)(Sub() GetUrlPointAndZoom("http://x/?lat=123&lon=23", New TwPoint, z))
        ' A place without a zoom leaves the zoom as it was.
        GetUrlPointAndZoom("http://www.wikimapia.org/#lat=37.5&lon=22.1", New TwPoint, z)
        Assert.Equal(7, z)
    End Sub
End Class
