''' <summary>
''' The base of the custom (non-ProjNet) systems. ProjNet's CoordinateSystem can only be derived
''' through FittedCoordinateSystem, so this derives from it with no transform to its base;
''' BaseCS is the ProjNet system that grids and ProjNet transforms work in.
''' </summary>
Public Class CoordinateSystemBase
    Inherits ProjNet.CoordinateSystems.FittedCoordinateSystem

    ''' <summary>
    ''' The old Greek geographic system on the Bessel 1841 ellipsoid (EPSG:4120), the base of
    ''' systems that name no other.
    ''' </summary>
    Private Const WKT_GREEK_BESSEL As String = "GEOGCS[""Greek"",DATUM[""Greek"",SPHEROID[""Bessel 1841"",6377397.155,299.1528128,AUTHORITY[""EPSG"",""7004""]],AUTHORITY[""EPSG"",""6120""]],PRIMEM[""Greenwich"",0,AUTHORITY[""EPSG"",""8901""]],UNIT[""degree"",0.0174532925199433,AUTHORITY[""EPSG"",""9122""]],AUTHORITY[""EPSG"",""4120""]]"

    Public ReadOnly Property BaseCS As ProjNet.CoordinateSystems.CoordinateSystem

    Public Sub New()
        Me.New(New ProjNet.CoordinateSystems.CoordinateSystemFactory().CreateFromWkt(WKT_GREEK_BESSEL))
    End Sub

    Public Sub New(baseCS As ProjNet.CoordinateSystems.CoordinateSystem)
        MyBase.New(baseCS, Nothing, baseCS.Name, baseCS.Authority, baseCS.AuthorityCode, baseCS.Alias, baseCS.Remarks, baseCS.Abbreviation)
        Me.BaseCS = baseCS
    End Sub

    ''' <summary>There is no transform to the base to describe, so the base's own text is given.</summary>
    Public Overrides ReadOnly Property WKT As String
        Get
            Return BaseCS.WKT
        End Get
    End Property

    Public Overrides ReadOnly Property XML As String
        Get
            Return BaseCS.XML
        End Get
    End Property
End Class

''' <summary>
''' Geographic coordinates on the Bessel ellipsoid, {longitude, latitude} in decimal degrees.
''' Lambda0 is the Athens meridian, from which the Hatt and TM3 longitudes are measured.
''' </summary>
Public Class CoordinateSystemBessel
    Inherits CoordinateSystemBase

    Public Property Lambda0 As GeographicCoordinate

    Public Sub New(lambda0 As GeographicCoordinate)
        Me.Lambda0 = lambda0
    End Sub
End Class
