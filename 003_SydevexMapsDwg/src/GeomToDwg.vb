Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports NetTopologySuite.Geometries
Imports NetTopologySuite.Features
Imports ArcEntity = Autodesk.AutoCAD.DatabaseServices.Arc

''' <summary>
''' The reverse of DwgToGeom: builds AutoCAD entities, not yet in any drawing, from NTS geometries
''' and features. Coordinates are rounded to the factory's precision model; a missing Z becomes 0.
''' </summary>
Public Class GeomToDwg

    Private m_GeometryFactory As IGeometryFactory
    Public ReadOnly Property GeometryFactory() As IGeometryFactory
        Get
            If m_GeometryFactory Is Nothing Then
                m_GeometryFactory = GeometryServiceProvider.Instance.CreateGeometryFactory()
            End If
            Return m_GeometryFactory
        End Get
    End Property

    Public ReadOnly Property PrecisionModel() As IPrecisionModel
        Get
            Return Me.GeometryFactory.PrecisionModel
        End Get
    End Property

    Sub New()
    End Sub

    Sub New(ByVal factory As IGeometryFactory)
        m_GeometryFactory = factory
    End Sub

    Function GetPoint3d(ByVal coordinate As Coordinate) As Point3d
        Dim z = If(Double.IsNaN(coordinate.Z), 0.0R, coordinate.Z)
        Return New Point3d(PrecisionModel.MakePrecise(coordinate.X), PrecisionModel.MakePrecise(coordinate.Y), PrecisionModel.MakePrecise(z))
    End Function

    Function GetPoint2d(ByVal coordinate As Coordinate) As Point2d
        Return New Point2d(PrecisionModel.MakePrecise(coordinate.X), PrecisionModel.MakePrecise(coordinate.Y))
    End Function

    Function GetDbPoint(ByVal point As IPoint) As DBPoint
        Return New DBPoint(GetPoint3d(point.Coordinate))
    End Function

    ''' <summary>
    ''' A closed line (a ring) becomes a closed polyline without the repeated end vertex, which
    ''' DwgToGeom adds back. The elevation is the first vertex's Z.
    ''' </summary>
    Function GetPolyline(ByVal lineString As ILineString) As Polyline
        Dim coords = OpenCoordinates(lineString)
        Dim polyline As New Polyline(coords.Count)
        For i = 0 To coords.Count - 1
            polyline.AddVertexAt(i, GetPoint2d(coords(i)), 0, 0, 0)
        Next
        polyline.Closed = IsRing(lineString)
        If coords.Any() Then polyline.Elevation = GetPoint3d(coords(0)).Z
        Return polyline
    End Function

    Function GetPolyline2d(ByVal lineString As ILineString) As Polyline2d
        Dim coords = OpenCoordinates(lineString)
        Dim points As New Point3dCollection(coords.Select(Function(c) GetPoint3d(c)).ToArray())
        Dim elevation = If(coords.Any(), GetPoint3d(coords(0)).Z, 0.0R)
        Return New Polyline2d(Poly2dType.SimplePoly, points, elevation, IsRing(lineString), 0, 0, Nothing)
    End Function

    Function GetPolyline3d(ByVal lineString As ILineString) As Polyline3d
        Dim coords = OpenCoordinates(lineString)
        Dim points As New Point3dCollection(coords.Select(Function(c) GetPoint3d(c)).ToArray())
        Return New Polyline3d(Poly3dType.SimplePoly, points, IsRing(lineString))
    End Function

    ''' <summary>
    ''' Only a two-point line can become a Line.
    ''' </summary>
    Function GetLine(ByVal lineString As ILineString) As Line
        If lineString.NumPoints <> 2 Then
            Throw New ArgumentException(String.Format("A line needs exactly 2 points, not {0}.", lineString.NumPoints))
        End If
        Return New Line(GetPoint3d(lineString.GetCoordinateN(0)), GetPoint3d(lineString.GetCoordinateN(1)))
    End Function

    ''' <summary>
    ''' The arc through the first, middle and last points, running from the first to the last point
    ''' (AutoCAD arcs run counter-clockwise, so a clockwise line swaps the end angles).
    ''' </summary>
    Function GetArc(ByVal lineString As ILineString) As ArcEntity
        If lineString.NumPoints < 3 Then
            Throw New ArgumentException("An arc needs at least 3 points.")
        End If
        Dim first = GetPoint3d(lineString.GetCoordinateN(0))
        Dim middle = GetPoint3d(lineString.GetCoordinateN(lineString.NumPoints \ 2))
        Dim last = GetPoint3d(lineString.GetCoordinateN(lineString.NumPoints - 1))
        Dim circle As New CircularArc3d(first, middle, last)
        Dim center As New Coordinate(circle.Center.X, circle.Center.Y)
        Dim startAngle = Angle.TranslateToAutocad(New Angle(center, lineString.GetCoordinateN(0))).RadValue
        Dim endAngle = Angle.TranslateToAutocad(New Angle(center, lineString.GetCoordinateN(lineString.NumPoints - 1))).RadValue
        Dim counterClockwise = (middle.X - first.X) * (last.Y - first.Y) - (middle.Y - first.Y) * (last.X - first.X) > 0
        If counterClockwise Then
            Return New ArcEntity(circle.Center, circle.Radius, startAngle, endAngle)
        End If
        Return New ArcEntity(circle.Center, circle.Radius, endAngle, startAngle)
    End Function

    ''' <summary>
    ''' The entity of the given runtime class name, the reverse of DwgToGeom.GetGeometry.
    ''' </summary>
    Function GetEntity(ByVal rxClassName As String, ByVal geometry As IGeometry) As Entity
        Select Case rxClassName
            Case "AcDbPoint"
                Return GetDbPoint(CType(geometry, IPoint))
            Case "AcDbLine"
                Return GetLine(CType(geometry, ILineString))
            Case "AcDbPolyline"
                Return GetPolyline(CType(geometry, ILineString))
            Case "AcDb2dPolyline"
                Return GetPolyline2d(CType(geometry, ILineString))
            Case "AcDb3dPolyline"
                Return GetPolyline3d(CType(geometry, ILineString))
            Case "AcDbArc"
                Return GetArc(CType(geometry, ILineString))
            Case Else
                Throw New ArgumentException(String.Format("Conversion from IGeometry to {0} entity is not supported.", rxClassName))
        End Select
    End Function

    ''' <summary>
    ''' Every point becomes a DBPoint and every line and polygon ring a Polyline; collections are
    ''' walked part by part.
    ''' </summary>
    Function GetEntities(ByVal geometry As IGeometry) As IEnumerable(Of Entity)
        Dim entities As New List(Of Entity)
        If TypeOf geometry Is IPoint Then
            entities.Add(GetDbPoint(CType(geometry, IPoint)))
        ElseIf TypeOf geometry Is ILineString Then
            entities.Add(GetPolyline(CType(geometry, ILineString)))
        ElseIf TypeOf geometry Is IPolygon Then
            Dim polygon = CType(geometry, IPolygon)
            entities.Add(GetPolyline(polygon.ExteriorRing))
            For Each hole In polygon.InteriorRings
                entities.Add(GetPolyline(hole))
            Next
        ElseIf TypeOf geometry Is IGeometryCollection Then
            For i = 0 To geometry.NumGeometries - 1
                entities.AddRange(GetEntities(geometry.GetGeometryN(i)))
            Next
        End If
        Return entities
    End Function

    ''' <summary>
    ''' The reverse of DwgToGeom.GetText: a text with the feature's "Value" at its point.
    ''' </summary>
    Function GetText(ByVal feature As IFeature) As DBText
        Return New DBText() With {.Position = GetPoint3d(feature.Geometry.Coordinate), .TextString = CStr(feature.Attributes("Value"))}
    End Function

    ''' <summary>
    ''' The reverse of DwgToGeom.GetBlockReference: inserts the block at the feature's point into
    ''' space (open for write in the current transaction), with one attribute per attribute
    ''' definition; an attribute takes the feature's value of its tag when there is one.
    ''' </summary>
    Function GetBlockReference(ByVal feature As IFeature, ByVal blockId As ObjectId, ByVal space As BlockTableRecord) As BlockReference
        Dim trans = space.Database.TransactionManager.TopTransaction
        Dim reference As New BlockReference(GetPoint3d(feature.Geometry.Coordinate), blockId)
        space.AppendEntity(reference)
        trans.AddNewlyCreatedDBObject(reference, True)
        For Each id As ObjectId In CType(trans.GetObject(blockId, OpenMode.ForRead), BlockTableRecord)
            Dim definition = TryCast(trans.GetObject(id, OpenMode.ForRead), AttributeDefinition)
            If definition Is Nothing Then Continue For
            Dim attribute As New AttributeReference()
            attribute.SetAttributeFromBlock(definition, reference.BlockTransform)
            If feature.Attributes.Exists(definition.Tag) Then attribute.TextString = CStr(feature.Attributes(definition.Tag))
            reference.AttributeCollection.AppendAttribute(attribute)
            trans.AddNewlyCreatedDBObject(attribute, True)
        Next
        Return reference
    End Function

    Private Shared Function IsRing(ByVal lineString As ILineString) As Boolean
        Return lineString.NumPoints > 3 AndAlso lineString.IsClosed
    End Function

    Private Shared Function OpenCoordinates(ByVal lineString As ILineString) As List(Of Coordinate)
        Dim coords = lineString.Coordinates.ToList()
        If IsRing(lineString) Then coords.RemoveAt(coords.Count - 1)
        Return coords
    End Function

End Class
