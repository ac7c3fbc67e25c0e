' Builds coordinate transformations that can pass through custom coordinate systems, and loads a
' catalogue of named map sheets. CoordinateTransformationFactory.Create sends a pair of plain
' ProjNet systems straight to ProjNet. For a pair involving a CoordinateSystemBase, it pairs a
' MathTransformCustom with a transformation between the base systems, which
' CoordinateTransformation uses only for its descriptive properties. MathTransformBase likewise
' reports dimensions, WKT and XML from a ProjNet transform between base systems. FillaXartou reads
' sheet records from an embedded JSON resource once, turns them into CoordinateSystemNamedHatt
' objects with polygons in two systems, and shares one last-hit cache across all its lookups.
Imports Sydevex.Maps.Grids
Imports NetTopologySuite.CoordinateSystems.Transformations
Imports NetTopologySuite.Geometries
Imports GeoAPI.Geometries
Imports GeoAPI.CoordinateSystems
Imports System.IO
Imports System.Collections.ObjectModel
Imports GeoAPI.CoordinateSystems.Transformations
Imports ProjNet
Imports Newtonsoft.Json

''' <summary>
''' Base for transforms whose source and target are the outer systems, while the transform's
''' metadata comes from a ProjNet transform between their base systems.
''' </summary>
Public MustInherit Class MathTransformBase
    Inherits ProjNetShim.MathTransformShim

    Protected Property sourceCS As ICoordinateSystem
    Protected Property destCS As ICoordinateSystem
    ''' <summary>
    ''' Built once in the constructor; every overridden property below reads from it, so it is never
    ''' Nothing after construction.
    ''' </summary>
    Protected Property Source_Base_To_Dest_Base_Transform As IMathTransform

    ''' <summary>
    ''' Shared by all subclasses; it is used only to build the base-to-base transform.
    ''' </summary>
    Protected Shared ProjFactory As ICoordinateTransformationFactory = New CoordinateSystems.Transformations.CoordinateTransformationFactory()

    Protected Sub New(sourceCS As ICoordinateSystem, sourceBaseCS As CoordinateSystems.CoordinateSystem, destCS As ICoordinateSystem, destBaseCS As CoordinateSystems.CoordinateSystem)
        Me.sourceCS = sourceCS
        Me.destCS = destCS
        ' The base systems must be ones the ProjNet factory accepts; the outer systems are only
        ' stored for subclasses.
        Source_Base_To_Dest_Base_Transform = ProjFactory.CreateFromCoordinateSystems(sourceBaseCS, destBaseCS).MathTransform
    End Sub

    ''' <summary>
    ''' Dimensions follow the base-to-base transform, not the outer systems.
    ''' </summary>
    Public Overrides ReadOnly Property DimSource As Integer
        Get
            Return Source_Base_To_Dest_Base_Transform.DimSource
        End Get
    End Property

    Public Overrides ReadOnly Property DimTarget As Integer
        Get
            Return Source_Base_To_Dest_Base_Transform.DimTarget
        End Get
    End Property

    Public Overrides ReadOnly Property WKT As String
        Get
            Return Source_Base_To_Dest_Base_Transform.WKT
        End Get
    End Property

    Public Overrides ReadOnly Property XML As String
        Get
            Return Source_Base_To_Dest_Base_Transform.XML
        End Get
    End Property
End Class


Public Class CoordinateTransformationFactory

    Private Shared ReadOnly ProjFactory As New CoordinateSystems.Transformations.CoordinateTransformationFactory


    ''' <summary>
    ''' Picks a construction path from the runtime types of both systems; the CoordinateSystemBase
    ''' checks come first, so a system of both kinds is handled as custom.
    ''' </summary>
    Public Shared Function Create(from As ICoordinateSystem, destination As ICoordinateSystem) As ICoordinateTransformation
        Dim math_transform As IMathTransform = Nothing
        Dim baseTransformation As ICoordinateTransformation = Nothing

        If TypeOf from Is CoordinateSystemBase AndAlso TypeOf destination Is CoordinateSystemBase Then
            Dim gfrom = CType(from, CoordinateSystemBase)
            Dim gto = CType(destination, CoordinateSystemBase)
            math_transform = New MathTransformCustom(gfrom, gto)

            ' Recurses on both base systems, so nested custom systems unwind until a plain ProjNet
            ' pair is reached; the result supplies only name, authority and similar metadata.
            baseTransformation = Create(gfrom.BaseCS, gto.BaseCS)
        ElseIf TypeOf from Is CoordinateSystemBase AndAlso TypeOf destination Is CoordinateSystems.CoordinateSystem Then
            Dim gfrom = CType(from, CoordinateSystemBase)
            Dim gto = CType(destination, CoordinateSystems.CoordinateSystem)
            math_transform = New MathTransformCustom(gfrom, gto)

            ' Only the custom side is replaced by its base; the ProjNet side is used as is.
            baseTransformation = Create(gfrom.BaseCS, gto)
        ElseIf TypeOf from Is CoordinateSystems.CoordinateSystem AndAlso TypeOf destination Is CoordinateSystemBase Then
            Dim gfrom = CType(from, CoordinateSystems.CoordinateSystem)
            Dim gto = CType(destination, CoordinateSystemBase)
            math_transform = New MathTransformCustom(gfrom, gto)

            baseTransformation = Create(gfrom, gto.BaseCS)
        ElseIf TypeOf from Is CoordinateSystems.CoordinateSystem AndAlso TypeOf destination Is CoordinateSystems.CoordinateSystem Then
            ' Plain ProjNet pairs return ProjNet's own transformation, not a
            ' CoordinateTransformation wrapper.
            Return ProjFactory.CreateFromCoordinateSystems(from, destination)
        End If

        ' The custom math transform does the actual coordinate work; the base transformation only
        ' answers the descriptive interface members.
        Return New CoordinateTransformation(from, destination, math_transform, baseTransformation)
    End Function
End Class


Public Class CoordinateSystemEmp3
    Inherits CoordinateSystemBase

    Public Property Name As String
    Public Property Lambda As GeographicCoordinate

    Public Sub New(Name As String, lambda As GeographicCoordinate)
        Me.Name = Name
        Me.Lambda = lambda
    End Sub
End Class

Public Class CoordinateSystemHatt
    Inherits CoordinateSystemBase

    Public Property Phi As GeographicCoordinate
    Public Property Lambda As GeographicCoordinate

    Public Sub New(phi As GeographicCoordinate, lambda As GeographicCoordinate)
        Me.Phi = phi
        Me.Lambda = lambda
    End Sub


End Class

Public Class CoordinateSystemNamedHatt
    Inherits CoordinateSystemHatt

    Public Property Id As String
    Public Property Name As String
    ''' <summary>
    ''' The constructor sets this to H; callers such as FillaXartou.ToNamedHatt overwrite it
    ''' afterwards through an object initializer.
    ''' </summary>
    Public Property Type As Type5000

    Public Property A As Double()
    Public Property B As Double()

    Public ReadOnly Property Polygon As IPolygon

    ''' <summary>
    ''' Same outline as Polygon, but in the Predefined.Bessel system; it stays Nothing until
    ''' FillaXartou.NamedHattList fills it.
    ''' </summary>
    Friend Property BesselPolygon As IPolygon

    Public Enum Type5000
        H = 0
        B = 1
    End Enum

    Friend Sub New(name As String, phi As GeographicCoordinate, lambda As GeographicCoordinate, A As Double(), B As Double(), EgsaPolygon As IPolygon)
        MyBase.New(phi, lambda)
        Me.Name = name
        Me.A = A
        Me.B = B
        Me.Type = Type5000.H

        ' Polygon is read-only, so it is written through its backing field; it holds the outline
        ' as given, in the Predefined.GreekGrid system.
        Me._Polygon = EgsaPolygon
    End Sub



End Class


Public Class CoordinateTransformation
    Implements ICoordinateTransformation

    Private Sub New(source As ICoordinateSystem, targerCS As ICoordinateSystem)
        _SourceCS = source
        _TargetCS = targerCS
    End Sub

    Sub New(source As ICoordinateSystem, targerCS As ICoordinateSystem, mathTransform As IMathTransform, coordTranformation As ICoordinateTransformation)
        Me.New(source, targerCS)
        _MathTransform = mathTransform
        BaseTransformation = coordTranformation
    End Sub
    ''' <summary>
    ''' Every descriptive property below delegates here, so it must be non-Nothing for those members
    ''' to work.
    ''' </summary>
    Private ReadOnly BaseTransformation As ICoordinateTransformation

    Public ReadOnly Property SourceCS As ICoordinateSystem Implements ICoordinateTransformation.SourceCS

    Public ReadOnly Property TargetCS As ICoordinateSystem Implements ICoordinateTransformation.TargetCS

    Public ReadOnly Property MathTransform As IMathTransform Implements ICoordinateTransformation.MathTransform

    Public ReadOnly Property AreaOfUse As String Implements ICoordinateTransformation.AreaOfUse
        Get
            Return BaseTransformation.AreaOfUse
        End Get
    End Property

    Public ReadOnly Property Authority As String Implements ICoordinateTransformation.Authority
        Get
            Return BaseTransformation.Authority
        End Get
    End Property

    Public ReadOnly Property AuthorityCode As Long Implements ICoordinateTransformation.AuthorityCode
        Get
            Return BaseTransformation.AuthorityCode
        End Get
    End Property

    Public ReadOnly Property Name As String Implements ICoordinateTransformation.Name
        Get
            Return BaseTransformation.Name
        End Get
    End Property

    Public ReadOnly Property Remarks As String Implements ICoordinateTransformation.Remarks
        Get
            Return BaseTransformation.Remarks
        End Get
    End Property

    Public ReadOnly Property TransformType As TransformType Implements ICoordinateTransformation.TransformType
        Get
            Return BaseTransformation.TransformType
        End Get
    End Property
End Class

''' <summary>
''' Custom system carrying x and y offset grids plus a geoid grid, with gridCS naming the system the
''' grids are expressed in.
''' </summary>
Public Class CoordinateSystemWithGrid
    Inherits CoordinateSystemBase

    Public ReadOnly Property gridCS As CoordinateSystems.CoordinateSystem
    Public ReadOnly Property DxGrid As SimpleValueGrid
    Public ReadOnly Property DyGrid As SimpleValueGrid
    Public ReadOnly Property GeoidGrid As SimpleValueGrid

    Sub New(baseCS As CoordinateSystems.CoordinateSystem, gridCS As CoordinateSystems.CoordinateSystem, dxGrid As SimpleValueGrid, dyGrid As SimpleValueGrid, geoidGrid As SimpleValueGrid)
        MyBase.New(baseCS)
        Me.gridCS = gridCS
        Me.DxGrid = dxGrid
        Me.DyGrid = dyGrid
        Me.GeoidGrid = geoidGrid
    End Sub
End Class

''' <summary>
''' Shape of one record in the embedded JSON resource; shared members cache the converted catalogue
''' and the last sheet found.
''' </summary>
Public Class FillaXartou

    Public Property Id As String
    Public Property Name As String
    Public Property Phi As Double
    Public Property Lambda As Double

    Public Property Alpha As Double()
    Public Property Beta As Double()
    Public Property Type As CoordinateSystemNamedHatt.Type5000

    Public Property Ring As List(Of Double())

    ''' <summary>
    ''' One cache for all four lookups: a hit by name can be returned later by a point lookup, and
    ''' the reverse.
    ''' </summary>
    Private Shared LastUsedFilloXartou As CoordinateSystemNamedHatt
    Private Shared _NamedHattList As List(Of CoordinateSystemNamedHatt)

    Public Shared ReadOnly Property NamedHattList As ReadOnlyCollection(Of CoordinateSystemNamedHatt)
        Get
            If _NamedHattList Is Nothing Then
                ' Loaded lazily on first access; later calls reuse the same list.
                _NamedHattList = Deserialize()
                Dim trns = CoordinateTransformationFactory.Create(Predefined.GreekGrid, Predefined.Bessel)


                For Each n In _NamedHattList
                    ' Each polygon is copied before transforming, so the Predefined.GreekGrid
                    ' outline in Polygon keeps its own coordinates.
                    n.BesselPolygon = CType(GeometryTransform.TransformGeometry(GeometryFactory.Default, CType(n.Polygon.Copy(), IGeometry), trns.MathTransform), IPolygon)
                Next

            End If
            Return _NamedHattList.AsReadOnly
        End Get
    End Property
    Public Shared Function GetNamedHattByName(name As String) As CoordinateSystemNamedHatt
        If LastUsedFilloXartou IsNot Nothing Then
            ' Exact, case-sensitive match; a repeated name is answered from the cache without
            ' scanning.
            If LastUsedFilloXartou.Name.Equals(name) Then
                Return LastUsedFilloXartou
            End If
        End If

        ' Linear scan; with duplicate names the first in resource order wins.
        Dim nh = (From f In NamedHattList Where f.Name.Equals(name)).FirstOrDefault()
        If nh Is Nothing Then
            ' An unknown name throws, unlike the point lookups, which always return the nearest
            ' sheet.
            Throw New Exception("No suitable fillo xartou was found for name")
        End If

        LastUsedFilloXartou = nh
        Return LastUsedFilloXartou
    End Function
    Public Shared Function GetNamedHattById(id As String) As CoordinateSystemNamedHatt
        If LastUsedFilloXartou IsNot Nothing Then
            ' Same cache-then-scan scheme as the name lookup, matched on Id.
            If LastUsedFilloXartou.Id.Equals(id) Then
                Return LastUsedFilloXartou
            End If
        End If

        Dim nh = (From f In NamedHattList Where f.Id.Equals(id)).FirstOrDefault()
        If nh Is Nothing Then
            Throw New Exception("No suitable fillo xartou was found for id")
        End If

        LastUsedFilloXartou = nh
        Return LastUsedFilloXartou
    End Function


    ''' <summary>
    ''' Only the first two elements of point are read, as x then y in the Predefined.Bessel system.
    ''' </summary>
    Public Shared Function GetNamedHattFromBessel(point As Double()) As CoordinateSystemNamedHatt
        Dim pt As New Coordinate(point(0), point(1))
        Dim p As New Point(pt)

        If LastUsedFilloXartou IsNot Nothing Then
            ' The cheap envelope test runs first, so the exact polygon test is skipped for points
            ' clearly outside the cached sheet.
            If LastUsedFilloXartou.BesselPolygon.EnvelopeInternal.Contains(pt) AndAlso LastUsedFilloXartou.BesselPolygon.Contains(p) Then
                Return LastUsedFilloXartou
            End If
        End If

        ' A containing sheet has distance 0 and sorts first. For example, a point inside sheet A
        ' and 5 units from sheet B returns A. A point outside every sheet gets the nearest one.
        ' The stable sort keeps list order on ties, such as shared edges. An empty catalogue
        ' yields Nothing.
        Dim nh = (From f In NamedHattList Order By f.BesselPolygon.Distance(p)).FirstOrDefault()

        LastUsedFilloXartou = nh
        Return LastUsedFilloXartou
    End Function
    ''' <summary>
    ''' Same as the Bessel lookup, but tests the Predefined.GreekGrid outline in Polygon.
    ''' </summary>
    Public Shared Function GetNamedHattFromEgsa(point As Double()) As CoordinateSystemNamedHatt
        Dim pt As New Coordinate(point(0), point(1))
        Dim p As New Point(pt)

        If LastUsedFilloXartou IsNot Nothing Then
            If LastUsedFilloXartou.Polygon.EnvelopeInternal.Contains(pt) AndAlso LastUsedFilloXartou.Polygon.Contains(p) Then
                Return LastUsedFilloXartou
            End If
        End If

        Dim nh = (From f In NamedHattList Order By f.Polygon.Distance(p)).FirstOrDefault()
        LastUsedFilloXartou = nh
        Return LastUsedFilloXartou
    End Function

    Private ReadOnly Property RingCoordinates As Coordinate()
        Get
            ' Takes x and y from the first two entries of each Ring element; a linear ring is
            ' closed, so the last point must repeat the first.
            Return (From xx In Ring Select New Coordinate(xx(0), xx(1))).ToArray()
        End Get
    End Property

    Private Function ToNamedHatt() As CoordinateSystemNamedHatt
        ' Phi and Lambda are read in the DDMMSSssssss form; the initializer runs after the
        ' constructor, so the record's Type replaces the default H.
        Dim h = New CoordinateSystemNamedHatt(Name,
                                      New GeographicCoordinate(Phi, GeographicCoordinate.GeographicCoordinateType.DDMMSSssssss),
                                      New GeographicCoordinate(Lambda, GeographicCoordinate.GeographicCoordinateType.DDMMSSssssss),
                                      Alpha, Beta, New Polygon(New LinearRing(RingCoordinates))) With {.Type = Type, .Id = Id}
        Return h
    End Function

    Private Shared Function Deserialize() As List(Of CoordinateSystemNamedHatt)

        ' The whole catalogue comes from one embedded resource string; nothing is read from disk.
        Dim sw As New StringReader(My.Resources.filla_xartou_json)

        Dim json = sw.ReadToEnd
        sw.Close()

        ' Each record is converted in file order, and the lookups above rely on that order for
        ' ties and duplicates.
        Dim h = JsonConvert.DeserializeObject(Of List(Of FillaXartou))(json)
        Return (From x In h
                Select x.ToNamedHatt()).ToList()


    End Function


End Class
