' Holds a raster of nullable doubles in which Nothing marks a no-data cell, and moves it between a
' text format with a keyword header, a binary layout and GDAL datasets. The readers take rows top
' row first and store them with row 0 at the bottom, so row index grows with y; the writers walk
' rows in reverse to restore file order. Point queries dispatch by interpolation method to
' nearest-neighbour, bilinear or triangular schemes, which share Get4NearestNeighbors and a
' plane-through-three-points helper; GetSubGrid resamples through them. Contour methods choose
' levels and pass cell-centre coordinates to a per-level GetContours overload. NODATA_value is
' shared state that decides which stored numbers the readers turn into Nothing and what Save
' writes in their place.
Imports Sydevex.Maps.Grids.Generic

Partial Public Class SimpleValueGrid
  Inherits Grid(Of Double?)

  ''' <summary>
  ''' Stays -9999 unless a constructor, reader or caller sets it; the file readers compare raw
  ''' numbers against it by exact equality.
  ''' </summary>
  Public Property NODATA_value As Double = -9999


#Region "Contructors"
  ''' <summary>
  ''' Allocates values with rows as the first index, so cells are addressed values(row, col); every
  ''' cell starts as Nothing.
  ''' </summary>
  Sub New(ncols As Integer, nrows As Integer, xllCorcer As Double, yllcorner As Double, cellSize As Double, nodatavalue As Double)
    MyBase.New(ncols, nrows, xllCorcer, yllcorner, cellSize)
    Me.NODATA_value = nodatavalue
    ReDim Me.values(nrows - 1, ncols - 1)
  End Sub


  Sub New(ncols As Integer, nrows As Integer, xllCorcer As Double, yllcorner As Double, cellSize As Double)
    MyBase.New(ncols, nrows, xllCorcer, yllcorner, cellSize)
    ReDim Me.values(nrows - 1, ncols - 1)
  End Sub
  ''' <summary>
  ''' No ReDim happens here, so the values array is whatever the base Envelope constructor provides.
  ''' </summary>
  Sub New(Env As GeoAPI.Geometries.Envelope, cellSize As Double)
    MyBase.New(Env, cellSize)
  End Sub


  Sub New(Env As GeoAPI.Geometries.Envelope, cellSize As Double, noDataValue As Double)
    MyBase.New(Env, cellSize)
    Me.NODATA_value = noDataValue
  End Sub

#End Region
#Region "Saving And importing From Different Formats"
  ''' <summary>
  ''' The existence check comes first so a missing file raises FileNotFoundException; any later
  ''' failure, parse errors included, is replaced by a plain Exception and the inner exception is
  ''' dropped.
  ''' </summary>
  Public Shared Function FromFile(FileName As String) As SimpleValueGrid
    If Not System.IO.File.Exists(FileName) Then Throw New System.IO.FileNotFoundException
    Try
      Using fs As New System.IO.StreamReader(FileName)
        Dim Value As SimpleValueGrid = SimpleValueGrid.FromFile(fs)
        fs.Close()
        Return Value
      End Using

    Catch ex As Exception
      Throw New Exception("Could not read file")
    End Try

  End Function

  ''' <summary>
  ''' Expects five header lines in fixed order: ncols, nrows, xllcorner, yllcorner, cellsize. Each
  ''' value is the last non-empty space-separated token, so the keyword itself is never checked.
  ''' Doubles are parsed with the invariant culture, so '.' must be the decimal separator.
  ''' </summary>
  Public Shared Function FromFile(fs As System.IO.TextReader) As SimpleValueGrid
    ' ncols 995
    Dim ncols = (From x In fs.ReadLine.Split(" ") Where x <> "").Last
    'nrows 668
    Dim nrows = (From x In fs.ReadLine.Split(" ") Where x <> "").Last
    ' xllcorner 235012.5
    Dim xllcorner = Double.Parse((From x In fs.ReadLine.Split(" ") Where x <> "").Last, Globalization.CultureInfo.InvariantCulture)
    'yllcorner 6427047.0
    Dim yllcorner = Double.Parse((From x In fs.ReadLine.Split(" ") Where x <> "").Last, Globalization.CultureInfo.InvariantCulture)
    ' cellsize 25
    Dim CellSize = Double.Parse((From x In fs.ReadLine.Split(" ") Where x <> "").Last, Globalization.CultureInfo.InvariantCulture)

    ' For a seekable StreamReader the whole stream length serves as an upper bound on the data.
    ' Each cell needs at least one character, so a header of 995 x 668 needs at least 664,660
    ' bytes. Other readers keep -1, which skips the size check.
    Dim availableChars As Long = -1
    Dim sr As System.IO.StreamReader = TryCast(fs, System.IO.StreamReader)
    If sr IsNot Nothing AndAlso sr.BaseStream IsNot Nothing AndAlso sr.BaseStream.CanSeek Then
      availableChars = sr.BaseStream.Length
    End If
    ' ncols and nrows are still string tokens at this point; CInt converts them for the check.
    CheckDimensions(CInt(ncols), CInt(nrows), availableChars, 1)

    Dim Value As New SimpleValueGrid(ncols, nrows, xllcorner, yllcorner, CellSize)
    '  NODATA_value  -32767
    ' is returned above if not contains then take row and j-1
    Dim j As Integer = nrows - 1


    ' Every remaining line is either the NODATA_value line or one data row. Data rows fill row j,
    ' starting at nrows - 1, so the first data line becomes the top row. A NODATA line does not
    ' use a row. Rows read before it are compared against the value held at that time. A blank
    ' line still uses a row. Short rows leave trailing cells as Nothing, while extra tokens or
    ' extra rows index past the array.
    Do While fs.Peek <> -1
      Dim rowString As String = fs.ReadLine()
      If Not rowString.Contains("NODATA_value") Then
        Dim Row = (From x In rowString.Split(" ") Where x <> "").ToArray
        For i = 0 To Row.Length - 1
          ' Exact comparison: a cell becomes Nothing only when its parsed number equals the
          ' current NODATA_value bit for bit.
          If Double.Parse(Row(i), Globalization.CultureInfo.InvariantCulture) = Value.NODATA_value Then
            Value.values(j, i) = Nothing
          Else
            Value.values(j, i) = Double.Parse(Row(i), Globalization.CultureInfo.InvariantCulture)
          End If
        Next
        j -= 1
      Else
        ' Takes the last space-separated token, so "NODATA_value  -32767" yields -32767 no matter
        ' how many spaces separate the two.
        Value.NODATA_value = Double.Parse(rowString.Split(" ").Last, Globalization.CultureInfo.InvariantCulture)
      End If
    Loop


    Return Value
  End Function
  ''' <summary>
  ''' Binary layout: Int32 ncols, Int32 nrows, doubles xllcorner, yllcorner, cellsize and nodata,
  ''' then ncols*nrows doubles with the top row first. This matches Save(BinaryWriter). Every
  ''' failure is rewrapped as "Could not read file".
  ''' </summary>
  Public Shared Function FromFile(fs As System.IO.BinaryReader) As SimpleValueGrid
    Try

      Dim ncols As Integer = fs.ReadInt32
      Dim nrows As Integer = fs.ReadInt32
      Dim xllcorner As Double = fs.ReadDouble
      Dim yllcorner As Double = fs.ReadDouble
      Dim CellSize As Double = fs.ReadDouble

      Dim availableBytes As Long = -1
      If fs.BaseStream IsNot Nothing AndAlso fs.BaseStream.CanSeek Then
        ' The 8 subtracted is the nodata double not yet read; each remaining cell needs 8 bytes,
        ' so a 10 x 10 grid needs 800 bytes after it.
        availableBytes = fs.BaseStream.Length - fs.BaseStream.Position - 8
      End If
      CheckDimensions(ncols, nrows, availableBytes, 8)

      Dim Value As New SimpleValueGrid(ncols, nrows, xllcorner, yllcorner, CellSize)
      Value.NODATA_value = fs.ReadDouble
      Dim j As Integer = nrows - 1
      ' k runs from the top row down to 0, mirroring the row order that Save writes.
      For k = j To 0 Step -1
        For i = 0 To ncols - 1
          Dim d = fs.ReadDouble
          ' CType(Nothing, Double?) is needed because If(d, Nothing) would infer Double and store
          ' 0 instead of an empty cell.
          Value.values(k, i) = If(d <> Value.NODATA_value, d, CType(Nothing, Double?))
        Next
      Next

      Return Value
    Catch ex As Exception
      Throw New Exception("Could not read file")
    End Try

  End Function


  ''' <summary>
  ''' Reads band 1 into a new grid, optionally cut to the cells covering SubEnvelope.
  ''' GeoTransform(0) and (3) give the upper-left corner, (1) the pixel width and (5) the pixel
  ''' height, which is negative for north-up images. The rotation terms (2) and (4) are not used.
  ''' </summary>
  Public Shared Function FromGdalDataset(image As OSGeo.GDAL.Dataset, Optional SubEnvelope As GeoAPI.Geometries.Envelope = Nothing) As SimpleValueGrid
    Dim DisplayBand As OSGeo.GDAL.Band = image.GetRasterBand(1)
    Dim NoDataValue As Double
    Dim NoDataDefined As Int32 = 0
    DisplayBand.GetNoDataValue(NoDataValue, NoDataDefined)

    Dim GeoTransform(5) As Double
    image.GetGeoTransform(GeoTransform)

    Dim minX As Double = GeoTransform(0)
    Dim maxY As Double = GeoTransform(3)
    Dim maxX As Double = minX + GeoTransform(1) * image.RasterXSize
    ' With a negative pixel height, minY lies below maxY; for example maxY 1000, height -25 and 40
    ' rows give 0.
    Dim minY As Double = maxY + GeoTransform(5) * image.RasterYSize
    Dim xScale As Double = GeoTransform(1)
    Dim yScale As Double = GeoTransform(5)

    ' The comparison uses absolute sizes, so the usual negative y size passes; CellSize then takes
    ' the x size.
    If (Math.Abs(Math.Abs(xScale) - Math.Abs(yScale)) > 0.001) Then
      Throw New Exception("different X and Y scales are not supported")
    End If
    Dim CellSize As Double = xScale

    Dim startR As Integer
    Dim endR As Integer
    Dim startC As Integer
    Dim endC As Integer
    Dim nrows As Integer
    Dim ncols As Integer

    If SubEnvelope Is Nothing Then
      nrows = DisplayBand.YSize
      ncols = DisplayBand.XSize
      startR = 0
      endR = nrows - 1
      startC = 0
      endC = ncols - 1
    Else

      'dataset coordinateReader: (0,0) is in upper left and its (minX, maxY), lets call as DSMin
      'so envrow ,col = dsxy -dsmin/scale
      'dsxy = dsMin + envrowcol*scale
      startC = CInt(Math.Max(0, Math.Floor((SubEnvelope.MinX - minX) / xScale) - 1))
      ' Converts envelope x to column indices measured from minX. The start is pushed one extra
      ' column out, and the end is clamped to the band. Example: minX 0, xScale 25, MinX 100, MaxX
      ' 200 gives startC = max(0, 4 - 1) = 3 and endC = ceil(8) - 1 = 7, which is 5 columns.
      endC = CInt(Math.Min(Math.Ceiling((SubEnvelope.MaxX - minX) / xScale) - 1, DisplayBand.XSize - 1))

      ' Rows count downward from maxY, which is why -yScale is used. Example: maxY 1000, yScale
      ' -25, MaxY 900, MinY 800 gives startR = 3 and endR = 7.
      startR = CInt(Math.Max(0, Math.Floor((maxY - SubEnvelope.MaxY) / -yScale) - 1))
      endR = CInt(Math.Min(Math.Ceiling((maxY - SubEnvelope.MinY) / -yScale) - 1, DisplayBand.YSize - 1))

      nrows = endR - startR + 1
      ncols = endC - startC + 1
    End If

    ' Flat buffer in GDAL order: top line first, each line left to right.
    Dim CellValues(ncols * nrows - 1) As Double

    ' The window and buffer sizes are equal, so GDAL reads the pixels without resampling; spacing
    ' 0 asks for default tight packing.
    DisplayBand.ReadRaster(startC, startR, ncols, nrows, CellValues, ncols, nrows, 0, 0)


    ' The lower-left y is the bottom edge of the last line read; with maxY 1000, endR 7 and cell
    ' size 25 it is 800.
    Dim Grid As New SimpleValueGrid(ncols, nrows, minX + startC * CellSize, maxY - (endR + 1) * CellSize, CellSize)
    Grid.NODATA_value = NoDataValue
    For r = 0 To nrows - 1
      For c = 0 To ncols - 1
        ' Grid row r, counted from the bottom, takes GDAL line nrows-1-r. Unlike the file readers,
        ' pixels equal to NoDataValue stay as numbers rather than Nothing.
        Grid.values(r, c) = CellValues(CellIndex((nrows - 1 - r), c, ncols))
      Next
    Next
    Return Grid
  End Function

  ''' <summary>
  ''' Row-major flat index; row 2, column 3 with XSize 10 gives 23.
  ''' </summary>
  Private Shared Function CellIndex(row As Integer, col As Integer, XSize As Double) As Integer
    Return CInt((row * XSize) + col)
  End Function

  ''' <summary>
  ''' Rejects negative sizes. When the available size is known, it also rejects cells times the
  ''' minimum bytes per cell exceeding it. The product is taken in Long so large headers cannot
  ''' overflow Int32. Zero sizes pass.
  ''' </summary>
  Private Shared Sub CheckDimensions(ncols As Integer, nrows As Integer, available As Long, minBytesPerCell As Integer)
    If ncols < 0 OrElse nrows < 0 Then
      Throw New System.IO.InvalidDataException("Invalid grid dimensions")
    End If
    If available >= 0 AndAlso CLng(ncols) * CLng(nrows) * minBytesPerCell > available Then
      Throw New System.IO.InvalidDataException("Grid dimensions exceed the available data")
    End If
  End Sub


  ''' <summary>
  ''' Writes the six-line header, then rows from the top row down, with Nothing written as
  ''' NODATA_value, so FromFile reads the same layout back. Doubles use the invariant culture to
  ''' keep '.' as the separator.
  ''' </summary>
  Public Sub Save(FileName As String)
    Dim fs As New System.IO.StreamWriter(FileName)
    fs.WriteLine(String.Format("ncols {0}", Me.ncols))
    fs.WriteLine(String.Format("nrows {0}", Me.nrows))
    fs.WriteLine(String.Format(Globalization.CultureInfo.InvariantCulture, "xllcorner {0}", Me.xllCorner))
    fs.WriteLine(String.Format(Globalization.CultureInfo.InvariantCulture, "yllcorner {0}", Me.yllCorner))
    fs.WriteLine(String.Format(Globalization.CultureInfo.InvariantCulture, "cellsize {0}", Me.cellSize))
    fs.WriteLine(String.Format(Globalization.CultureInfo.InvariantCulture, "NODATA_value {0}", Me.NODATA_value))

    For i = Me.nrows - 1 To 0 Step -1
      Dim rowValue(Me.ncols - 1) As Double
      For j = 0 To Me.ncols - 1
        rowValue(j) = Me.values(i, j).GetValueOrDefault(Me.NODATA_value)
      Next
      fs.WriteLine(String.Join(" ", rowValue.Select(Function(v) v.ToString(Globalization.CultureInfo.InvariantCulture))))
    Next
    fs.Close()
  End Sub
  ''' <summary>
  ''' Mirrors FromFile(BinaryReader), top row first and Nothing as NODATA_value; the writer is
  ''' neither flushed nor closed, which the caller owns.
  ''' </summary>
  Public Sub Save(fs As System.IO.BinaryWriter)

    fs.Write(Me.ncols)
    fs.Write(Me.nrows)
    fs.Write(Me.xllCorner)
    fs.Write(Me.yllCorner)
    fs.Write(Me.cellSize)
    fs.Write(Me.NODATA_value)
    For i = Me.nrows - 1 To 0 Step -1

      For j = 0 To Me.ncols - 1
        fs.Write(Me.values(i, j).GetValueOrDefault(Me.NODATA_value))
      Next

    Next


  End Sub

#End Region
  ''' <summary>
  ''' Shadows the base Merge so the result is a SimpleValueGrid. The new grid takes the merged
  ''' geometry and is assigned the merged values array. Its NODATA_value is the default -9999, not
  ''' one from either input.
  ''' </summary>
  Public Shadows Function Merge(grd As SimpleValueGrid) As SimpleValueGrid
    Dim grid As Grid(Of Double?) = MyBase.Merge(grd)
    Dim ngrid As New SimpleValueGrid(grid.ncols, grid.nrows, grid.xllCorner, grid.yllCorner, grid.cellSize)
    ngrid.values = grid.values
    Return ngrid
  End Function

#Region "GetValuePoint"
  ''' <summary>
  ''' Collects cells up to expand steps away in both row (i) and column (j), clipped to the grid and
  ''' excluding (i, j) itself; at corner (0, 0) with expand 1 that is 3 cells.
  ''' </summary>
  Private Function GetNeighbors(i As Integer, j As Integer, expand As Integer) As IEnumerable(Of GridValue(Of Double?))
    Dim startX As Integer = Math.Max(i - expand, 0)
    Dim endX As Integer = Math.Min((i + expand), Me.nrows - 1)
    Dim startY As Integer = Math.Max(j - expand, 0)
    Dim endY As Integer = Math.Min((j + expand), Me.ncols - 1)
    Dim vals As New List(Of GridValue(Of Double?))

    For ii = startX To endX
      For jj = startY To endY
        If ii <> i Or jj <> j Then
          Dim val As GridValue(Of Double?) = New GridValue(Of Double?)(Me.GetCoords(ii, jj), Me.values(ii, jj), Me)
          vals.Add(val)
        End If
      Next
    Next

    Return vals
  End Function

  ''' <summary>
  ''' Any enum value not listed falls through and returns Nothing.
  ''' </summary>
  Overloads Function GetValue(x As Double, y As Double, interpolationMethod As InterpolationMethod) As [Nullable](Of Double)
    Select Case interpolationMethod
      Case interpolationMethod.NearestNeighbor
        Return Me.GetValue(x, y)
      Case interpolationMethod.Bilinear
        Return BilinearInterpolation(x, y)
      Case interpolationMethod.Bicubic
        Return BicubicInterpolation(x, y)
      Case interpolationMethod.TriangularLLUR
        Return TriangularInterpolation(x, y, False)
      Case interpolationMethod.TriangularULLR
        Return TriangularInterpolation(x, y, True)
    End Select
  End Function

#Region "Contour Calculation"
  ''' <summary>
  ''' Pads the grid with a one-cell border of Nothing and moves the origin back one cell, so
  ''' contours touching the data edge can close. The single level's lines are then polygonized, and
  ''' only the polygons the line network encloses are returned.
  ''' </summary>
  Public Function GetContourPolygon(zlev As Double, NoDataBehavior As ContourCalculationNoDataBehavior) As List(Of IGeometry)


    Dim CalculationGrd As SimpleValueGrid = New SimpleValueGrid((Me.ncols + 2), (Me.nrows + 2), (Me.xllCorner - Me.cellSize), (Me.yllCorner - Me.cellSize), Me.cellSize)
    For r As Integer = 0 To (Me.nrows - 1)
      For c As Integer = 0 To (Me.ncols - 1)
        CalculationGrd.values(r + 1, c + 1) = Me.values(r, c)
      Next
    Next
    Dim contour As List(Of IGeometry) = CalculationGrd.GetContours((New Double() {zlev}), NoDataBehavior).First
    Dim polyGonizer As New NetTopologySuite.Operation.Polygonize.Polygonizer
    polyGonizer.Add(contour)
    Return polyGonizer.GetPolygons.ToList
  End Function
  ''' <summary>
  ''' Levels run from the smallest to the largest multiple of Interval inside the data range; values
  ''' 3.2 to 17.8 with Interval 5 give 5, 10, 15. With no valid cell, minZ stays far above maxZ and
  ''' no level is produced. The per-level lists are flattened.
  ''' </summary>
  Public Function GetContours(Interval As Double, NoDataBehavior As ContourCalculationNoDataBehavior) As List(Of IGeometry)
    Dim minZ As Double = Double.MaxValue
    Dim maxZ As Double = Double.MinValue
    For r As Integer = 0 To (Me.nrows - 1)
      For c As Integer = 0 To (Me.ncols - 1)
        ' The NODATA_value test also excludes numeric no-data cells, such as those kept by
        ' FromGdalDataset.
        If Me.values(r, c).HasValue AndAlso Me.values(r, c) <> Me.NODATA_value Then
          minZ = Math.Min(minZ, Me.values(r, c).Value)
          maxZ = Math.Max(maxZ, Me.values(r, c).Value)
        End If
      Next
    Next
    minZ = (Math.Ceiling(((minZ / Interval))) * Interval)
    maxZ = (Math.Floor(((maxZ / Interval))) * Interval)
    Dim lev As Double = minZ
    Dim zarray As New List(Of Double)
    ' Levels are built by repeated addition, so rounding error can accumulate over many intervals.
    Do While (lev <= maxZ)
      zarray.Add(lev)
      lev = (lev + Interval)
    Loop
    Return Me.GetContours(zarray, NoDataBehavior).SelectMany(Function(x) x).ToList
  End Function
  ''' <summary>
  ''' Passes cell-centre coordinates to the per-level overload; with MinX 0 and cell size 25, xx is
  ''' 12.5, 37.5 and so on. yy rises with the row index, matching row 0 at the bottom. One list is
  ''' returned per level, in input order.
  ''' </summary>
  Public Function GetContours(zlevs As IEnumerable(Of Double), NoDataBehavior As ContourCalculationNoDataBehavior) As List(Of List(Of IGeometry))
    Dim xx(Me.ncols - 1) As Double
    Dim yy(Me.nrows - 1) As Double

    For j As Integer = 0 To Me.ncols - 1
      xx(j) = Me.Envelope.MinX + Me.cellSize * j + (Me.cellSize / 2)
    Next
    For i As Integer = 0 To Me.nrows - 1
      yy(i) = Me.Envelope.MinY + Me.cellSize * i + (Me.cellSize / 2)
    Next

    ' step through levels
    Dim contours As New List(Of List(Of IGeometry))
    For Each zlevel As Double In zlevs
      contours.Add(Me.GetContours(zlevel, xx, yy, NoDataBehavior))
    Next
    Return contours
  End Function
  ''' <summary>
  ''' Finds where a level crosses a triangle from its vertex x, y and z arrays. zmax holds the
  ''' lowest and zmin the highest vertex height. The triangle is skipped when the level lies outside
  ''' that range or any vertex equals NODATA_value.
  ''' </summary>
  Private Function Intersect(xx() As Double, yy() As Double, zz() As Double, zlevel As Double) As GeoAPI.Geometries.Coordinate()
    ' step through each element, link points and determine if contour passes. 3 lines are compared per element
    ' order of points in things is vertex1, vertex2, other vertex of triangle
    ' loop through three sides of the triangle.
    Dim pointArray As New List(Of GeoAPI.Geometries.Coordinate)
    Dim coordinateInterpolation As GeoAPI.Geometries.Coordinate

    Dim zmax As Double = Math.Min(zz(0), Math.Min(zz(1), zz(2)))
    Dim zmin As Double = Math.Max(zz(0), Math.Max(zz(1), zz(2)))

    If (zlevel < zmax) OrElse (zlevel > zmin) Then Return Nothing
    If zz.Count(Function(x) x = NODATA_value) >= 1 Then Return Nothing

    ' Walks edges (0,1), (1,2), (2,0). An edge counts when the level is above its lower end and at
    ' most its upper end. A vertex lying exactly on the level is therefore picked up only on edges
    ' where it is the higher end.
    For jj As Integer = 0 To 2

      Dim ii As Integer = If(jj = 2, 0, jj + 1)
      zmax = Math.Min(zz(jj), zz(ii))
      zmin = Math.Max(zz(jj), zz(ii))
      If zlevel > zmax AndAlso zlevel <= zmin Then
        Dim dz As Double = zz(ii) - zz(jj)
        Dim proceed As Boolean
        'the next if statement imposes continuity on the 
        'risk here are degernate contour lines along edges of triangles
        'level > 0 for first bw set, < 0 for second bw set.
        proceed = True
        ' Fraction along the edge from vertex jj; from 10 to 20 at level 15 it is 0.5, giving the
        ' edge midpoint in x and y.
        Dim dzz As Double = (zlevel - zz(jj)) / dz
        ' dzz is the fraction along the edge from vertex jj. Zero means the crossing is at vertex
        ' jj itself; no other edge adds it, so it is added here too.
        If dzz >= 0 Then ' add the 0 to 1 point.
          Dim dx As Double = xx(ii) - xx(jj)
          Dim dy As Double = yy(ii) - yy(jj)
          coordinateInterpolation = New CoordinateZ With {.X = xx(jj) + (dzz * dx), .Y = yy(jj) + (dzz * dy), .Z = zlevel}
          pointArray.Add(coordinateInterpolation)
        End If
      End If
    Next

    ' Contour line crosses all 3 edges of triangle
    If pointArray.Count >= 3 Then
      ' Three or more crossings yield Nothing, because Exit Function returns the default value.
      Exit Function
    End If

    ' Only one node height ever equals one contour level
    If pointArray.Count = 1 Then
      ' A single crossing, a vertex merely touching the level, also yields Nothing.
      Exit Function
    End If

    ' Only a two-point segment reaches here.
    Return pointArray.ToArray

  End Function
#End Region

#End Region

#Region "SubGrids"
  ''' <summary>
  ''' Creates a grid over the envelope at the new cell size and fills each cell by sampling this
  ''' grid at that cell's coordinates with the chosen method.
  ''' </summary>
  Function GetSubGrid(envelope As GeoAPI.Geometries.Envelope, interpolatedCellsize As Double, interpolationMethod As InterpolationMethod) As SimpleValueGrid
    Dim grid As New SimpleValueGrid(envelope, interpolatedCellsize)
    For row = 0 To grid.nrows - 1
      For col = 0 To grid.ncols - 1
        Dim coordinate As GeoAPI.Geometries.Coordinate = grid.GetCoords(row, col)
        grid.values(row, col) = Me.GetValue(coordinate.X, coordinate.Y, interpolationMethod)
      Next
    Next
    Return grid
  End Function

#End Region
#Region "InterpolationMethods"
#Region "BilinearInterpolation"
  ''' <summary>
  ''' Uses the bounding rows and columns of the valued neighbours as the interpolation square. Each
  ''' row pair is first interpolated in X, then the two results in Y. A missing value makes its pair
  ''' fall back to the other value. Example: SW.X 0, NE.X 25, X 5 weights q11 by 0.8 and q12 by 0.2,
  ''' so 10 and 20 give 12.
  ''' </summary>
  Private Function BilinearInterpolation(X As Double, Y As Double) As [Nullable](Of Double)

    ' A lazy query: each Min and Max below runs it again over the four addresses.
    Dim validNeigebors = From neighbor In Me.Get4NearestNeighbors(X, Y)
                         Where Me.values(neighbor.Row, neighbor.Column).HasValue

    If Not validNeigebors.Any Then
      Return Nothing
    End If
    Dim r1 = (From n In validNeigebors Select n.Row).Min
    Dim c1 = (From n In validNeigebors Select n.Column).Min
    Dim SW As GeoAPI.Geometries.Coordinate = Me.GetCoords(r1, c1)
    Dim r2 = (From n In validNeigebors Select n.Row).Max
    Dim c2 = (From n In validNeigebors Select n.Column).Max
    Dim NE As GeoAPI.Geometries.Coordinate = Me.GetCoords(r2, c2)

    'notation is same as explained in:
    'http://www.just-ahd.com/forums/viewtopic.php?t=1191

    Dim q11 As Double? = Me.values(r1, c1)
    ' The first digit follows the row and the second the column, so q21 is row r2, column c1.
    Dim q21 As Double? = Me.values(r2, c1)
    Dim q12 As Double? = Me.values(r1, c2)
    Dim q22 As Double? = Me.values(r2, c2)
    'careful with nulls
    Dim intensityW As Double?
    Dim intensityEW As Double?
    If NE.X - SW.X <> 0.0 Then
      If (Not q11.HasValue) And (Not q12.HasValue) Then
        intensityW = Nothing
      ElseIf (q11.HasValue) And (Not q12.HasValue) Then
        intensityW = q11
      ElseIf (q12.HasValue) And (Not q11.HasValue) Then
        intensityW = q12
      Else
        Dim weight As Double = (NE.X - X) / (NE.X - SW.X)
        Dim weightedq11 As Double? = weight * q11
        weight = (X - SW.X) / (NE.X - SW.X)
        Dim weightedq12 As Double? = weight * q12
        intensityW = weightedq11 + weightedq12
      End If

      'project horizontaly
      If (Not q21.HasValue) And (Not q22.HasValue) Then
        intensityEW = Nothing
      ElseIf (q21.HasValue) And (Not q22.HasValue) Then
        intensityEW = q21
      ElseIf (Not q21.HasValue) And (q22.HasValue) Then
        intensityEW = q22
      Else
        Dim weight As Double = (NE.X - X) / (NE.X - SW.X)
        Dim weightedq21 As Double? = weight * q21

        weight = (X - SW.X) / (NE.X - SW.X)
        Dim weightedq22 As Double? = weight * q22
        intensityEW = weightedq21 + weightedq22
      End If


    Else
      intensityW = q11
      intensityEW = q21
    End If
    ' If both row results are Nothing, the else branch runs, and Nullable arithmetic returns
    ' Nothing.
    If NE.Y - SW.Y <> 0.0 Then
      If intensityW.HasValue And Not intensityEW.HasValue Then
        Return intensityW
      ElseIf Not intensityW.HasValue And intensityEW.HasValue Then
        Return intensityEW
      Else
        Dim weight As Double = (NE.Y - Y) / (NE.Y - SW.Y)
        Dim weightedValue1 As Double? = weight * intensityW
        weight = (Y - SW.Y) / (NE.Y - SW.Y)
        Dim weightedValue2 As Double? = weight * intensityEW
        Return weightedValue1 + weightedValue2
      End If
    Else
      ' A single row of neighbours: take intensityW, or intensityEW when it is Nothing.
      Return If(intensityW, intensityEW)
    End If

  End Function

  ''' <summary>
  ''' Starts from the cell GetAddress returns and adds the three cells on the side where the point
  ''' lies, using the signs of dX and dY. Rows grow with y. Example: a point north-east of cell
  ''' (5,5)'s coordinates gives (5,5), (6,5), (6,6), (5,6).
  ''' </summary>
  Private Function Get4NearestNeighbors(x As Double, y As Double) As GridAddress()
    Dim nns(3) As GridAddress
    Dim offsetAddress As GridAddress = Me.GetAddress(x, y)
    Dim r As Integer = offsetAddress.Row
    Dim c As Integer = offsetAddress.Column
    Dim offsetCoords As GeoAPI.Geometries.Coordinate = Me.GetCoords(r, c)
    Dim dX As Double = x - offsetCoords.X
    Dim dY As Double = y - offsetCoords.Y

    'shiftX deltX shiftY deltaY
    '   -        +       +      +  OffsetAddress at SW 
    '   +        +       +      - OffsetAddress at NW
    '   +        -       -       -  OffsetAddress at NE
    '   -        -       -      +  OffsetAddress at SE
    'offsetaddress is the nearest point
    'other points depend on the location of the center of cell relative to exact location

    Dim neihgbor1 As New GridAddress(r, c)
    Dim neihgbor2 As New GridAddress
    Dim neihgbor3 As New GridAddress
    Dim neihgbor4 As New GridAddress
    If dX >= 0 And dY >= 0 Then
      neihgbor2 = New GridAddress(r + 1, c)
      neihgbor3 = New GridAddress(r + 1, c + 1)
      neihgbor4 = New GridAddress(r, c + 1)
    ElseIf dX >= 0 And dY < 0 Then
      neihgbor2 = New GridAddress(r, c + 1)
      neihgbor3 = New GridAddress(r - 1, c + 1)
      neihgbor4 = New GridAddress(r - 1, c)
    ElseIf dX < 0 And dY < 0 Then
      neihgbor2 = New GridAddress(r - 1, c)
      neihgbor3 = New GridAddress(r - 1, c - 1)
      neihgbor4 = New GridAddress(r, c - 1)
    ElseIf dX < 0 And dY >= 0 Then
      neihgbor2 = New GridAddress(r, c - 1)
      neihgbor3 = New GridAddress(r + 1, c - 1)
      neihgbor4 = New GridAddress(r + 1, c)
    End If
    nns(0) = neihgbor1
    nns(1) = neihgbor2
    nns(2) = neihgbor3
    nns(3) = neihgbor4
    ' Clamping keeps indices in range; at the border this makes corners coincide, which callers
    ' must handle.
    For i = 0 To nns.Length - 1
      If nns(i).Row < 0 Then nns(i).Row = 0
      If nns(i).Row > nrows - 1 Then nns(i).Row = nrows - 1
      If nns(i).Column < 0 Then nns(i).Column = 0
      If nns(i).Column > ncols - 1 Then nns(i).Column = ncols - 1
    Next


    Return nns
  End Function
#End Region
#Region "Triangular Interpolation"
  ''' <summary>
  ''' Performs triangular interpolation taken from here:
  ''' http://www.codeproject.com/Articles/115851/Resampling-algorithms-in-MATLAB-and-Csharp
  ''' </summary>
  ''' <param name="x"></param>
  ''' <param name="y"></param>
  ''' <param name="DirectionULLR"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function TriangularInterpolation(x As Double, y As Double, DirectionULLR As Boolean) As [Nullable](Of Double)
    '5
    '4   7
    '    2 8
    '3 1 6 9
    'for each triple of x points, there are 6 y points:
    ' a1 a2 a3
    ' a4 a5 a6
    ' x1 is contain in square (a1,a2,a4,a5), z1=area weighted average of the 6 values
    ' x2 is contained in triangle a2,a4,a5, z2=area weighted average of the three values
    ' x3 is contained in triangle (a5,a6,a3), z3=area weighted average of the three values
    ' x4 is contained in triangle a3,a5,a6, z4=area weighted average of the three values
    ' Determine which of the 4 triangles in the surroundingbox that the point is in,
    ' then create a plane from the 3 vertexes

    ' DirectionULLR determines how the grid is broken (which way is the triangle)
    ' both of the first two directions 1 is lower left of grid
    '  area 2 is upper left of grid

    ' DirectionULLR = True Then   ' 1 is upper left, 2 is lower right
    ' 3---------------2
    ' |   |           |   ' 2=x1,y4
    ' |   |  area 4   |  ' 1=x2,y1
    ' |   |           |   '
    ' |------------   |
    ' |                |
    ' |     area1      |
    ' 4---------------5
    '   1            2

    ' DirectionULLR = False Then   ' 1 is lower left, 2 is upper right
    ' 5---------------3
    ' |                |   ' 3=x1,y2
    ' |     area2       |  ' 2=x2,y4
    ' |      ------------|   '
    ' |     |       area3|
    ' |     |           |
    ' 4-----|---------1
    '   1             2


    ' Next locate the grid corners

    Dim legit = Me.Get4NearestNeighbors(x, y)
    ' At the grid border the clamped corners can coincide and leave no triangle, so the point is
    ' interpolated along the remaining row or column, or taken from the one cell.
    If legit.Select(Function(n) n.Row).Distinct.Count = 1 OrElse legit.Select(Function(n) n.Column).Distinct.Count = 1 Then
      ' Coinciding corners leave no triangle, so bilinear handles that case.
      Return Me.BilinearInterpolation(x, y)
    End If
    ' p1 to p4 go around the square: (low row, low col), (low row, high col), (high row, high
    ' col), (high row, low col). All four corners must hold values, since .Value throws on
    ' Nothing.
    Dim minR As Integer = (From n In legit Select n.Row).Min
    Dim minC As Integer = (From n In legit Select n.Column).Min
    Dim p1 As GeoAPI.Geometries.Coordinate = Me.GetCoords(minR, minC)
    p1.Z = Me.GetValue(minR, minC).Value
    Dim maxR As Integer = (From n In legit Select n.Row).Min
    Dim maxC As Integer = (From n In legit Select n.Column).Max
    Dim p2 As GeoAPI.Geometries.Coordinate = Me.GetCoords(maxR, maxC)
    p2.Z = Me.GetValue(maxR, maxC).Value
    maxR = (From n In legit Select n.Row).Max
    maxC = (From n In legit Select n.Column).Max
    Dim p3 As GeoAPI.Geometries.Coordinate = Me.GetCoords(maxR, maxC)
    p3.Z = Me.GetValue(maxR, maxC).Value
    minR = (From n In legit Select n.Row).Max
    minC = (From n In legit Select n.Column).Min
    Dim p4 As GeoAPI.Geometries.Coordinate = Me.GetCoords(minR, minC)
    p4.Z = Me.GetValue(minR, minC).Value
    Dim pA, pB As GeoAPI.Geometries.Coordinate()
    ' True splits the square along the p2-p4 diagonal and False along p1-p3. Each ring repeats its
    ' first point because a LinearRing must be closed.
    If DirectionULLR = True Then   ' 1 is upper left, 2 is lower right
      ' 3---------------2
      ' |   |           |
      ' |   |           |
      ' |   |s2         |
      ' |------------   |
      ' |       s1       |
      ' |                |
      ' 4---------------1
      pA = New GeoAPI.Geometries.Coordinate() {p1, p2, p4, p1}  'used in tricheck below... clockwise order to this
      pB = New GeoAPI.Geometries.Coordinate() {p2, p3, p4, p2}
    Else
      ' DirectionULLR = False Then   ' 1 is lower left, 2 is upper right
      ' 3---------------2
      ' |                |
      ' |                |
      ' |           s1  |
      ' |   ------------ |
      ' |  |    s2       |
      ' |  |             |
      ' 4---------------1
      pA = New GeoAPI.Geometries.Coordinate() {p1, p2, p3, p1}  'used in tricheck below... clockwise order to this
      pB = New GeoAPI.Geometries.Coordinate() {p1, p3, p4, p1}
    End If
    ' Now we have the 4 points, check whether our point is in triangle 1
    Dim triA As New NetTopologySuite.Geometries.Polygon(New NetTopologySuite.Geometries.LinearRing(pA))
    Dim triB As New NetTopologySuite.Geometries.Polygon(New NetTopologySuite.Geometries.LinearRing(pB))
    Dim ptA As New NetTopologySuite.Geometries.Point(x, y)

    ' Intersects includes the boundary, so a point on the shared diagonal goes to triA; either
    ' plane gives the same z there.
    If triA.Intersects(ptA) Then
      Return PointZFrom3Points(pA(0), pA(1), pA(2), ptA.Coordinate)
    ElseIf triB.Intersects(ptA) Then
      Return PointZFrom3Points(pB(0), pB(1), pB(2), ptA.Coordinate)
    Else
      ' should never get here. Triangle model always covers grid box!  
      Throw New Exception("No Point Found")
    End If

  End Function

#End Region

  ''' <summary>
  ''' Clips the line to the triangle and gives each coordinate of the clipped part a z from the
  ''' triangle's plane. An intersection that is only a point is skipped, and fewer than two
  ''' coordinates return Nothing.
  ''' </summary>
  Private Function Intersect(p1 As GeoAPI.Geometries.Coordinate,
              p2 As GeoAPI.Geometries.Coordinate,
              p3 As GeoAPI.Geometries.Coordinate,
              Line As ILineString) As GeoAPI.Geometries.Coordinate()

    Dim coordinateArray As New List(Of GeoAPI.Geometries.Coordinate)
    Dim Triangle As IPolygon = Line.Factory.CreatePolygon(New GeoAPI.Geometries.Coordinate() {p1, p2, p3, p1})

    If Triangle.Intersects(Line) Then
      Dim geometry1 As IGeometry = Triangle.Intersection(Line)
      If geometry1.GeometryType <> "Point" Then
        Dim lineString1 As ILineString = geometry1
        For a = 0 To lineString1.NumPoints - 1
          Dim p As New CoordinateZ(geometry1.Coordinates(a).X, geometry1.Coordinates(a).Y, PointZFrom3Points(p1, p2, p3, geometry1.Coordinates(a)))
          coordinateArray.Add(p)
        Next
      End If
    End If

    If coordinateArray.Count < 2 Then
      Return Nothing
    Else
      Return coordinateArray.ToArray
    End If

  End Function
  ''' <summary>
  ''' The plane through P1 satisfies n·(P - P1) = 0 with n = (P2 - P1) x (P3 - P1), which solved for
  ''' z gives the result. Example: P1 (0,0,0), P2 (1,0,1), P3 (0,1,2) give n = (-1,-2,1), and point
  ''' (0.5, 0.5) gives z 1.5. norm.Z is zero when the points are collinear in plan, and the division
  ''' then gives infinity or NaN.
  ''' </summary>
  Private Function PointZFrom3Points(P1 As GeoAPI.Geometries.Coordinate, P2 As GeoAPI.Geometries.Coordinate, P3 As GeoAPI.Geometries.Coordinate, Point As GeoAPI.Geometries.Coordinate) As Double
    Dim v1 As New CoordinateZ
    Dim v2 As New CoordinateZ
    Dim norm As New CoordinateZ


    v1.X = P2.X - P1.X
    v1.Y = P2.Y - P1.Y
    v1.Z = P2.Z - P1.Z

    v2.X = P3.X - P1.X
    v2.Y = P3.Y - P1.Y
    v2.Z = P3.Z - P1.Z

    norm = CrossProduct(v1, v2)

    Dim d As Double = -norm.X * (Point.X - P1.X) - norm.Y * (Point.Y - P1.Y)
    Return (d / norm.Z) + P1.Z

  End Function
  ''' <summary>
  ''' Standard right-handed cross product of two 3D vectors.
  ''' </summary>
  Private Function CrossProduct(aPoint As GeoAPI.Geometries.Coordinate, bPoint As GeoAPI.Geometries.Coordinate) As GeoAPI.Geometries.Coordinate
    Dim result As New CoordinateZ(
    aPoint.Y * bPoint.Z - aPoint.Z * bPoint.Y,
    aPoint.Z * bPoint.X - aPoint.X * bPoint.Z,
    aPoint.X * bPoint.Y - aPoint.Y * bPoint.X)

    Return result
  End Function
#End Region

End Class
