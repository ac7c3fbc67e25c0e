Imports System.IO

Public Class SimpleValueGridTests

  ' 4 columns x 3 rows, cell 10, lower-left (100, 200); top row first; one empty cell.
  Private Const Ascii As String =
    "ncols 4" & vbLf & "nrows 3" & vbLf & "xllcorner 100" & vbLf & "yllcorner 200" & vbLf & "cellsize 10" & vbLf &
    "NODATA_value -9999" & vbLf &
    "1.5 2.5 3.5 4.5" & vbLf & "5.25 -9999 7 8" & vbLf & "9 10 11 12.75" & vbLf

  ''' <summary>z = 2x + 3y sampled at the cell centres, so every linear method is exact inside.</summary>
  Private Shared Function Plane(ncols As Integer, nrows As Integer) As SimpleValueGrid
    Dim g As New SimpleValueGrid(ncols, nrows, 0, 0, 10)
    For r = 0 To nrows - 1
      For c = 0 To ncols - 1
        Dim p = g.GetCoords(r, c)
        g.values(r, c) = 2 * p.X + 3 * p.Y
      Next
    Next
    Return g
  End Function

  Private Shared Function TempFile(ext As String) As String
    Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ext)
  End Function

  <Fact>
  Public Sub ReadsSavesAndReadsBackAnAsciiGrid()
    Dim g = SimpleValueGrid.FromFile(New StringReader(Ascii))
    Assert.Equal(4, g.ncols) : Assert.Equal(3, g.nrows)
    Assert.Equal(9.0, g.values(0, 0)) ' bottom row is row 0
    Assert.Equal(4.5, g.values(2, 3))
    Assert.Null(g.values(1, 1))

    Dim file = TempFile(".asc")
    g.Save(file)
    Dim back = SimpleValueGrid.FromFile(file)
    IO.File.Delete(file)
    Assert.Equal(g.Envelope, back.Envelope)
    Assert.Equal(g.values, back.values)
  End Sub

  <Fact>
  Public Sub AsciiRoundTripIgnoresACommaDecimalCulture()
    Dim saved = Threading.Thread.CurrentThread.CurrentCulture
    Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("el-GR")
    Try
      Dim g = SimpleValueGrid.FromFile(New StringReader(Ascii.Replace("xllcorner 100", "xllcorner 100.5")))
      Assert.Equal(5.25, g.values(1, 0))
      Dim file = TempFile(".asc")
      g.Save(file)
      Dim back = SimpleValueGrid.FromFile(file)
      Dim text = IO.File.ReadAllText(file)
      IO.File.Delete(file)
      Assert.Contains("xllcorner 100.5", text)
      Assert.Equal(100.5, back.xllCorner)
      Assert.Equal(g.values, back.values)
    Finally
      Threading.Thread.CurrentThread.CurrentCulture = saved
    End Try
  End Sub

  <Fact>
  Public Sub BinaryRoundTripKeepsValuesAndEmptyCells()
    Dim g = SimpleValueGrid.FromFile(New StringReader(Ascii))
    Dim ms As New MemoryStream()
    g.Save(New BinaryWriter(ms))
    ms.Position = 0
    Dim back = SimpleValueGrid.FromFile(New BinaryReader(ms))
    Assert.Equal(g.Envelope, back.Envelope)
    Assert.Equal(g.values, back.values)
  End Sub

  <Theory>
  <InlineData(InterpolationMethod.NearestNeighbor, 2 * 15 + 3 * 25)>
  <InlineData(InterpolationMethod.Bilinear, 2 * 18 + 3 * 22)>
  <InlineData(InterpolationMethod.Bicubic, 2 * 18 + 3 * 22)>
  <InlineData(InterpolationMethod.TriangularLLUR, 2 * 18 + 3 * 22)>
  <InlineData(InterpolationMethod.TriangularULLR, 2 * 18 + 3 * 22)>
  Public Sub EachInterpolationMethodGivesItsValue(method As InterpolationMethod, expected As Double)
    Dim g = Plane(5, 5)
    Assert.Equal(expected, g.GetValue(18, 22, method).Value, 6)
  End Sub

  <Fact>
  Public Sub BicubicFollowsACurvedSurfaceCloserThanBilinear()
    Dim g As New SimpleValueGrid(8, 8, 0, 0, 1)
    For r = 0 To 7
      For c = 0 To 7
        g.values(r, c) = Math.Sin(c + 0.5) * Math.Cos(r + 0.5)
      Next
    Next
    Dim exact = Math.Sin(3.3) * Math.Cos(4.2)
    Dim cubic = g.GetValue(3.3, 4.2, InterpolationMethod.Bicubic).Value
    Dim linear = g.GetValue(3.3, 4.2, InterpolationMethod.Bilinear).Value
    Assert.True(Math.Abs(cubic - exact) < Math.Abs(linear - exact))
  End Sub

  <Theory>
  <InlineData(InterpolationMethod.Bilinear)>
  <InlineData(InterpolationMethod.TriangularLLUR)>
  <InlineData(InterpolationMethod.TriangularULLR)>
  Public Sub LinearMethodsGiveAValueWhereTheBoxShrinksToOneRowOrColumn(method As InterpolationMethod)
    Dim g = Plane(5, 5)
    ' Outer half-cell on the left: both neighbours clamp into column 0.
    Assert.Equal(2 * 5 + 3 * 22.0, g.GetValue(2, 22, method).Value, 6)
    ' Bottom-left corner: all four clamp into one cell.
    Assert.Equal(2 * 5 + 3 * 5.0, g.GetValue(1, 1, method).Value, 6)
    ' A grid one row high blends along the row only.
    Dim row = Plane(5, 1)
    Assert.Equal(2 * 18 + 3 * 5.0, row.GetValue(18, 4, method).Value, 6)
  End Sub

  <Fact>
  Public Sub BilinearUsesTheValidCellOfAPairUnweighted()
    Dim g = Plane(5, 5)
    g.values(2, 2) = Nothing ' the cell at (25, 25)
    ' Row r1 pair (1,1)-(1,2) is full; row r2 pair (2,1)-(2,2) has only (2,1) = 2*15 + 3*25.
    Dim v = g.GetValue(18, 22, InterpolationMethod.Bilinear).Value
    Dim w = 2 * 18 + 3 * 15.0
    Assert.Equal(0.3 * w + 0.7 * (2 * 15 + 3 * 25.0), v, 6)
  End Sub

  <Fact>
  Public Sub ContoursOfAPlaneAreStraightLinesAtTheirLevels()
    ' z = x: each contour is the vertical line x = level across the cell centres' range.
    Dim g As New SimpleValueGrid(6, 4, 0, 0, 10)
    For r = 0 To 3
      For c = 0 To 5
        g.values(r, c) = g.GetCoords(r, c).X
      Next
    Next
    Dim lines = g.GetContours(20, ContourCalculationNoDataBehavior.Skip)
    Assert.Equal(New Double() {20, 40}, lines.Select(Function(l) l.Coordinates(0).X).OrderBy(Function(x) x).ToArray())
    For Each l In lines
      Assert.IsType(Of LineString)(l)
      Assert.All(l.Coordinates, Sub(p) Assert.Equal(l.Coordinates(0).X, p.X, 6))
      Assert.Equal(5.0, l.Coordinates.Min(Function(p) p.Y), 6)
      Assert.Equal(35.0, l.Coordinates.Max(Function(p) p.Y), 6)
      Assert.All(l.Coordinates, Sub(p) Assert.Equal(p.X, p.Z, 6))
    Next
    ' A level equal to cell values (15, 25, ...): the line runs through the cell centres at x = 25.
    Dim through = g.GetContours({25.0}, ContourCalculationNoDataBehavior.Skip).Single()
    Assert.Single(through)
    Assert.Equal(New Double() {5, 15, 25, 35}, through(0).Coordinates.Select(Function(p) p.Y).OrderBy(Function(y) y).ToArray())
    Assert.All(through(0).Coordinates, Sub(p) Assert.Equal(25.0, p.X, 6))
    ' A ridge at the level: both triangles beside it give the same segments, which count once.
    For r = 0 To 3
      For c = 0 To 5
        g.values(r, c) = 25 - Math.Abs(g.GetCoords(r, c).X - 25)
      Next
    Next
    Dim ridge = g.GetContours({25.0}, ContourCalculationNoDataBehavior.Skip).Single()
    Assert.Single(ridge)
    Assert.Equal(4, ridge(0).NumPoints)
    Assert.All(ridge(0).Coordinates, Sub(p) Assert.Equal(25.0, p.X, 6))

    ' Whole numbers 0..40 falling by 10 a cell from the middle: each level is a diamond of
    ' |x - 25| + |y - 25| = 40 - level, through cell centres. By interval 10 there is no line at the
    ' minimum 0 nor at the single top cell 40; the ring at 10 is cut into four by the grid's corners.
    Dim hill = SimpleValueGrid.FromFile(New StringReader(
      "ncols 5" & vbLf & "nrows 5" & vbLf & "xllcorner 0" & vbLf & "yllcorner 0" & vbLf & "cellsize 10" & vbLf &
      "0 10 20 10 0" & vbLf & "10 20 30 20 10" & vbLf & "20 30 40 30 20" & vbLf & "10 20 30 20 10" & vbLf & "0 10 20 10 0" & vbLf))
    Dim all = hill.GetContours(10, ContourCalculationNoDataBehavior.Skip)
    Assert.Equal(New Double() {10, 10, 10, 10, 20, 30}, all.Select(Function(l) l.Coordinates(0).Z).OrderBy(Function(z) z).ToArray())
    For Each l In all
      Assert.All(l.Coordinates, Sub(p) Assert.Equal(40 - p.Z, Math.Abs(p.X - 25) + Math.Abs(p.Y - 25), 6))
      Assert.Equal(l.Coordinates(0).Z <> 10, CType(l, LineString).IsClosed)
    Next
    Dim twenty = hill.GetContours({20.0}, ContourCalculationNoDataBehavior.Skip).Single()
    Assert.Equal(New Envelope(5, 45, 5, 45), twenty.Single().EnvelopeInternal)
    Assert.Equal(2 * 20 * 20, hill.GetContourPolygon(20, ContourCalculationNoDataBehavior.Skip).Single().Area, 6)
  End Sub

  <Fact>
  Public Sub ContourPolygonEnclosesTheCellsAboveTheLevel()
    ' A 5 x 5 hill: 9 in the middle, 5 around it, 1 on the rim.
    Dim g As New SimpleValueGrid(5, 5, 0, 0, 1)
    For r = 0 To 4
      For c = 0 To 4
        Dim ring = Math.Max(Math.Abs(r - 2), Math.Abs(c - 2))
        g.values(r, c) = {9.0, 5.0, 1.0}(ring)
      Next
    Next
    Dim polys = g.GetContourPolygon(7, ContourCalculationNoDataBehavior.BelowAllLevels)
    Assert.Single(polys)
    Assert.True(polys(0).Contains(New Point(2.5, 2.5)))
    Assert.False(polys(0).Contains(New Point(1.5, 2.5)))
    ' Level 3 lies halfway between the rim (1) and the ring of 5: a square at 1 cell from the middle.
    Dim outer = g.GetContourPolygon(3, ContourCalculationNoDataBehavior.BelowAllLevels)
    Assert.Single(outer)
    Assert.Equal(New Envelope(1, 4, 1, 4), outer(0).EnvelopeInternal)
  End Sub

  <Fact>
  Public Sub ContourPolygonOfDataAboveTheLevelFollowsTheOuterCellCentres()
    Dim g As New SimpleValueGrid(3, 2, 0, 0, 2)
    For r = 0 To 1
      For c = 0 To 2
        g.values(r, c) = 10.0
      Next
    Next
    Dim skip = g.GetContourPolygon(5, ContourCalculationNoDataBehavior.Skip)
    Assert.Empty(skip)
    Dim closed = g.GetContourPolygon(5, ContourCalculationNoDataBehavior.BelowAllLevels)
    Assert.Single(closed)
    Assert.Equal(New Envelope(1, 5, 1, 3), closed(0).EnvelopeInternal)
  End Sub

  <Fact>
  Public Sub SubGridResamplesAtTheNewCellSize()
    Dim g = Plane(5, 5)
    Dim s = g.GetSubGrid(New Envelope(10, 30, 20, 40), 5, InterpolationMethod.Bilinear)
    Assert.Equal(4, s.ncols) : Assert.Equal(4, s.nrows)
    For r = 0 To 3
      For c = 0 To 3
        Dim p = s.GetCoords(r, c)
        Assert.Equal(2 * p.X + 3 * p.Y, s.values(r, c).Value, 6)
      Next
    Next
  End Sub

  <Fact>
  Public Sub MergeCoversBothGrids()
    Dim a As New SimpleValueGrid(2, 1, 0, 0, 10)
    a.values(0, 0) = 1 : a.values(0, 1) = 2
    Dim b As New SimpleValueGrid(1, 2, 30, 10, 10)
    b.values(0, 0) = 3 : b.values(1, 0) = 4
    Dim m = a.Merge(b)
    Assert.Equal(New Envelope(0, 40, 0, 30), m.Envelope)
    Assert.Equal(1.0, m.GetValue(5, 5, InterpolationMethod.NearestNeighbor))
    Assert.Equal(2.0, m.GetValue(15, 5, InterpolationMethod.NearestNeighbor))
    Assert.Equal(3.0, m.GetValue(35, 15, InterpolationMethod.NearestNeighbor))
    Assert.Equal(4.0, m.GetValue(35, 25, InterpolationMethod.NearestNeighbor))
    Assert.Null(m.GetValue(5, 25, InterpolationMethod.NearestNeighbor))
  End Sub

  <Fact>
  Public Sub ReadsAGdalDatasetWholeAndByEnvelope()
    Dim file = TempFile(".asc")
    IO.File.WriteAllText(file, Ascii)
    OSGeo.GDAL.Gdal.AllRegister()
    Using ds = OSGeo.GDAL.Gdal.Open(file, OSGeo.GDAL.Access.GA_ReadOnly)
      Dim g = SimpleValueGrid.FromGdalDataset(ds)
      Dim expected = SimpleValueGrid.FromFile(New StringReader(Ascii))
      Assert.Equal(expected.Envelope, g.Envelope)
      Assert.Equal(-9999.0, g.NODATA_value)
      Assert.Equal(12.75, g.values(0, 3))
      Assert.Equal(-9999.0, g.values(1, 1)) ' no-data cells stay values
      ' MinX 125 lies in column 2 and MaxY 209 in raster row 2; one extra column and row are
      ' taken on the low-index side.
      Dim part = SimpleValueGrid.FromGdalDataset(ds, New Envelope(125, 138, 201, 209))
      Assert.Equal(New Envelope(110, 140, 200, 220), part.Envelope)
      Assert.Equal(New Double?() {-9999, 7, 8}, Enumerable.Range(0, 3).Select(Function(c) part.values(1, c)).ToArray())
      Assert.Equal(New Double?() {10, 11, 12.75}, Enumerable.Range(0, 3).Select(Function(c) part.values(0, c)).ToArray())
    End Using
    IO.File.Delete(file)
  End Sub

  <Fact>
  Public Sub RejectsBadInput()
    Assert.Throws(Of FileNotFoundException)(Function() SimpleValueGrid.FromFile(TempFile(".asc")))
    ' A header claiming more cells than the text holds.
    Dim big = Ascii.Replace("nrows 3", "nrows 3000")
    Dim file = TempFile(".asc")
    IO.File.WriteAllText(file, big)
    Assert.Throws(Of InvalidDataException)(Function() SimpleValueGrid.FromFile(New StreamReader(file)))
    Assert.Equal("Could not read file", Assert.Throws(Of Exception)(Function() SimpleValueGrid.FromFile(file)).Message)
    IO.File.Delete(file)
    Assert.Throws(Of InvalidDataException)(Function() SimpleValueGrid.FromFile(New StringReader(Ascii.Replace("ncols 4", "ncols -4"))))
    ' A binary grid cut short.
    Dim ms As New MemoryStream()
    SimpleValueGrid.FromFile(New StringReader(Ascii)).Save(New BinaryWriter(ms))
    Dim cut As New MemoryStream(ms.ToArray().Take(60).ToArray())
    Assert.Equal("Could not read file", Assert.Throws(Of Exception)(Function() SimpleValueGrid.FromFile(New BinaryReader(cut))).Message)
    ' GDAL rasters with cells that are not square.
    Dim rect = TempFile(".asc")
    IO.File.WriteAllText(rect, Ascii.Replace("cellsize 10", "dx 10" & vbLf & "dy 20"))
    OSGeo.GDAL.Gdal.AllRegister()
    Using ds = OSGeo.GDAL.Gdal.Open(rect, OSGeo.GDAL.Access.GA_ReadOnly)
      Assert.Equal("different X and Y scales are not supported", Assert.Throws(Of Exception)(Function() SimpleValueGrid.FromGdalDataset(ds)).Message)
    End Using
    IO.File.Delete(rect)
  End Sub

End Class
