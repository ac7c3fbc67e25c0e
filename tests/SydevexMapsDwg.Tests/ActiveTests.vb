Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.GraphicsInterface

''' <summary>
''' 003's Active helpers on the active drawing.
''' </summary>
Public Class ActiveTests

    ''' <summary>
    ''' Every test in this class starts on a new empty drawing, so layers, styles and entities made
    ''' by one test never show up in another.
    ''' </summary>
    Public Sub New()
        NewDrawing()
    End Sub

    ''' <summary>
    ''' Looks up a layer by name in the active drawing and returns its record. Nothing is committed,
    ''' because the tests only read properties such as Color, LineWeight and IsLocked from it.
    ''' </summary>
    Private Shared Function Layer(name As String) As LayerTableRecord
        Using tr = Active.Database.TransactionManager.StartTransaction()
            Dim lt As LayerTable = tr.GetObject(Active.Database.LayerTableId, OpenMode.ForRead)
            Return tr.GetObject(lt(name), OpenMode.ForRead)
        End Using
    End Function

    ''' <summary>
    ''' Opens the named layer for write, sets IsLocked and commits. The later ClearLayer and
    ''' DeleteEntity calls then see the layer as locked.
    ''' </summary>
    Private Shared Sub Lock(name As String)
        Using tr = Active.Database.TransactionManager.StartTransaction()
            Dim lt As LayerTable = tr.GetObject(Active.Database.LayerTableId, OpenMode.ForRead)
            CType(tr.GetObject(lt(name), OpenMode.ForWrite), LayerTableRecord).IsLocked = True
            tr.Commit()
        End Using
    End Sub

    <Fact>
    Public Sub CreateLayerAddsOnlyMissingLayers()
        ' Creating ROADS with no colour or weight gives the defaults that the asserts below
        ' expect: ACI index 7 and ByLineWeightDefault.
        Active.CreateLayer("ROADS")
        ' ROADS already exists, so this call changes nothing: the red colour and 1.00 mm weight
        ' are not applied.
        Active.CreateLayer("ROADS", Color.FromColorIndex(ColorMethod.ByAci, 1), LineWeight.LineWeight100)
        Active.CreateLayer("RIVERS", Color.FromColorIndex(ColorMethod.ByAci, 5), LineWeight.LineWeight030)

        ' The layer list follows table order: "0", which every new drawing has, then the layers in
        ' the order they were created. ROADS appears only once.
        Assert.Equal({"0", "ROADS", "RIVERS"}, Active.ListofAllLayers())
        Assert.Equal(7, Layer("ROADS").Color.ColorIndex)
        Assert.True(Layer("ROADS").Color.IsByAci)
        Assert.Equal(LineWeight.ByLineWeightDefault, Layer("ROADS").LineWeight)
        Assert.Equal(5, Layer("RIVERS").Color.ColorIndex)
        Assert.Equal(LineWeight.LineWeight030, Layer("RIVERS").LineWeight)
    End Sub

    <Fact>
    Public Sub TextStyleIsCreatedOnceWithArialByDefault()
        Dim first = Active.GetOrCreateTextStyle("LABELS")
        ' The LABELS style already exists, so the same id comes back and the Courier descriptor is
        ' ignored. TITLES is new and does take Courier.
        Dim again = Active.GetOrCreateTextStyle("LABELS", New FontDescriptor("Courier", True, False, 0, 0))
        Dim other = Active.GetOrCreateTextStyle("TITLES", New FontDescriptor("Courier", True, False, 0, 0))

        Assert.Equal(first, again)
        Assert.NotEqual(first, other)
        ' With no descriptor given, the style got the ARIAL typeface when it was first created.
        Assert.Equal("ARIAL", CType(Read(first), TextStyleTableRecord).Font.TypeFace)
        Assert.Equal("Courier", CType(Read(other), TextStyleTableRecord).Font.TypeFace)
    End Sub

    <Fact>
    Public Sub AppendEntitiesSetsTheGivenLayer()
        Active.CreateLayer("POINTS")
        ' The line is appended with no layer and stays on "0".
        Active.AppendEntity(New Line(New Point3d(0, 0, 0), New Point3d(1, 0, 0)))
        ' The layer argument is applied to every entity in the batch. The next call omits it, and
        ' its point stays on "0".
        Active.AppendEntities({New DBPoint(New Point3d(1, 1, 0)), New DBPoint(New Point3d(2, 2, 0))}, "POINTS")
        Active.AppendEntities({New DBPoint(New Point3d(3, 3, 0))})

        ' ModelSpace lists entities in the order they were appended, which gives 0, POINTS,
        ' POINTS, 0.
        Assert.Equal({"0", "POINTS", "POINTS", "0"}, ModelSpace().Select(Function(e) e.Layer))
    End Sub

    <Fact>
    Public Sub AppendEntitiesAddsNoneWhenOneFails()
        ' The second entity names a layer the drawing lacks, so the whole transaction is dropped.
        Dim bad As New DBPoint(New Point3d(2, 2, 0)) With {.Layer = "MISSING"}
        ' ThrowsAny accepts any exception type. The empty model space afterwards shows that the
        ' valid first point was not kept either.
        Assert.ThrowsAny(Of Exception)(Sub() Active.AppendEntities({New DBPoint(New Point3d(1, 1, 0)), bad}))
        Assert.Empty(ModelSpace())
    End Sub

    <Fact>
    Public Sub ClearLayerErasesOnlyThatLayerAndRespectsLocks()
        Active.CreateLayer("A")
        Active.CreateLayer("B")
        Active.AppendEntities({New DBPoint(New Point3d(1, 1, 0)), New DBPoint(New Point3d(2, 2, 0))}, "A")
        Active.AppendEntities({New DBPoint(New Point3d(3, 3, 0))}, "B")
        ' Layer A is locked only after its two points are in place.
        Lock("A")

        ' With False as the second argument, ClearLayer refuses the locked layer, returns False
        ' and erases nothing, so all three points remain.
        Assert.False(Active.ClearLayer("A", False))
        Assert.Equal(3, ModelSpace().Count)

        ' With True, the locked layer is cleared anyway. Only A's two points go, and A is still
        ' locked afterwards.
        Assert.True(Active.ClearLayer("A", True))
        Assert.Equal({"B"}, ModelSpace().Select(Function(e) e.Layer))
        Assert.True(Layer("A").IsLocked)

        ' A layer name that does not exist counts as success: True is returned and B's single
        ' point is left alone.
        Assert.True(Active.ClearLayer("NOSUCH", False))
        Assert.Single(ModelSpace())
    End Sub

    <Fact>
    Public Sub DeleteEntityRespectsLocks()
        Active.CreateLayer("A")
        Dim id = Add(New DBPoint(New Point3d(1, 1, 0)) With {.Layer = "A"})
        Dim other = Add(New DBPoint(New Point3d(2, 2, 0)))
        Lock("A")

        ' The same lock rule applies to one entity: False leaves the entity on the locked layer A
        ' unerased, and True erases it while A stays locked.
        Assert.False(Active.DeleteEntity(id, False))
        Assert.False(id.IsErased)
        Assert.True(Active.DeleteEntity(id, True))
        Assert.True(id.IsErased)
        Assert.True(Layer("A").IsLocked)
        ' The point on unlocked layer "0" is deleted even with False. After both erasures,
        ' ModelSpace lists no entities.
        Assert.True(Active.DeleteEntity(other, False))
        Assert.Empty(ModelSpace())
    End Sub

    <Fact>
    Public Sub AppendAsProfileDrawsProfileAxesAndIds()
        ' Horizontal chainage runs 0, 50, 100 (3-4-5 triangles scaled by 10). The elevations are
        ' 10, 20 and 15.
        Dim section = New GeometryFactory().CreateLineString({New CoordinateZ(0, 0, 10), New CoordinateZ(30, 40, 20), New CoordinateZ(60, 80, 15)})

        ' Each vertex is drawn at the origin plus (chainage, elevation − 5). For example, the
        ' middle vertex goes to (100+50, 200+20−5) = (150, 215).
        Active.AppendAsProfile(section, 5, New Point3d(100, 200, 0), "P1")

        Dim drawn = ModelSpace()
        ' Five entities come out in this order: the profile polyline, the horizontal axis, the
        ' vertical axis and two texts carrying the id.
        Assert.Equal(5, drawn.Count)
        Dim profile = CType(drawn(0), Polyline)
        Assert.Equal({New Point2d(100, 205), New Point2d(150, 215), New Point2d(200, 210)},
                     Enumerable.Range(0, profile.NumberOfVertices).Select(Function(i) profile.GetPoint2dAt(i)))
        ' The horizontal axis is as long as the section; the vertical one reaches the highest point.
        Assert.Equal(New Point3d(200, 200, 0), CType(drawn(1), Line).EndPoint)
        ' The vertical axis ends at y 215, the height of the highest profile point (elevation 20 −
        ' 5).
        Assert.Equal(New Point3d(100, 215, 0), CType(drawn(2), Line).EndPoint)
        Assert.Equal({"P1", "P1"}, drawn.Skip(3).Select(Function(e) CType(e, DBText).TextString))
        ' The assert expects the second id text at the drawing origin.
        Assert.Equal(New Point3d(0, 0, 0), CType(drawn(4), DBText).Position)
    End Sub

    <Fact>
    Public Sub ProfileBreaksWhereElevationIsMissing()
        ' The third coordinate has no Z value. The profile is split there into two polylines, and
        ' chainage still counts the distance through that vertex.
        Dim section = New GeometryFactory().CreateLineString({New CoordinateZ(0, 0, 10), New CoordinateZ(3, 4, 12), New Coordinate(6, 8),
                                                              New CoordinateZ(9, 12, 15), New CoordinateZ(12, 16, 11)})
        ' With 0 subtracted and the origin at 0,0, the chainages are 0, 5, 10, 15, 20. So (3,4,12)
        ' maps to (5,12) and (9,12,15) to (15,15).
        Active.AppendAsProfile(section, 0, New Point3d(0, 0, 0))
        Dim parts = ModelSpace().OfType(Of Polyline)().ToList()
        Assert.Equal(2, parts.Count)
        Assert.Equal(New Point2d(5, 12), parts(0).GetPoint2dAt(1))
        Assert.Equal(New Point2d(15, 15), parts(1).GetPoint2dAt(0))
    End Sub

    <Fact>
    Public Sub ZoomWindowCentresTheView()
        ' The window 0..100 by 0..50 gives centre (50,25) and width 100.
        Active.ZoomWindow(New Point3d(0, 0, 0), New Point3d(100, 50, 0))
        Dim view = Active.Editor.GetCurrentView()
        Assert.Equal(New Point2d(50, 25), view.CenterPoint)
        Assert.Equal(100, view.Width)

        ' Extents already in view leave it; larger ones grow it around their centre.
        Active.ZoomIfNotInView(New NetTopologySuite.Geometries.Envelope(10, 20, 10, 20))
        Assert.Equal(New Point2d(50, 25), Active.Editor.GetCurrentView().CenterPoint)
        ' Envelope arguments are x1, x2, y1, y2. The 10..20 box lies inside the current view,
        ' while this 300-wide one does not.
        Active.ZoomIfNotInView(New NetTopologySuite.Geometries.Envelope(0, 300, 0, 10))
        ' The new view is centred on the envelope's centre (150,5) and is 300 wide. The asserts
        ' expect the height to stay 50, although the envelope is only 10 tall.
        Assert.Equal(New Point2d(150, 5), Active.Editor.GetCurrentView().CenterPoint)
        Assert.Equal(300, Active.Editor.GetCurrentView().Width)
        Assert.Equal(50, Active.Editor.GetCurrentView().Height)
    End Sub

    <Fact>
    Public Sub ZoomExtentsFitsTheDrawing()
        ' The line spans x −10..30 and y 0..20. Its extents are 40 by 20, centred on (10,10), and
        ' the asserts allow 9 decimal places.
        Active.AppendEntity(New Line(New Point3d(-10, 0, 0), New Point3d(30, 20, 0)))
        Active.ZoomExtents()
        Dim view = Active.Editor.GetCurrentView()
        Assert.Equal(New Point2d(10, 10), view.CenterPoint)
        Assert.Equal(40, view.Width, 9)
        Assert.Equal(20, view.Height, 9)
    End Sub

End Class
