' Builds a reusable drawing symbol from a file, where it keeps its own entity list and a visual
' that can be rendered into a small thumbnail or written into a DXF model as a block. The path
' constructor loads a temporary document and explodes any nested symbol references into this
' symbol. It then takes over the loaded entities, pointing each at this symbol and at the owning
' document. Update sizes line thickness from the visual's bounds and must run before
' thickness-dependent redraws. Export and Mirror both walk the same entity list, one emitting DXF
' entities and the other building a reflected copy registered with the document.
Imports System.IO
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Windows.Shapes

Public Class CsSymbol

    Private pDoc As CsDocument
    Private pName As String = ""

    Private pEntities As New CsEntities
    Public dxfBlock As WW.Cad.Model.Tables.DxfBlock

    ''' <summary>
    ''' Set True by Update once entLineThickness holds a value derived from the visual bounds.
    ''' </summary>
    Friend entLineThicknessSet As Boolean
    Friend entLineThickness As Double

    ''' <summary>
    ''' Update reads its ContentBounds and GetThumbnailImage renders it, so both depend on entities
    ''' having drawn into it.
    ''' </summary>
    Public EntityVisual As System.Windows.Media.DrawingVisual = New DrawingVisual()

    ''' <summary>
    ''' Sets only the owning document: the symbol is not added to the document's Symbols, which is
    ''' why Mirror adds its copy itself.
    ''' </summary>
    Sub New(ByRef ParentDocument As CsDocument)
        Document = ParentDocument
    End Sub

    Sub New(ByRef ParentDocument As CsDocument, SymbolPath As String)

        pDoc = ParentDocument

        Try

            ' A missing file or an empty path leaves the symbol unnamed, empty and unregistered.
            If SymbolPath <> "" And IO.File.Exists(SymbolPath) = True Then

                Name = SymbolPath
                ' Registered before loading, so if a later step throws the caught exception is
                ' shown and the symbol stays in Symbols, possibly with no entities.
                Document.Symbols.Add(Me)

                Dim sourceDoc As New CsDocument(True)
                LoadDocumentWorker(sourceDoc, Name, CsDrawingLoadType.LoadSymbol, Document)
                Entities = sourceDoc.Entities

                Dim I As Integer

                ' Walks from last to first, so if Explode adds or removes entries at or after I,
                ' the lower indexes still to be visited keep their positions.
                For I = Entities.Count - 1 To 0 Step -1

                    Dim ent As CsEntity = Entities.Item(I)
                    If ent.EntityType = "CsSymbolReference" Then
                        Dim symRef As CsSymbolReference = ent
                        ' Me is passed so the exploded entities end up in this symbol.
                        symRef.Explode(Me)
                    End If
                Next

                ' Clears the temporary document's drawing children so the entities it drew there
                ' are no longer held by that drawing.
                sourceDoc.Drawing.Children.Clear()

                ' Reparents every entity so later redraws and exports resolve against this symbol
                ' and the real document, not the discarded one.
                For Each ent As CsEntity In Entities
                    ent.Parent = Me
                    ent.Document = Document
                Next

                sourceDoc = Nothing

            Else

            End If

        Catch ex As Exception

            MsgBox(ex.Message)

        End Try

    End Sub

    Public Property Document As CsDocument
        Get
            Return pDoc
        End Get
        Set(ByVal value As CsDocument)
            pDoc = value
        End Set
    End Property

    Public Property Name As String
        Get
            Return pName
        End Get
        Set(ByVal value As String)
            pName = value
        End Set
    End Property

    Public Property Entities As CsEntities
        Get
            Return pEntities
        End Get
        Set(value As CsEntities)
            pEntities = value
        End Set
    End Property

    ''' <summary>
    ''' Redraws twice: the first pass fills EntityVisual so its bounds can be measured, and the
    ''' second redraws with the thickness just computed.
    ''' </summary>
    Sub Update()

        For Each ent As CsEntity In Entities
            ent.Update(CsUpdateType.Redraw)
        Next

        Dim visBounds As Windows.Rect = EntityVisual.ContentBounds

        ' Scales by the larger side; for bounds of 240 by 60, thickness is 0.008333 * (240 / 120)
        ' = 0.016666.
        If visBounds.Width > visBounds.Height Then
            entLineThickness = 0.008333 * (visBounds.Width / 120)
        Else
            entLineThickness = 0.008333 * (visBounds.Height / 120)
        End If

        entLineThicknessSet = True

        For Each ent As CsEntity In Entities
            ent.Update(CsUpdateType.Redraw)
        Next

    End Sub

    Function GetThumbnailImage() As BitmapSource

        Dim brush As New ImageBrush
        Dim currentThumbSize As Integer = 120

        ' At 120 * 96 = 11520 DPI, WPF scales the visual by 120, so one device-independent unit
        ' fills the 120-pixel bitmap; the visual's content is expected to be sized in that small
        ' unit range.
        Dim thumbnailRenderTargetBitmap As New RenderTargetBitmap(currentThumbSize, currentThumbSize, currentThumbSize * 96, currentThumbSize * 96, PixelFormats.Pbgra32)
        thumbnailRenderTargetBitmap.Render(EntityVisual)

        Dim thumbnailImage As New Windows.Controls.Image
        thumbnailImage.Source = thumbnailRenderTargetBitmap

        brush.ImageSource = thumbnailRenderTargetBitmap

        ' Only the rendered bitmap is returned; the brush and Image built above are not passed on.
        Return thumbnailRenderTargetBitmap

    End Function

    ''' <summary>
    ''' Writes this symbol as a named block in mdl and returns it, or returns Nothing if the block
    ''' cannot be added, for example when mdl already holds a block of that name.
    ''' </summary>
    Public Function Export(ByRef mdl As WW.Cad.Model.DxfModel) As WW.Cad.Model.Tables.DxfBlock

        Dim dxfEntities As New Collection
        Dim solidEntities As New Collection

        Dim dxfBlock As New WW.Cad.Model.Tables.DxfBlock(convDxfBlockName(Name))

        Try
            mdl.Blocks.Add(dxfBlock)
        Catch ex As Exception
            Exit Function
        End Try

        Dim noFill As Boolean
        ' Fills are dropped only when the setting is on and the name contains "plant" in any
        ' letter case; outlines are still exported.
        If csApp.Settings.DisablePlantFills = True And Name.ToLower.Contains("plant") = True Then
            noFill = True
        End If

        For Each ent As CsEntity In Entities

            ' This changes the entity itself, so the symbol keeps layer "0" after export.
            ent.Layer = "0"

            ' Both collections are rebuilt for every entity, so the color rules below apply to
            ' that entity's output alone.
            dxfEntities = New Collection
            solidEntities = New Collection

            Select Case ent.EntityType

                Case "CsPolyline"

                    Dim poly As CsPolyline = ent

                    ' Outline and fill are chosen separately: a hidden outline with a solid fill
                    ' exports only the hatch.
                    If ent.Fill.HideEntityOutline = False Then
                        Dim dxfEnt As WW.Cad.Model.Entities.DxfEntity = poly.ExportPolyline(mdl)
                        dxfEntities.Add(dxfEnt)
                    End If

                    If (ent.Fill.Type = CsFillType.Solid Or ent.Fill.Type = CsFillType.Hatch) And noFill = False Then
                        Dim solidEnt As WW.Cad.Model.Entities.DxfHatch = poly.ExportHatch(poly.Points, mdl)
                        solidEntities.Add(solidEnt)
                    End If

                Case "CsCurve"

                    Dim curve As CsCurve = ent

                    If ent.Fill.HideEntityOutline = False Then
                        Dim dxfEnt As WW.Cad.Model.Entities.DxfEntity = curve.Export(mdl)
                        dxfEntities.Add(dxfEnt)
                    End If

                    If (ent.Fill.Type = CsFillType.Solid Or ent.Fill.Type = CsFillType.Hatch) And noFill = False Then
                        Dim solidEnt As WW.Cad.Model.Entities.DxfHatch = curve.ExportHatch(mdl)
                        solidEntities.Add(solidEnt)
                    End If

                Case "CsArc"

                    Dim arc As CsArc = ent
                    ' Arcs are redrawn before export, unlike the other shapes.
                    arc.Update(CsUpdateType.Redraw)

                    If ent.Fill.HideEntityOutline = False Then
                        Dim dxfEnt As WW.Cad.Model.Entities.DxfEntity = arc.Export(mdl)
                        dxfEntities.Add(dxfEnt)
                    End If

                    If (ent.Fill.Type = CsFillType.Solid Or ent.Fill.Type = CsFillType.Hatch) And noFill = False Then
                        Dim solidEnt As WW.Cad.Model.Entities.DxfHatch = arc.ExportHatch(mdl)
                        solidEntities.Add(solidEnt)
                    End If

                Case "CsEllipse"

                    Dim ellipse As CsEllipse = ent

                    If ent.Fill.HideEntityOutline = False Then
                        Dim dxfEnt As WW.Cad.Model.Entities.DxfEntity = ellipse.Export(mdl)
                        dxfEntities.Add(dxfEnt)

                    End If

                    If (ent.Fill.Type = CsFillType.Solid Or ent.Fill.Type = CsFillType.Hatch) And noFill = False Then
                        Dim solidEnt As WW.Cad.Model.Entities.DxfHatch = ellipse.ExportHatch(mdl)
                        solidEntities.Add(solidEnt)
                    End If

                Case "CsRectangle"

                    Dim rect As CsRectangle = ent

                    If ent.Fill.HideEntityOutline = False Then
                        Dim dxfEnt As WW.Cad.Model.Entities.DxfEntity = rect.Export(mdl)
                        dxfEntities.Add(dxfEnt)
                    End If

                    If (ent.Fill.Type = CsFillType.Solid Or ent.Fill.Type = CsFillType.Hatch) And noFill = False Then
                        Dim solidEnt As WW.Cad.Model.Entities.DxfHatch = rect.ExportHatch(mdl)
                        solidEntities.Add(solidEnt)
                    End If


                Case "CsText"

                    Dim txt As CsText = ent

                    ' Only text with an empty AttributeID is exported.
                    If txt.AttributeID = "" Then
                        Dim dxfEnt As WW.Cad.Model.Entities.DxfEntity = txt.Export(mdl)
                        dxfEntities.Add(dxfEnt)
                    End If

                Case "CsLeader"

                    Dim leader As CsLeader = ent
                    Dim dxfEnts As WW.Cad.Model.Entities.DxfEntityCollection = leader.Export(mdl)

                    For Each dxfEnt As WW.Cad.Model.Entities.DxfEntity In dxfEnts
                        dxfEntities.Add(dxfEnt)
                    Next

                Case "CsDimension"

                    Dim dim1 As CsDimension = ent
                    Dim dxfEnts As WW.Cad.Model.Entities.DxfEntityCollection = dim1.Export(mdl)

                    For Each dxfEnt As WW.Cad.Model.Entities.DxfEntity In dxfEnts
                        dxfEntities.Add(dxfEnt)
                    Next

            End Select

            ' Outlines take ByBlock color, so an insert's color decides how they are drawn.
            For Each dxfEnt As WW.Cad.Model.Entities.DxfEntity In dxfEntities
                dxfEnt.Color = WW.Cad.Model.Entities.EntityColor.ByBlock
                dxfBlock.Entities.Add(dxfEnt)
            Next

            For Each dxfEnt As WW.Cad.Model.Entities.DxfEntity In solidEntities

                ' White solid fills go to the "Symbol Fills" layer, created through setDxfLayer
                ' with ARGB 255, 254, 254, 254, and take its color by layer.
                If (ent.Fill.Type = CsFillType.Solid) And ent.Fill.SolidColor = Colors.White Then
                    Call setDxfLayer(mdl, "Symbol Fills", System.Windows.Media.Color.FromArgb(255, 254, 254, 254), CsLineStyle.Continuous, False)
                    dxfEnt.Layer = mdl.Layers.Item("Symbol Fills")
                    dxfEnt.Color = WW.Cad.Model.Entities.EntityColor.ByLayer
                Else
                    dxfEnt.Color = WW.Cad.Model.Entities.EntityColor.ByLayer
                End If

                ' Within each entity, its outline goes into the block before its fill.
                dxfBlock.Entities.Add(dxfEnt)

            Next

        Next

        Return dxfBlock

    End Function

    ''' <summary>
    ''' Reflects every entity across the vertical line x = 0 (through (0,0) and (0,100)), so a point
    ''' at (5, 3) maps to (-5, 3).
    ''' </summary>
    Function Mirror() As CsSymbol

        Dim mirrorSymbol As New CsSymbol(Document)
        Dim mirrorEntities As New CsEntities

        ' A generated handle is appended so the copy's name differs from the source's, which
        ' matters when both are exported as blocks.
        mirrorSymbol.Name = Name & generateHandle()

        For Each ent As CsEntity In Entities
            ' Each mirrored entity is created with the new symbol as its parent.
            mirrorSymbol.Entities.Add(ent.MirrorEntity(New Windows.Point(0, 0), New Windows.Point(0, 100), mirrorSymbol))
        Next

        Document.Symbols.Add(mirrorSymbol)

        Return mirrorSymbol

    End Function

End Class
