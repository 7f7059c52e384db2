''' <summary>
''' A drawing layer: it holds the display settings (visibility, lock, color, line style, scale,
''' thickness and category) for one parent document and applies changes to that document's entities.
''' Entities belong to a layer by matching its name string. Renaming therefore rewrites each
''' entity's layer name, and Count and SheetCount scan the entity list by name. The Visible, Locked,
''' Color, LineStyle, LineScale and LineThickness setters store the value and then call Update,
''' which redraws the matching entities. Setting Type instead loads line settings from the
''' application settings and does not redraw.
''' </summary>
Public Class CsLayer
    Public Enum CsLayerType
        General
        PipeMainline
        PipeLateral
        Dimension
        DoorWindow
        PipeDrainage
    End Enum

    ''' <summary>
    ''' Parent document. Clone builds layers with Nothing here, and the Name setter skips entity
    ''' renaming in that case.
    ''' </summary>
    Private pDoc As CsDocument
    Private pName As String
    Private pVisible As Boolean = True
    Private pLocked As Boolean = False
    Private pColor As Windows.Media.Color = Windows.Media.Colors.Black
    Private pLineStyle As CsLayerLineStyle = CsLayerLineStyle.Continuous
    Private pLineScale As Double = 1
    ''' <summary>
    ''' Stored in drawing units. The settings hold feet, so each default is passed through
    ''' convFeetToUnits first.
    ''' </summary>
    Private pLineThickness As Double
    Private pType As CsLayerType = CsLayerType.General
    Private pIsDWGLayer As Boolean
    Private pFixed As Boolean

    Public Sub New(ByVal ParentDocument As CsDocument)
        Document = ParentDocument
        ' Starts with the same thickness that setting Type to General would give.
        pLineThickness = convFeetToUnits(csApp.Settings.DefaultLayerThickness)
    End Sub

    Friend Property Document() As CsDocument
        Get
            Document = pDoc
        End Get
        Set(ByVal value As CsDocument)
            pDoc = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Name = pName
        End Get
        Set(ByVal value As String)
            ' Entities are retargeted while pName still holds the old name, because every
            ' comparison below matches against that old value.
            If Not Document Is Nothing Then
                Dim e As CsEntity
                For Each e In Document.Entities
                    If e.Layer = pName Then e.Layer = value
                Next
                ' The current entity is checked on its own, and any failure there is ignored so
                ' that the rename still completes.
                Try
                    If Document.CurrEntity.Layer = pName Then Document.CurrEntity.Layer = value
                Catch ex As Exception

                End Try
                Try
                    If Not Document.ActiveLayer Is Nothing Then
                        ' The active layer is matched by the old name, because pName is assigned
                        ' only after this block.
                        If Document.ActiveLayer.Name = pName Then csApp.updateActiveLayerControl()
                    End If
                Catch ex As Exception

                End Try
            End If
            pName = value
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Visible = pVisible
        End Get
        Set(ByVal value As Boolean)
            pVisible = value
            Update()
        End Set
    End Property

    Public Property Locked() As Boolean
        Get
            Locked = pLocked
        End Get
        Set(ByVal value As Boolean)
            pLocked = value
            Update()
        End Set
    End Property

    Public Property Color() As Windows.Media.Color
        Get
            Color = pColor
        End Get
        Set(ByVal value As Windows.Media.Color)
            pColor = value
            Update()
        End Set
    End Property

    Public Property LineStyle() As CsLayerLineStyle
        Get
            LineStyle = pLineStyle
        End Get
        Set(ByVal value As CsLayerLineStyle)
            pLineStyle = value
            Update()
        End Set
    End Property

    Public Property LineScale() As Double
        Get
            LineScale = pLineScale
        End Get
        Set(ByVal value As Double)
            pLineScale = value
            Update()
        End Set
    End Property

    Public Property LineThickness() As Double
        Get
            LineThickness = pLineThickness
        End Get
        Set(ByVal value As Double)
            pLineThickness = value
            Update()
        End Set

    End Property

    Public Property Type() As CsLayerType
        Get
            Type = pType
        End Get
        Set(ByVal value As CsLayerType)
            pType = value
            ' General and PipeLateral reset only the thickness. PipeMainline and PipeDrainage also
            ' reset style and scale. Dimension and DoorWindow keep their current line settings.
            ' The fields are written directly, so no Update runs.
            Select Case Type
                Case CsLayerType.General
                    pLineThickness = convFeetToUnits(csApp.Settings.DefaultLayerThickness)
                Case CsLayerType.PipeLateral
                    pLineThickness = convFeetToUnits(csApp.Settings.LateralLineThickness)
                Case CsLayerType.PipeMainline
                    pLineStyle = csApp.Settings.MainlineLineStyle
                    pLineThickness = convFeetToUnits(csApp.Settings.MainlineLineThickness)
                    pLineScale = csApp.Settings.MainlineLineScale
                Case CsLayerType.PipeDrainage
                    pLineStyle = csApp.Settings.DrainagePipeLineStyle
                    pLineThickness = convFeetToUnits(csApp.Settings.DrainagePipeLineThickness)
                    pLineScale = csApp.Settings.DrainagePipeLineScale
            End Select
        End Set
    End Property

    Public ReadOnly Property Index() As Integer
        Get
            ' IndexOf returns -1 when this layer is not in the document's Layers list.
            Dim i As Integer = Document.Layers.IndexOf(Me)
            Index = i
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Dim cnt As Integer
            Dim E As CsEntity
            For Each E In Document.Entities
                ' Counts entities on every sheet. SheetCount applies the same name test and also
                ' limits it to the active sheet.
                If E.Layer = Name Then cnt += 1
            Next
            Count = cnt
        End Get
    End Property

    Public ReadOnly Property SheetCount() As Integer
        Get
            Dim cnt As Integer
            Dim E As CsEntity
            For Each E In Document.Entities
                If E.SheetNumber = Document.ActiveSheetNumber And E.Layer = Name Then cnt += 1
            Next
            SheetCount = cnt
        End Get
    End Property

    Public Property IsDWGLayer() As Boolean
        Get
            IsDWGLayer = pIsDWGLayer
        End Get
        Set(ByVal value As Boolean)
            pIsDWGLayer = value
        End Set
    End Property

    Public Sub Update()
        Try
            ' Nothing is refreshed when the document has no active layer. Because the whole loop
            ' is inside one Try, an exception on one entity silently skips the remaining entities.
            If Not Document.ActiveLayer Is Nothing Then
                If Document.ActiveLayer.Name = Name Then csApp.updateActiveLayerControl()
                Dim e As CsEntity
                For Each e In Document.Entities
                    If e.Layer = Name Then
                        ' A hatch takes the layer thickness only when its entity inherits line
                        ' thickness. For example, after LineThickness is set to 2, an inheriting
                        ' hatched entity gets HatchThickness 2.
                        If e.Fill.Type = CsFillType.Hatch Then
                            If e.LineThickness.Inherited Then
                                e.Fill.HatchThickness = LineThickness
                                e.Fill.Update()
                            End If
                        End If

                        If e.EntityType = "CsSymbolReference" Then
                            ' The assignment to CsSymbolReference depends on the EntityType string
                            ' test above it.
                            Dim tSymbol As CsSymbolReference = e
                            For Each se As CsEntity In tSymbol.Entities
                                ' A child entity of a symbol follows the layer only when both the
                                ' child and the symbol reference inherit thickness.
                                If se.LineThickness.Inherited And e.LineThickness.Inherited Then
                                    se.Fill.HatchThickness = LineThickness
                                    se.Fill.Update()
                                End If
                            Next
                        End If
                        e.Update(CsUpdateType.Redraw)
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Function Clone() As CsLayer
        ' With no document attached, assigning Name only stores it. The setters below call Update
        ' on a layer with no document, and Update's Try block absorbs the resulting failure.
        Clone = New CsLayer(Nothing)
        Clone.Name = Name
        ' Type is assigned before the line settings, so the copied thickness, style and scale
        ' replace the settings defaults that the Type setter puts in.
        Clone.Type = Type
        ' The copy is always visible and unlocked, whatever the state of the source layer.
        Clone.Visible = True
        Clone.Locked = False
        Clone.Color = Color
        Clone.LineStyle = LineStyle
        Clone.LineScale = LineScale
        Clone.LineThickness = LineThickness
        Clone.IsDWGLayer = IsDWGLayer
    End Function

    ''' <summary>
    ''' Unlike the LineThickness setter, this changes the thickness without redrawing entities or
    ''' refreshing inherited hatch thicknesses.
    ''' </summary>
    Sub setLineThicknessWithoutUpdate(lThickness As Double)
        pLineThickness = lThickness
    End Sub
End Class
