''' <summary>
''' Holds a labelled, coded 3D coordinate and provides planar operations on it: rotation and
''' translation in place, equality within a tolerance, distance, bearing, and conversion to and from
''' AutoCAD points and coordinate arrays. Z is carried along, but Rotate, Move, Distance and
''' Azimouth use only X and Y.
''' </summary>
Public Class TwPoint
    Public Label As String
    Public X As Double
    Public Y As Double
    Public Z As Double
    Public Code As String
    Public Sub Rotate(fAngle As Double)
        Dim NewX As Double
        Dim NewY As Double

        ' Rotates clockwise about the origin by fAngle: with fAngle = π/2, the point (1, 0)
        ' becomes (0, -1).
        NewX = Math.Cos(fAngle) * Me.X + Math.Sin(fAngle) * Me.Y
        NewY = -Math.Sin(fAngle) * Me.X + Math.Cos(fAngle) * Me.Y
        Me.X = NewX
        Me.Y = NewY
    End Sub
    Public Sub Move(Vector As TwPoint)
        ' Translates by the negative of Vector, so moving (5, 5) by (2, 1) gives (3, 4).
        Me.X -= Vector.X
        Me.Y -= Vector.Y
    End Sub

    Public Function Equals3D(OtherPoint As TwPoint) As Boolean
        If OtherPoint Is Nothing Then
            Return False
        End If

        ' Each axis must differ by less than 1e-8; Equals2D below applies the same test without Z.
        Return ((Math.Abs(OtherPoint.X - Me.X) < 0.00000001) And (Math.Abs(OtherPoint.Y - Me.Y) < 0.00000001) And Math.Abs(OtherPoint.Z - Me.Z) < 0.00000001)

    End Function
    Public Function Equals2D(OtherPoint As TwPoint) As Boolean
        If OtherPoint Is Nothing Then
            Return False
        End If

        Return ((Math.Abs(OtherPoint.X - Me.X) < 0.00000001) And (Math.Abs(OtherPoint.Y - Me.Y) < 0.00000001))

    End Function
    Public Function Copy() As TwPoint
        ' Label and Code are not carried over.
        Return New TwPoint(Me.X, Me.Y, Me.Z)
    End Function
    Public Function OnLine(Line As TwLine) As Boolean
        Return IntersectionPoinLine(Line, Me)
    End Function
    Public Sub New()

    End Sub
    Public Sub New(Coords() As Double)
        Me.X = Coords(0)
        Me.Y = Coords(1)
        ' Z is taken only when the array has a third element; otherwise it stays 0.
        If UBound(Coords) > 1 Then
            Me.Z = Coords(2)
        End If
    End Sub
    Public Sub New(_X As Double, _Y As Double)
        Me.X = _X
        Me.Y = _Y
    End Sub
    Public Sub New(_X As Double, _Y As Double, _Z As Double)
        Me.X = _X
        Me.Y = _Y
        Me.Z = _Z
    End Sub
    Public Sub New(p As Autodesk.AutoCAD.Geometry.Point2d)
        Me.X = p.X
        Me.Y = p.Y
    End Sub
    Public Sub New(p As Autodesk.AutoCAD.Geometry.Point3d)
        Me.X = p.X
        Me.Y = p.Y
        Me.Z = p.Z
    End Sub
    Public Property Coordinates() As Double()
        Get
            ' Returns a fresh array on each call, so changing its elements does not alter the
            ' point.
            Dim c(2) As Double
            c(0) = Me.X
            c(1) = Me.Y
            c(2) = Me.Z
            Return c
        End Get
        Set(value As Double())
            Me.X = value(0)
            Me.Y = value(1)
            If UBound(value) > 1 Then
                Me.Z = value(2)
            End If
        End Set
    End Property
    Public Function ToPoint2d() As Autodesk.AutoCAD.Geometry.Point2d
        Return New Autodesk.AutoCAD.Geometry.Point2d(Me.X, Me.Y)
    End Function
    Public Function ToPoint3d() As Autodesk.AutoCAD.Geometry.Point3d
        ' Z is dropped, so the AutoCAD point always lies at elevation 0.
        Return New Autodesk.AutoCAD.Geometry.Point3d(Me.X, Me.Y, 0)
    End Function


    Public Function Distance(p As TwPoint) As Double
        Return Math.Sqrt((Me.X - p.X) * (Me.X - p.X) + (Me.Y - p.Y) * (Me.Y - p.Y))
    End Function

    Public Function Azimouth(p As TwPoint) As Double

        Dim Angl As Double
        ' Bearing clockwise from the +Y axis in radians. An offset of (1, 1) gives π/4, (1, -1)
        ' gives 3π/4 and (-1, 0) gives 3π/2. A zero Y difference is handled first to avoid
        ' dividing by zero, and two equal points give π/2.
        If (p.Y - Me.Y) = 0 Then
            Angl = Math.PI / 2
        Else
            Angl = Math.Atan(Math.Abs(p.X - Me.X) / Math.Abs(p.Y - Me.Y))
        End If
        If (p.X - Me.X >= 0) And (p.Y - Me.Y <= 0) Then '1o tetrimoria
            Angl = Math.PI - Angl
        ElseIf (p.X - Me.X < 0) And (p.Y - Me.Y <= 0) Then '2o tetrimoria
            Angl += Math.PI
        ElseIf (p.X - Me.X < 0) And (p.Y - Me.Y >= 0) Then '3o tetrimoria
            Angl = 2 * Math.PI - Angl
        End If
        If Angl = 2 * Math.PI Then Angl = 0
        Return Angl
    End Function
End Class
