Imports Autodesk.AutoCAD.ApplicationServices

' The drawing is process-wide (the CAD's active document), so tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test starts on a new empty drawing and reads objects back through a transaction.
''' </summary>
Friend Module Drawing

    Friend Sub NewDrawing()
        Application.DocumentManager.Add("")
    End Sub

    Friend Function Read(id As ObjectId) As DBObject
        Using tr = Active.Database.TransactionManager.StartTransaction()
            Return tr.GetObject(id, OpenMode.ForRead, True)
        End Using
    End Function

    Friend Function ModelSpace() As List(Of Entity)
        Using tr = Active.Database.TransactionManager.StartTransaction()
            Dim bt As BlockTable = tr.GetObject(Active.Database.BlockTableId, OpenMode.ForRead)
            Dim ms As BlockTableRecord = tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead)
            Return ms.Cast(Of ObjectId).Select(Function(i) CType(tr.GetObject(i, OpenMode.ForRead), Entity)).ToList()
        End Using
    End Function

    ''' <summary>Appends through 003's own Active.AppendEntity and returns the entity's id.</summary>
    Friend Function Add(e As Entity) As ObjectId
        Active.AppendEntity(e)
        Return e.ObjectId
    End Function

    Friend Function Lw(closed As Boolean, ParamArray xyb As Double()) As Polyline
        Dim pl As New Polyline()
        For i = 0 To xyb.Length \ 3 - 1
            pl.AddVertexAt(i, New Point2d(xyb(3 * i), xyb(3 * i + 1)), xyb(3 * i + 2), 0, 0)
        Next
        pl.Closed = closed
        Return pl
    End Function

    Friend Function XY(c As Coordinate) As String
        Return String.Format(Globalization.CultureInfo.InvariantCulture, "{0:0.###},{1:0.###}", c.X, c.Y)
    End Function

    Friend Function XYs(g As Geometry) As String
        Return String.Join(" ", g.Coordinates.Select(Function(c) XY(c)))
    End Function

End Module
