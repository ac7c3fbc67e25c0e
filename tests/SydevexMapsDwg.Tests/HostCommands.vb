Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Sydevex.Maps.PointNames

''' <summary>
''' Two commands to try 003 by hand in the CAD host (stubs/AutoCAD/Host):
''' mono AcadHost.exe SydevexMapsDwg.Tests.dll, then type LABELPOINTS or TOWKT.
''' </summary>
Public Class HostCommands

    ''' <summary>Points and names typed one after the other; an empty point ends the list.</summary>
    <CommandMethod("LABELPOINTS")>
    Public Sub LabelPoints()
        Dim labels As New List(Of CoordinateWithLabel)
        Do
            Dim point = Active.Editor.GetPoint(New PromptPointOptions(vbLf & "Point: ") With {.AllowNone = True})
            If point.Status <> PromptStatus.OK Then Exit Do
            Dim name = Active.Editor.GetString(vbLf & "Name: ")
            If name.Status <> PromptStatus.OK Then Return
            labels.Add(New CoordinateWithLabel(point.Value.X, point.Value.Y, name.StringResult))
        Loop
        Call New Labeler().AppendLabelsInModel(labels)
    End Sub

    ''' <summary>Writes the selected entities as NTS geometries.</summary>
    <CommandMethod("TOWKT")>
    Public Sub ToWkt()
        Dim selection = Active.Editor.GetSelection()
        If selection.Status <> PromptStatus.OK Then Return
        Dim converter As New DwgToGeom
        Using tr = Active.Database.TransactionManager.StartTransaction()
            For Each id In selection.Value.GetObjectIds()
                Active.WriteMessage(vbLf & "{0}", converter.GetGeometry(tr.GetObject(id, OpenMode.ForRead)).AsText())
            Next
            tr.Commit()
        End Using
    End Sub

End Class
