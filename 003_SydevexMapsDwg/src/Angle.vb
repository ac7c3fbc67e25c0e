Imports NetTopologySuite.Geometries

''' <summary>
''' An angle in radians. Built from two coordinates it is the surveying azimuth of the second seen
''' from the first: clockwise from north (the +Y axis), from 0 to 2π.
''' </summary>
Public Class Angle

    Private ReadOnly m_RadValue As Double

    Sub New(ByVal radians As Double)
        m_RadValue = radians
    End Sub

    ''' <summary>
    ''' Example: from (0,0) a point due east (1,0) has azimuth π/2, due south (0,-1) has π.
    ''' </summary>
    Sub New(ByVal fromPoint As Coordinate, ByVal toPoint As Coordinate)
        m_RadValue = Normalize(Math.Atan2(toPoint.X - fromPoint.X, toPoint.Y - fromPoint.Y))
    End Sub

    Public ReadOnly Property RadValue As Double
        Get
            Return m_RadValue
        End Get
    End Property

    ''' <summary>
    ''' Turns an azimuth into an AutoCAD angle, counter-clockwise from the +X axis: (π/2 − azimuth)
    ''' brought into 0..2π. Example: azimuth π/2 (east) gives 0, azimuth 0 (north) gives π/2.
    ''' </summary>
    Public Shared Function TranslateToAutocad(ByVal azimuth As Angle) As Angle
        Return New Angle(Normalize(Math.PI / 2 - azimuth.RadValue))
    End Function

    Private Shared Function Normalize(ByVal radians As Double) As Double
        Dim value = radians Mod (2 * Math.PI)
        If value < 0 Then value += 2 * Math.PI
        Return value
    End Function

End Class
