' Converts AutoCAD drawing entities into NetTopologySuite geometries and features, and block
' references into SharpMap feature tables. Every coordinate passes through GetCoordinate, which
' rounds it with the precision model of the shared geometry factory. Arc and bulge segments are
' turned into runs of vertices by the private approximation helpers, which GetLineString calls for
' each polyline type. BlocksToDataTables needs a drawing database to be active, because it opens
' its transaction on the working database. It also relies on each block definition's Comments
' text, which lists attribute tags and type names, to build the typed columns.
Imports GeoAPI
Imports GeoAPI.Geometries
Imports Autodesk.AutoCAD.DatabaseServices
Imports NetTopologySuite.IO
Imports Autodesk.AutoCAD.Geometry
Imports NetTopologySuite.Geometries
Imports NetTopologySuite.Utilities
Imports NetTopologySuite
Imports NetTopologySuite.Features
Imports SharpMap.Data
Imports ArcEntity = Autodesk.AutoCAD.DatabaseServices.Arc

Public Class DwgToGeom

    ''' <summary>
    ''' Filled either by a constructor or, on first use, by the GeometryFactory property. It
    ''' supplies both the geometries and the precision model used for rounding.
    ''' </summary>
    Private m_GeometryFactory As IGeometryFactory
    ''' <summary>
    ''' Creates the factory lazily from the global provider when none was supplied. This covers a
    ''' factory of Nothing passed to the second constructor.
    ''' </summary>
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

    ''' <summary>
    ''' Replaces the process-wide GeometryServiceProvider.Instance before building the factory, so
    ''' any other code in the process that reads that provider now gets this instance.
    ''' </summary>
    Sub New()
        GeometryServiceProvider.Instance = New NetTopologySuite.NtsGeometryServices
        m_GeometryFactory = GeometryServiceProvider.Instance.CreateGeometryFactory()
    End Sub

    Sub New(ByVal factory As IGeometryFactory)
        m_GeometryFactory = factory
    End Sub


    ''' <summary>
    ''' Keeps Z, unlike the Point2d overload. Each ordinate is rounded by the factory's precision
    ''' model, so geometries built here match that model.
    ''' </summary>
    Function GetCoordinate(ByVal point3d As Point3d) As Coordinate
        Return New CoordinateZ( _
        PrecisionModel.MakePrecise(point3d.X), PrecisionModel.MakePrecise(point3d.Y), _
        PrecisionModel.MakePrecise(point3d.Z) _
        )
    End Function

    Function GetCoordinate(ByVal point2d As Point2d) As Coordinate
        Return New Coordinate( _
        PrecisionModel.MakePrecise(point2d.X), PrecisionModel.MakePrecise(point2d.Y) _
        )
    End Function

    Function GetPoint(ByVal dbPoint As DBPoint) As IPoint
        Return Me.GeometryFactory.CreatePoint(GetCoordinate(dbPoint.Position))
    End Function

    ''' <summary>
    ''' Only the insertion point is used. Rotation, scale and attributes are ignored, and
    ''' GetGeometry relies on this for block references.
    ''' </summary>
    Function GetPoint(ByVal blockReference As BlockReference) As IPoint
        Return Me.GeometryFactory.CreatePoint(GetCoordinate(blockReference.Position))
    End Function

    ''' <summary>
    ''' Gives a point feature at the insertion point with one attribute per attribute reference,
    ''' keyed by Tag and holding the text. The transaction is opened on the working database, not on
    ''' the database of the block reference.
    ''' </summary>
    Function GetBlockReference(ByVal blockReference As BlockReference) As Features.Feature
        Dim attributeTable = New NetTopologySuite.Features.AttributesTable
        Dim point = Me.GeometryFactory.CreatePoint(GetCoordinate(blockReference.Position))
        Using cursorTrans = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
            For Each objectId As ObjectId In blockReference.AttributeCollection
                Using obj = CType(cursorTrans.GetObject(objectId, OpenMode.ForRead), AttributeReference)
                    attributeTable.Add(obj.Tag, CType(obj, DBText).TextString)
                End Using
            Next
            cursorTrans.Commit()
        End Using

        Return New Feature(point, attributeTable)
    End Function
    Function GetFeatureDataTable(bloclReference As BlockReference) As Boolean
    End Function
    ''' <summary>
    ''' Takes the insertion Position of single-line text and stores its string under the attribute
    ''' name "Value".
    ''' </summary>
    Public Function GetText(ByVal Text As DBText) As Features.Feature
        Dim attributeTable = New NetTopologySuite.Features.AttributesTable
        Dim point = Me.GeometryFactory.CreatePoint(GetCoordinate(Text.Position))

        attributeTable.Add("Value", Text.TextString)


        Return New Feature(point, attributeTable)
    End Function
    ''' <summary>
    ''' MText is placed at its Location, and its Text property is stored under the same "Value" name
    ''' that DBText uses.
    ''' </summary>
    Public Function GetText(ByVal Text As MText) As Features.Feature
        Dim attributeTable = New NetTopologySuite.Features.AttributesTable
        Dim point = Me.GeometryFactory.CreatePoint(GetCoordinate(Text.Location))

        attributeTable.Add("Value", Text.Text)


        Return New Feature(point, attributeTable)
    End Function

    ''' <summary>
    ''' Get Polyline as LineString
    ''' </summary>
    Function GetLineString(ByVal polyline As Polyline) As ILineString
        Dim coords As New List(Of Coordinate)
        ' Vertex i starts segment i. A straight segment adds only its start vertex, and the
        ' following vertex supplies the end.
        For i = 0 To polyline.NumberOfVertices - 1
            Dim segmentType = polyline.GetSegmentType(i)
            If segmentType = SegmentType.Arc Then
                ' The arc helper drops the arc's end point, so vertex i+1 adds it on the next
                ' pass. On a closed polyline the last arc ends at vertex 0, which the closing step
                ' below adds back.
                coords.AddRange(GetApproximatedCurveCoordinates(polyline.GetArcSegmentAt(i)))
            Else
                coords.Add(GetCoordinate(polyline.GetPoint3dAt(i)))
            End If
        Next

        ' A closed entity becomes a ring by repeating the first coordinate. This is skipped when
        ' the first and last coordinates already match, so the point is not doubled.
        If coords.Any() AndAlso polyline.Closed AndAlso Not coords(0).Equals(coords(coords.Count - 1)) Then
            coords.Add(coords(0))
        End If


        ' With fewer than two coordinates, as for a polyline with zero or one vertex, Nothing is
        ' returned instead of an invalid line string.
        If (coords.Count > 1) Then
            Return Me.GeometryFactory.CreateLineString(coords.ToArray())
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Get 3D Polyline as LineString
    ''' </summary>
    Function GetLineString(ByVal polyline3d As Polyline3d) As ILineString
        Dim coords As New List(Of Coordinate)

        ' Simple polylines are read vertex by vertex through a transaction on the polyline's own
        ' database. Fitted or splined types are exploded instead, so the curve that is drawn is
        ' used rather than the control vertices.
        If polyline3d.PolyType = Poly3dType.SimplePoly Then
            Dim trans = polyline3d.Database.TransactionManager.StartTransaction()
            For Each id As ObjectId In polyline3d
                Dim vertex = CType(trans.GetObject(id, OpenMode.ForRead), PolylineVertex3d)
                coords.Add(GetCoordinate(vertex.Position))
            Next
            trans.Commit()
            trans.Dispose()
        Else
            Dim collection As New DBObjectCollection
            polyline3d.Explode(collection)
            ' Each exploded line adds both of its ends, so every shared joint appears twice in a
            ' row in the result.
            For Each line As Line In collection
                coords.Add(GetCoordinate(line.StartPoint))
                coords.Add(GetCoordinate(line.EndPoint))
                line.Dispose()
            Next
            collection.Dispose()
        End If

        If coords.Any() AndAlso polyline3d.Closed AndAlso Not coords(0).Equals(coords(coords.Count - 1)) Then
            coords.Add(coords(0))
        End If


        If (coords.Count > 1) Then
            Return Me.GeometryFactory.CreateLineString(coords.ToArray())
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Get 2D Polyline as LineString
    ''' </summary>
    Function GetLineString(ByVal polyline2d As Polyline2d) As ILineString
        Dim coords As New List(Of Coordinate)

        ' Simple 2D polylines keep their vertex positions. Other types are exploded into lines and
        ' arcs, which follow the drawn shape.
        If polyline2d.PolyType = Poly2dType.SimplePoly Then
            Dim trans = polyline2d.Database.TransactionManager.StartTransaction()
            For Each id As ObjectId In polyline2d
                Dim vertex2d = CType(trans.GetObject(id, OpenMode.ForRead), Vertex2d)
                coords.Add(GetCoordinate(vertex2d.Position))
            Next
            trans.Commit()
            trans.Dispose()
        Else
            Dim collection As New DBObjectCollection
            polyline2d.Explode(collection)
            ' Only Line and Arc pieces add coordinates. Any other piece from the explode is
            ' skipped but still disposed.
            For Each obj As DBObject In collection
                If TypeOf obj Is Line Then
                    Dim line = CType(obj, Line)
                    coords.Add(GetCoordinate(line.StartPoint))
                    coords.Add(GetCoordinate(line.EndPoint))
                ElseIf TypeOf obj Is ArcEntity Then
                    Dim arc = CType(obj, ArcEntity)
                    Dim arcCoords = GetApproximatedCurveCoordinates(arc)
                    ' The arc of a clockwise segment starts at the segment's end, so its points are
                    ' reversed to run on from the previous point.
                    Dim segmentStart = If(coords.Any(), coords.Last(), GetCoordinate(polyline2d.StartPoint))
                    If GetCoordinate(arc.EndPoint).Distance(segmentStart) < GetCoordinate(arc.StartPoint).Distance(segmentStart) Then
                        arcCoords = arcCoords.Reverse().ToArray()
                    End If
                    coords.AddRange(arcCoords)
                End If
                ' The exploded pieces are new objects that no database owns, so each one is
                ' disposed here, whether or not it was used.
                obj.Dispose()
            Next
            collection.Dispose()
        End If

        If coords.Any() AndAlso polyline2d.Closed AndAlso Not coords(0).Equals(coords(coords.Count - 1)) Then
            coords.Add(coords(0))
        End If


        If (coords.Count > 1) Then
            Return Me.GeometryFactory.CreateLineString(coords.ToArray())
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Get Line as LineString
    ''' </summary>
    Function GetLineString(ByVal line As Line) As ILineString
        ' A line always gives exactly two coordinates, so the Nothing branch below is never taken
        ' for it.
        Dim coords As New List(Of Coordinate)

        coords.Add(GetCoordinate(line.StartPoint))
        coords.Add(GetCoordinate(line.EndPoint))

        If (coords.Count > 1) Then
            Return Me.GeometryFactory.CreateLineString(coords.ToArray())
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Get Mline as LineString
    ''' </summary>
    Function GetLineString(ByVal multiLine As Mline) As ILineString
        ' Only the vertices of the Mline's reference path are used. Its element offsets do not
        ' affect the result.
        Dim coords As New List(Of Coordinate)
        For i = 0 To multiLine.NumberOfVertices - 1
            coords.Add(GetCoordinate(multiLine.VertexAt(i)))
        Next

        If coords.Any() AndAlso multiLine.IsClosed AndAlso Not coords(0).Equals(coords(coords.Count - 1)) Then
            coords.Add(coords(0))
        End If


        If (coords.Count > 1) Then
            Return Me.GeometryFactory.CreateLineString(coords.ToArray())
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Get Arc as LineString
    ''' </summary>
    Function GetLineString(ByVal arc As ArcEntity) As ILineString
        ' Unlike the polyline path, the end point is kept here, so a lone arc runs fully from its
        ' start angle to its end angle.
        Dim coords As New List(Of Coordinate)(GetApproximatedCurveCoordinates(arc))
        If (coords.Count > 1) Then
            Return Me.GeometryFactory.CreateLineString(coords.ToArray())
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Get Curve as LineString
    ''' </summary>
    Function GetLineString(ByVal curve As Curve) As ILineString
        ' Dispatches by runtime type test. Mline is not a Curve, so it falls into the Else branch.
        ' Unsupported curves return Nothing rather than throwing as GetGeometry does.
        If TypeOf curve Is Polyline Then
            Return GetLineString(CType(curve, Polyline))
        ElseIf TypeOf curve Is ArcEntity Then
            Return GetLineString(CType(curve, ArcEntity))
        ElseIf TypeOf curve Is Line Then
            Return GetLineString(CType(curve, Line))
        ElseIf TypeOf curve Is Polyline2d Then
            Return GetLineString(CType(curve, Polyline2d))
        ElseIf TypeOf curve Is Polyline3d Then
            Return GetLineString(CType(curve, Polyline3d))
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Get Entity as Geometry
    ''' </summary>
    Function GetGeometry(ByVal entity As Entity) As IGeometry
        ' Matches the exact runtime class name, so a subclass with its own class name goes to Case
        ' Else and raises ArgumentException. Text entities are handled only by GetFeature.
        Select Case entity.GetRXClass.Name
            Case "AcDbPoint"
                Return GetPoint(CType(entity, DBPoint))
            Case "AcDbBlockReference"
                Return GetPoint(CType(entity, BlockReference))
            Case "AcDbLine"
                Return GetLineString(CType(entity, Line))
            Case "AcDbPolyline"
                Return GetLineString(CType(entity, Polyline))
            Case "AcDb2dPolyline"
                Return GetLineString(CType(entity, Polyline2d))
            Case "AcDb3dPolyline"
                Return GetLineString(CType(entity, Polyline3d))
            Case "AcDbArc"
                Return GetLineString(CType(entity, ArcEntity))
            Case "AcDbMline"
                Return GetLineString(CType(entity, Mline))
            Case Else
                Throw New ArgumentException(String.Format("Conversion from {0} entity to IGeometry is not supported.", entity.GetRXClass.Name))
        End Select
    End Function
    ''' <summary>
    ''' Builds attributed features only for block references, single-line text and MText. Every
    ''' other class name throws ArgumentException.
    ''' </summary>
    Function GetFeature(ByVal entity As Entity) As Features.Feature

        Select Case entity.GetRXClass.Name
            Case "AcDbBlockReference"
                Return GetBlockReference(CType(entity, BlockReference))
            Case "AcDbText"
                Return GetText(CType(entity, DBText))

            Case "AcDbMText"
                Return GetText(CType(entity, MText))

            Case Else
                Throw New ArgumentException(String.Format("Conversion from {0} entity to Feature is not supported.", entity.GetRXClass.Name))
        End Select
    End Function

    ''' <summary>
    ''' Returns one table per block name, with typed columns taken from the block definition's
    ''' Comments and one row per reference. Values that cannot be converted are written as rows in
    ''' errorTable, which is rebuilt on every call.
    ''' </summary>
    Public Function BlocksToDataTables(ByVal objectIds As List(Of ObjectId), ByRef errorTable As FeatureDataTable, Optional ByVal srid As Integer = -1) As List(Of FeatureDataTable)

        Dim database As Database = HostApplicationServices.WorkingDatabase

        Dim datatTables As New List(Of FeatureDataTable)

        errorTable = New FeatureDataTable()
        errorTable.TableName = "errorTable"
        errorTable.Columns.Add("AttributeTag", Type.GetType("System.String"))
        errorTable.Columns.Add("AttributeDataType", Type.GetType("System.String"))
        errorTable.Columns.Add("AttributeValue", Type.GetType("System.String"))

        Dim mergedList = New List(Of String)

        Dim Open_Mode = OpenMode.ForRead

        Using cursorTransaction = database.TransactionManager.StartTransaction

            Dim blockReferences As New List(Of BlockReference)

            For Each objId In objectIds
                Dim obj = objId.GetObject(Open_Mode)
                ' The type test requires an exact match, so objects of classes derived from
                ' BlockReference are left out, as is every non-block entity.
                If GetType(Autodesk.AutoCAD.DatabaseServices.BlockReference) Is obj.GetType() Then
                    blockReferences.Add(obj)
                End If
            Next

            ' Group block references by block type.

            Dim blockTypes = blockReferences.GroupBy(Function(ref) ref.Name).Select(Function(gr) New With {.BlockName = gr.Key, .Comment = CType(cursorTransaction.GetObject(gr.First.BlockTableRecord, Open_Mode), BlockTableRecord).Comments, .BlockReferences = gr.ToList}).ToList
            For Each blockType In blockTypes
                'Define data types.

                Dim attributes As New Dictionary(Of String, String)
                ' Each non-empty line of the comment is split on whitespace. For example, "HEIGHT
                ' double" becomes tag HEIGHT with type DOUBLE, while lines with one token or three
                ' or more tokens are ignored.
                For Each line In blockType.Comment.Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
                    Dim valuePair = line.Split(New Char() {}, StringSplitOptions.RemoveEmptyEntries)
                    If valuePair.Length = 2 Then
                        Dim AttributeCode = valuePair(0).Trim
                        Dim AttributeDataType = valuePair(1).Trim.ToUpper
                        ' If a tag is listed twice, Dictionary.Add throws and the whole call ends.
                        attributes.Add(AttributeCode, AttributeDataType)
                    End If
                Next
                If attributes.Count = 0 Then
                    Throw New Exception("No datatypes description found for block type " & blockType.BlockName)
                End If


                'Define mapping data types.
                Dim DataTypes = New Dictionary(Of String, String) From { _
                 {"STRING", Type.GetType("System.String").FullName}, _
                 {"DOUBLE", Type.GetType("System.Double").FullName},
                 {"SINGLE", Type.GetType("System.Single").FullName},
                 {"INT16", Type.GetType("System.Int16").FullName},
                 {"INT32", Type.GetType("System.Int32").FullName},
                 {"DATETIME", Type.GetType("System.DateTime").FullName},
                  {"BOOLEAN", Type.GetType("System.Boolean").FullName}
                }


                'Initialize featuretable.

                Dim featureTable = New FeatureDataTable() With {.TableName = blockType.BlockName}
                Dim mappedDataType As String = Nothing
                Dim blockDataType As Type = Nothing

                ' Columns are added in the order the tags appear in the comment. An unknown type
                ' name throws, and the transaction is then disposed without a commit.
                For Each attribute In attributes
                    Dim attributeTag = attribute.Key
                    If DataTypes.TryGetValue(attribute.Value, mappedDataType) = True Then
                        blockDataType = Type.GetType(mappedDataType)
                        featureTable.Columns.Add(attributeTag, blockDataType)
                    Else
                        Throw New Exception(String.Format("Block type: {0}{1}Attribute: {2}{3}Data Type [{4}] is not supported or mispelled in description", blockType.BlockName, vbNewLine, attributeTag, vbNewLine, attribute.Value))
                    End If
                Next


                'Fill tables with attribute data.
                For Each blockReference In blockType.BlockReferences
                    Dim featureDataRow As FeatureDataRow = featureTable.NewRow()
                    ' The geometry is built with this converter's factory.
                    featureDataRow.Geometry = Me.GetGeometry(blockReference)

                    ' Every geometry in the table gets the caller's SRID, which defaults to -1.
                    featureDataRow.Geometry.SRID = srid
                    For Each attributeId As ObjectId In blockReference.AttributeCollection
                        Dim obj = CType(cursorTransaction.GetObject(attributeId, Open_Mode), AttributeReference)
                        Dim attributeTag = obj.Tag
                        Dim attributeCode = obj.TextString
                        Dim attributeDataType As String = Nothing
                        Try
                            ' Attribute tags with no matching column are skipped. Assigning the
                            ' raw text to a typed column converts it, and a text that cannot
                            ' convert throws into the Catch block.
                            If featureTable.Columns(attributeTag) IsNot Nothing AndAlso attributes.TryGetValue(attributeTag, attributeDataType) = True Then
                                Dim Value As Object = attributeCode
                                ' For non-string columns an empty text becomes DBNull, so a blank
                                ' attribute gives a null cell and does not fail conversion.
                                If attributeDataType.ToUpper <> "String".ToUpper AndAlso String.IsNullOrEmpty(Value) Then
                                    Value = DBNull.Value
                                End If
                                featureDataRow(attributeTag) = Value
                            End If
                        Catch ex As Exception

                            ' The retry looks up the upper-cased tag. If the comment spelled the
                            ' tag in another case, the lookup fails, and the value is neither set
                            ' nor logged.
                            If attributes.TryGetValue(attributeTag.ToUpper, attributeDataType) = True Then
                                Dim Value As Object = Nothing
                                ' Example: "5/3/2020" parses as 5 March 2020. Of other Boolean
                                ' text only "1" and "0" convert, to True and False; "True" and
                                ' "False" already convert in the Try block.
                                If attributeDataType.ToUpper = "DateTime".ToUpper AndAlso DateTime.TryParseExact(attributeCode, "d/M/yyyy",
                                        Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, Value) Then

                                    featureDataRow(attributeTag) = Value
                                ElseIf attributeDataType.ToUpper = "Boolean".ToUpper AndAlso (attributeCode = "1" OrElse attributeCode = "0") Then
                                    featureDataRow(attributeTag) = attributeCode = "1"
                                Else
                                    ' Other failed conversions, such as a date that still fails or
                                    ' "yes", are logged with the block's point, and the cell is left
                                    ' unset.
                                    Dim errorRow = errorTable.NewRow
                                    errorRow("AttributeTag") = attributeTag
                                    errorRow("AttributeDataType") = attributeDataType
                                    errorRow("AttributeValue") = attributeCode
                                    errorRow.Geometry = Me.GetGeometry(blockReference)

                                    errorTable.AddRow(errorRow)

                                End If

                            End If
                        End Try
                    Next
                    ' The row is added even when some cells could not be filled, so those cells
                    ' stay at their defaults.
                    featureTable.AddRow(featureDataRow)
                Next

                datatTables.Add(featureTable)

            Next


            ' The commit comes only after all tables are built, so an exception thrown earlier in
            ' the loop leaves it uncommitted.
            cursorTransaction.Commit()

        End Using

        Return datatTables

    End Function

#Region " Local "

    ''' <summary>
    ''' Largest allowed gap between the arc and each chord that replaces it, in drawing units. A
    ''' smaller value gives more vertices, up to ArcMaxVertices.
    ''' </summary>
    Public Property ArcApproximationTolerance As Double = 0.05

    ''' <summary>
    ''' Must be at least 2, or the step division below divides by zero. An arc needing more steps
    ''' than this is drawn with this many vertices.
    ''' </summary>
    Public Property ArcMaxVertices As Int32 = 100
    ''' <summary>
    ''' Gets approximated curve lines.
    ''' </summary>
    Private Function GetApproximatedCurveCoordinates(ByVal curve As CircularArc3d) As Coordinate()
        ' Used for bulge segments of lightweight polylines. It rebuilds the segment as a temporary
        ' arc, which belongs to no database, so the angle-based approximation below can be reused.
        Dim center As Coordinate = GetCoordinate(curve.Center)
        Dim startPoint As Coordinate = GetCoordinate(curve.StartPoint)
        Dim endPoint As Coordinate = GetCoordinate(curve.EndPoint)
        Dim startAngle As Angle = Angle.TranslateToAutocad(New Angle(center, startPoint))
        Dim endAngle As Angle = Angle.TranslateToAutocad(New Angle(center, endPoint))
        Dim arc As ArcEntity
        Dim coordinates As Coordinate()

        ' With a +Z normal the arc runs counterclockwise from the segment start. For any other
        ' normal it is built from end to start, and the points are reversed, so they still run
        ' from the segment's start to its end.
        If curve.Normal = Vector3d.ZAxis Then
            arc = New ArcEntity(curve.Center, curve.Radius, startAngle.RadValue, endAngle.RadValue)
            coordinates = GetApproximatedCurveCoordinates(arc)
        Else
            arc = New ArcEntity(curve.Center, curve.Radius, endAngle.RadValue, startAngle.RadValue)
            coordinates = GetApproximatedCurveCoordinates(arc).Reverse().ToArray()
        End If

        arc.Dispose()
        ' The final point is dropped because the polyline's next vertex supplies it.
        Return coordinates.Take(coordinates.Count - 1).ToArray()
    End Function

    ''' <summary>
    ''' Samples the arc at evenly spaced angles from the start angle to the end angle. Both ends are
    ''' included.
    ''' </summary>
    Private Function GetApproximatedCurveCoordinates(ByVal arc As ArcEntity) As Coordinate()
        Dim r As Double = arc.Radius
        Dim tol As Double = ArcApproximationTolerance
        ' If the tolerance reaches the radius, the acos argument would not be positive. Halving
        ' the radius instead gives p = 2·acos(0.5), about 2.09 radians.
        If r - tol <= 0 Then
            tol = r / 2
        End If
        ' p is the angle whose chord strays from the arc by exactly tol. For example, r = 1 and
        ' tol = 0.05 give 2·acos(0.95) ≈ 0.635. A tolerance of 0 gives p = 0, an infinite ratio,
        ' and so ArcMaxVertices points.
        Dim p As Double = 2 * System.Math.Acos((r - tol) / r)
        Dim startAngle As Double = arc.StartAngle
        If p < 0 Then
            p += 2 * Math.PI
        End If
        ' An end angle not greater than the start angle wraps by a full turn. For example, start
        ' 5.5 and end 0.5 sweep from 5.5 to 6.78, and equal angles give a full circle.
        Dim endAngle As Double = If(
        arc.EndAngle > arc.StartAngle,
        arc.EndAngle,
        arc.EndAngle + 2 * Math.PI)
        Dim coords As New List(Of Coordinate)
        ' Example: a sweep of π/2 with p = 0.635 gives a ratio of 2.47, so num = Ceiling(2.47) + 1
        ' = 4. A ratio just under ArcMaxVertices gives a count of ArcMaxVertices + 1.
        Dim num As Integer = If(
            ((endAngle - arc.StartAngle) / p > ArcMaxVertices),
            ArcMaxVertices,
            CInt(Math.Ceiling((endAngle - arc.StartAngle) / p) + 1))
        ' The step is recomputed so that num points divide the sweep exactly. For example, a sweep
        ' of π/2 with num = 4 gives steps of π/6, and the last point lands on the end angle.
        p = (endAngle - arc.StartAngle) / (num - 1)
        For i As Integer = 0 To num - 1
            ' These coordinates are 2D, with no Z, and are not rounded by the precision model,
            ' unlike the coordinates from GetCoordinate.
            coords.Add(New Coordinate(arc.Center.X + r * Math.Cos(startAngle + p * i),
                                       arc.Center.Y + r * Math.Sin(startAngle + p * i)))
        Next i
        Return coords.ToArray()
    End Function

#End Region

End Class
