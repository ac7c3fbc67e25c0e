Imports SharpMap.Data

''' <summary>
''' Block references become one feature table per block name, typed by the definition's comment.
''' </summary>
Public Class BlocksToDataTablesTests

    ''' <summary>
    ''' Each test starts on a new drawing, so the TREE block is defined afresh.
    ''' </summary>
    Public Sub New()
        NewDrawing()
    End Sub

    <Fact>
    Public Sub RowsAreTypedByTheBlockComment()
        ' The definition's comment holds one "TAG TYPE" line per attribute, and each line sets the
        ' column type. Here HEIGHT becomes a Double column.
        Dim blockId = Blocks.DefineTree("SPECIES STRING" & Environment.NewLine & "HEIGHT DOUBLE")
        ' The Line is not a block reference: it adds no row and no table, which leaves one table
        ' with two rows.
        Dim ids = New List(Of ObjectId) From {Blocks.PlaceTree(blockId, 1, "oak", "12.5"), Blocks.PlaceTree(blockId, 2, "pine", ""),
                                              Add(New Line(New Point3d(0, 0, 0), New Point3d(1, 1, 0)))}
        Dim errors As FeatureDataTable = Nothing

        ' errors is Nothing before the call and has rows to count afterwards. The value 2100
        ' becomes each row geometry's SRID.
        Dim tables = (New DwgToGeom).BlocksToDataTables(ids, errors, 2100)

        Dim table = Assert.Single(tables)
        Assert.Equal("TREE", table.TableName)
        Assert.Equal(GetType(Double), table.Columns("HEIGHT").DataType)
        Assert.Equal(2, table.Rows.Count)
        Assert.Equal(12.5, table(0)("HEIGHT"))
        Assert.Equal("oak", table(0)("SPECIES"))
        ' An empty value in a typed column is stored as DBNull.
        Assert.Equal(DBNull.Value, table(1)("HEIGHT"))
        ' The row's geometry is the reference's insertion point, and PlaceTree puts the second
        ' tree at x 2.
        Assert.Equal("2,0", XY(table(1).Geometry.Coordinate))
        Assert.Equal(2100, table(1).Geometry.SRID)
        Assert.Equal(0, errors.Rows.Count)
    End Sub

    <Fact>
    Public Sub UnconvertibleValuesGoToTheErrorTable()
        Dim blockId = Blocks.DefineTree("SPECIES BOOLEAN" & Environment.NewLine & "HEIGHT INT32")
        Dim ids = New List(Of ObjectId) From {Blocks.PlaceTree(blockId, 5, "1", "tall")}
        Dim errors As FeatureDataTable = Nothing

        Dim table = (New DwgToGeom).BlocksToDataTables(ids, errors).Single()

        ' "1" is not a Boolean text, so the fallback turns it into True.
        Assert.Equal(True, table(0)("SPECIES"))
        ' "tall" cannot become INT32. The cell is left DBNull, and one error row records the tag,
        ' the declared type, the raw text and the reference's position (5,0).
        Assert.Equal(DBNull.Value, table(0)("HEIGHT"))
        Dim errorRow = CType(errors.Rows.Cast(Of FeatureDataRow).Single(), FeatureDataRow)
        Assert.Equal("HEIGHT", errorRow("AttributeTag"))
        Assert.Equal("INT32", errorRow("AttributeDataType"))
        Assert.Equal("tall", errorRow("AttributeValue"))
        Assert.Equal("5,0", XY(errorRow.Geometry.Coordinate))
    End Sub

    <Fact>
    Public Sub BlockWithoutTypesOrWithUnknownTypeThrows()
        ' An empty block comment gives no type descriptions, so the call throws.
        Dim ids = New List(Of ObjectId) From {Blocks.PlaceTree(Blocks.DefineTree(""), 0, "oak", "1")}
        Dim errors As FeatureDataTable = Nothing
        Dim ex = Assert.Throws(Of Exception)(Function() (New DwgToGeom).BlocksToDataTables(ids, errors))
        Assert.Contains("No datatypes description found for block type TREE", ex.Message)

        ' A new drawing is started before DefineTree makes another TREE definition, this time with
        ' the type REAL, which the converter rejects.
        NewDrawing()
        ids = New List(Of ObjectId) From {Blocks.PlaceTree(Blocks.DefineTree("HEIGHT REAL"), 0, "oak", "1")}
        ex = Assert.Throws(Of Exception)(Function() (New DwgToGeom).BlocksToDataTables(ids, errors))
        Assert.Contains("Data Type [REAL] is not supported", ex.Message)
    End Sub

End Class
