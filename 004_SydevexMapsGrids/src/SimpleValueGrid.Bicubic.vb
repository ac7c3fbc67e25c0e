Imports NetTopologySuite.Operation.Linemerge

Partial Public Class SimpleValueGrid

  ''' <summary>
  ''' Bicubic convolution (Keys, a = -0.5) over the 4 x 4 cell centres around (x, y). Cells
  ''' beyond the border repeat the border cell. Where any of the sixteen is empty, the bilinear
  ''' value is returned instead.
  ''' </summary>
  Private Function BicubicInterpolation(x As Double, y As Double) As Double?
    Dim fx As Double = (x - Me.xllCorner) / Me.cellSize - 0.5
    Dim fy As Double = (y - Me.yllCorner) / Me.cellSize - 0.5
    Dim c0 As Integer = CInt(Math.Floor(fx))
    Dim r0 As Integer = CInt(Math.Floor(fy))
    Dim tx As Double = fx - c0
    Dim ty As Double = fy - r0
    Dim sum As Double = 0
    For i = -1 To 2
      Dim r As Integer = Math.Min(Math.Max(r0 + i, 0), Me.nrows - 1)
      Dim wy As Double = CubicWeight(i - ty)
      For j = -1 To 2
        Dim c As Integer = Math.Min(Math.Max(c0 + j, 0), Me.ncols - 1)
        Dim v As Double? = Me.values(r, c)
        If Not v.HasValue Then Return BilinearInterpolation(x, y)
        sum += wy * CubicWeight(j - tx) * v.Value
      Next
    Next
    Return sum
  End Function

  Private Shared Function CubicWeight(d As Double) As Double
    Const a As Double = -0.5
    d = Math.Abs(d)
    If d <= 1 Then Return ((a + 2) * d - (a + 3)) * d * d + 1
    If d < 2 Then Return ((a * d - 5 * a) * d + 8 * a) * d - 4 * a
    Return 0
  End Function

  ''' <summary>
  ''' Splits each box of four neighbouring cell centres into two triangles, takes the segment
  ''' where zlevel crosses each one (Intersect), and joins the segments into lines. Closed lines
  ''' come back as rings.
  ''' </summary>
  Private Function GetContours(zlevel As Double, xx() As Double, yy() As Double, NoDataBehavior As ContourCalculationNoDataBehavior) As List(Of IGeometry)
    Dim empty As Double = If(NoDataBehavior = ContourCalculationNoDataBehavior.BelowAllLevels, -Double.MaxValue, Me.NODATA_value)
    Dim z As Func(Of Integer, Integer, Double) =
      Function(r, c) If(Me.values(r, c).HasValue AndAlso Me.values(r, c).Value <> Me.NODATA_value, Me.values(r, c).Value, empty)
    ' Both triangles' copies of a shared crossing are computed separately, so they are snapped
    ' to a fine grid before joining.
    Dim factory As New GeometryFactory(New PrecisionModel(1000000.0 / Me.cellSize))
    Dim merger As New LineMerger()
    Dim seen As New HashSet(Of (Coordinate, Coordinate))
    For r = 0 To Me.nrows - 2
      For c = 0 To Me.ncols - 2
        Dim tris = {New Integer() {r, c, r, c + 1, r + 1, c + 1}, New Integer() {r, c, r + 1, c + 1, r + 1, c}}
        For Each t In tris
          Dim seg = Intersect({xx(t(1)), xx(t(3)), xx(t(5))}, {yy(t(0)), yy(t(2)), yy(t(4))},
                              {z(t(0), t(1)), z(t(2), t(3)), z(t(4), t(5))}, zlevel)
          ' A triangle that a level only touches at a vertex's value gives an empty array.
          If seg Is Nothing OrElse seg.Length < 2 Then Continue For
          For Each p In seg
            factory.PrecisionModel.MakePrecise(p)
          Next
          If seg(0).Equals2D(seg(1)) Then Continue For
          ' An edge lying on the level comes from both its triangles where both dip below it.
          If Not seen.Add(If(seg(0).CompareTo(seg(1)) < 0, (seg(0), seg(1)), (seg(1), seg(0)))) Then Continue For
          merger.Add(factory.CreateLineString(seg))
        Next
      Next
    Next
    Return merger.GetMergedLineStrings().Cast(Of IGeometry).ToList()
  End Function

End Class
