' Gives the rest of the program one place to reach the active AutoCAD drawing and its editor, and
' wraps common drawing edits: creating layers and text styles, erasing entities, appending new
' entities, copying display properties, zooming, and drawing a section profile. Each editing
' helper opens and commits its own transaction, and every helper that touches entities also locks
' the active document first, so they can be called from outside a command context. The zoom
' helpers build a world-to-view transform from the current view's direction, target and twist, and
' compare or fit extents in that view space. AppendAsProfile shifts profile points, converts them
' to polylines through GeomToDwg, and then draws axes and labels through AppendEntity, one
' transaction per entity.
Imports System
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Sydevex.Maps.Extensions
Imports Sydevex.Maps.Extensions.GeneralExtensions
Imports Autodesk.AutoCAD.GraphicsInterface


Public Module Active

    ''' <summary>
    ''' The Editor property and every lock-taking helper below go through this, so they act on
    ''' whichever drawing is active at the moment of the call.
    ''' </summary>
    Public ReadOnly Property Document() As Document
        Get
            Return Application.DocumentManager.MdiActiveDocument
        End Get
    End Property

    ''' <summary>
    ''' This is the working database rather than Document.Database; the layer, text style and entity
    ''' helpers use it, while ZoomExtents reads the editor document's database instead.
    ''' </summary>
    Public ReadOnly Property Database() As Database
        Get
            Return HostApplicationServices.WorkingDatabase
        End Get
    End Property

    Public ReadOnly Property Editor() As Editor
        Get
            Return Document.Editor
        End Get
    End Property

    Public ReadOnly Property AcadApplication As Object
        Get
            Return Application.AcadApplication
        End Get
    End Property

    Public Sub WriteMessage(ByVal message As String)
        Editor.WriteMessage(message)
    End Sub
    ''' <summary>
    ''' The message is a composite format string, so placeholders such as {0} are filled from the
    ''' parameter array.
    ''' </summary>
    Public Sub WriteMessage(ByVal message As String, ByVal ParamArray parameter As Object())
        Editor.WriteMessage(message, parameter)
    End Sub

    ''' <summary>
    ''' Does nothing to a layer that already exists, so its colour and lineweight stay as they were;
    ''' unlike the entity helpers, this method takes no document lock.
    ''' </summary>
    Public Sub CreateLayer(ByVal layerName As String, Optional ByVal color As Autodesk.AutoCAD.Colors.Color = Nothing, Optional ByVal lineWeight As LineWeight = -3)

        Using docTrans As Transaction = Active.Database.TransactionManager.StartTransaction
            Dim LayerTable As LayerTable = docTrans.GetObject(Active.Database.LayerTableId, OpenMode.ForRead)
            If Not LayerTable.Has(layerName) Then
                Dim layer As New LayerTableRecord
                layer.Name = layerName

                ' Color is a reference type, so Nothing means no colour was passed, and the layer
                ' falls back to ACI colour 7.
                If color Is Nothing Then
                    layer.Color = Autodesk.AutoCAD.Colors.Color.FromColorIndex(ColorMethod.ByAci, 7)
                Else
                    layer.Color = color
                End If
                layer.LineWeight = lineWeight
                layer.IsFrozen = False
                ' The table is opened for read and only upgraded to write when a record must
                ' actually be added.
                LayerTable.UpgradeOpen()
                LayerTable.Add(layer)
                ' Registers the new record with the transaction so the commit keeps it and the
                ' transaction owns its disposal.
                docTrans.AddNewlyCreatedDBObject(layer, True)

            End If
            docTrans.Commit()
        End Using
    End Sub
    ''' <summary>
    ''' Returns the id of the named text style and creates it when it is missing; for an existing
    ''' style the font argument is ignored. TextStyleTableId.GetObject resolves through the top
    ''' transaction, which here is docTrans.
    ''' </summary>
    Public Function GetOrCreateTextStyle(ByVal name As String, Optional ByVal font As FontDescriptor? = Nothing) As ObjectId
        Using docTrans As Transaction = Active.Database.TransactionManager.StartTransaction()

            Dim textStyleTable As TextStyleTable = Active.Database.TextStyleTableId.GetObject(OpenMode.ForRead)

            If Not font.HasValue Then
                ' The default font is Arial, neither bold nor italic, with character set and
                ' pitch/family both 0.
                font = New FontDescriptor("ARIAL", False, False, 0, 0)
            End If

            Dim returnValue As ObjectId

            If textStyleTable.Has(name) Then
                returnValue = textStyleTable.Item(name)
            Else

                textStyleTable.UpgradeOpen()
                Dim textStyle As TextStyleTableRecord = New TextStyleTableRecord() With {.Name = name, .Font = font.Value}
                textStyleTable.Add(textStyle)

                docTrans.AddNewlyCreatedDBObject(textStyle, True)

                returnValue = textStyle.Id
            End If

            docTrans.Commit()
            ' Returning inside the Using block is fine: the commit has already run, and the
            ' ObjectId stays valid after the transaction is disposed.
            Return returnValue
        End Using
    End Function

    ''' <summary>
    ''' Erases every model space entity on the named layer. If that layer is locked and
    ''' forceOnLockedLayer is False, it erases nothing and returns False. With force on, the layer
    ''' is unlocked, cleared and locked again in the same transaction. Entities in paper space
    ''' layouts or block definitions are not touched.
    ''' </summary>
    Public Function ClearLayer(ByVal layer As String, ByVal forceOnLockedLayer As Boolean) As Boolean
        Dim successfull = True
        Using lockDoc = Active.Document.LockDocument()
            Using trans As Transaction = Active.Database.TransactionManager.StartTransaction()

                Dim bt As BlockTable = trans.GetObject(Active.Database.BlockTableId, OpenMode.ForRead)

                Dim btr As BlockTableRecord = trans.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite, False)

                Dim lt As LayerTableRecord
                Dim lockedLayerWasFound As Boolean = False
                ' The scan stops at the matching locked layer, so after the loop lt is that layer
                ' whenever lockedLayerWasFound is True. A missing or unlocked layer leaves
                ' successfull at True.
                For Each ltId As ObjectId In DirectCast(Active.Database.LayerTableId.GetObject(OpenMode.ForRead), LayerTable)


                    lt = DirectCast(ltId.GetObject(OpenMode.ForRead), LayerTableRecord)

                    'Check if layer exists and is locked.
                    If lt.Name = layer AndAlso lt.IsLocked Then
                        'Layer was found and it is locked.
                        'If FORCE option is On the We need to unlock the layer, else we cannot delete entities.
                        If forceOnLockedLayer Then
                            'Unlock layer
                            lt.UpgradeOpen()
                            ' Entities on a locked layer cannot be erased, so the lock is cleared
                            ' before the erase loop.
                            lt.IsLocked = False
                            'Update Layer State
                            lockedLayerWasFound = True
                            Exit For
                        Else
                            successfull = False
                            Exit For
                        End If
                    End If
                Next


                If successfull Then

                    For Each btrId As ObjectId In btr

                        ' Every object is opened read-only and only upgraded when its layer
                        ' matches, so entities on other layers are never opened for write.
                        Dim dbobj As Entity = DirectCast(btrId.GetObject(OpenMode.ForRead), Entity)
                        If dbobj.Layer = layer Then
                            dbobj.UpgradeOpen()
                            ' Erase(True) only marks the entity as erased; the commit below makes
                            ' it final.
                            dbobj.Erase(True)
                        End If
                    Next

                    If lockedLayerWasFound Then
                        ' Relocking in the same transaction means that after the commit the layer
                        ' is locked again with its entities gone; lt is still open for write from
                        ' the earlier UpgradeOpen.
                        lt.IsLocked = True
                    End If


                End If

                ' The transaction is committed on the refusal path too, but in that case nothing
                ' has been modified.
                trans.Commit()
            End Using
        End Using
        Return successfull
    End Function
    ''' <summary>
    ''' Uses the same locked-layer rule as ClearLayer for one entity: it returns False without
    ''' erasing when the entity's layer is locked and force is off. Otherwise it unlocks, erases and
    ''' relocks.
    ''' </summary>
    Public Function DeleteEntity(ByVal entityObjectId As ObjectId, ByVal forceOnLockedLayer As Boolean) As Boolean
        Dim successfull = True
        Using lockDoc = Active.Document.LockDocument()
            Using trans As Transaction = Active.Database.TransactionManager.StartTransaction()

                Dim bt As BlockTable = trans.GetObject(Active.Database.BlockTableId, OpenMode.ForRead)
                Dim btr As BlockTableRecord = trans.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite, False)
                Dim lt As LayerTableRecord
                Dim lockedLayerWasFound As Boolean = False


                ' Get proposed entity
                Dim ent As Entity = entityObjectId.GetObject(OpenMode.ForRead)

                ' Layers are matched against the entity's own layer name, read before any change
                ' is made.
                For Each ltId As ObjectId In DirectCast(Active.Database.LayerTableId.GetObject(OpenMode.ForRead), LayerTable)
                    lt = DirectCast(ltId.GetObject(OpenMode.ForRead), LayerTableRecord)
                    'Check if layer exists and is locked.
                    If lt.Name = ent.Layer AndAlso lt.IsLocked Then
                        'Layer was found and it is locked.
                        'If FORCE option is On the We need to unlock the layer, else we cannot delete entities.
                        If forceOnLockedLayer Then
                            'Unlock layer
                            lt.UpgradeOpen()
                            lt.IsLocked = False
                            'Update Layer State
                            lockedLayerWasFound = True
                            Exit For
                        Else
                            successfull = False
                            Exit For
                        End If
                    End If
                Next


                If successfull Then

                    ' The entity was opened read-only, so it has to be upgraded before Erase.
                    ent.UpgradeOpen()
                    ent.Erase(True)

                    If lockedLayerWasFound Then
                        lt.IsLocked = True
                    End If


                End If


                trans.Commit()
            End Using
        End Using
        Return successfull
    End Function
    ''' <summary>
    ''' The entity must be new and not yet in a database; each call commits its own transaction, so
    ''' a batch of calls leads to that many transactions.
    ''' </summary>
    Public Sub AppendEntity(ByVal entity As Entity)
        Using lockDoc = Active.Document.LockDocument()
            Using trans As Transaction = Active.Database.TransactionManager.StartTransaction()
                Dim bt As BlockTable = trans.GetObject(Active.Database.BlockTableId, OpenMode.ForRead)
                Dim btr As BlockTableRecord = trans.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite, False)

                btr.AppendEntity(entity)
                trans.AddNewlyCreatedDBObject(entity, True)


                trans.Commit()
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Appends all entities in one transaction. An empty layerName leaves each entity's layer as it
    ''' is, and any other value overwrites the layer on every entity.
    ''' </summary>
    Public Sub AppendEntities(ByVal entities As IEnumerable(Of Entity), Optional ByVal layerName As String = "")
        Using lockDoc = Active.Document.LockDocument()
            Using trans As Transaction = Active.Database.TransactionManager.StartTransaction()
                Dim bt As BlockTable = trans.GetObject(Active.Database.BlockTableId, OpenMode.ForRead)
                Dim btr As BlockTableRecord = trans.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForWrite, False)

                For Each entity In entities
                    If layerName <> "" Then entity.Layer = layerName
                    btr.AppendEntity(entity)
                    trans.AddNewlyCreatedDBObject(entity, True)
                Next

                trans.Commit()
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Layer names are returned in layer table order; the transaction is only used for reading and
    ''' is disposed without a commit.
    ''' </summary>
    Public Function ListofAllLayers() As List(Of String)
        Dim returnValue As List(Of String) = New List(Of String)
        Using currentTrans As Transaction = Active.Database.TransactionManager.StartTransaction

            Dim layerTable As LayerTable = currentTrans.GetObject(Active.Database.LayerTableId, OpenMode.ForRead, False)

            For Each layerId In layerTable
                Dim layer As LayerTableRecord = currentTrans.GetObject(layerId, OpenMode.ForRead)
                If layerId.IsValid Then
                    returnValue.Add(layer.Name)
                End If

            Next

        End Using
        Return returnValue
    End Function

    ''' <summary>
    ''' Only layer, colour, linetype and linetype scale are copied; newEnt must be writable, for
    ''' example not yet appended or open for write.
    ''' </summary>
    Public Sub MatchProperties(ByVal sourceEnt As Entity, ByVal newEnt As Entity)
        newEnt.Layer = sourceEnt.Layer
        newEnt.Color = sourceEnt.Color
        newEnt.Linetype = sourceEnt.Linetype
        newEnt.LinetypeScale = sourceEnt.LinetypeScale
    End Sub

    ''' <summary>
    ''' Converts the world extents into the view's eye coordinates by projecting onto the view
    ''' plane, moving the target to the origin and applying the twist. The view is then sized and
    ''' centred on the transformed box. Extents3d is a structure passed ByVal, so the caller's value
    ''' is unchanged. For a plan view with its target at the origin and no twist, extents
    ''' (0,0)-(100,50) give width 100, height 50 and centre (50,25).
    ''' </summary>
    Public Sub Zoom(ByVal ext As Extents3d)
        Using view As Autodesk.AutoCAD.DatabaseServices.ViewTableRecord = Editor.GetCurrentView()
            Dim viewMatrix As New Matrix3d
            Dim matTemp As Matrix3d
            viewMatrix = Matrix3d.WorldToPlane(view.ViewDirection)
            matTemp = Matrix3d.Displacement(Point3d.Origin - view.Target)
            viewMatrix = viewMatrix * matTemp
            matTemp = Matrix3d.Rotation(view.ViewTwist, view.ViewDirection, view.Target)
            viewMatrix = viewMatrix * matTemp
            ext.TransformBy(viewMatrix)
            view.Width = (ext.MaxPoint.X - ext.MinPoint.X)
            view.Height = (ext.MaxPoint.Y - ext.MinPoint.Y)
            view.CenterPoint = New Point2d(((ext.MaxPoint.X + ext.MinPoint.X) / 2.0), ((ext.MaxPoint.Y + ext.MinPoint.Y) / 2.0))
            Editor.SetCurrentView(view)
        End Using
    End Sub

    Public Sub ZoomExtents()
        Dim db As Database = Editor.Document.Database
        ' UpdateExt recomputes the stored extents so that recently added or erased entities are
        ' taken into account.
        db.UpdateExt(False)
        Dim ext As Extents3d
        ' CVPORT 1 is the paper space viewport, so the paper space extents are used there, and
        ' model space extents everywhere else.
        If DirectCast(Application.GetSystemVariable("cvport"), Short) = 1 Then
            ext = New Extents3d(db.Pextmin, db.Pextmax)
        Else
            ext = New Extents3d(db.Extmin, db.Extmax)
        End If
        Zoom(ext)
    End Sub

    ''' <summary>
    ''' The points are used directly as view coordinates, with no world-to-eye transform. Height and
    ''' width are signed differences, so p1 should be the lower-left corner. For p1 (0,0) and p2
    ''' (200,100) the result is centre (100,50), width 200 and height 100.
    ''' </summary>
    Public Sub ZoomWindow(ByVal p1 As Point3d, ByVal p2 As Point3d)
        Using trans = HostApplicationServices.WorkingDatabase.TransactionManager.StartTransaction()
            Dim view As New ViewTableRecord()
            view.CenterPoint = New Point2d((p1.X + p2.X) / 2.0, (p1.Y + p2.Y) / 2.0)
            Dim high As Double = p2.Y - p1.Y
            Dim wid As Double = p2.X - p1.X
            view.Height = high
            view.Width = wid
            Application.DocumentManager.MdiActiveDocument.Editor.SetCurrentView(view)
            trans.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Changes the view only when the extents, once in eye coordinates, are not fully inside the
    ''' current view rectangle; only X and Y are compared. The view is then recentred on the
    ''' extents, and each dimension grows to at least the extent's size but never shrinks. For a
    ''' view with centre (0,0), width 100 and height 50, extents (40,0)-(80,10) fail the test
    ''' because 80 is greater than 50; the new view gets centre (60,5), width 100 and height 50.
    ''' </summary>
    Public Sub ZoomIfNotInView(ByVal ext As Extents3d)
        Dim ed = Application.DocumentManager.MdiActiveDocument.Editor
        Using view As ViewTableRecord = ed.GetCurrentView()
            Dim mat = WorldToEye(view)

            ext.TransformBy(mat)
            Dim v1 = (New Point3d(view.CenterPoint.X - (view.Width / 2.0), view.CenterPoint.Y - (view.Height / 2.0), 0.0))
            Dim v2 = (New Point3d(view.CenterPoint.X + (view.Width / 2.0), view.CenterPoint.Y + (view.Height / 2.0), 0.0))
            Dim viewExtents = New Extents3d(v1, v2)
            Dim minPt = ext.MinPoint
            Dim maxPt = ext.MaxPoint
            If Not (viewExtents.MinPoint.X <= minPt.X And viewExtents.MinPoint.Y <= minPt.Y And viewExtents.MaxPoint.X >= maxPt.X And viewExtents.MaxPoint.Y >= maxPt.Y) Then
                view.CenterPoint = (New Point2d(((minPt.X + maxPt.X) / 2.0), ((minPt.Y + maxPt.Y) / 2.0)))
                view.Height = Math.Max(maxPt.Y - minPt.Y, view.Height)
                view.Width = Math.Max(maxPt.X - minPt.X, view.Width)
            End If
            ' SetCurrentView runs on both branches; when the extents already fit, the current view
            ' is simply applied again.
            ed.SetCurrentView(view)
        End Using
    End Sub

    ''' <summary>
    ''' A Nothing envelope is ignored; otherwise its X/Y bounds become flat extents at z 0.
    ''' </summary>
    Public Sub ZoomIfNotInView(ByVal env As NetTopologySuite.Geometries.Envelope)
        If env IsNot Nothing Then
            Dim v1 = New Point3d(env.MinX, env.MinY, 0.0)
            Dim v2 = New Point3d(env.MaxX, env.MaxY, 0.0)
            Dim ext = New Extents3d(v1, v2)
            ZoomIfNotInView(ext)
        End If
    End Sub

    Public Function EyeToWorld(ByVal view As ViewTableRecord) As Matrix3d
        If view Is Nothing Then
            Throw New System.ArgumentNullException("view")
        End If
        ' The product is applied right to left: from plane coordinates of the view direction to
        ' world, then offset by the target, then rotated by minus the twist about the view
        ' direction at the target.
        Return Matrix3d.Rotation(-view.ViewTwist, view.ViewDirection, view.Target) * Matrix3d.Displacement(view.Target - Point3d.Origin) * Matrix3d.PlaneToWorld(view.ViewDirection)
    End Function
    Public Function WorldToEye(ByVal view As ViewTableRecord)
        If view Is Nothing Then
            Throw New System.ArgumentNullException("view")
        End If
        ' Taking the inverse of EyeToWorld keeps the two directions consistent with each other.
        Return EyeToWorld(view).Inverse()
    End Function

    ''' <summary>
    ''' Each line string from GetProfile is shifted by the insertion point and lowered by yoffset,
    ''' then drawn as a polyline. A horizontal axis of the section's length and a vertical axis up
    ''' to the highest shifted Y follow, plus two labels. For insertion (1000,500) and yoffset 100,
    ''' the point (10,120) becomes (1010,520).
    ''' </summary>
    Public Sub AppendAsProfile(ByVal section As ILineString, ByVal yoffset As Double, ByVal InsertionPoint As Point3d, Optional ByVal id As String = "")

        Dim geoConvert As New GeomToDwg
        ' lastY starts at 0, so when every shifted Y is negative, the vertical axis ends at Y 0.
        Dim lastY As Double = 0.0R

        For Each ls In section.GetProfile()

            For a = 0 To ls.NumPoints - 1
                Dim x = ls.Coordinates(a).X + InsertionPoint.X
                Dim y = ls.Coordinates(a).Y + InsertionPoint.Y - yoffset
                If y > lastY Then lastY = y
                ' The shifted coordinate is written back into the line string itself, so
                ' GetPolyline below sees the moved points.
                ls.Coordinates(a).CoordinateValue = New NetTopologySuite.Geometries.Coordinate(x, y)
            Next

            AppendEntity(geoConvert.GetPolyline(ls))
        Next

        ' The horizontal axis starts at the insertion point and runs along X for section.Length.
        AppendEntity(New Line(InsertionPoint, New Point3d(InsertionPoint.X + section.Length, InsertionPoint.Y, 0.0R)))
        AppendEntity(New Line(InsertionPoint, New Point3d(InsertionPoint.X, lastY, 0.0R)))

        AppendEntity(New DBText() With {.Position = InsertionPoint, .TextString = id.ToString, .Height = 10})
        ' The second label is placed at the section's first coordinate rather than on the profile,
        ' so the id appears both beside the profile and at the section's start point.
        AppendEntity(New DBText() With {.Position = New Point3d(section.Coordinates(0).X, section.Coordinates(0).Y, 0.0R), .TextString = id.ToString, .Height = 10})

    End Sub



End Module
