' Inserts labelled point symbols as block references into the active AutoCAD drawing. Construction
' finds the symbol definition by name or builds a new one (a circle plus one attribute definition)
' and keeps its ObjectId, which TrySetBlock can swap for another definition carrying a visible
' attribute with the wanted tag. AppendLabelsInModel resolves model space and hands off to
' AppendLabelsInBlock, which adds one scaled reference per distinct coordinate and fills its
' attribute references. Each public method opens and commits its own transaction on
' Active.Database.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Sydevex.Maps.PointNames
Imports VB = Microsoft.VisualBasic

Public Class Labeler
    Sub New()
        ' Field initializers run before this body, so the definition is looked up or created under
        ' the default name and tag.
        _blockid = GetBlockDefinition()
    End Sub

    Sub New(blockcirleradious As Double)
        ' The radius is assigned before GetBlockDefinition because it is read only when a new
        ' definition is built; if the named block already exists, the radius has no effect.
        _DefaultBlockCircleRadius = blockcirleradious
        _blockid = GetBlockDefinition()
    End Sub

    Private Const ATTRIBUTE_HEIGHT As Double = 1.3
    Private _blockid As ObjectId
    Private _blockname As String = "APAL_POINT"
    ''' <summary>
    ''' Divided by 1000 to get the insertion scale, so 1000 gives 1 and 2000 gives 2.
    ''' </summary>
    Private _scaledenominator As Double = 1000
    ''' <summary>
    ''' Tag of the attribute that receives the label text; TrySetBlock can replace it.
    ''' </summary>
    Private _attributetag As String = "POINT_NAME"
    Private _DefaultBlockCircleRadius As Double = 0.5

    Public ReadOnly Property AttributeTag As String
        Get
            Return _attributetag
        End Get
    End Property


    Public Property ScaleDenominator As Double
        Get
            Return _scaledenominator
        End Get
        Set(value As Double)
            ' Only zero is rejected; negative values are stored and later give a negative scale.
            If (value = 0) Then
                Throw New DivideByZeroException("ScaleDenominator must be different than zero")
            End If
            _scaledenominator = value
        End Set
    End Property

    Public Property BlockName As String
        Get
            Return _blockname
        End Get
        Private Set(value As String)
            _blockname = value
        End Set
    End Property
    Public ReadOnly Property Block As ObjectId
        Get
            Return _blockid
        End Get

    End Property

    Public ReadOnly Property DefaultBlockCircleRadius As Double
        Get
            Return _DefaultBlockCircleRadius
        End Get
    End Property

    ''' <summary>
    ''' If the name is absent, it returns False and leaves the current block, name and tag
    ''' unchanged. If found, the lookup transaction is committed before the ObjectId overload starts
    ''' its own.
    ''' </summary>
    Function TrySetBlock(blockname As String, Optional attributetag As String = "") As Boolean
        Using trans As Transaction = Active.Database.TransactionManager.StartTransaction()
            Dim ms As BlockTable = CType(Active.Database.BlockTableId.GetObject(OpenMode.ForRead), BlockTable)
            If ms.Has(blockname) Then
                Dim foundid As ObjectId = ms(blockname)
                trans.Commit()
                Return TrySetBlock(foundid, attributetag)
            Else
                trans.Commit()
                Return False
            End If

        End Using
    End Function

    ''' <summary>
    ''' Succeeds only for a BlockTableRecord holding a visible attribute definition whose tag equals
    ''' attributetag, or the current AttributeTag when attributetag is empty. On failure no field
    ''' changes.
    ''' </summary>
    Public Function TrySetBlock(objectid As ObjectId, Optional attributetag As String = "") As Boolean
        Dim database As Database = Active.Database
        Dim issucceeded As Boolean = False
        Using trans As Transaction = Active.Database.TransactionManager.StartTransaction()
            Dim obj = objectid.GetObject(OpenMode.ForRead)
            If (TypeOf obj Is BlockTableRecord) Then
                Dim instance = CType(obj, BlockTableRecord)
                If (instance.HasAttributeDefinitions) Then
                    ' The first matching attribute definition ends the search; other definitions
                    ' are not examined.
                    For Each subentry As ObjectId In instance
                        If (subentry.ObjectClass = Autodesk.AutoCAD.Runtime.RXObject.GetClass(GetType(AttributeDefinition))) Then
                            Dim attributedefinition As AttributeDefinition = CType(subentry.GetObject(OpenMode.ForRead), AttributeDefinition)
                            If (String.IsNullOrEmpty(attributetag) AndAlso attributedefinition.Tag = Me.AttributeTag AndAlso attributedefinition.Visible) Then
                                issucceeded = True
                                Me.BlockName = instance.Name
                                Exit For
                            ElseIf (Not (String.IsNullOrEmpty(attributetag)) AndAlso attributedefinition.Tag = attributetag AndAlso attributedefinition.Visible) Then
                                issucceeded = True
                                Me.BlockName = instance.Name
                                ' The tag is replaced only when one was passed explicitly, so
                                ' later labels go to that attribute.
                                _attributetag = attributetag
                                Exit For
                            End If
                        End If
                    Next
                Else
                    issucceeded = False
                End If
            Else
                issucceeded = False

            End If
            trans.Commit()
        End Using
        ' The stored id changes only after the check passes, so a failed call keeps the previous
        ' block usable.
        If (issucceeded) Then
            _blockid = objectid
        End If
        Return issucceeded
    End Function

    Public Sub AppendLabelsInBlock(coords As IEnumerable(Of CoordinateWithLabel), containingblockid As ObjectId)
        ' The object class is checked before opening, so an id of any other type fails without
        ' starting a transaction.
        If (containingblockid.ObjectClass <> Autodesk.AutoCAD.Runtime.RXObject.GetClass(GetType(BlockTableRecord))) Then
            Throw New InvalidCastException("provided ObjectId should reference BlockTableRecord")
        End If
        Using trans As Transaction = Active.Database.TransactionManager.StartTransaction()
            Dim blockdefiniotionId = _blockid
            Dim blockown As BlockTableRecord = CType(containingblockid.GetObject(OpenMode.ForWrite), BlockTableRecord)
            ' Duplicates, as judged by CoordinateWithLabel equality, produce one reference only.
            Dim input = coords.Distinct().ToList()
            Dim defaultscalefactor As Double = Me.ScaleDenominator / 1000
            For Each p As CoordinateWithLabel In input
                ' Each point is placed at Z = 0 with a uniform scale on all three axes.
                Dim blockrefpnt As BlockReference = New BlockReference(New Autodesk.AutoCAD.Geometry.Point3d(p.X, p.Y, 0), blockdefiniotionId) With {
                    .ScaleFactors = New Autodesk.AutoCAD.Geometry.Scale3d(defaultscalefactor)
                }
                blockown.AppendEntity(blockrefpnt)
                ' The reference becomes part of the database before attribute references are
                ' appended to it.
                trans.AddNewlyCreatedDBObject(blockrefpnt, True)
                blockrefpnt.Layer = p.Layer 'the layer of blockreference(point) same as attribute Autodesk.AutoCAD.DatabaseServices.AttributeReference.Layer might be ZERO

                ' Each attribute definition in the block yields one attribute reference placed
                ' through the reference's BlockTransform. Only the one whose tag equals
                ' AttributeTag gets the label text and label-centre alignment point; all of them
                ' get the point's height, layer and text style.
                For Each subentry As ObjectId In CType(blockdefiniotionId.GetObject(OpenMode.ForRead), BlockTableRecord)
                    If (subentry.ObjectClass.Name = "AcDbAttributeDefinition") Then
                        Dim attributedefinition As AttributeDefinition = CType(subentry.GetObject(OpenMode.ForRead), AttributeDefinition)
                        Dim attributereference As New AttributeReference
                        attributereference.SetAttributeFromBlock(attributedefinition, blockrefpnt.BlockTransform)
                        If (attributereference.Tag = AttributeTag) Then
                            attributereference.AlignmentPoint = New Autodesk.AutoCAD.Geometry.Point3d(p.LabelCenter.X, p.LabelCenter.Y, 0)
                            attributereference.TextString = p.Label
                        End If
                        attributereference.Height = p.Height
                        attributereference.Layer = p.Layer
                        attributereference.TextStyleId = Active.GetOrCreateTextStyle(p.TextStyle, Nothing)
                        ' A null Collides counts as no collision, so the label stays visible; True
                        ' hides it.
                        attributereference.Visible = Not p.Collides.GetValueOrDefault()
                        blockrefpnt.AttributeCollection.AppendAttribute(attributereference)
                        trans.AddNewlyCreatedDBObject(attributereference, True)
                    End If
                Next
            Next
            trans.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Opens the block table only to get the model space id; the real work runs in
    ''' AppendLabelsInBlock's own transaction.
    ''' </summary>
    Public Sub AppendLabelsInModel(coords As IEnumerable(Of CoordinateWithLabel))
        Using trans As Transaction = Active.Database.TransactionManager.StartTransaction()
            Dim ms As BlockTable = CType(Active.Database.BlockTableId.GetObject(OpenMode.ForRead), BlockTable)
            AppendLabelsInBlock(coords, ms(BlockTableRecord.ModelSpace))
            trans.Commit()
        End Using
    End Sub


    ''' <summary>
    ''' An existing block with BlockName is returned as is, whatever it contains. Otherwise a
    ''' definition is created with its origin at 0,0,0.
    ''' </summary>
    Private Function GetBlockDefinition() As ObjectId
        Dim database As Database = Active.Database
        Using trans As Transaction = Active.Database.TransactionManager.StartTransaction()
            Dim blocktable As BlockTable = CType(trans.GetObject(database.BlockTableId, OpenMode.ForRead), BlockTable)
            If (blocktable.Has(BlockName)) Then
                trans.Commit()
                Return blocktable(BlockName)
            Else

                Dim definition As New BlockTableRecord With {.Name = BlockName, .Origin = New Autodesk.AutoCAD.Geometry.Point3d(0, 0, 0)}
                ' The block table was opened for read; it must be upgraded before the new record
                ' can be added.
                blocktable.UpgradeOpen()
                blocktable.Add(definition)
                trans.AddNewlyCreatedDBObject(definition, True)

                Dim attributedefinitions As New DBObjectCollection
                Dim circle As New Circle With {.Center = New Autodesk.AutoCAD.Geometry.Point3d(0, 0, 0), .Radius = Me.DefaultBlockCircleRadius}
                attributedefinitions.Add(circle) 'order is important
                ' Text height is 1.3 and the position is 1.3 units along X from the origin,
                ' middle-center justified.
                Dim namedefinition As New AttributeDefinition With {.Tag = Me.AttributeTag, .Height = ATTRIBUTE_HEIGHT, .Position = New Autodesk.AutoCAD.Geometry.Point3d(ATTRIBUTE_HEIGHT, 0, 0), .Justify = AttachmentPoint.MiddleCenter}
                attributedefinitions.Add(namedefinition) 'order is important

                For Each dfntion As Autodesk.AutoCAD.DatabaseServices.Entity In attributedefinitions
                    definition.AppendEntity(dfntion)
                    trans.AddNewlyCreatedDBObject(dfntion, True)
                Next
                trans.Commit()
                ' The id is valid because the record was added to the block table within this
                ' committed transaction.
                Return definition.ObjectId
            End If

        End Using
    End Function
End Class
