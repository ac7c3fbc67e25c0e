''' <summary>
''' Entities made in the drawing go to NTS through DwgToGeom and come back through GeomToDwg.
''' </summary>
Public Class DwgToGeomTests

    Public Sub New()
        ' Every test here starts on a new empty drawing.
        NewDrawing()
    End Sub

    <Fact>
    Public Sub ClosedPolylineBecomesRingAndComesBackClosed()
        ' Lw reads its numbers as x, y, bulge triples. This builds vertices (0,0), (10,0), (10,10)
        ' with no bulges and closes the polyline.
        Dim id = Add(Lw(True, 0, 0, 0, 10, 0, 0, 10, 10, 0))
        Dim ring = CType((New DwgToGeom).GetGeometry(Read(id)), LineString)
        ' The closed polyline becomes a LineString that repeats its first coordinate at the end,
        ' so three vertices give four coordinates.
        Assert.Equal("0,0 10,0 10,10 0,0", XYs(ring))

        ' On the way back, the repeated closing coordinate is dropped and Closed is set, so there
        ' are three vertices again.
        Dim back = (New GeomToDwg).GetPolyline(ring)
        Assert.True(back.Closed)
        Assert.Equal(3, back.NumberOfVertices)
        Assert.Equal(New Point2d(10, 10), back.GetPoint2dAt(2))
    End Sub

    <Fact>
    Public Sub ArcSegmentsFollowTheirBulgeDirection()
        ' Bulge 1 is a counter-clockwise half circle (through 5,-5), bulge -1 a clockwise one (through 5,5).
        Dim converter As New DwgToGeom With {.ArcMaxVertices = 3}
        ' Vertex (0,0) carries bulge 1 up to (10,0), then a straight segment runs to (10,10). The
        ' arc end at (10,0) is shared rather than written twice.
        Dim ccw = converter.GetGeometry(Read(Add(Lw(False, 0, 0, 1, 10, 0, 0, 10, 10, 0))))
        Dim cw = converter.GetGeometry(Read(Add(Lw(False, 0, 0, -1, 10, 0, 0))))
        Assert.Equal("0,0 5,-5 10,0 10,10", XYs(ccw))
        Assert.Equal("0,0 5,5 10,0", XYs(cw))
    End Sub

    <Fact>
    Public Sub Polyline2dAnd3dKeepTheirVerticesBothWays()
        Dim reverse As New GeomToDwg
        Dim line3d = New GeometryFactory().CreateLineString({New CoordinateZ(0, 0, 1), New CoordinateZ(5, 0, 2), New CoordinateZ(5, 5, 3)})
        ' GetEntity chooses the entity kind from the class name it is given, so the same
        ' LineString becomes both a 3D and a 2D polyline.
        Dim id3d = Add(reverse.GetEntity("AcDb3dPolyline", line3d))
        Dim id2d = Add(reverse.GetEntity("AcDb2dPolyline", line3d))

        Dim g3d = (New DwgToGeom).GetGeometry(Read(id3d))
        Assert.Equal("0,0 5,0 5,5", XYs(g3d))
        Assert.Equal({1.0, 2.0, 3.0}, g3d.Coordinates.Select(Function(c) c.Z))
        ' A 2D polyline lies at one elevation, the first vertex's.
        Dim g2d = (New DwgToGeom).GetGeometry(Read(id2d))
        Assert.Equal("0,0 5,0 5,5", XYs(g2d))
        Assert.All(g2d.Coordinates, Sub(c) Assert.Equal(1.0, c.Z))
    End Sub

    <Fact>
    Public Sub CurveFitPolyline2dIsReadFromItsExplodedSegments()
        Dim pl As New Polyline2d(Poly2dType.QuadSplinePoly, New Point3dCollection({New Point3d(0, 0, 0), New Point3d(4, 0, 0), New Point3d(4, 3, 0)}), 0, False, 0, 0, Nothing)
        ' The quadratic spline polyline is read with the converter's default settings.
        Dim g = (New DwgToGeom).GetGeometry(Read(Add(pl)))
        ' Each exploded line contributes both ends, so inner vertices repeat.
        Assert.Equal("0,0 4,0 4,0 4,3", XYs(g))

        ' A fitted segment with a bulge explodes into an arc, here a clockwise half circle.
        Dim fitted As New Polyline2d(Poly2dType.FitCurvePoly, New Point3dCollection({New Point3d(0, 0, 0), New Point3d(10, 0, 0), New Point3d(20, 0, 0)}), 0, False, 0, 0, New DoubleCollection({-1, 0}))
        ' The bulges -1 and 0 make the first segment a half circle through (5,5) and the second a
        ' straight line. ArcMaxVertices 3 gives the arc its start, middle and end.
        Dim arcs = (New DwgToGeom With {.ArcMaxVertices = 3}).GetGeometry(Read(Add(fitted)))
        ' (10,0) appears twice because the exploded arc and the exploded line each contribute that
        ' end.
        Assert.Equal("0,0 5,5 10,0 10,0 20,0", XYs(arcs))
    End Sub

    <Fact>
    Public Sub LineArcAndPointRoundTrip()
        Dim converter As New DwgToGeom With {.ArcMaxVertices = 5}
        Dim reverse As New GeomToDwg

        Dim line = converter.GetGeometry(Read(Add(New Line(New Point3d(1, 2, 0), New Point3d(3, 4, 0)))))
        ' The LineString goes back to a Line with its end point unchanged.
        Dim lineBack = CType(reverse.GetEntity("AcDbLine", line), Line)
        Assert.Equal(New Point3d(3, 4, 0), lineBack.EndPoint)

        Dim arc = converter.GetGeometry(Read(Add(New Arc(New Point3d(0, 0, 0), 10, 0, Math.PI / 2))))
        ' Five vertices split the quarter circle into steps of π/8, from (10,0) to (0,10), all at
        ' radius 10 to 6 decimal places.
        Assert.Equal(5, arc.NumPoints)
        Assert.Equal("10,0", XY(arc.Coordinates(0)))
        Assert.Equal("0,10", XY(arc.Coordinates(4)))
        Assert.All(arc.Coordinates, Sub(c) Assert.Equal(10, Math.Sqrt(c.X * c.X + c.Y * c.Y), 6))
        Dim arcBack = CType(reverse.GetEntity("AcDbArc", arc), Arc)
        ' The arc is rebuilt from the points alone: radius 10 and angles 0 to π/2 come back to 6
        ' decimal places.
        Assert.Equal(10, arcBack.Radius, 6)
        Assert.Equal(0, arcBack.StartAngle, 6)
        Assert.Equal(Math.PI / 2, arcBack.EndAngle, 6)

        Dim point = converter.GetGeometry(Read(Add(New DBPoint(New Point3d(7, 8, 9)))))
        ' The Z value of 9 survives both ways through the NTS point.
        Assert.Equal(New Point3d(7, 8, 9), reverse.GetDbPoint(CType(point, NetTopologySuite.Geometries.Point)).Position)
    End Sub

    <Fact>
    Public Sub DefaultArcApproximationKeepsToItsTolerance()
        ' A quarter circle of radius 10 within 0.05 takes steps of at most 2·Acos(0.995) ≈ 0.2 rad:
        ' 8 steps, whose chords lie 0.048 inside the arc.
        Dim arc = (New DwgToGeom).GetGeometry(Read(Add(New Arc(New Point3d(0, 0, 0), 10, 0, Math.PI / 2))))
        ' Eight steps give nine coordinates, since both ends of the arc are included.
        Assert.Equal(9, arc.NumPoints)
        Assert.Equal("10,0", XY(arc.Coordinates(0)))
        Assert.Equal("0,10", XY(arc.Coordinates(8)))
    End Sub

    <Fact>
    Public Sub TextsBecomeValueFeaturesAndComeBack()
        Dim converter As New DwgToGeom
        ' GetFeature stores the text string in the attribute "Value" and the insertion point as
        ' point geometry.
        Dim text = converter.GetFeature(Read(Add(New DBText With {.Position = New Point3d(1, 1, 0), .TextString = "A12"})))
        Dim mtext = converter.GetFeature(Read(Add(New MText With {.Location = New Point3d(2, 2, 0), .Contents = "{\fArial|b1;North}\PSide"})))
        Assert.Equal("A12", text.Attributes("Value"))
        ' MText formatting codes are removed: the font group leaves only "North", and \P becomes a
        ' line feed.
        Assert.Equal("North" & vbLf & "Side", mtext.Attributes("Value"))
        Assert.Equal("2,2", XY(mtext.Geometry.Coordinate))

        Dim back = (New GeomToDwg).GetText(text)
        ' GetText rebuilds a DBText from the feature's Value attribute and point.
        Assert.Equal("A12", back.TextString)
        Assert.Equal(New Point3d(1, 1, 0), back.Position)
    End Sub

    <Fact>
    Public Sub UnsupportedEntitiesThrow()
        Dim circle = Read(Add(New Circle(New Point3d(0, 0, 0), Vector3d.ZAxis, 1)))
        ' A circle is not supported by either GetGeometry or GetFeature, and both throw
        ' ArgumentException.
        Assert.Throws(Of ArgumentException)(Function() (New DwgToGeom).GetGeometry(circle))
        Assert.Throws(Of ArgumentException)(Function() (New DwgToGeom).GetFeature(circle))
    End Sub

    <Fact>
    Public Sub BlockWithAttributesRoundTrip()
        Dim blockId = Blocks.DefineTree("")
        Dim feature As New Feature(New GeometryFactory().CreatePoint(New Coordinate(20, 30)), New AttributesTable From {{"SPECIES", "oak"}, {"HEIGHT", "12.5"}})
        Dim refId As ObjectId
        Using tr = Active.Database.TransactionManager.StartTransaction()
            Dim ms As BlockTableRecord = tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(Active.Database), OpenMode.ForWrite)
            ' GetBlockReference appends the reference to the model space it is given, and the
            ' transaction is then committed.
            refId = (New GeomToDwg).GetBlockReference(feature, blockId, ms).ObjectId
            tr.Commit()
        End Using

        Dim converter As New DwgToGeom
        Dim back = converter.GetFeature(Read(refId))
        Assert.Equal("20,30", XY(back.Geometry.Coordinate))
        Assert.Equal("oak", back.Attributes("SPECIES"))
        ' Attribute values come back as the strings they were set as, so "12.5" is not converted
        ' to a number here.
        Assert.Equal("12.5", back.Attributes("HEIGHT"))
        ' The geometry of a block reference is its insertion point, as an NTS Point.
        Assert.IsType(Of NetTopologySuite.Geometries.Point)(converter.GetGeometry(Read(refId)))
    End Sub

End Class

''' <summary>
''' Block "TREE" with attributes SPECIES and HEIGHT, placed with 003's reverse converter.
''' </summary>
Friend Module Blocks

    ''' <summary>
    ''' Defines the block "TREE" with a circle and two attribute definitions, SPECIES and HEIGHT.
    ''' The comments text goes into the definition's Comments, which BlocksToDataTables reads for
    ''' column types.
    ''' </summary>
    Friend Function DefineTree(comments As String) As ObjectId
        Using tr = Active.Database.TransactionManager.StartTransaction()
            Dim bt As BlockTable = tr.GetObject(Active.Database.BlockTableId, OpenMode.ForWrite)
            Dim def As New BlockTableRecord With {.Name = "TREE", .Comments = comments}
            bt.Add(def)
            tr.AddNewlyCreatedDBObject(def, True)
            For Each e As Entity In {New Circle(New Point3d(0, 0, 0), Vector3d.ZAxis, 1),
                                      New AttributeDefinition With {.Tag = "SPECIES", .Position = New Point3d(1, 0, 0), .Height = 1},
                                      New AttributeDefinition With {.Tag = "HEIGHT", .Position = New Point3d(1, -1.5, 0), .Height = 1}}
                def.AppendEntity(e)
                tr.AddNewlyCreatedDBObject(e, True)
            Next
            tr.Commit()
            Return def.ObjectId
        End Using
    End Function

    ''' <summary>
    ''' Places a TREE reference at (x, 0) and commits it in its own transaction. Both attribute
    ''' values are passed as strings, and an empty height is allowed.
    ''' </summary>
    Friend Function PlaceTree(blockId As ObjectId, x As Double, species As String, height As String) As ObjectId
        Dim feature As New Feature(New GeometryFactory().CreatePoint(New Coordinate(x, 0)), New AttributesTable From {{"SPECIES", species}, {"HEIGHT", height}})
        Using tr = Active.Database.TransactionManager.StartTransaction()
            Dim ms As BlockTableRecord = tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(Active.Database), OpenMode.ForWrite)
            Dim id = (New GeomToDwg).GetBlockReference(feature, blockId, ms).ObjectId
            tr.Commit()
            Return id
        End Using
    End Function

End Module
