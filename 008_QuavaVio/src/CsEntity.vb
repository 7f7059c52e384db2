' Base class for the drawable entities of a document. It keeps the shared attributes (layer,
' color, line style, thickness, fill and data object) and a set of WPF DrawingVisuals, and leaves
' geometry, hit testing, persistence and transforms to subclasses. Selecting an entity that
' belongs to a document moves its fill and data visuals from EntityVisual onto SelectionVisual,
' hooks SelectionVisual and GripVisual into the document's selection visuals, and empties
' MainVisual; deselecting moves them back. Bounds reads whichever visual currently holds the
' drawing, so its result depends on the selection state, and SelectionBounds pads it by a
' scale-dependent margin. The LineThickness, Fill and DataObject setters pass changes on to hatch
' fills, symbol reference children, plant sizes and layers.
Imports System.Windows
Imports System.Windows.Media

Public MustInherit Class CsEntity
#Region "Fields"

    Private pdoc As CsDocument
    Private pParent As Object
    Private pHandle As String
    Private pGroupHandle As String
    Private pLayer As String = ""
    Private pColor As New CsColor
    Private pLineStyle As CsLineStyle = CsLineStyle.Inherited
    Private pLineThickness As New CsLineThickness
    Private pSel As Boolean
    Private pElevation As Double
    Private pFill As New CsFill
    Private pSheetNumber As Integer
    Private pDataObject As CsDataObject = Nothing
    ''' <summary>
    ''' EntityVisual is the unselected container: FillVisual sits at its index 0 and any data
    ''' visuals follow it. Selected moves those children to SelectionVisual and back, and empties
    ''' MainVisual's own drawing. GripVisual only joins the document's grip visual while the entity
    ''' is selected.
    ''' </summary>
    Private edv As New DrawingVisual
    Private mdv As New DrawingVisual
    Private fdv As New DrawingVisual
    Private sdv As New DrawingVisual
    Private gdv As New DrawingVisual
    Private pPath As New PathGeometry
    Friend flattenedPath As PathGeometry
    ''' <summary>
    ''' Cache for FlattenedPathPoints; Nothing means it has not been computed yet.
    ''' </summary>
    Private pFlattenedPathPoints As PointCollection

    Friend overrideScale As Boolean
    Friend overridedScale As Double
    Friend isLegendEntity As Boolean
    Friend isFirstPlantEntity As Boolean

    Public ParentBlock As WW.Cad.Model.Tables.DxfBlock

    Friend newImport As Boolean
#End Region

    Public Sub New()
        ' The fill created with the field gets a back-reference to this entity. A fill assigned
        ' later through the Fill property does not get one here.
        pFill.ParentEntity = Me
    End Sub

#Region "Properties"

    Public ReadOnly Property EntityVisual() As DrawingVisual
        Get
            Return edv
        End Get
    End Property

    Public ReadOnly Property MainVisual() As DrawingVisual
        Get
            Return mdv
        End Get
    End Property

    Public ReadOnly Property FillVisual() As DrawingVisual
        Get
            Return fdv
        End Get
    End Property

    Public ReadOnly Property SelectionVisual() As DrawingVisual
        Get
            Return sdv
        End Get
    End Property

    Public ReadOnly Property GripVisual() As DrawingVisual
        Get
            Return gdv
        End Get
    End Property

    Public Property Path() As PathGeometry
        Get
            Return pPath
        End Get
        Set(value As PathGeometry)
            pPath = value
        End Set
    End Property

    Public Property Handle() As String
        Get
            Return pHandle
        End Get
        Set(value As String)
            pHandle = value
        End Set
    End Property

    Public Property GroupHandle() As String
        Get
            Return pGroupHandle
        End Get
        Set(value As String)
            pGroupHandle = value
        End Set
    End Property

    Public Property Parent() As Object
        Get
            Return pParent
        End Get
        Set(value As Object)
            pParent = value
        End Set
    End Property

    Public Property Document() As CsDocument
        Get
            Return pdoc
        End Get
        Set(value As CsDocument)
            pdoc = value
        End Set
    End Property

    Public Property Layer() As String
        Get
            Return pLayer
        End Get
        Set(value As String)
            pLayer = value
        End Set
    End Property

    Public Property Color() As CsColor
        Get
            Return pColor
        End Get
        Set(value As CsColor)
            pColor = value
        End Set
    End Property

    Public Property LineStyle() As CsLineStyle
        Get
            Return pLineStyle
        End Get
        Set(value As CsLineStyle)
            pLineStyle = value
        End Set
    End Property

    Public Property LineThickness() As CsLineThickness
        Get
            Return pLineThickness
        End Get
        Set(value As CsLineThickness)
            pLineThickness = value

            ' Hatch lines follow the entity's thickness: the layer's thickness when this entity's
            ' thickness is inherited, otherwise its own value. In the inherited case
            ' Document.Layers(Layer) is indexed directly, so Document must be set and Layer must
            ' name an existing layer.
            If Fill.Type = CsFillType.Hatch Then
                If pLineThickness.Inherited = True Then
                    Fill.HatchThickness = Document.Layers(Layer).LineThickness
                Else
                    Fill.HatchThickness = pLineThickness.Thickness
                End If
                Fill.Update()

                ' This pass over children only runs when the reference's own fill is a hatch.
                ' Children with an explicit thickness keep it. An inherited hatched child takes
                ' the reference layer's thickness, or the reference's explicit thickness when one
                ' is set; for example, a reference at 0.5 gives every such child 0.5.
                If EntityType = "CsSymbolReference" Then
                    Dim sr As CsSymbolReference = CType(Me, CsSymbolReference)
                    For Each entity As CsEntity In sr.Entities
                        If entity.Fill.Type = CsFillType.Hatch Then
                            If entity.LineThickness.Inherited = True Then
                                If sr.LineThickness.Inherited = True Then
                                    entity.Fill.HatchThickness = Document.Layers(sr.Layer).LineThickness
                                Else
                                    entity.Fill.HatchThickness = pLineThickness.Thickness
                                End If
                                entity.Fill.Update()
                            End If
                        End If
                    Next
                End If
            End If

            If EntityType = "CsSymbolReference" Then
                Dim sr As CsSymbolReference = CType(Me, CsSymbolReference)
                If DataObject IsNot Nothing Then
                    If DataObject.ObjectType = CsDataObjectType.CsPlant Then
                        ' For plant references this re-links the first child to the reference's
                        ' fill object. A reference with no children throws here, and the error is
                        ' ignored.
                        Try
                            sr.Entities(0).Fill = pFill
                        Catch ex As Exception

                        End Try
                    End If
                End If
            End If
        End Set
    End Property

    Public Property Elevation() As Double
        Get
            Return pElevation
        End Get
        Set(value As Double)
            pElevation = value
        End Set
    End Property

    Public ReadOnly Property EntityType() As String
        Get
            ' Every type check in this class compares against this runtime class name, so a class
            ' derived from one of the named types would not match those strings.
            Return Me.GetType.Name
        End Get
    End Property

    Public ReadOnly Property EntityTypeDisplayName() As String
        Get
            ' Types without a case here, such as CsImage, get Nothing.
            Select Case EntityType
                Case "CsPolyline"
                    Return "Line"
                Case "CsCurve"
                    Return "Curve"
                Case "CsArc"
                    Return "Arc"
                Case "CsText"
                    Return "Text"
                Case "CsEllipse"
                    Return "Ellipse"
                Case "CsLeader"
                    Return "Leader"
                Case "CsSymbolReference"
                    Return "Symbol Reference"
                Case "CsDimension"
                    Return "Dimension"
                Case "CsRevisionCloud"
                    Return "Revision Cloud"
            End Select

            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ParentType() As CsParentType
        Get
            If Parent IsNot Nothing Then
                ' Matching is by class name. A parent of any other type leaves the Select without
                ' a Return, so the getter yields the enum's default value.
                Select Case Parent.GetType.Name
                    Case "CsDocument"
                        Return CsParentType.Document
                    Case "CsSymbol"
                        Return CsParentType.Symbol
                    Case "CsSymbolReference"
                        Return CsParentType.SymbolReference
                    Case "CsLegend"
                        Return CsParentType.Legend
                End Select
            Else
                Return CsParentType.IsNothing
            End If
        End Get
    End Property

    Public Property Selected() As Boolean
        Get
            Return pSel
        End Get
        Set(value As Boolean)
            ' Returning early when nothing changes keeps the visuals from being moved twice.
            ' Because pSel is updated before the group call, a group selection that sets this
            ' entity again also exits here.
            If pSel = value Then
                Exit Property
            End If

            pSel = value

            'Select children entities
            If ParentType = CsParentType.Document Then
                If pSel = True Then
                    ' Each step has its own Try, so one failure, such as a missing Document or
                    ' group, does not stop the later visual moves.
                    Try
                        Document.Selection.Items.Add(Me)
                    Catch ex As Exception
                    End Try

                    If GroupHandle <> "" Then
                        Try
                            Document.Groups.Item(GroupHandle).SelectEntities()
                        Catch ex As Exception
                        End Try
                    End If

                    'Copy main entity visual to selection visual so it can be filled with blue
                    Try
                        ' A WPF visual can have only one parent, so each child is removed from
                        ' EntityVisual before it is added to SelectionVisual. Inserting FillVisual
                        ' at index 0 keeps it beneath the other children.
                        EntityVisual.Children.Remove(FillVisual)
                        SelectionVisual.Children.Insert(0, FillVisual)

                        If DataObject IsNot Nothing Then 'Put data visual on selection visual also if applicable
                            EntityVisual.Children.Remove(DataObject.DataVisual)
                            SelectionVisual.Children.Add(DataObject.DataVisual)
                            If DataObject.ObjectType = CsDataObjectType.CsSprinkler Then
                                Dim spr As CsSprinkler = CType(DataObject, CsSprinkler)
                                EntityVisual.Children.Remove(spr.ArcVisual)
                                SelectionVisual.Children.Add(spr.ArcVisual)
                            End If
                        End If
                    Catch ex As Exception
                    End Try

                    Try
                        Document.Selection.SelectionVisual.Children.Add(SelectionVisual)
                    Catch ex As Exception
                    End Try

                    Try
                        Document.Selection.GripVisual.Children.Add(GripVisual)
                    Catch ex As Exception
                    End Try

                    ' MainVisual's drawing stays empty while the entity is selected; Bounds then
                    ' reads SelectionVisual instead.
                    ClearDrawingVisual()
                Else
                    Try
                        Document.Selection.Items.Remove(Handle)
                    Catch ex As Exception
                    End Try

                    If GroupHandle <> "" Then
                        Try
                            Document.Groups.Item(GroupHandle).DeselectEntities()
                        Catch ex As Exception
                        End Try
                    End If

                    Try
                        SelectionVisual.Children.Remove(FillVisual)
                        ' FillVisual goes back to index 0 of EntityVisual, which restores the
                        ' unselected order of children.
                        EntityVisual.Children.Insert(0, FillVisual)

                        If DataObject IsNot Nothing Then 'Put data visual back on entity visual also if applicable
                            SelectionVisual.Children.Remove(DataObject.DataVisual)
                            EntityVisual.Children.Add(DataObject.DataVisual)
                            If DataObject.ObjectType = CsDataObjectType.CsSprinkler Then
                                Dim spr As CsSprinkler = CType(DataObject, CsSprinkler)
                                SelectionVisual.Children.Remove(spr.ArcVisual)
                                EntityVisual.Children.Add(spr.ArcVisual)
                            End If
                        End If
                    Catch ex As Exception
                    End Try

                    Try
                        Document.Selection.SelectionVisual.Children.Remove(SelectionVisual)
                    Catch ex As Exception
                    End Try

                    Try
                        Document.Selection.GripVisual.Children.Remove(GripVisual)
                    Catch ex As Exception
                    End Try
                End If
            Else 'When entity is not in document
                ' Entities inside symbols, references or legends are not added to the document's
                ' selection. Only the fill and data visuals move, FillVisual is appended rather
                ' than inserted first, and sprinkler arc visuals stay where they are.
                If pSel = True Then
                    Try
                        EntityVisual.Children.Remove(FillVisual)
                        SelectionVisual.Children.Add(FillVisual)

                        If DataObject IsNot Nothing Then 'Put data visual on selection visual also if applicable
                            EntityVisual.Children.Remove(DataObject.DataVisual)
                            SelectionVisual.Children.Add(DataObject.DataVisual)
                        End If

                    Catch ex As Exception
                    End Try

                    ClearDrawingVisual()
                Else
                    Try
                        SelectionVisual.Children.Remove(FillVisual)
                        EntityVisual.Children.Insert(0, FillVisual)

                        If DataObject IsNot Nothing Then 'Put data visual back on entity visual also if applicable
                            SelectionVisual.Children.Remove(DataObject.DataVisual)
                            EntityVisual.Children.Add(DataObject.DataVisual)
                        End If

                    Catch ex As Exception
                    End Try
                End If
            End If

        End Set
    End Property

    Public Property Fill() As CsFill
        Get
            Return pFill
        End Get
        Set(value As CsFill)
            ' A reference's first child receives the same fill object, not a copy, so later
            ' changes to it show in both. The plant's current size receives a Clone instead.
            pFill = value

            If EntityType = "CsSymbolReference" Then
                Dim sr As CsSymbolReference = CType(Me, CsSymbolReference)
                If sr.IsLegendPlant = True Then
                    Try
                        sr.Entities(0).Fill = pFill
                    Catch ex As Exception

                    End Try
                Else
                    'Set first plant entity fill so new plants inherit fill
                    If DataObject IsNot Nothing Then
                        If DataObject.ObjectType = CsDataObjectType.CsPlant Then
                            Dim plt As CsPlant = CType(DataObject, CsPlant)
                            plt.CurrentPlantSize.Fill = pFill.Clone
                            Try
                                sr.Entities(0).Fill = pFill
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                End If
            ElseIf EntityType = "CsPolyline" Then
                ' For a polyline carrying plant data, only the plant's current size is updated.
                If DataObject IsNot Nothing Then
                    If DataObject.ObjectType = CsDataObjectType.CsPlant Then
                        Dim plt As CsPlant = CType(DataObject, CsPlant)
                        plt.CurrentPlantSize.Fill = pFill.Clone
                    End If
                End If
            End If
        End Set
    End Property

    Public Property SheetNumber() As Integer
        Get
            Return pSheetNumber
        End Get
        Set(value As Integer)
            pSheetNumber = value
        End Set
    End Property

    Public Property DataObject() As CsDataObject
        Get
            Return pDataObject
        End Get
        Set(value As CsDataObject)
            ' Only assigning a data object changes the layer; setting Nothing keeps the current
            ' one. Document must be set, because SetLayer is called on it.
            pDataObject = value

            If pDataObject IsNot Nothing Then
                Select Case pDataObject.ObjectType
                    Case CsDataObjectType.CsSprinkler
                        Dim spr As CsSprinkler = CType(pDataObject, CsSprinkler)
                        ' If() turns a Nothing type name into "". A sprinkler with TypeName
                        ' "Rotor" goes on layer "Sprinkler Rotor", and one without a name goes on
                        ' "Sprinkler ".
                        Layer = "Sprinkler " & If(spr.TypeName, "")
                        Document.SetLayer(Layer, CsLayer.CsLayerType.General)
                    Case CsDataObjectType.CsWaterSource
                        Dim ws As CsWaterSource = CType(pDataObject, CsWaterSource)
                        Layer = "Water Source"
                        Document.SetLayer(Layer, CsLayer.CsLayerType.General)
                    Case CsDataObjectType.CsBackflow
                        Dim bk As CsBackflow = CType(pDataObject, CsBackflow)
                        Layer = "Backflow Devices"
                        Document.SetLayer(Layer, CsLayer.CsLayerType.General)
                    Case CsDataObjectType.CsValve
                        Dim vlv As CsValve = CType(pDataObject, CsValve)
                        Layer = "Control Valves"
                        Document.SetLayer(Layer, CsLayer.CsLayerType.General)
                    Case CsDataObjectType.CsAccessory
                        Dim acc As CsAccessory = CType(pDataObject, CsAccessory)
                        ' An accessory type not listed here keeps the previous Layer, which is
                        ' still passed to SetLayer.
                        Select Case acc.Type
                            Case CsAccessoryType.Irrigation
                                Layer = "Irrigation Accessories"
                            Case CsAccessoryType.Landscape
                                Layer = "Landscape Accessories"
                            Case CsAccessoryType.Lighting
                                Layer = "Lighting Accessories"
                        End Select
                        Document.SetLayer(Layer, CsLayer.CsLayerType.General)
                    Case CsDataObjectType.CsPlant
                        Dim plt As CsPlant = CType(pDataObject, CsPlant)
                        Layer = plt.LayerName
                        Document.SetLayer(Layer, CsLayer.CsLayerType.General)
                    Case CsDataObjectType.CsFixture
                        Layer = "Lighting Fixtures"
                        Document.SetLayer(Layer, CsLayer.CsLayerType.General)
                    Case CsDataObjectType.CsTransformer
                        Layer = "Lighting Transformers"
                        Document.SetLayer(Layer, CsLayer.CsLayerType.General)
                End Select
            End If
        End Set
    End Property

    Public Property FlattenedPathPoints() As PointCollection
        Get
            ' The points are computed once and cached. Setting Path does not clear the cache; only
            ' ClearFlattenedPathPoints or this property's setter does. Curves pass 0.05 instead of
            ' 0.1 to getFlattenedPathPoints.
            If pFlattenedPathPoints Is Nothing Then
                If EntityType = "CsCurve" Then
                    pFlattenedPathPoints = getFlattenedPathPoints(Path, 0.05)
                Else
                    pFlattenedPathPoints = getFlattenedPathPoints(Path, 0.1)
                End If

            End If

            Return pFlattenedPathPoints
        End Get

        Set(value As PointCollection)
            pFlattenedPathPoints = value
        End Set
    End Property

    Public Overridable ReadOnly Property Bounds() As Rect
        Get
            'Since symbol references return nothing for contentbounds, need to handle them separately
            If EntityType = "CsSymbolReference" Then
                Dim sr As CsSymbolReference = CType(Me, CsSymbolReference)
                Dim r, srb, refb, result As Rect

                Dim ul, lr As Point, set1 As Boolean

                ' Takes the union of the bounds of every child whose bounds are not empty. For
                ' example, children at (0,0,10,10) and (5,-2,10,4) give ul (0,-2) and lr (15,10),
                ' which is the rect (0,-2,15,12).
                For Each entity As CsEntity In sr.Entities
                    r = entity.Bounds
                    If r.IsEmpty = False Then
                        If set1 = False Then
                            ul.X = r.X
                            ul.Y = r.Y
                            lr.X = r.X + r.Width
                            lr.Y = r.Y + r.Height
                            set1 = True
                        Else
                            If r.X < ul.X Then
                                ul.X = r.X
                            End If
                            If r.Y < ul.Y Then
                                ul.Y = r.Y
                            End If
                            If (r.X + r.Width) > lr.X Then
                                lr.X = r.X + r.Width
                            End If
                            If (r.Y + r.Height) > lr.Y Then
                                lr.Y = r.Y + r.Height
                            End If
                        End If
                    Else
                        ul.X = ul.X
                    End If
                Next

                ' The reference's own drawing is on SelectionVisual or MainVisual depending on
                ' selection, so the matching visual is read. Whichever source is the first
                ' non-empty one seeds ul and lr.
                If Selected = True Then
                    srb = SelectionVisual.ContentBounds
                Else
                    srb = MainVisual.ContentBounds
                End If
                If srb.IsEmpty = False Then
                    If set1 = False Then
                        ul = srb.TopLeft
                        lr = srb.BottomRight
                        set1 = True
                    End If
                    If srb.X < ul.X Then
                        ul.X = srb.X
                    End If
                    If srb.Y < ul.Y Then
                        ul.Y = srb.Y
                    End If
                    If (srb.X + srb.Width) > lr.X Then
                        lr.X = srb.X + srb.Width
                    End If
                    If (srb.Y + srb.Height) > lr.Y Then
                        lr.Y = srb.Y + srb.Height
                    End If
                End If

                'Add sprinkler arc visual
                If DataObject IsNot Nothing Then
                    ' The arc is only included in point selection mode with arcs shown. And
                    ' evaluates every operand, so Document.Selection must exist even for entities
                    ' that are not sprinklers.
                    If Document.Selection.SelectionMode = CsSelection.CsSelectionMode.Point And DataObject.ObjectType = CsDataObjectType.CsSprinkler And Document.ShowSprinklerArcs = True Then
                        Dim spr As CsSprinkler = CType(DataObject, CsSprinkler)
                        refb = spr.ArcVisual.ContentBounds
                        If refb.IsEmpty = False Then
                            If set1 = False Then
                                ul = refb.TopLeft
                                lr = refb.BottomRight
                                set1 = True
                            End If
                            If refb.X < ul.X Then
                                ul.X = refb.X
                            End If
                            If refb.Y < ul.Y Then
                                ul.Y = refb.Y
                            End If
                            If (refb.X + refb.Width) > lr.X Then
                                lr.X = refb.X + refb.Width
                            End If
                            If (refb.Y + refb.Height) > lr.Y Then
                                lr.Y = refb.Y + refb.Height
                            End If
                        End If
                    End If
                End If

                ' If no source had bounds, ul and lr are still (0,0), so the result is a zero-size
                ' rect at the origin rather than Rect.Empty.
                result.X = ul.X
                result.Y = ul.Y
                result.Width = lr.X - ul.X
                result.Height = lr.Y - ul.Y

                Return result
            ElseIf EntityType = "CsImage" Then
                Dim img As CsImage = CType(Me, CsImage)
                Dim imageBounds As Rect
                ' Images are measured from their four corner points instead of from a visual.
                Dim pc As New PointCollection

                pc.Add(img.TopLeft)
                pc.Add(img.TopRight)
                pc.Add(img.BottomLeft)
                pc.Add(img.BottomRight)

                imageBounds = getBoundsFromPoints(pc)

                Return imageBounds
            Else
                ' ContentBounds covers only a visual's own drawing, not its children. When the
                ' outline is hidden, FillVisual is therefore read directly; otherwise the result
                ' comes from MainVisual or SelectionVisual, depending on selection.
                If Selected = False Then
                    If Fill.HideEntityOutline = False Then
                        Return MainVisual.ContentBounds
                    Else
                        Return FillVisual.ContentBounds
                    End If
                Else
                    If Fill.HideEntityOutline = False Then
                        Return SelectionVisual.ContentBounds
                    Else
                        Return FillVisual.ContentBounds
                    End If
                End If
            End If
        End Get
    End Property

    Public ReadOnly Property SelectionBounds() As Rect
        Get
            Dim b As Rect

            b = Bounds

            ' An empty rect is returned without padding.
            If b.IsEmpty = False Then
                Dim m As Double
                ' Pads every side by selDistance divided by Document.Scale. For example,
                ' selDistance 5 at scale 2 turns (10,10,20,20) into (7.5,7.5,25,25).
                m = selDistance / Document.Scale
                b.X -= m
                b.Y -= m
                b.Width += m * 2
                b.Height += m * 2
            End If

            Return b
        End Get
    End Property

#End Region

#Region "Methods"
    ''' <summary>
    ''' Subclasses supply hit testing, grip editing, redraw, printing, binary persistence, cloning
    ''' into a new parent and geometric transforms.
    ''' </summary>
    Public MustOverride Function SelectHitTest(hitPoint As System.Windows.Point) As Boolean

    ''' <summary>
    ''' Checks the hit point against the points of a entity grips. The primary grip is denoted by a negative returned int.
    ''' </summary>
    ''' <param name="hitPoint">Point to check</param>
    ''' <returns>Int, the sign denotes the grip type and the absolute denotes the grip index.</returns>
    Public MustOverride Function GripHitTest(hitPoint As System.Windows.Point) As Integer

    Public MustOverride Sub MoveGripPoint(toPoint As Point, index As Integer, ShiftPressed As Boolean)

    ''' <summary>
    ''' Removes an entity from the document and selections list.
    ''' </summary>
    ''' <param name="CancelUndo">Optional rejection from undo stack.</param>
    Public MustOverride Sub Delete(Optional CancelUndo As Boolean = False)

    Public MustOverride Sub Update(UpdateType As CsUpdateType)
    Public MustOverride Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)
    Friend MustOverride Sub Save(ByRef bw As System.IO.BinaryWriter)
    Friend MustOverride Sub Load(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)

    Friend MustOverride Function Clone(ByRef ParentContainer As Object) As CsEntity

    Public MustOverride Sub OffsetEntity(Delta As Point)
    Public MustOverride Sub ScaleEntity(BasePoint As Point, ScaleFactor As Double)
    Public MustOverride Sub ScaleEntity2(ByVal BasePoint As System.Windows.Point, ByVal ScaleFactorX As Double, ByVal ScaleFactorY As Double)
    Public MustOverride Sub RotateEntity(BasePoint As Point, Angle As Double)
    Public MustOverride Function MirrorEntity(MirrorPoint1 As Point, MirrorPoint2 As Point, Optional newParent As Object = Nothing) As CsEntity

    Friend Sub ClearFlattenedPathPoints()
        ' Forces FlattenedPathPoints to recompute on its next read.
        pFlattenedPathPoints = Nothing
    End Sub

    Friend Sub ClearDrawingVisual()
        Try
            Dim dc As DrawingContext

            ' Opening and closing a render context with nothing drawn replaces MainVisual's
            ' content with an empty drawing; child visuals are unaffected.
            dc = MainVisual.RenderOpen
            dc.Close()
        Catch ex As Exception
        End Try
    End Sub

    Friend Sub ClearSelectionVisual()
        Try
            Dim dc As DrawingContext

            ' Empties the selection and grip drawings the same way, leaving child visuals such as
            ' FillVisual attached.
            dc = SelectionVisual.RenderOpen
            dc.Close()

            dc = GripVisual.RenderOpen
            dc.Close()
        Catch ex As Exception
        End Try
    End Sub
#End Region
End Class
