Namespace Generic

  ''' <summary>
  ''' A raster of square cells. Row 0 is the bottom row and column 0 the left column, and
  ''' (xllCorner, yllCorner) is the lower-left corner of cell (0, 0), as in an ESRI ASCII grid.
  ''' values is indexed (row, column).
  ''' </summary>
  Public Class Grid(Of T)

    Public values As T(,)
    Public Property ncols As Integer
    Public Property nrows As Integer
    Public Property xllCorner As Double
    Public Property yllCorner As Double
    Public Property cellSize As Double

    ''' <summary>
    ''' values is left for the caller to allocate.
    ''' </summary>
    Public Sub New(ncols As Integer, nrows As Integer, xllCorner As Double, yllCorner As Double, cellSize As Double)
      Me.ncols = ncols
      Me.nrows = nrows
      Me.xllCorner = xllCorner
      Me.yllCorner = yllCorner
      Me.cellSize = cellSize
    End Sub

    ''' <summary>
    ''' Whole cells from the envelope's lower-left corner that cover it, with values allocated.
    ''' Example: an envelope 0..25 by 0..10 with cell 10 gives 3 columns and 1 row.
    ''' </summary>
    Public Sub New(env As Envelope, cellSize As Double)
      Me.New(Math.Max(1, CInt(Math.Ceiling(env.Width / cellSize - 0.000000001))),
             Math.Max(1, CInt(Math.Ceiling(env.Height / cellSize - 0.000000001))),
             env.MinX, env.MinY, cellSize)
      ReDim values(nrows - 1, ncols - 1)
    End Sub

    Public ReadOnly Property Envelope As Envelope
      Get
        Return New Envelope(xllCorner, xllCorner + ncols * cellSize, yllCorner, yllCorner + nrows * cellSize)
      End Get
    End Property

    ''' <summary>
    ''' The centre of the cell, as a new coordinate whose Z may be set.
    ''' </summary>
    Public Function GetCoords(row As Integer, col As Integer) As Coordinate
      Return New CoordinateZ(xllCorner + (col + 0.5) * cellSize, yllCorner + (row + 0.5) * cellSize, Double.NaN)
    End Function

    ''' <summary>
    ''' The cell that holds (x, y). Points outside the grid give rows or columns out of range.
    ''' </summary>
    Public Function GetAddress(x As Double, y As Double) As GridAddress
      Return New GridAddress(CInt(Math.Floor((y - yllCorner) / cellSize)), CInt(Math.Floor((x - xllCorner) / cellSize)))
    End Function

    ''' <summary>
    ''' The value of the cell that holds (x, y); the default of T outside the grid.
    ''' </summary>
    Public Function GetValue(x As Double, y As Double) As T
      Dim a = GetAddress(x, y)
      If a.Row < 0 OrElse a.Row >= nrows OrElse a.Column < 0 OrElse a.Column >= ncols Then Return Nothing
      Return values(a.Row, a.Column)
    End Function

    Public Function GetValue(row As Integer, col As Integer) As T
      Return values(row, col)
    End Function

    ''' <summary>
    ''' A grid covering both, with this grid's cell size and origin. Cells of grd are placed at
    ''' their nearest cell and win over this grid's where they hold a value.
    ''' </summary>
    Public Function Merge(grd As Grid(Of T)) As Grid(Of T)
      Dim env = Me.Envelope
      env.ExpandToInclude(grd.Envelope)
      Dim c0 = CInt(Math.Floor((env.MinX - xllCorner) / cellSize + 0.000000001))
      Dim r0 = CInt(Math.Floor((env.MinY - yllCorner) / cellSize + 0.000000001))
      Dim c1 = CInt(Math.Ceiling((env.MaxX - xllCorner) / cellSize - 0.000000001))
      Dim r1 = CInt(Math.Ceiling((env.MaxY - yllCorner) / cellSize - 0.000000001))
      Dim result As New Grid(Of T)(c1 - c0, r1 - r0, xllCorner + c0 * cellSize, yllCorner + r0 * cellSize, cellSize)
      ReDim result.values(result.nrows - 1, result.ncols - 1)
      For Each g In {Me, grd}
        For r = 0 To g.nrows - 1
          For c = 0 To g.ncols - 1
            If g.values(r, c) Is Nothing Then Continue For
            Dim p = g.GetCoords(r, c)
            Dim a = result.GetAddress(p.X, p.Y)
            result.values(a.Row, a.Column) = g.values(r, c)
          Next
        Next
      Next
      Return result
    End Function
  End Class

  ''' <summary>
  ''' One cell's value with its centre.
  ''' </summary>
  Public Class GridValue(Of T)
    Public ReadOnly Property Coordinate As Coordinate
    Public ReadOnly Property Value As T
    Public ReadOnly Property Grid As Grid(Of T)

    Public Sub New(coordinate As Coordinate, value As T, grid As Grid(Of T))
      Me.Coordinate = coordinate
      Me.Value = value
      Me.Grid = grid
    End Sub
  End Class

  Public Structure GridAddress
    Public Property Row As Integer
    Public Property Column As Integer

    Public Sub New(row As Integer, column As Integer)
      Me.Row = row
      Me.Column = column
    End Sub
  End Structure

End Namespace

Public Enum InterpolationMethod As Integer
  NearestNeighbor = 1
  Bilinear = 2
  Bicubic = 3
  ''' <summary>Each cell box split along its lower-left to upper-right diagonal.</summary>
  TriangularLLUR = 4
  ''' <summary>Each cell box split along its upper-left to lower-right diagonal.</summary>
  TriangularULLR = 5
End Enum

''' <summary>
''' How contouring treats empty cells (and cells equal to NODATA_value).
''' </summary>
Public Enum ContourCalculationNoDataBehavior As Integer
  ''' <summary>Triangles touching an empty cell are skipped, so lines stop at the data edge.</summary>
  Skip = 0
  ''' <summary>Empty cells lie below every level, so lines close along the outer data cells.</summary>
  BelowAllLevels = 1
End Enum
