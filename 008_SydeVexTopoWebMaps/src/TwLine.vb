''' <summary>
''' Represents a segment between two TwPoint ends and caches its midpoint and per-axis lower and
''' upper corners whenever an end is assigned. Length, bearing and intersection work are handed to
''' point and module helpers.
''' </summary>
Public Class TwLine
    Private MyP1 As TwPoint
    Private MyP2 As TwPoint
    Private MyAngle As Double
    Private MyLength As Double
    ''' <summary>
    ''' MidPoint, MinPoint and MaxPoint are recomputed only through the p1 and p2 setters; Rotate
    ''' and Move change the ends in place and leave these at their earlier values.
    ''' </summary>
    Public MidPoint As TwPoint
    Public MinPoint As TwPoint
    Public MaxPoint As TwPoint
    Public ReadOnly Property Length() As Double
        Get
            If MyLength = 0 Then
                Return Distance(MyP1, MyP2)
            Else
                Return MyLength
            End If
        End Get
    End Property
    Public Sub Rotate(fAngle As Double)
        MyP1.Rotate(fAngle)
        MyP2.Rotate(fAngle)
    End Sub
    Public Sub Move(Vector As TwPoint)
        MyP1.Move(Vector)
        MyP2.Move(Vector)
    End Sub
    Public Property p1() As TwPoint
        Get
            Return MyP1
        End Get
        Set(value As TwPoint)
            MyP1 = value
            MyLength = 0
            MyAngle = 0
            Me.Calculate()
        End Set
    End Property
    Public Property p2() As TwPoint
        Get
            Return MyP2
        End Get
        Set(value As TwPoint)
            MyP2 = value
            MyLength = 0
            MyAngle = 0
            Me.Calculate()
        End Set
    End Property
    ''' <summary>
    ''' Bearing from p1 to p2 as given by TwPoint.Azimouth, in radians from 0 up to but not
    ''' including 2π.
    ''' </summary>
    Public ReadOnly Property Angle()
        Get
            Return MyP1.Azimouth(MyP2)
        End Get

    End Property
    Private Sub Calculate()
        ' Runs only once both ends are set, so the constructor's assignment to p1 leaves the
        ' derived points Nothing until p2 arrives.
        If Me.MyP2 IsNot Nothing And Me.MyP1 IsNot Nothing Then
            Me.MidPoint = New TwPoint((Me.MyP1.X + Me.MyP2.X) / 2, (Me.MyP1.Y + Me.MyP2.Y) / 2, (Me.MyP1.Z + Me.MyP2.Z) / 2)
            Me.MinPoint = New TwPoint(Math.Min(Me.MyP1.X, Me.MyP2.X), Math.Min(Me.MyP1.Y, Me.MyP2.Y), Math.Min(Me.MyP1.Z, Me.MyP2.Z))
            Me.MaxPoint = New TwPoint(Math.Max(Me.MyP1.X, Me.MyP2.X), Math.Max(Me.MyP1.Y, Me.MyP2.Y), Math.Max(Me.MyP1.Z, Me.MyP2.Z))
        End If
    End Sub

    Public Function Equals3D(OtherLine As TwLine) As Boolean
        If OtherLine Is Nothing Then
            Return False
        End If
        ' Matches regardless of direction, so a line from A to B equals one from B to A; each
        ' endpoint is compared within the TwPoint tolerance.
        Return ((OtherLine.p1.Equals3D(Me.p1) Or OtherLine.p1.Equals3D(Me.p2)) And
                (OtherLine.p2.Equals3D(Me.p1) Or OtherLine.p2.Equals3D(Me.p2)))

    End Function
    Public Function Intersects(OtherLine As TwLine) As TwPoint
        Return Intersection(Me, OtherLine)
    End Function
    Public Sub New()

    End Sub
    Public Sub New(pp1 As TwPoint, pp2 As TwPoint)
        p1 = pp1
        p2 = pp2
    End Sub
End Class
