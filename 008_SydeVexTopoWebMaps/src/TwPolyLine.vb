' Stores a planar polygon or polyline as a string-keyed Collection of TwPoint vertices, along with
' a running bounding box, an EPSG code and a Closed flag. AddPoint appends vertices and widens
' MinPoint and MaxPoint. GetPoint wraps any index into 1..Vertices, so the area, centroid,
' orientation, containment and intersection loops reach the closing edge from the last vertex back
' to the first without special cases. Vertices arrive through the constructors, ConvertFromArray
' or AddPoint. TransformTo, Reverse and ChangeStartPoint rebuild the collection in place.
Imports System
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Colors

Imports GeoAPI.Geometries

Imports System.Drawing
Imports System.Drawing.Drawing2D

Public Class TwPolyline

    ''' <summary>
    ''' Keys are the vertex numbers as text, "1" to "n", which matches the CStr lookup in GetPoint,
    ''' so any rebuild must keep that numbering contiguous.
    ''' </summary>
    Private Points As Collection
    Public EPSG As String
    Public MaxPoint As TwPoint
    Public MinPoint As TwPoint
    Public Code As String
    Public Closed As Boolean

    'Number of vertices
    Public ReadOnly Property Vertices()
        Get
            Vertices = Points.Count
        End Get
    End Property

    ''' <summary>
    ''' Buffers the vertices, empties the collection and re-adds each one converted from the current
    ''' EPSG to toEPSG; EPSG changes only afterwards because every conversion needs the source code.
    ''' </summary>
    Public Sub TransformTo(ByVal toEPSG As String)
        Dim CollOfPoints As New Collection
        Dim pk As TwPoint
        For Each pk In Points
            CollOfPoints.Add(pk)
        Next pk
        'CreateNewPoly
        Points.Clear()
        MinPoint = New TwPoint(Double.MaxValue, Double.MaxValue)
        MaxPoint = New TwPoint(Double.MinValue, Double.MinValue)
        For Each pk In CollOfPoints
            AddPoint(TwConv.TransformTo(pk, EPSG, toEPSG))
        Next pk
        EPSG = toEPSG
    End Sub
    'Area of polygon
    Public ReadOnly Property Area() As Double
        Get
            ' Shoelace sum over every edge, including last-to-first through the wrap. For the unit
            ' square (0,0),(1,0),(1,1),(0,1) the cross terms are 0+1+1+0 = 2, giving area 1; Abs
            ' removes the dependence on winding.
            Dim vert As Long
            Dim A As Double
            Dim Pk, Pa As TwPoint
            For vert = 1 To Vertices
                Pk = GetPoint(vert)
                Pa = GetPoint(vert + 1)
                A += Pk.X * Pa.Y
                A -= Pk.Y * Pa.X
            Next
            Return Math.Abs(A / 2)
        End Get
    End Property

    'Get the coordinates as a point entity of the specified vertex number
    Public Function GetPoint(ByVal Vertex As Long) As TwPoint
        ' Folds the index into 1..Vertices; with 4 vertices, 5 becomes 1, 0 becomes 4 and -1
        ' becomes 3. The polyline must hold at least one vertex for these loops to finish.
        Do
            If Vertex <= Vertices Then Exit Do
            Vertex -= Vertices
        Loop
        Do
            If Vertex > 0 Then Exit Do
            Vertex += Vertices
        Loop
        Return Points(CStr(Vertex))
    End Function

    'Add point (last vertex)
    Public Sub AddPoint(ByVal P As TwPoint)
        ' The Key argument is a String, so Vertices + 1 is stored as its text; the first point
        ' then seeds both bounding corners, discarding earlier bounds such as the sentinels set in
        ' TransformTo.
        Points.Add(P, Vertices + 1)
        If Vertices = 1 Then
            MaxPoint.X = P.X
            MaxPoint.Y = P.Y
            MinPoint.X = P.X
            MinPoint.Y = P.Y
        End If
        MaxPoint.X = Math.Max(P.X, MaxPoint.X)
        MaxPoint.Y = Math.Max(P.Y, MaxPoint.Y)
        MinPoint.X = Math.Min(P.X, MinPoint.X)
        MinPoint.Y = Math.Min(P.Y, MinPoint.Y)
    End Sub

    'Centroid of the Band
    Public ReadOnly Property Centroid() As TwPoint
        Get
            ' Sums (xi+xi+1) and (yi+yi+1) times each edge's cross product, then divides by six
            ' times the signed area. For the unit square, outX = 0+2+1+0 = 3 and factor = 1, so X
            ' = 0.5, and Y is 0.5 likewise. Zero area yields NaN or infinity, not an exception.
            Dim factor, outX, outY, A As Double
            Dim Pk, Pa As TwPoint
            Dim vert As Long
            For vert = 1 To Vertices
                Pk = GetPoint(vert)
                Pa = GetPoint(vert + 1)
                outX += (Pk.X + Pa.X) * (Pk.X * Pa.Y - Pa.X * Pk.Y)
                outY += (Pk.Y + Pa.Y) * (Pk.X * Pa.Y - Pa.X * Pk.Y)
                A += Pk.X * Pa.Y
                A -= Pk.Y * Pa.X
            Next
            factor = A / 2
            outX = outX / (6 * factor)
            outY = outY / (6 * factor)
            Return New TwPoint(outX, outY)
        End Get
    End Property

    'Get a line passing from a specific vertex
    Public Function GetSubLine(ByVal Vertex As Long) As TwLine
        Dim Line As New TwLine
        Line.p1 = GetPoint(Vertex)
        Line.p2 = GetPoint(Vertex + 1)
        Return Line
    End Function

    'Returns wheather this band contains a point or not
    Public Function Contains(ByVal Point As TwPoint, Optional ByVal OnBoundary As Boolean = False) As Boolean
        Dim Vert, NumOfIntersections As Long
        Dim InVector As TwPoint
        Dim TestLine, ResultLine As TwLine
        If (Point.X < MinPoint.X) Or (Point.X > MaxPoint.X) Or (Point.Y < MinPoint.Y) Or (Point.Y > MaxPoint.Y) Then Return False
        For Vert = 1 To Vertices
            If Point.Equals(GetPoint(Vert)) Then Return OnBoundary
        Next
        ' The test segment runs horizontally from the point to one unit left of the bounding box,
        ' so it crosses each edge lying to the left at the point's height.
        InVector = MinPoint.Copy
        InVector.X -= 1
        InVector.Y = Point.Y
        TestLine = New TwLine
        TestLine.p1 = Point
        TestLine.p2 = InVector
        ResultLine = New TwLine
        For Vert = 1 To Vertices
            With ResultLine
                .p1 = GetPoint(Vert)
                .p2 = GetPoint(Vert + 1)
            End With
            ' A point lying on any edge is answered with OnBoundary before any crossings are
            ' counted.
            If Point.OnLine(ResultLine) Then Return OnBoundary
            If TestLine.Intersects(ResultLine) IsNot Nothing Then
                NumOfIntersections += 1
            End If
        Next
        ' Even-odd rule: an odd crossing count means inside; for example, a point inside a convex
        ' polygon gives one crossing.
        If ((NumOfIntersections / 2) = Int(NumOfIntersections / 2)) Then
            Return False
        Else
            Return True
        End If

    End Function

    'Constructors
    Public Sub New()
        MyBase.New()
        Points = New Collection
        MaxPoint = New TwPoint
        MinPoint = New TwPoint
    End Sub

    Public Sub New(ByVal poly2dCol As Autodesk.AutoCAD.Geometry.Point2dCollection)
        MyBase.New()
        Points = New Collection
        MaxPoint = New TwPoint
        MinPoint = New TwPoint
        Dim pt2d As Autodesk.AutoCAD.Geometry.Point2d
        For Each pt2d In poly2dCol
            AddPoint(New TwPoint(pt2d))
        Next pt2d
    End Sub

    ''' <summary>
    ''' The values act as the number of doubles per vertex in ConvertFromArray; Poly2D and Poly3D
    ''' share 3, so both read a Z value.
    ''' </summary>
    Enum TwPolyType
        '2 dimension Polyline
        PolyLW = 2
        'Polyline2D
        Poly2D = 3
        'Polyline3D
        Poly3D = 3
    End Enum

    'Constructor polyline from array custom points of polylines created in AutoCAD 2d 
    Public Sub ConvertFromArray(ByVal VerticesList() As Double, ByVal PolyType As TwPolyline.TwPolyType, Optional ByVal PClosed As Boolean = False)
        Dim I As Long
        Points = New Collection
        Dim tempPoint As TwPoint
        For I = 0 To CLng((UBound(VerticesList) + 1) / PolyType) - 1
            tempPoint = New TwPoint(VerticesList((PolyType * I)), VerticesList((PolyType * I + 1)))
            If PolyType <> TwPolyType.PolyLW Then tempPoint.Z = VerticesList(PolyType * I + 2)
            'Add the point into the points collection
            'Ignore double points
            If I > 0 Then
                ' A point whose X and Y exactly equal those of the last kept vertex is dropped.
                If GetPoint(Vertices).X = tempPoint.X And GetPoint(Vertices).Y = tempPoint.Y Then
                Else
                    AddPoint(tempPoint)
                End If
            Else
                AddPoint(tempPoint)
            End If
        Next
        'Ignore last point if it is the same as first point
        If GetPoint(1).X = GetPoint(Vertices).X And GetPoint(1).Y = GetPoint(Vertices).Y Then
            Points.Remove(CStr(Vertices))
            Closed = True
        End If
        If PClosed Then Closed = True
    End Sub

    'Alternative way to determine if polygon is ccw or cw (clockwise)
    Public ReadOnly Property Orientation() As Integer
        Get
            ' Sign of twice the signed shoelace area: +1 for counter-clockwise order in a Y-up
            ' system, -1 for clockwise, 0 for a degenerate shape.
            Dim Pa, Pk As TwPoint
            Dim vert As Long
            Dim OrderNtr As Double
            For vert = 1 To Vertices
                Pa = GetPoint(vert)
                Pk = GetPoint(vert + 1)
                OrderNtr = OrderNtr + Pa.X * Pk.Y - (Pa.Y * Pk.X)
            Next
            Return Math.Sign(OrderNtr)
        End Get
    End Property

    'Reverse the collection of polyline points
    Public Sub Reverse()
        ' Keys are the reversed positions, so they stay 1..n; reordering leaves the bounding box
        ' unchanged.
        Dim NewPoints As New Collection
        For Count As Long = Vertices To 1 Step -1
            NewPoints.Add(GetPoint(Count), Vertices - Count + 1)
        Next
        Points = NewPoints
    End Sub

    ''' <summary>
    ''' StartingPoint becomes vertex 1, and GetPoint's wrap supplies the indexes past the end; for
    ''' example, with 4 vertices and StartingPoint 3 the order becomes 3, 4, 1, 2.
    ''' </summary>
    Public Sub ChangeStartPoint(StartingPoint As Long)
        Dim CopyPoints As TwPolyline = Me.Copy
        Points = New Collection
        For count As Long = 1 To CopyPoints.Vertices
            AddPoint(CopyPoints.GetPoint(count + StartingPoint - 1))
        Next
    End Sub

    'Copy the polyline and return the duplicate
    Public Function Copy() As TwPolyline
        ' Each vertex is copied through TwPoint.Copy and the bounds are rebuilt by AddPoint, while
        ' EPSG, Code and Closed keep their defaults.
        Dim duplPoly As New TwPolyline
        For Count As Long = 1 To Me.Vertices
            duplPoly.AddPoint(Me.GetPoint(Count).Copy)
        Next
        Return duplPoly
    End Function

    'Check for two polylines intersection
    Public Function Intersects(ByVal OtherPoly As TwPolyline) As Boolean
        ' Tests every pair of segments, skipping the closing edge of an open polyline. It returns
        ' True at the first hit; otherwise it falls through to the Boolean default, False.
        Dim OptLine As New TwLine
        Dim PartOptLine As New TwLine
        Dim loopFor1 As Long
        If Closed Then
            loopFor1 = Vertices
        Else
            loopFor1 = Vertices - 1
        End If
        Dim loopFor2 As Long
        If OtherPoly.Closed Then
            loopFor2 = OtherPoly.Vertices
        Else
            loopFor2 = OtherPoly.Vertices - 1
        End If
        For vert As Long = 1 To loopFor1
            OptLine = New TwLine(GetPoint(vert), GetPoint(vert + 1))
            For oVert As Long = 1 To loopFor2
                PartOptLine = New TwLine(OtherPoly.GetPoint(oVert), OtherPoly.GetPoint(oVert + 1))
                If OptLine.Intersects(PartOptLine) IsNot Nothing Then Return True
            Next
        Next
    End Function
End Class
