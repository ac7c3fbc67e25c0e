''' <summary>
''' An angle, held in radians. It is given and read either in decimal degrees or in the packed
''' sexagesimal form DD.MMSSsss, where 37.5820132 is 37° 58' 20.132". A negative value is
''' negative as a whole: -3.15 is -(3° 15').
''' </summary>
Public Class GeographicCoordinate

    Public Enum GeographicCoordinateType
        DDdddddddddd = 0
        DDMMSSssssss = 1
    End Enum

    ''' <summary>Radians.</summary>
    Public ReadOnly Property Value As Double

    Public Sub New(radians As Double)
        Value = radians
    End Sub

    Public Sub New(angle As Double, type As GeographicCoordinateType)
        Dim degrees As Double = angle
        If type = GeographicCoordinateType.DDMMSSssssss Then
            Dim a As Double = Math.Abs(angle)
            Dim d As Double = Math.Floor(a)
            ' The small allowance keeps 38.30, stored as 38.2999..., at 30 minutes.
            Dim m As Double = Math.Floor((a - d) * 100 + 0.000000001)
            Dim s As Double = ((a - d) * 100 - m) * 100
            degrees = Math.Sign(angle) * (d + m / 60 + s / 3600)
        End If
        Value = degrees * Math.PI / 180
    End Sub

    Public Function GetValue(type As GeographicCoordinateType) As Double
        Dim degrees As Double = Value * 180 / Math.PI
        If type = GeographicCoordinateType.DDdddddddddd Then Return degrees
        Dim a As Double = Math.Abs(degrees)
        Dim d As Double = Math.Floor(a)
        Dim m As Double = Math.Floor((a - d) * 60 + 0.000000001)
        Dim s As Double = ((a - d) * 60 - m) * 60
        Return Math.Sign(degrees) * (d + m / 100 + s / 10000)
    End Function

    Public Shared Operator +(a As GeographicCoordinate, b As GeographicCoordinate) As GeographicCoordinate
        Return New GeographicCoordinate(a.Value + b.Value)
    End Operator

    Public Shared Operator -(a As GeographicCoordinate, b As GeographicCoordinate) As GeographicCoordinate
        Return New GeographicCoordinate(a.Value - b.Value)
    End Operator
End Class
