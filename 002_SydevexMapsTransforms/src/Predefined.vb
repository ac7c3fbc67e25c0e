' Builds one shared set of coordinate systems and the transformations between them, covering the
' Greek and Cypriot grids, WGS84 and Web Mercator. The module constructor does the work in a fixed
' order. It parses the WKT constants with a ProjNet factory, loads two value grids from embedded
' resources, and builds the custom Bessel, Hatt, grid-corrected and Emp3 systems. It then passes
' pairs of systems to Create to fill each transformation property. ITRF must exist before the
' grid-based Hepos system that wraps it, and every system must exist before any transformation
' built from it. Two plain data classes at the end hold an id, a name, four numbers, a ring of
' number arrays and a type string.
Imports GeoAPI.CoordinateSystems
Imports GeoAPI.CoordinateSystems.Transformations
Imports ProjNet.CoordinateSystems.Transformations
Imports Sydevex.Maps.Grids
Imports ProjNet.CoordinateSystems

''' <summary>
''' A class holding some well-known coordinate systems and transforms
''' </summary>
Public Module Predefined

    ''' <summary>
    ''' WKT representation of Greek EGSA coordinate system.
    ''' </summary>
    Private Const WKT_GREEK_GRID_HEPOS As String = "PROJCS[""GGRS87 / Greek Grid / Hepos"",GEOGCS[""GGRS87"",DATUM[""Greek_Geodetic_Reference_System_1987"",SPHEROID[""GRS 1980"",6378137,298.257222101,AUTHORITY[""EPSG"",""7019""]],TOWGS84[-203.437,73.461,243.594,-0.17,-0.06,-0.151,-0.294],AUTHORITY[""EPSG"",""6121""]],PRIMEM[""Greenwich"",0,AUTHORITY[""EPSG"",""8901""]],UNIT[""degree"",0.0174532925199433,AUTHORITY[""EPSG"",""9122""]],AUTHORITY[""EPSG"",""4121""]],PROJECTION[""Transverse_Mercator""],PARAMETER[""latitude_of_origin"",0],PARAMETER[""central_meridian"",24],PARAMETER[""scale_factor"",0.9996],PARAMETER[""false_easting"",500000],PARAMETER[""false_northing"",0],UNIT[""metre"",1,AUTHORITY[""EPSG"",""9001""]],AXIS[""Easting"",EAST],AXIS[""Northing"",NORTH],AUTHORITY[""EPSG"",""2100""]]"
    ''' <summary>
    ''' WKT representation of Greek EGSA coordinate system.
    ''' <remarks>
    ''' EGSA87 coordinates are datum transformed from hEPOS using a seven parameter transformation.
    ''' <para>These transformed coordinates however are only accurate to the ~30mt level, so in order to get the true hEPOS value (which can be more off due to tectonic movement), a table look-up will have to take place.</para>
    ''' </remarks>
    ''' </summary>
    Private Const WKT_GREEK_GRID As String = "PROJCS[""GGRS87 / Greek Grid"",GEOGCS[""GGRS87"",DATUM[""Greek_Geodetic_Reference_System_1987"",SPHEROID[""GRS 1980"",6378137,298.257222101,AUTHORITY[""EPSG"",""7019""]],TOWGS84[-199.87,74.79,246.62,0,0,0,0],AUTHORITY[""EPSG"",""6121""]],PRIMEM[""Greenwich"",0,AUTHORITY[""EPSG"",""8901""]],UNIT[""degree"",0.0174532925199433,AUTHORITY[""EPSG"",""9122""]],AUTHORITY[""EPSG"",""4121""]],PROJECTION[""Transverse_Mercator""],PARAMETER[""latitude_of_origin"",0],PARAMETER[""central_meridian"",24],PARAMETER[""scale_factor"",0.9996],PARAMETER[""false_easting"",500000],PARAMETER[""false_northing"",0],UNIT[""metre"",1,AUTHORITY[""EPSG"",""9001""]],AXIS[""Easting"",EAST],AXIS[""Northing"",NORTH],AUTHORITY[""EPSG"",""2100""]]"

    ''' <summary>
    ''' Same Transverse Mercator definition as the Greek Grid strings, except for two settings.
    ''' TOWGS84 is all zeros, so no datum shift is declared, and false_northing is -2000000 instead
    ''' of 0. It is used as the second argument of the grid-corrected Hepos system.
    ''' </summary>
    Private Const WKT_ITRF As String = "PROJCS[""GGRS87 / Greek Grid"",GEOGCS[""GGRS87"",DATUM[""Greek_Geodetic_Reference_System_1987"",SPHEROID[""GRS 1980"",6378137,298.257222101,AUTHORITY[""EPSG"",""7019""]],TOWGS84[0,0,0,0,0,0,0],AUTHORITY[""EPSG"",""6121""]],PRIMEM[""Greenwich"",0,AUTHORITY[""EPSG"",""8901""]],UNIT[""degree"",0.0174532925199433,AUTHORITY[""EPSG"",""9122""]],AUTHORITY[""EPSG"",""4121""]],PROJECTION[""Transverse_Mercator""],PARAMETER[""latitude_of_origin"",0],PARAMETER[""central_meridian"",24],PARAMETER[""scale_factor"",0.9996],PARAMETER[""false_easting"",500000],PARAMETER[""false_northing"",-2000000],UNIT[""metre"",1,AUTHORITY[""EPSG"",""9001""]],AXIS[""Easting"",EAST],AXIS[""Northing"",NORTH],AUTHORITY[""EPSG"",""2100""]]"

    ''' <summary>
    ''' Cyprus Transverse Mercator definition with central meridian 33, scale 0.99995 and false
    ''' easting/northing 200000/-3500000. Its seven-parameter TOWGS84 clause ties the datum to
    ''' WGS84.
    ''' </summary>
    Private Const WKT_CGRS93 As String = "PROJCS[""CGRS_1993_Cyprus_Local_Transverse_Mercator"",GEOGCS[""GCS_CGRS_1993"",DATUM[""D_Cyprus_Geodetic_Reference_System_1993"",SPHEROID[""WGS_1984"",6378137.0,298.257223563],TOWGS84[8.846,-4.394,-1.122,-0.00237,-0.146528,0.130428,0.783926]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]],PROJECTION[""Transverse_Mercator""],PARAMETER[""False_Easting"",200000.0],PARAMETER[""False_Northing"",-3500000.0],PARAMETER[""Central_Meridian"",33.0],PARAMETER[""Scale_Factor"",0.99995],PARAMETER[""Latitude_Of_Origin"",0.0],UNIT[""Meter"",1,AUTHORITY[""EPSG"",""9001""]],AXIS[""Easting"",EAST],AXIS[""Northing"",NORTH],AUTHORITY[""EPSG"",""6312""]]"

    ''' <summary>
    ''' Same projection parameters as WKT_CGRS93, but the datum carries no TOWGS84 clause, and the
    ''' names and authority code differ.
    ''' </summary>
    Private Const WKT_CGRS93_atlas As String = "PROJCS[""CGRS_1993_Cyprus_Local_Transverse_Mercato_atlasr"",GEOGCS[""GCS_CGRS_1993_atlas"",DATUM[""D_Cyprus_Geodetic_Reference_System_1993_atlas"",SPHEROID[""WGS_1984"",6378137.0,298.257223563]],PRIMEM[""Greenwich"",0.0],UNIT[""Degree"",0.0174532925199433]],PROJECTION[""Transverse_Mercator""],PARAMETER[""False_Easting"",200000.0],PARAMETER[""False_Northing"",-3500000.0],PARAMETER[""Central_Meridian"",33.0],PARAMETER[""Scale_Factor"",0.99995],PARAMETER[""Latitude_Of_Origin"",0.0],UNIT[""Meter"",1,AUTHORITY[""EPSG"",""9001""]],AXIS[""Easting"",EAST],AXIS[""Northing"",NORTH],AUTHORITY[""EPSG"",""63120""]]"

    Private ReadOnly ctFactory As CoordinateTransformationFactory
    ''' <summary>
    ''' Single factory that parses every WKT constant in the constructor.
    ''' </summary>
    Private ReadOnly rFactory As ProjNet.CoordinateSystems.CoordinateSystemFactory

    ''' <summary>
    ''' Declared as ICoordinateSystem, but the constructor casts the parsed WKT to
    ''' ProjectedCoordinateSystem before storing it.
    ''' </summary>
    Public ReadOnly Property GreekGrid As ICoordinateSystem
    ''' <summary>
    ''' Like the other read-only auto-properties here, this is assigned only through its backing
    ''' field in the module constructor, and every caller then shares the same instance.
    ''' </summary>
    Public ReadOnly Property ITRF As ProjectedCoordinateSystem
    Public ReadOnly Property CGRS93 As ProjectedCoordinateSystem
    Public ReadOnly Property CGRS93Atlas As ProjectedCoordinateSystem

    'Transforms from WGS84 to Google Mercator projection used by most web applications (OSM, Google Maps, Bing Maps)
    Public ReadOnly Property Wgs2GoogleMercator As ICoordinateTransformation
    Public ReadOnly Property GoogleMercator2Wgs As ICoordinateTransformation

    ''' <summary>
    ''' The Egsa transformations all use GreekGrid, whose TOWGS84 has only the three translation
    ''' values with zero rotations and scale.
    ''' </summary>
    Public ReadOnly Property Egsa2Wgs As ICoordinateTransformation
    Public ReadOnly Property Egsa2GoogleMercator As ICoordinateTransformation
    Public ReadOnly Property Wgs2Egsa As ICoordinateTransformation
    Public ReadOnly Property GoogleMercator2Egsa As ICoordinateTransformation

    ''' <summary>
    ''' The Hepos transformations go through GreekGridHepos, so they include the grid correction as
    ''' well as the seven-parameter WKT shift.
    ''' </summary>
    Public ReadOnly Property Hepos2Wgs As ICoordinateTransformation
    Public ReadOnly Property Hepos2GoogleMercator As ICoordinateTransformation
    Public ReadOnly Property GoogleMercator2Hepos As ICoordinateTransformation
    Public ReadOnly Property Wgs2Hepos As ICoordinateTransformation
    Public ReadOnly Property CGRS932Wgs As ICoordinateTransformation
    Public ReadOnly Property CGRS932GoogleMercator As ICoordinateTransformation
    Public ReadOnly Property GoogleMercator2CGRS93 As ICoordinateTransformation
    Public ReadOnly Property Wgs2CGRS93 As ICoordinateTransformation

    ''' <summary>
    ''' Built from CGRS93Atlas, whose WKT has no TOWGS84 clause, unlike the CGRS93 transformations
    ''' above.
    ''' </summary>
    Public ReadOnly Property CGRS93Atlas2Wgs As ICoordinateTransformation
    Public ReadOnly Property CGRS93Atlas2GoogleMercator As ICoordinateTransformation
    Public ReadOnly Property GoogleMercator2CGRS93Atlas As ICoordinateTransformation
    Public ReadOnly Property Wgs2CGRS93Atlas As ICoordinateTransformation

    ''' <summary>
    ''' Combines the Hepos WKT system with ITRF and the dE/dN grids loaded from resources.
    ''' </summary>
    Public ReadOnly Property GreekGridHepos As CoordinateSystemWithGrid
    Public ReadOnly Property HattNOA As CoordinateSystemHatt
    Public ReadOnly Property Bessel As CoordinateSystemBessel

    Public ReadOnly Property Emp3Center As CoordinateSystemEmp3
    Public ReadOnly Property Emp3West As CoordinateSystemEmp3
    Public ReadOnly Property Emp3East As CoordinateSystemEmp3

    ''' <summary>
    ''' Passed with DDMMSSssssss format, so it is not read as plain decimal degrees the way
    ''' BesselLambda0 is.
    ''' </summary>
    Private Const NoaPhi As Double = 37.5820132
    Private Const BesselLambda0 As Double = 23.7163375

    ''' <summary>
    ''' A Module's Sub New is a shared constructor and runs once before first use. If any WKT fails
    ''' to parse, a cast fails or a resource is missing, the module throws a
    ''' TypeInitializationException on first access.
    ''' </summary>
    Sub New()
        rFactory = New ProjNet.CoordinateSystems.CoordinateSystemFactory
        ctFactory = New CoordinateTransformationFactory

        ' DirectCast throws InvalidCastException if the WKT does not parse to a projected system.
        _GreekGrid = DirectCast(rFactory.CreateFromWkt(WKT_GREEK_GRID), ProjectedCoordinateSystem)
        _Bessel = New CoordinateSystemBessel(New GeographicCoordinate(BesselLambda0, GeographicCoordinate.GeographicCoordinateType.DDdddddddddd))

        ' CreateFromWkt returns ICoordinateSystem, and the assignment to ProjectedCoordinateSystem
        ' properties is an implicit narrowing. A non-projected result would fail at run time.
        _ITRF = rFactory.CreateFromWkt(WKT_ITRF)
        _CGRS93 = rFactory.CreateFromWkt(WKT_CGRS93)
        _CGRS93Atlas = rFactory.CreateFromWkt(WKT_CGRS93_atlas)

        Dim xD2 As System.IO.StringReader = New System.IO.StringReader(My.Resources.Resources.dE_2km_V1_0)

        ' Each grid is parsed from a new StringReader over an embedded text resource, dE for one
        ' axis and dN for the other.
        Dim dE2 As SimpleValueGrid = SimpleValueGrid.FromFile(New System.IO.StringReader(My.Resources.Resources.dE_2km_V1_0))
        Dim dN2 As SimpleValueGrid = SimpleValueGrid.FromFile(New System.IO.StringReader(My.Resources.Resources.dN_2km_V1_0))

        _GreekGridHepos = New CoordinateSystemWithGrid(rFactory.CreateFromWkt(WKT_GREEK_GRID_HEPOS), ITRF, dE2, dN2, Nothing)

        ' The second coordinate is built from 0 with the single-argument constructor, while the
        ' first uses the DDMMSSssssss reading of NoaPhi.
        _HattNOA = New CoordinateSystemHatt(New GeographicCoordinate(NoaPhi, GeographicCoordinate.GeographicCoordinateType.DDMMSSssssss), New GeographicCoordinate(0))
        ' The three Emp3 zones share one class and differ only in their display name and the
        ' coordinate passed in: 0, +3 and -3 in DDdddddddddd format.
        _Emp3Center = New CoordinateSystemEmp3("ΕΜΠ 3° ΚΕΝΤΡΙΚΗ ΖΩΝΗ (ΥΠΕΧΩΔΕ) - TM3", New GeographicCoordinate(0))
        _Emp3East = New CoordinateSystemEmp3("ΕΜΠ 3° ΑΝΑΤΟΛΙΚΗ ΖΩΝΗ (ΥΠΕΧΩΔΕ) - TM3", New GeographicCoordinate(3, GeographicCoordinate.GeographicCoordinateType.DDdddddddddd))
        _Emp3West = New CoordinateSystemEmp3("ΕΜΠ 3° ΔΥΤΙΚΗ ΖΩΝΗ (ΥΠΕΧΩΔΕ) - TM3", New GeographicCoordinate(-3, GeographicCoordinate.GeographicCoordinateType.DDdddddddddd))


        ' From here on, each property is filled by Create with a source and a destination system.
        ' Every system used below is already assigned above.
        _Wgs2GoogleMercator = Create(ProjNet.CoordinateSystems.GeographicCoordinateSystem.WGS84, ProjNet.CoordinateSystems.ProjectedCoordinateSystem.WebMercator)
        _GoogleMercator2Wgs = Create(ProjNet.CoordinateSystems.ProjectedCoordinateSystem.WebMercator, ProjNet.CoordinateSystems.GeographicCoordinateSystem.WGS84)

        _Egsa2Wgs = Create(GreekGrid, ProjNet.CoordinateSystems.GeographicCoordinateSystem.WGS84)
        _Egsa2GoogleMercator = Create(GreekGrid, ProjNet.CoordinateSystems.ProjectedCoordinateSystem.WebMercator)
        _Wgs2Egsa = Create(ProjNet.CoordinateSystems.GeographicCoordinateSystem.WGS84, GreekGrid)
        _GoogleMercator2Egsa = Create(ProjNet.CoordinateSystems.ProjectedCoordinateSystem.WebMercator, GreekGrid)


        _CGRS932Wgs = Create(CGRS93, ProjNet.CoordinateSystems.GeographicCoordinateSystem.WGS84)
        _CGRS932GoogleMercator = Create(CGRS93, ProjNet.CoordinateSystems.ProjectedCoordinateSystem.WebMercator)
        _Wgs2CGRS93 = Create(ProjNet.CoordinateSystems.GeographicCoordinateSystem.WGS84, CGRS93)
        _GoogleMercator2CGRS93 = Create(ProjNet.CoordinateSystems.ProjectedCoordinateSystem.WebMercator, CGRS93)

        _CGRS93Atlas2Wgs = Create(CGRS93Atlas, ProjNet.CoordinateSystems.GeographicCoordinateSystem.WGS84)
        _CGRS93Atlas2GoogleMercator = Create(CGRS93Atlas, ProjNet.CoordinateSystems.ProjectedCoordinateSystem.WebMercator)
        _Wgs2CGRS93Atlas = Create(ProjNet.CoordinateSystems.GeographicCoordinateSystem.WGS84, CGRS93Atlas)
        _GoogleMercator2CGRS93Atlas = Create(ProjNet.CoordinateSystems.ProjectedCoordinateSystem.WebMercator, CGRS93Atlas)

        _Hepos2Wgs = Create(GreekGridHepos, ProjNet.CoordinateSystems.GeographicCoordinateSystem.WGS84)
        _Hepos2GoogleMercator = Create(GreekGridHepos, ProjNet.CoordinateSystems.ProjectedCoordinateSystem.WebMercator)
        _GoogleMercator2Hepos = Create(ProjNet.CoordinateSystems.ProjectedCoordinateSystem.WebMercator, GreekGridHepos)

        _Wgs2Hepos = Create(ProjNet.CoordinateSystems.GeographicCoordinateSystem.WGS84, GreekGridHepos)

    End Sub

    ''' <summary>
    ''' Creates a new coordinate transformation from a source to the given target coordinate system.
    ''' </summary>
    ''' <param name="source">The coordinate system to transform from.</param>
    ''' <param name="destination">The coordinate system to transform to.</param>
    Public Function Create(source As ICoordinateSystem, destination As ICoordinateSystem) As ICoordinateTransformation
        ' Delegates to the shared CoordinateTransformationFactory.Create rather than to a factory
        ' instance. The module's own properties and outside callers get transformations the same
        ' way.
        Return CoordinateTransformationFactory.Create(source, destination)
    End Function

End Module

''' <summary>
''' Plain data holder wrapping a single Class1 value, with no behaviour.
''' </summary>
Public Class Rootobject
    Public Property Property1 As Class1

End Class

''' <summary>
''' Plain data holder with public auto-properties only. Nothing in this module reads or writes it.
''' </summary>
Public Class Class1
	Public Property Id As String

	Public Property Name As String

	Public Property Phi As Double

	Public Property Lambda As Double

	Public Property Alpha As Double

	Public Property Beta As Double

	''' <summary>
	''' Each list entry is a separate Double array. Nothing here fixes the array length or the list
	''' size, and the list stays Nothing until it is assigned.
	''' </summary>
	Public Property Ring As List(Of Double())

	''' <summary>
	''' Brackets escape the keyword Type so it can be used as a property name.
	''' </summary>
	Public Property [Type] As String
End Class
