Imports Sydevex.Maps.PointNames

''' <summary>
''' Labeler inserts one APAL_POINT reference per distinct point, its attribute carrying the label.
''' </summary>
Public Class LabelerTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts on a fresh drawing. The
    ''' NAMES layer is created here because the Label helper puts every label on that layer.
    ''' </summary>
    Public Sub New()
        NewDrawing()
        Active.CreateLayer("NAMES")
    End Sub

    ''' <summary>
    ''' Each label centre sits 2 right of and 1 above its point. For (10, 20), this gives the
    ''' alignment point (12, 21) that is asserted below. When collides is left as Nothing, Collides
    ''' stays unset.
    ''' </summary>
    Private Shared Function Label(x As Double, y As Double, text As String, Optional collides As Boolean? = Nothing) As CoordinateWithLabel
        Return New CoordinateWithLabel(x, y, text) With {.LabelCenter = New Coordinate(x + 2, y + 1), .Layer = "NAMES", .Height = 2, .TextStyle = "PTS", .Collides = collides}
    End Function

    Private Shared Function Attributes(reference As BlockReference) As List(Of AttributeReference)
        Return reference.AttributeCollection.Cast(Of ObjectId).Select(Function(i) CType(Read(i), AttributeReference)).ToList()
    End Function

    <Fact>
    Public Sub LabelsInModelSpaceOnePerDistinctPoint()
        ' The radius 0.8 is the circle radius checked in the block test. A ScaleDenominator of 500
        ' is expected to give the references a scale factor of 0.5.
        Dim labeler As New Labeler(0.8) With {.ScaleDenominator = 500}

        ' The first two labels share the point (10, 20), so only "K1" is expected to be placed.
        ' The third label is flagged as colliding.
        labeler.AppendLabelsInModel({Label(10, 20, "K1"), Label(10, 20, "K1 again"), Label(30, 40, "K2", True)})

        Dim refs = ModelSpace().Cast(Of BlockReference).ToList()
        Assert.Equal(2, refs.Count)
        Assert.All(refs, Sub(r) Assert.Equal("APAL_POINT", r.Name))
        ' References are expected to appear in model space in the same order as the input labels.
        Assert.Equal(New Point3d(10, 20, 0), refs(0).Position)
        Assert.Equal(0.5, refs(0).ScaleFactors.X)
        Assert.Equal("NAMES", refs(0).Layer)

        Dim first = Attributes(refs(0)).Single()
        Assert.Equal("POINT_NAME", first.Tag)
        Assert.Equal("K1", first.TextString)
        ' The attribute is aligned on LabelCenter, not on the reference position.
        Assert.Equal(New Point3d(12, 21, 0), first.AlignmentPoint)
        Assert.Equal(2, first.Height)
        Assert.True(first.Visible)
        Assert.Equal("PTS", CType(Read(first.TextStyleId), TextStyleTableRecord).Name)
        ' A colliding label is kept but hidden.
        Assert.False(Attributes(refs(1)).Single().Visible)
    End Sub

    <Fact>
    Public Sub NewBlockHasCircleAndNameAttribute()
        Dim labeler As New Labeler(0.8)
        Dim def = CType(Read(labeler.Block), BlockTableRecord)
        Dim parts = def.Cast(Of ObjectId).Select(Function(i) Read(i)).ToList()
        ' The definition's first entity is the circle and its second is the attribute definition,
        ' in that order.
        Assert.Equal(0.8, CType(parts(0), Circle).Radius)
        Assert.Equal("POINT_NAME", CType(parts(1), AttributeDefinition).Tag)
        ' A second labeler reuses the block instead of defining it again.
        Assert.Equal(labeler.Block, (New Labeler).Block)
    End Sub

    <Fact>
    Public Sub LabelsInAnotherBlock()
        Dim labeler As New Labeler
        Dim holder As ObjectId
        Using tr = Active.Database.TransactionManager.StartTransaction()
            Dim bt As BlockTable = tr.GetObject(Active.Database.BlockTableId, OpenMode.ForWrite)
            Dim def As New BlockTableRecord With {.Name = "SHEET"}
            holder = bt.Add(def)
            tr.AddNewlyCreatedDBObject(def, True)
            tr.Commit()
        End Using

        labeler.AppendLabelsInBlock({Label(1, 2, "A"), Label(3, 4, "B")}, holder)

        ' Labels placed in another block must leave model space untouched.
        Assert.Empty(ModelSpace())
        Dim inside = CType(Read(holder), BlockTableRecord).Cast(Of ObjectId).Select(Function(i) CType(Read(i), BlockReference)).ToList()
        Assert.Equal({"A", "B"}, inside.Select(Function(r) Attributes(r).Single().TextString))
    End Sub

    <Fact>
    Public Sub WrongContainerOrZeroScaleIsRefused()
        Dim labeler As New Labeler
        Dim line = Add(New Line(New Point3d(0, 0, 0), New Point3d(1, 0, 0)))
        ' The id of a line is not a block definition, so the cast fails. A zero denominator is
        ' refused as soon as the property is set.
        Assert.Throws(Of InvalidCastException)(Sub() labeler.AppendLabelsInBlock({Label(1, 2, "A")}, line))
        Assert.Throws(Of DivideByZeroException)(Sub() labeler.ScaleDenominator = 0)
    End Sub

    <Fact>
    Public Sub TrySetBlockNeedsAVisibleMatchingAttribute()
        Dim labeler As New Labeler
        Dim treeBlock = Blocks.DefineTree("")
        ' A block that does not exist fails, and so does TREE while the tag is still the default
        ' one. A failed call leaves the current block unchanged.
        Assert.False(labeler.TrySetBlock("NOSUCH"))
        Assert.False(labeler.TrySetBlock("TREE"))
        Assert.Equal("APAL_POINT", labeler.BlockName)

        Assert.True(labeler.TrySetBlock("TREE", "SPECIES"))
        Assert.Equal(treeBlock, labeler.Block)
        Assert.Equal("SPECIES", labeler.AttributeTag)

        labeler.AppendLabelsInModel({Label(5, 5, "oak")})
        Dim attrs = Attributes(ModelSpace().Cast(Of BlockReference).Single())
        Assert.Equal("oak", attrs.Single(Function(a) a.Tag = "SPECIES").TextString)
        ' Attributes other than the chosen tag are left empty.
        Assert.Equal("", attrs.Single(Function(a) a.Tag = "HEIGHT").TextString)
    End Sub

End Class
