' Builds, edits, draws, prints, saves and translates a CAD dimension entity: aligned, horizontal,
' vertical, radius, diameter or angular. Its whole shape is held in the Points collection, whose
' layout is fixed by Type. The Set*Dimension methods, SetQuickDimension and the DXF import
' routines fill Points from picked or imported entities, while MoveGripPoint, the offset, rotate,
' scale and mirror methods and Load change or restore them. Update is the hub: it recomputes
' Measurement and the label, rebuilds the line, arrow and text geometry, and records the drawn
' pieces into the export lists. SelectHitTest, PrintGDIPlus and Export all work from the result of
' the last Update.
Imports System.Windows
Imports System.Windows.Media
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports System.IO
Imports System.Collections.ObjectModel

''' <summary>
''' Represents a dimension object.
''' </summary>
Partial Public Class CsDimension
    Inherits CsEntity

    ''' <summary>
    ''' Update lays out Aligned, Horizontal, Vertical, Radius, Diameter and Angular dimensions, and
    ''' each has its own Points layout. The linear kinds use 0 and 1 as the measured points and 2 as
    ''' the text point. Radius uses centre, arc start, arc end and text point. Diameter uses centre,
    ''' a point on the circle and text point. Angular uses vertex, the near and far points of the
    ''' first line, the near and far points of the second line, then the text point. importLinear
    ''' assigns Rotated to a linear dimension that is neither horizontal nor vertical.
    ''' </summary>
    Public Enum CsDimensionType
        Quick
        Horizontal
        Vertical
        Aligned
        Rotated
        Radius
        Diameter
        Angular
    End Enum

    ''' <summary>
    ''' The value is read from the document's DimArrowType setting rather than stored per dimension.
    ''' It decides three things together: the shape drawArrow adds to ArrowPath (a three-point head,
    ''' a single slanted tick or a circle), how Update and PrintGDIPlus paint that path (filled,
    ''' filled white and outlined, or outlined), and, through arrowTypeHasExternalLine, whether
    ''' short stubs are drawn beyond arrows that sit outside the dimension line.
    ''' </summary>
    Public Enum CsArrowType
        None
        ArrowClosedFilled
        ArrowClosedBlank
        ArrowClosedUnfilled
        ArrowOpen
        ArchitecturalTick
        DotFilled
        DotUnfilled
        SmallDotFilled
        SmallDotUnfilled
    End Enum

    ''' <summary>
    ''' Gets or sets the type of dimension to be drawn.
    ''' </summary>
    ''' <value>One of the CsDimensionType enumerated options.</value>
    Public Property Type As CsDimensionType
        Get
            ' The drawing, grip and snap methods read Points by index according to this value, so
            ' changing it on a built dimension without rebuilding Points makes them read the wrong
            ' indices. MirrorEntity switches it on a built copy, but only from Horizontal or
            ' Vertical to Aligned, which share the three-point layout.
            Return pType
        End Get
        Set(value As CsDimensionType)
            pType = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the measurement contained in this dimension.
    ''' </summary>
    ''' <value>Distance value.</value>
    Public Property Measurement() As Double
        Get
            ' Holds the size found by the last Update: a length for the linear kinds, the radius
            ' for Radius, twice the radius for Diameter and the sweep in degrees for Angular. The
            ' label text is formatted separately from the same raw value, so this number does not
            ' depend on display units.
            Return pMeasurement
        End Get
        Set(value As Double)
            ' A value stored here is overwritten the next time Update reaches the geometry of a
            ' drawn kind. It is neither saved nor cloned, so Points remain the source of the
            ' measurement.
            pMeasurement = value
        End Set
    End Property

    ''' <summary>
    ''' An array that contains all of the point information for this dimension.
    ''' </summary>
    Public Points As New PointCollection

    ''' <summary>
    ''' An array that contains points that anchors or snaps can attach to.
    ''' </summary>
    Friend SnapPoints As New PointCollection

    ''' <summary>
    ''' Used to store the type of dimension stored in this object.
    ''' </summary>
    Private pType As CsDimensionType

    ''' <summary>
    ''' DrawingVisual used to store master version of dimension.
    ''' </summary>
    Private mdv As New DrawingVisual

    ''' <summary>
    ''' DrawingVisual used to store selected version of dimension.
    ''' </summary>
    Private sdv As New DrawingVisual

    ''' <summary>
    ''' Value of the current measurement.
    ''' </summary>
    Private pMeasurement As Double

    ''' <summary>
    ''' String containing the text to be displayed.
    ''' </summary>
    Private dimText As String = ""
    ''' <summary>
    ''' Holds a reference to whether the angular is on an arc or not.
    ''' </summary>
    Friend isArc As Boolean
    ''' <summary>
    ''' The first entity for autodimensioning an angle.
    ''' </summary>
    Friend AngularEntity1 As CsEntity
    ''' <summary>
    ''' The second entity for autodimensioning an angle.
    ''' </summary>
    Friend AngularEntity2 As CsEntity
    ''' <summary>
    ''' Stores the starting selection point for the first entity.
    ''' </summary>
    Friend AngularPoint1 As Point
    ''' <summary>
    ''' Stores the starting selection point for the second entity.
    ''' </summary>
    Friend AngularPoint2 As Point

    ''' <summary>
    ''' Geometry path used to store the text.
    ''' </summary>
    Private TextPath As New PathGeometry
    ''' <summary>
    ''' Geometry path used to store the arrows.
    ''' </summary>
    Private ArrowPath As New PathGeometry

    ''' <summary>
    ''' Collection that contains all of the entities used in exporting.
    ''' </summary>
    Private exportLines As New Collection(Of CsDimensionExportLine)
    ''' <summary>
    ''' These lists, together with exportLines, record what the last Update drew: getLineFigure adds
    ''' each straight line, drawArrow each arrow, the Angular branch each arc, and the text step the
    ''' label with its anchor, angle and alignment. Update clears all four at its start and Export
    ''' reads them without redrawing. An Export before any Update therefore returns an empty
    ''' collection, and so does a hidden dimension that Update leaves early.
    ''' </summary>
    Private exportArcs As New Collection(Of CsDimensionExportArc)
    Private exportArrows As New Collection(Of CsDimensionExportArrow)
    Private exportText As New Collection(Of CsDimensionExportText)

    ''' <summary>
    ''' Create a new instance of the object.
    ''' </summary>
    ''' <param name="ParentContainer">The parent object for this object.</param>
    Public Sub New(ByRef ParentContainer As Object)

        ' Assigned first, because the Select below reads ParentType and each branch resolves
        ' Document from this parent.
        Parent = ParentContainer

        ' A new handle is generated for every instance, including clones. Delete uses it as the
        ' key for removing the entity from Document.Entities and from the selection list.
        Handle = generateHandle()

        ' MainVisual becomes a child of EntityVisual, so adding EntityVisual to a drawing below is
        ' what puts the dimension's lines and arrows on screen. The text visuals are attached at
        ' the end of the constructor.
        EntityVisual.Children.Add(MainVisual)

        'take action depending on the type of parent
        Select Case ParentType
            ' A dimension placed directly in a document takes the active sheet. Depending on the
            ' preset, it then goes either to a dedicated dimension layer or to the active layer.
            Case CsParentType.Document
                Document = Parent
                SheetNumber = Document.ActiveSheetNumber

                'depending on settings, place this object where the user tells us to
                If csApp.Settings.DimPresetLayerPlacement = CsDimAddToLayer.UseLayer Then
                    ' With the UseLayer preset, the named layer is reused if it exists, and its
                    ' colour is reset to the preset colour whenever the two differ. Changing the
                    ' preset colour therefore recolours that whole layer the next time a dimension
                    ' is created. If the layer is missing, it is created with the preset name and
                    ' colour.
                    If Document.Layers.Contains(csApp.Settings.DimPresetLayerName) Then
                        'check to make sure that the layers visual color is the same 
                        'as what's set in options
                        If Document.Layers.Item(csApp.Settings.DimPresetLayerName).Color.Equals(csApp.Settings.DimPresetLayerColor) = False Then
                            Document.Layers.Item(csApp.Settings.DimPresetLayerName).Color = csApp.Settings.DimPresetLayerColor
                        End If
                    Else
                        Dim newLayer As New CsLayer(Document)
                        newLayer.Name = csApp.Settings.DimPresetLayerName
                        newLayer.Color = csApp.Settings.DimPresetLayerColor
                        Document.Layers.Add(newLayer)
                    End If
                    ' Both sub-cases end with the dimension on the preset layer, whether the layer
                    ' was found or just created.
                    Me.Layer = csApp.Settings.DimPresetLayerName
                Else
                    ' Without the preset, the dimension follows whatever layer is active in the
                    ' document at creation time.
                    Me.Layer = Document.ActiveLayer.Name
                End If

                'add to document drawing visual
                If Document.Sheets(SheetNumber).IsMasterSheet Then
                    ' Dimensions on a master sheet go into MasterDrawing instead of Drawing.
                    ' Delete removes from both containers and tolerates failure, so either
                    ' placement is undone.
                    Document.MasterDrawing.Children.Add(EntityVisual)
                Else
                    Document.Drawing.Children.Add(EntityVisual)
                End If
            ' Under a symbol, only the document is resolved; no visual is attached here.
            Case CsParentType.Symbol
                Document = Parent.Document
            Case CsParentType.SymbolReference
                ' Under a symbol reference, the entity's drawing and selection visuals are nested
                ' inside the reference's own visuals rather than the document's.
                Document = Parent.Document
                ' add to symbol reference drawing visual
                Parent.EntityVisual.Children.Add(EntityVisual)
                ' add to symbol reference selection visual
                Parent.SelectionVisual.Children.Add(SelectionVisual)
        End Select

        'set some default properties here
        If Document Is Nothing = False Then
            ' When a document was resolved, colour and line thickness start as clones of the
            ' document's active values, and the line style is taken from the document as well.
            ' With no document, these defaults are not applied here.
            Me.Color = Document.ActiveColor.Clone
            LineStyle = Document.ActiveLineStyle
            LineThickness = Document.ActiveLineThickness.Clone
        End If

        ' mdv and sdv hold the rendered label text. Update draws into one of them, depending on
        ' Selected, and empties the other, so the text moves between the normal and selection
        ' layers along with the lines.
        MainVisual.Children.Add(mdv)
        SelectionVisual.Children.Add(sdv)
    End Sub

    ''' <summary>
    ''' Clones this object.
    ''' </summary>
    ''' <param name="ParentContainer">The parent of the object.</param>
    ''' <returns>A new copy of the object.</returns>
    Friend Overrides Function Clone(ByRef ParentContainer As Object) As CsEntity
        ' The copy goes through the constructor with the new parent. It therefore receives a new
        ' handle and is attached to that parent's visuals. For a document parent it also picks up
        ' the default layer and sheet, which are then overwritten with this entity's values below.
        Dim newEnt As New CsDimension(ParentContainer)
        newEnt.SheetNumber = SheetNumber
        newEnt.Layer = Layer
        newEnt.Color = Me.Color.Clone
        newEnt.LineStyle = LineStyle
        newEnt.LineThickness = LineThickness.Clone
        ' Points are copied one by one as new Point values into the copy's own collection, so
        ' later edits to either dimension's points do not affect the other. Measurement, label and
        ' export lists are not copied; they come from the copy's first Update.
        For i As Integer = 0 To Points.Count - 1
            newEnt.Points.Add(New Point(Points.Item(i).X, Points.Item(i).Y))
        Next
        newEnt.Type = Type
        ' isArc is carried over, but the angular pick state (AngularEntity1, AngularEntity2,
        ' AngularPoint1, AngularPoint2) is not; the copy relies on its Points alone.
        newEnt.isArc = isArc
        Return newEnt
    End Function

    ''' <summary>
    ''' Deletes the current object from the document.
    ''' </summary>
    Public Overrides Sub Delete(Optional ByVal CancelUndo As Boolean = False)

        ' Each removal has its own Try, so a container the entity was never in does not stop the
        ' remaining removals. The order runs from drawing visuals to selection visuals, then the
        ' entity and selection collections, then the undo hold.
        Try
            Document.Drawing.Children.Remove(EntityVisual)
        Catch ex As Exception
            'do nothing if the entity does not exist in the current layer
        End Try

        Try
            Document.MasterDrawing.Children.Remove(EntityVisual)
        Catch ex As Exception
            'do nothing if the entity does not exist in the current layer
        End Try

        Try
            ' The selection and grip visuals are also removed from the document-wide selection
            ' layers, so a deleted dimension that was selected leaves no highlight or grips
            ' behind.
            Document.Selection.SelectionVisual.Children.Remove(SelectionVisual)
        Catch ex As Exception
            'do nothing if the selection visual is not global
        End Try

        Try
            Document.Selection.GripVisual.Children.Remove(GripVisual)
        Catch ex As Exception
            'do nothing if the selection visual is not global
        End Try

        Try
            Document.Entities.Remove(Handle)
        Catch ex As Exception
            'do nothing if the entity does not exist in the main collection
        End Try

        Try
            ' Contains is checked before removal; the Try still guards the case where the
            ' selection object itself is missing.
            If Document.Selection.Items.Contains(Handle) Then
                Document.Selection.Items.Remove(Handle)
            End If
        Catch ex As Exception
            'do nothing if this is not a selected entity
        End Try

        ' Unless the caller cancels undo, the deleted entity itself is kept in
        ' Document.DeleteHold. Its points and settings therefore stay reachable from the document
        ' after removal.
        If CancelUndo = False Then
            Try
                Document.DeleteHold.Add(Me)
            Catch ex As Exception
                'do nothing if the entity cannot be held for undo
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Tests to see if the given point hits this object.
    ''' </summary>
    ''' <param name="hitPoint">A point in world space.</param>
    Public Overrides Function SelectHitTest(ByVal hitPoint As System.Windows.Point) As Boolean
        'define a pen object to use for hit testing
        Dim aPen As New Pen
        Dim penThickness As Double

        ' The hit-test pen uses the width the dimension is drawn with. That width is resolved from
        ' the entity or, when inherited, from its layer.
        Select Case ParentType
            Case CsParentType.Document
                'take the entity's line thickness
                If LineThickness.Inherited Then
                    penThickness = Document.Layers(Layer).LineThickness
                Else
                    penThickness = LineThickness.Thickness
                End If
            ' Inside a symbol reference, an inherited thickness cascades to the reference, and
            ' from there to the reference's layer if the reference also inherits. For any other
            ' parent type penThickness stays 0, and the zoom floor below supplies the width.
            Case CsParentType.SymbolReference
                Dim parentSymRef As CsSymbolReference = Parent
                'take the symbol reference's line thickness, first testing for a 
                ' layer cascade
                If LineThickness.Inherited Then
                    If parentSymRef.LineThickness.Inherited Then
                        penThickness = Document.Layers(parentSymRef.Layer).LineThickness
                    Else
                        penThickness = parentSymRef.LineThickness.Thickness
                    End If
                Else
                    penThickness = LineThickness.Thickness
                End If
        End Select

        'now test to see if there is a zoom problem.  if the current scale is zoomed
        'so far that the pen can disappear inside the antialiasing limits of what
        'can be seen on screen, increase the pen's thickness.
        If (selDistance * 2) / Document.Scale > penThickness Then
            ' The floor keeps the hit band at least selDistance wide on each side in screen terms.
            ' For example, with a Scale of 4 and a selDistance of 6, any thickness under 3 world
            ' units is raised to 3.
            penThickness = (selDistance * 2) / Document.Scale
        End If
        aPen.Brush = System.Windows.Media.Brushes.Black
        aPen.Thickness = penThickness
        aPen.DashStyle = DashStyles.Solid

        'hit test entity
        If Path.StrokeContains(aPen, hitPoint, 0.001, ToleranceType.Relative) = True Then Return True
        ' Lines and extension lines live in Path and the label outline in TextPath, both rebuilt
        ' by Update. A dimension whose points changed without an Update is therefore hit-tested
        ' against its old shape. The tolerance passed here is relative to the geometry's size.
        If TextPath.StrokeContains(aPen, hitPoint, 0.001, ToleranceType.Relative) = True Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Returns the grip hit by the selection or -1 if nothing was selected.
    ''' </summary>
    ''' <param name="hitPoint">The point of selection in world space.</param>
    ''' <returns>-1 if nothing was hit; otherwise, the index of the grip that was hit.</returns>
    Public Overrides Function GripHitTest(ByVal hitPoint As Point) As Integer
        ' j keeps the last index within range, so when grips overlap, the higher-numbered point
        ' wins. For example, if grips 0 and 2 are both within selDistance of the pick, 2 is
        ' returned.
        Dim i As Integer
        Dim j As Integer = -1

        Select Case Type
            ' Every point of the linear, radius and diameter kinds is a grip, matching the
            ' rectangles Update draws for them.
            Case CsDimensionType.Horizontal, CsDimensionType.Vertical, CsDimensionType.Aligned, CsDimensionType.Radius, CsDimensionType.Diameter
                For i = 0 To Points.Count - 1
                    If getDistance(hitPoint, Points.Item(i)) * Document.Scale < selDistance Then j = i
                Next
            Case CsDimensionType.Angular
                ' An angular dimension exposes only its text point, index 5. Its vertex and line
                ' points are not moved by grips.
                If getDistance(hitPoint, Points.Item(5)) * Document.Scale < selDistance Then j = 5
        End Select

        ' Returns -1 for kinds without grips and when no grip is close enough.
        Return j
    End Function

    ''' <summary>
    ''' Moves the specified grip point the specified distance.
    ''' </summary>
    ''' <param name="toPoint">Point in world space.</param>
    ''' <param name="index">Index of the grip to be stretched.</param>
    ''' <param name="ShiftPressed">Boolean value representing whether the shift was pressed during this action.</param>
    Public Overrides Sub MoveGripPoint(ByVal toPoint As Point, ByVal index As Integer, ByVal ShiftPressed As Boolean)
        Dim Delta As Point
        Dim Distance As Double
        Dim Angle As Double
        Dim i As Integer

        Select Case Type
            Case CsDimensionType.Horizontal, CsDimensionType.Vertical, CsDimensionType.Aligned
                ' For the linear kinds, any point is moved straight to the pointer. Moving the
                ' text point (index 2) also applies the extension-distance snap.
                Points.Item(index) = toPoint
                If index = 2 Then SnapTextPoint()
            Case CsDimensionType.Radius
                Select Case index
                    Case 0
                        ' Dragging the centre of a radius dimension translates every point by the
                        ' same delta, so the radius and the text position relative to the centre
                        ' stay the same.
                        Delta.X = toPoint.X - Points.Item(0).X
                        Delta.Y = toPoint.Y - Points.Item(0).Y
                        For i = 0 To Points.Count - 1
                            Points.Item(i) = New System.Windows.Point(Points.Item(i).X + Delta.X, Points.Item(i).Y + Delta.Y)
                        Next
                    Case 1
                        ' The arc start and end grips keep their distance from the centre and only
                        ' swing round to the pointer's direction. For instance, with the centre at
                        ' (0,0) and point 1 at (10,0), dropping grip 1 at (0,3) puts it at (0,10).
                        Distance = getDistance(Points.Item(0), Points.Item(1))
                        Angle = getAngle(Points.Item(0), toPoint)
                        Points.Item(index) = getPointPolar(Points.Item(0), Distance, Angle)
                    Case 2
                        Distance = getDistance(Points.Item(0), Points.Item(2))
                        Angle = getAngle(Points.Item(0), toPoint)
                        Points.Item(index) = getPointPolar(Points.Item(0), Distance, Angle)
                    Case 3
                        ' The text point of a radius dimension moves freely and is then snapped by
                        ' its distance from the centre.
                        Points.Item(index) = toPoint
                        SnapTextPoint()
                End Select
            Case CsDimensionType.Diameter
                Select Case index
                    Case 0
                        Delta.X = toPoint.X - Points.Item(0).X
                        Delta.Y = toPoint.Y - Points.Item(0).Y
                        For i = 0 To Points.Count - 1
                            Points.Item(i) = New System.Windows.Point(Points.Item(i).X + Delta.X, Points.Item(i).Y + Delta.Y)
                        Next
                    Case 1
                        ' Grip 1 changes the radius: its new distance comes from the pointer, but
                        ' the point is placed along the direction of the text point, keeping
                        ' points 1 and 2 on one ray from the centre.
                        Distance = getDistance(Points.Item(0), toPoint)
                        Angle = getAngle(Points.Item(0), Points.Item(2))
                        Points.Item(index) = getPointPolar(Points.Item(0), Distance, Angle)
                    Case 2
                        ' Moving the text grip first swings the circle point onto the new text
                        ' direction at the unchanged radius. It then places the text point where
                        ' it was dropped and snaps it.
                        Distance = getDistance(Points.Item(0), Points.Item(1))
                        Angle = getAngle(Points.Item(0), toPoint)
                        Points.Item(1) = getPointPolar(Points.Item(0), Distance, Angle)
                        Points.Item(index) = toPoint
                        SnapTextPoint()
                End Select
            Case CsDimensionType.Angular
                Select Case index
                    Case 5
                        ' Only the text point of an angular dimension can be dragged.
                        Points.Item(index) = toPoint
                        SnapTextPoint()
                End Select
        End Select

        ' The dimension is redrawn with grips immediately, so drag feedback shows the new layout.
        Update(CsUpdateType.SelectionWithGrips)
    End Sub

    ''' <summary>
    ''' Moves the entity the specified distance.
    ''' </summary>
    ''' <param name="Delta">Point in world space.</param>
    Public Overrides Sub OffsetEntity(ByVal Delta As Point)
        ' The translation is applied to each point in place; the visuals are not redrawn here.
        Dim OffsetTransformation As New TranslateTransform(Delta.X, Delta.Y)
        Dim Index As Integer

        For Index = 0 To Points.Count - 1
            Points.Item(Index) = OffsetTransformation.Transform(Points.Item(Index))
        Next
    End Sub

    ''' <summary>
    ''' Rotates the entity the specified angle.
    ''' </summary>
    ''' <param name="BasePoint">Point in world space.</param>
    ''' <param name="Angle">Rotation angle in degrees.</param>
    Public Overrides Sub RotateEntity(ByVal BasePoint As Point, ByVal Angle As Double)
        ' Each point is rotated about BasePoint by Angle degrees using the WPF transform. Unlike
        ' MirrorEntity, Type is left alone, so a rotated Horizontal dimension still measures the
        ' horizontal distance between its points.
        Dim RotateTransformation As New RotateTransform(Angle, BasePoint.X, BasePoint.Y)
        Dim Index As Integer

        For Index = 0 To Points.Count - 1
            Points.Item(Index) = RotateTransformation.Transform(Points.Item(Index))
        Next
    End Sub

    ''' <summary>
    ''' Scales the entity the specified scale.
    ''' </summary>
    ''' <param name="BasePoint">Point in world space.</param>
    ''' <param name="ScaleFactor">Scale factor to apply.</param>
    Public Overrides Sub ScaleEntity(ByVal BasePoint As Point, ByVal ScaleFactor As Double)
        ' Scaling is uniform about BasePoint, so measured lengths change by ScaleFactor while
        ' angles stay the same.
        Dim ScaleTransformation As New ScaleTransform(ScaleFactor, ScaleFactor, BasePoint.X, BasePoint.Y)
        Dim Index As Integer

        For Index = 0 To Points.Count - 1
            Points.Item(Index) = ScaleTransformation.Transform(Points.Item(Index))
        Next

        ' scale line thickness
        If LineThickness.Inherited = False Then LineThickness.Thickness = LineThickness.Thickness * ScaleFactor
    End Sub

    ''' <summary>
    ''' Non-uniform scaling about BasePoint. A Horizontal or Vertical dimension keeps its kind and
    ''' measures the scaled X or Y difference, while an Aligned one measures the new straight
    ''' distance.
    ''' </summary>
    Public Overrides Sub ScaleEntity2(ByVal BasePoint As Point, ByVal ScaleFactorX As Double, ByVal ScaleFactorY As Double)
        Dim ScaleTransformation As New ScaleTransform(ScaleFactorX, ScaleFactorY, BasePoint.X, BasePoint.Y)
        Dim Index As Integer

        For Index = 0 To Points.Count - 1
            Points.Item(Index) = ScaleTransformation.Transform(Points.Item(Index))
        Next

        If LineThickness.Inherited = False Then
            ' An explicit line thickness is multiplied by the larger absolute factor. A mirrored
            ' scale such as X = -3, Y = 2 therefore multiplies it by 3.
            If Math.Abs(ScaleFactorX) > Math.Abs(ScaleFactorY) Then
                LineThickness.Thickness = LineThickness.Thickness * Math.Abs(ScaleFactorX)
            Else
                LineThickness.Thickness = LineThickness.Thickness * Math.Abs(ScaleFactorY)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the entity about a reflection axis.
    ''' </summary>
    ''' <param name="MirrorPoint1">Point that defines the first point of the mirror axis.</param>
    ''' <param name="MirrorPoint2">Point that defines the second point of the mirror axis.</param>
    Public Overrides Function MirrorEntity(ByVal MirrorPoint1 As Point, ByVal MirrorPoint2 As Point, Optional ByVal newParent As Object = Nothing) As CsEntity
        Dim mirrorAngle As Double
        Dim newEntity As CsDimension
        Dim Index As Integer

        mirrorAngle = getAngle(MirrorPoint1, MirrorPoint2)

        If newParent Is Nothing Then
            ' The mirrored result is a new dimension and the original is left untouched. The copy
            ' is attached to the same parent unless another is supplied.
            newEntity = Me.Clone(Parent)
        Else
            newEntity = Me.Clone(newParent)
        End If

        For Index = 0 To Points.Count - 1
            ' Each point of the copy is reflected across the line through MirrorPoint1 and
            ' MirrorPoint2 without changing index order, so the Points layout stays valid for the
            ' copy's kind.
            newEntity.Points.Item(Index) = mirrorPoint(newEntity.Points.Item(Index), MirrorPoint1, MirrorPoint2)
        Next

        ' Folding the axis angle into the range below 180 lets one test cover both directions of
        ' the same axis; for example, an axis drawn at 270 degrees becomes 90.
        If mirrorAngle >= 180 Then mirrorAngle -= 180
        ' The comparison is exact. Any axis other than exactly 0 or 90 turns a Horizontal or
        ' Vertical copy into Aligned, which measures the straight distance between points 0
        ' and 1.
        Select Case Type
            Case CsDimensionType.Horizontal
                If mirrorAngle <> 0 And mirrorAngle <> 90 Then newEntity.Type = CsDimensionType.Aligned
            Case CsDimensionType.Vertical
                If mirrorAngle <> 0 And mirrorAngle <> 90 Then newEntity.Type = CsDimensionType.Aligned
        End Select

        ' Only a copy whose source sits directly in a document is registered in the document's
        ' entity collection; copies for other parents are not registered here.
        If ParentType = CsParentType.Document Then _
            addEntityToEntitiesCollection(newEntity, Document.Entities)

        ' The copy is drawn immediately, so its geometry, measurement and export lists exist
        ' before it is returned.
        newEntity.Update(CsUpdateType.Redraw)

        Return newEntity
    End Function

    ''' <summary>
    ''' Saves the entity data to the specified binary writer.
    ''' </summary>
    ''' <param name="bw">The binary writer to be used for writing data.</param>
    Friend Overrides Sub Save(ByRef bw As BinaryWriter)
        Dim i As Integer

        ' Fields are written in the exact order Load reads them, after this leading type name;
        ' Load begins at the handle, not at the name. Load reads some later fields only for higher
        ' file revisions, so new fields belong at the end of the record.
        bw.Write("CsDimension")
        bw.Write(Handle)
        bw.Write(Layer)
        bw.Write(Color.Inherited)
        ' Colour is stored as three bytes, red, green and blue; no alpha channel is written.
        bw.Write(Color.Color.R)
        bw.Write(Color.Color.G)
        bw.Write(Color.Color.B)
        bw.Write(LineThickness.Inherited)
        bw.Write(LineThickness.Thickness)

        ' The point count comes first, so Load knows how many X,Y pairs of doubles follow.
        bw.Write(Points.Count)
        For i = 0 To Points.Count - 1
            bw.Write(Points.Item(i).X)
            bw.Write(Points.Item(i).Y)
        Next

        ' Type is written as its integer value, so reordering or inserting members of
        ' CsDimensionType changes the meaning of saved files.
        bw.Write(CInt(Type))
        bw.Write(isArc)

        Fill.SaveFill(bw)

        bw.Write(SheetNumber)

        ' A missing data object is written as the marker string "Nothing", so the slot is filled
        ' in both cases.
        If Not (DataObject Is Nothing) Then
            DataObject.Save(bw)
        Else
            bw.Write("Nothing")
        End If

        ' The two scale-override fields close the record; Load reads them only for revisions above
        ' 39.
        bw.Write(overrideScale)
        bw.Write(overridedScale)
    End Sub

    ''' <summary>
    ''' Loads the entity data from the specified binary reader.
    ''' </summary>
    ''' <param name="br">The binary reader to be used for loading data.</param>
    Friend Overrides Sub Load(ByRef br As BinaryReader, ByVal rev As Integer)
        Dim Points As Integer
        Dim Index As Integer
        Dim value As String

        ' Reading begins at the handle; the type name Save writes first is not read here. Each
        ' following read must match Save's order.
        Handle = br.ReadString
        Layer = br.ReadString
        Color.Inherited = br.ReadBoolean
        Color.Color.R = br.ReadByte
        Color.Color.G = br.ReadByte
        Color.Color.B = br.ReadByte
        LineThickness.Inherited = br.ReadBoolean
        LineThickness.Thickness = br.ReadDouble

        ' The local Points holds the saved count and hides the collection, which is why the loop
        ' reaches the collection through Me.Points. Points are appended, so Load expects a
        ' dimension whose collection is still empty.
        Points = br.ReadInt32
        For Index = 1 To Points
            Me.Points.Add(New System.Windows.Point(br.ReadDouble, br.ReadDouble))
        Next
        ' The stored integer is converted back to a CsDimensionType, and isArc follows it,
        ' matching Save.
        Type = br.ReadInt32
        isArc = br.ReadBoolean

        Fill.LoadFill(br, rev)

        ' Later fields depend on the file revision: the sheet number exists from revision 10, one
        ' data-object string from revision 2, and the scale override from revision 40. Older files
        ' leave those members as they were.
        If rev > 9 Then SheetNumber = br.ReadInt32

        If rev > 1 Then value = br.ReadString

        If rev > 39 Then
            overrideScale = br.ReadBoolean
            overridedScale = br.ReadDouble
        End If
    End Sub

    ''' <summary>
    ''' Snap the text point to an orthogonal position when the text is between extension lines.
    ''' </summary>
    Friend Sub SnapTextPoint()
        Dim Distance As Double
        ' The snap step comes from the settings through convFeetToUnits, and distances are rounded
        ' to whole multiples of it.
        Dim DimSnapDistance As Double = convFeetToUnits(csApp.Settings.DimExtensionSnapDistance)
        ' The capture band is 13 divided by the zoom scale, the same screen-to-world conversion
        ' the hit tests use, so the band keeps its on-screen size at any zoom.
        Dim snapTolerance As Double = 13 / Document.Scale
        Dim snapDistance As Double
        Dim basePoint As Point
        Dim Angle As Double
        Dim tempPointA As Point
        Dim tempPointB As Point

        Select Case Type
            Case CsDimensionType.Aligned
                If Points.Count < 3 Then Exit Sub

                ' basePoint is the foot of the perpendicular from the text point onto the measured
                ' segment, so the snap acts on how far the dimension line sits from the measured
                ' edge.
                basePoint = nearestPointToSegment(Points.Item(2), Points.Item(0), Points.Item(1))
                Distance = getDistance(basePoint, Points.Item(2))
                Angle = getAngle(basePoint, Points.Item(2))

                ' CInt rounds to the nearest whole number, with halves going to even, which gives
                ' the nearest multiple of the step. With a step of 10, a tolerance of 2 and a
                ' distance of 41.5, the nearest multiple is 40, which is 1.5 away, so the text
                ' point moves to 40 along the same direction. At a distance of 45, CInt gives 4,
                ' and the gap of 5 is too large to snap.
                snapDistance = CInt(Distance / DimSnapDistance) * DimSnapDistance
                If Math.Abs(snapDistance - Distance) <= snapTolerance Then Points.Item(2) = getPointPolar(basePoint, snapDistance, Angle)
            Case CsDimensionType.Horizontal
                If Points.Count < 3 Then Exit Sub

                ' The reference line is horizontal, at the Y of whichever measured point the text
                ' point is vertically nearer to, and runs between the two measured X values. With
                ' point 0 at Y 0, point 1 at Y 20 and the text at Y 5, the line at Y 0 is used.
                If Math.Abs(Points.Item(2).Y - Points.Item(0).Y) < Math.Abs(Points.Item(2).Y - Points.Item(1).Y) Then
                    tempPointA = Points.Item(0)
                    tempPointB.X = Points.Item(1).X
                    tempPointB.Y = Points.Item(0).Y
                Else
                    tempPointA.X = Points.Item(0).X
                    tempPointA.Y = Points.Item(1).Y
                    tempPointB = Points.Item(1)
                End If

                basePoint = nearestPointToSegment(Points.Item(2), tempPointA, tempPointB)
                Distance = getDistance(basePoint, Points.Item(2))
                Angle = getAngle(basePoint, Points.Item(2))

                snapDistance = CInt(Distance / DimSnapDistance) * DimSnapDistance
                If Math.Abs(snapDistance - Distance) <= snapTolerance Then Points.Item(2) = getPointPolar(basePoint, snapDistance, Angle)
            Case CsDimensionType.Vertical
                If Points.Count < 3 Then Exit Sub

                ' The same choice turned sideways: a vertical line at the X of the measured point
                ' that the text point is horizontally nearer to.
                If Math.Abs(Points.Item(2).X - Points.Item(0).X) < Math.Abs(Points.Item(2).X - Points.Item(1).X) Then
                    tempPointA = Points.Item(0)
                    tempPointB.X = Points.Item(0).X
                    tempPointB.Y = Points.Item(1).Y
                Else
                    tempPointA.X = Points.Item(1).X
                    tempPointA.Y = Points.Item(0).Y
                    tempPointB = Points.Item(1)
                End If

                basePoint = nearestPointToSegment(Points.Item(2), tempPointA, tempPointB)
                Distance = getDistance(basePoint, Points.Item(2))
                Angle = getAngle(basePoint, Points.Item(2))

                snapDistance = CInt(Distance / DimSnapDistance) * DimSnapDistance
                If Math.Abs(snapDistance - Distance) <= snapTolerance Then Points.Item(2) = getPointPolar(basePoint, snapDistance, Angle)
            Case CsDimensionType.Rotated

            Case CsDimensionType.Radius
                If Points.Count < 3 Then Exit Sub

                'snap length of radius arrow.
                Distance = getDistance(Points.Item(0), Points.Item(3))
                ' For a radius dimension, the snapped quantity is the text point's distance from
                ' the centre, kept along its current direction.
                Angle = getAngle(Points.Item(0), Points.Item(3))

                snapDistance = CInt(Distance / DimSnapDistance) * DimSnapDistance
                If Math.Abs(snapDistance - Distance) <= snapTolerance Then Points.Item(3) = getPointPolar(Points.Item(0), snapDistance, Angle)
            Case CsDimensionType.Diameter
                If Points.Count < 3 Then Exit Sub

                'snap length of diameter arrow.
                Dim Distance1 As Double = getDistance(Points.Item(0), Points.Item(2))
                ' For a diameter dimension, the text point (index 2) is snapped by its distance
                ' from the centre.
                Dim Angle1 As Double = getAngle(Points.Item(0), Points.Item(2))

                snapDistance = CInt(Distance1 / DimSnapDistance) * DimSnapDistance
                If Math.Abs(snapDistance - Distance1) <= snapTolerance Then Points.Item(2) = getPointPolar(Points.Item(0), snapDistance, Angle1)
            Case CsDimensionType.Angular

                'get the current angle between point 5 and the center
                Dim Angle1 As Double = getAngle(Points.Item(0), Points.Item(5))
                Dim Angle2 As Double = getAngle(Points.Item(0), Points.Item(2))
                Dim arcRadius As Double = getAngle(Points.Item(0), Points.Item(4))

                If Points.Count < 5 Then Exit Sub

                'snap distance of the text point from the center.
                Dim Distance1 As Double = getDistance(Points.Item(0), Points.Item(5))
                ' The angular text point is snapped by its distance from the vertex. The result is
                ' written to the last point, which is index 5 in the six-point layout.
                Dim Angle3 As Double = getAngle(Points.Item(0), Points.Item(5))

                snapDistance = CInt(Distance1 / DimSnapDistance) * DimSnapDistance
                If Math.Abs(snapDistance - Distance1) <= snapTolerance Then Points.Item(Points.Count - 1) = getPointPolar(Points.Item(0), snapDistance, Angle3)
        End Select
    End Sub

    ''' <summary>
    ''' Forces the internal visual to be updated.
    ''' </summary>
    ''' <param name="UpdateType">One of the updateType enumerated options.</param>
    Public Overrides Sub Update(ByVal UpdateType As CsUpdateType)
        Dim aPen As Pen
        Dim aBrush As Brush
        Dim rep As Point
        Dim sp As Point
        Dim rsp As Point
        Dim ap1 As Point
        Dim ap2 As Point
        Dim extStart1 As Point
        Dim extEnd1 As Point
        Dim extStart2 As Point
        Dim extEnd2 As Point
        Dim myPathFig As New PathFigure
        Dim myPathFigure As New PathFigureCollection
        Dim myPolyLineSegment As New PolyLineSegment
        Dim myPointColl As New PointCollection
        Dim j As Integer
        Dim x As Double = 0
        Dim r1 As Double = 0
        Dim labelOffset As Double
        ' Arrow size and text size come from the document's dimension settings and are converted
        ' through convFeetToUnits once per redraw.
        Dim dimArrowSize As Double = convFeetToUnits(Document.DocumentSettings.DimArrowSize)
        ' The text gap is a quarter of the text size. With Middle alignment, dimension lines stop
        ' this far beyond the label's half width on each side; with a text size of 8 units, the
        ' gap is 2.
        Dim dimTextTolerance As Double = convFeetToUnits(Document.DocumentSettings.DimTextSize) / 4
        Dim sS As Size
        ' The font scale factor multiplies the text size here, in getTextSize and in PrintGDIPlus,
        ' so measured and drawn labels agree.
        Dim overSizeScale As Double = GetTextScaleFactor(Document.DocumentSettings.DimFont, _
                                                         Document.DocumentSettings.DimFontBold, _
                                                         Document.DocumentSettings.DimFontItalic)

        ' Export lists and geometry are emptied before anything else, so a visibility exit below
        ' leaves nothing from the previous layout to export or hit-test.
        exportLines.Clear()
        exportArcs.Clear()
        exportArrows.Clear()
        exportText.Clear()

        ' Path holds lines and extension lines, ArrowPath holds the arrowheads and TextPath holds
        ' the label; all three are refilled below.
        Path.Figures.Clear()
        ArrowPath.Figures.Clear()
        TextPath.Figures.Clear()

        Dim drawingContext As DrawingContext
        Dim selectionDrawingContext As DrawingContext
        Dim gripDrawingContext As DrawingContext

        'begin edit so that we can draw base geometry
        If Selected = False Then
            ' An unselected dimension draws its lines into MainVisual and its text into mdv, after
            ' the selection visuals are emptied. A selected one draws into SelectionVisual and
            ' sdv, after the main visuals are emptied, so it appears in one layer at a time. In
            ' both branches, selectionDrawingContext ends up holding the text context.
            ClearSelectionVisual()
            selectionDrawingContext = sdv.RenderOpen
            selectionDrawingContext.Close()
            drawingContext = MainVisual.RenderOpen
            selectionDrawingContext = mdv.RenderOpen
        Else
            ClearDrawingVisual()
            selectionDrawingContext = mdv.RenderOpen
            selectionDrawingContext.Close()
            drawingContext = SelectionVisual.RenderOpen
            selectionDrawingContext = sdv.RenderOpen
        End If

        ' An empty layer name becomes "0" before the layer lookup below.
        If Layer = "" Then Layer = 0

        'determine the type of parent and what to do with it
        If ParentType = CsParentType.Document Then
            'determine if this is visible or not given the document's visibility settings
            If SheetNumber <> Document.ActiveSheetNumber And
                Not (Document.Sheets(SheetNumber).IsMasterSheet And _
                Document.Sheets(Document.ActiveSheetNumber).ShowMasterSheet) Or _
                Not Document.Layers(Layer).Visible Then
                ' Reached when the entity is on a sheet that is neither active nor a master sheet
                ' shown on the active sheet, or when its layer is off. Closing the opened contexts
                ' leaves the visuals empty.
                drawingContext.Close()
                selectionDrawingContext.Close()
                Exit Sub
            End If
        ElseIf ParentType = CsParentType.IsNothing Then
            ' Without a parent, nothing is drawn.
            drawingContext.Close()
            selectionDrawingContext.Close()
            Exit Sub
        ElseIf ParentType = CsParentType.Symbol Then
            'symbols are drawn without a visibility check
        Else
            'symbol reference, block reference or plot view.  we can just check 
            'to see if the parent layer is visible
            If Not (Parent.SheetNumber = Document.ActiveSheetNumber Or _
                (Document.Sheets(Parent.SheetNumber).IsMasterSheet And _
                Document.Sheets(Document.ActiveSheetNumber).ShowMasterSheet)) _
                Or Not Document.Layers.Item(Parent.Layer).Visible Then
                ' For symbol references and other nested parents, the parent's sheet and layer
                ' decide visibility instead of the entity's own.
                drawingContext.Close()
                selectionDrawingContext.Close()
                Exit Sub
            End If
        End If

        ' Fills aBrush and aPen from the entity's colour, thickness and style for this update
        ' kind; aPen is used for the strokes below.
        setEntityBrushAndPen(Me, aBrush, aPen, UpdateType)

        Dim dimTextBrush As Brush
        ' The label uses either the entity's pen brush or a fixed document colour, as the settings
        ' choose.
        If Document.DocumentSettings.DimTextColorByEntity Then
            dimTextBrush = aPen.Brush
        Else
            dimTextBrush = New System.Windows.Media.SolidColorBrush(Document.DocumentSettings.DimTextColor)
        End If

        ' Snap points are rebuilt on each pass. The linear and angular branches add their two
        ' arrow points, and the radius and diameter branches add none.
        SnapPoints = New PointCollection

        'define geometry of dimension
        Select Case Type
            Case CsDimensionType.Aligned
                Dim validDimension As Boolean = True
                Dim lineAngle As Double
                Dim offsetDistance As Double
                Dim baseAngle As Double
                Dim sideAngle As Double
                Dim extensionAngle As Double
                Dim cp As Point

                If Points.Count < 3 Then Exit Sub

                ' sp and rsp start as the measured points and rep is the text point; x becomes the
                ' measured length.
                sp = Points.Item(0)
                rsp = Points.Item(1)
                rep = Points.Item(2)

                'local variables.
                ' sp = start point of line segment.
                ' rsp = end point of line segment.
                ' rep = text point.
                ' r1 = text angle in degrees.

                'get the angle of the line segment.
                r1 = getAngle(sp, rsp)
                ' r1, the edge direction, is also the text angle used when the label is placed, so
                ' aligned text runs parallel to the measured edge.
                lineAngle = r1

                'get the distance of the line segment.
                x = getDistance(sp, rsp)

                'Save this for reports
                Measurement = x

                'create dimlabel.
                dimText = convUnitsToDisplayText(x, Document, True)

                'extend the line segment in both directions.
                sp = getPointPolar(Points.Item(1), x + 99999, lineAngle - 180)
                ' Pushing both ends far beyond the measured points turns the nearest-point search
                ' into a projection onto the whole line. offsetDistance is therefore the
                ' perpendicular distance even when the text point lies beyond either end.
                rsp = getPointPolar(Points.Item(0), x + 99999, lineAngle)
                'find nearest point.
                cp = nearestPointOnSegment(Points.Item(2), sp, rsp)
                offsetDistance = getDistance(cp, Points.Item(2))

                baseAngle = lineAngle
                'get the angle of the text point from the current angle.
                sideAngle = getAngle(Points.Item(0), Points.Item(2))
                ' The text point's direction, taken relative to the edge and wrapped into 0..360,
                ' tells which side of the edge it lies on. With the edge at 30 degrees and the
                ' text at 100 degrees from point 0, the relative angle is 70, so extensions run at
                ' 120 degrees. Text at 300 degrees gives 270 and extensions at -60.
                sideAngle -= baseAngle
                baseAngle = 0
                'get the opposite angle if needed.
                If sideAngle < 0 Then sideAngle += 360

                'determine draw direction from original angle.
                If sideAngle <= 180 Then
                    extensionAngle = lineAngle + 90
                Else
                    extensionAngle = lineAngle - 90
                End If

                ' The real endpoints are restored after the temporary extension.
                sp = Points.Item(0)
                rsp = Points.Item(1)

                'get endpoints of extension lines and arrows
                extStart1 = getPointPolar(sp, convFeetToUnits(Document.DocumentSettings.DimExtensionOffset), extensionAngle)
                ' Each extension line starts DimExtensionOffset away from its measured point and
                ' ends DimExtensionOvershoot past the dimension line. With an offset of 2, an
                ' overshoot of 3 and the text 20 away, it runs from 2 to 23 along the extension
                ' direction.
                extEnd1 = getPointPolar(sp, offsetDistance + convFeetToUnits(Document.DocumentSettings.DimExtensionOvershoot), extensionAngle)
                extStart2 = getPointPolar(rsp, convFeetToUnits(Document.DocumentSettings.DimExtensionOffset), extensionAngle)
                extEnd2 = getPointPolar(rsp, offsetDistance + convFeetToUnits(Document.DocumentSettings.DimExtensionOvershoot), extensionAngle)
                ' The arrow tips lie on the dimension line, offsetDistance out from each measured
                ' point along the extension direction.
                ap1 = getPointPolar(sp, offsetDistance, extensionAngle)
                ap2 = getPointPolar(rsp, offsetDistance, extensionAngle)

                SnapPoints.Add(ap1)
                SnapPoints.Add(ap2)

                'get text size.
                sS = getTextSize(convUnitsToDisplayText(x, Document, True))

                ' The first branch handles a text point whose projection falls between the
                ' measured points; the Else branch handles text placed beyond either end.
                If IsNearestPointOnSegment(Points.Item(2), sp, rsp) Then
                    ' When the label plus one arrow length cannot fit between the text and either
                    ' arrow, the arrows are flipped to sit outside, and stubs are added beyond
                    ' them. For example, with text 30 wide and arrows 5 long, text closer than 20
                    ' to either arrow flips them.
                    If getDistance(Points.Item(2), ap1) < (sS.Width / 2) + dimArrowSize _
                        Or getDistance(Points.Item(2), ap2) < (sS.Width / 2) + dimArrowSize Then
                        'draw arrows pointing inward
                        drawArrow(ap1, r1, aPen)
                        drawArrow(ap2, r1 - 180, aPen)

                        If arrowTypeHasExternalLine() Then
                            Path.Figures.Add(getLineFigure(ap1, getPointPolar(ap1, dimArrowSize * 2, r1 - 180)))
                            Path.Figures.Add(getLineFigure(ap2, getPointPolar(ap2, dimArrowSize * 2, r1)))
                        End If
                    Else
                        'draw arrows pointing outward
                        drawArrow(ap1, r1 - 180, aPen)
                        drawArrow(ap2, r1, aPen)
                    End If

                    ' With Middle alignment, the dimension line is split around the label. Each
                    ' half stops half the text width plus the gap before the text point, and a
                    ' half is dropped when that leaves no length. With ap1 40 from the text, a
                    ' width of 30 and a gap of 2, the half from ap1 is 23 long.
                    If Document.DocumentSettings.DimTextAlignment = CsLeaderAlignment.Middle Then
                        labelOffset = getDistance(ap1, Points.Item(2)) - ((sS.Width / 2) + dimTextTolerance)
                        If labelOffset > 0 Then
                            Path.Figures.Add(getLineFigure(ap1, getPointPolar(ap1, labelOffset, r1)))
                        End If

                        labelOffset = getDistance(ap2, Points.Item(2)) - ((sS.Width / 2) + dimTextTolerance)
                        If labelOffset > 0 Then
                            Path.Figures.Add(getLineFigure(ap2, getPointPolar(ap2, labelOffset, r1 - 180)))
                        End If
                    Else
                        ' Other alignments keep the text off the line, so one unbroken line joins
                        ' the arrows.
                        Path.Figures.Add(getLineFigure(ap1, ap2))
                    End If
                Else
                    validDimension = False

                    ' With the text beyond the ends, a leader runs from the nearer arrow outward,
                    ' away from the other arrow, to the label. Non-Middle alignments carry it on
                    ' by half the text width so it spans under the label, and the far arrow gets a
                    ' stub when the arrow type has one.
                    If getDistance(Points.Item(2), ap1) < getDistance(Points.Item(2), ap2) Then
                        'draw arrows
                        drawArrow(ap1, r1, aPen)
                        drawArrow(ap2, r1 - 180, aPen)

                        If Document.DocumentSettings.DimTextAlignment = CsLeaderAlignment.Middle Then
                            labelOffset = getDistance(ap1, Points.Item(2)) - ((sS.Width / 2) + dimTextTolerance)
                            If labelOffset > 0 Then
                                Path.Figures.Add(getLineFigure(ap1, getPointPolar(ap1, labelOffset, r1 - 180)))
                            End If
                        Else
                            labelOffset = getDistance(ap1, Points.Item(2)) + (sS.Width / 2)
                            Path.Figures.Add(getLineFigure(ap1, getPointPolar(ap1, labelOffset, r1 - 180)))
                        End If

                        If arrowTypeHasExternalLine() Then
                            Path.Figures.Add(getLineFigure(ap2, getPointPolar(ap2, dimArrowSize * 2, r1)))
                        End If
                    Else
                        'draw arrows
                        drawArrow(ap1, r1, aPen)
                        drawArrow(ap2, r1 - 180, aPen)

                        If Document.DocumentSettings.DimTextAlignment = CsLeaderAlignment.Middle Then
                            labelOffset = getDistance(ap2, Points.Item(2)) - ((sS.Width / 2) + dimTextTolerance)
                            If labelOffset > 0 Then
                                Path.Figures.Add(getLineFigure(ap2, getPointPolar(ap2, labelOffset, r1)))
                            End If
                        Else
                            labelOffset = getDistance(ap2, Points.Item(2)) + (sS.Width / 2)
                            Path.Figures.Add(getLineFigure(ap2, getPointPolar(ap2, labelOffset, r1)))
                        End If

                        If arrowTypeHasExternalLine() Then
                            Path.Figures.Add(getLineFigure(ap1, getPointPolar(ap1, dimArrowSize * 2, r1 - 180)))
                        End If
                    End If
                End If

                'draw extension line geometry
                Path.Figures.Add(getLineFigure(extStart1, extEnd1))
                ' Both extension lines are added after the dimension line in every layout of this
                ' kind.
                Path.Figures.Add(getLineFigure(extStart2, extEnd2))

            Case CsDimensionType.Horizontal
                Dim validDimension As Boolean = True
                Dim angle1 As Double
                Dim angle2 As Double

                If Points.Count < 3 Then Exit Sub
                sp = Points.Item(0)
                rsp = Points.Item(1)
                rep = Points.Item(2)

                ' Horizontal text has r1 = 0. The measurement is the X difference alone, so the
                ' measured points' Y values do not affect it.
                r1 = 0
                x = Math.Abs(Points.Item(0).X - Points.Item(1).X)

                'Save this for reports
                Measurement = x

                'create dimlabel.
                dimText = convUnitsToDisplayText(x, Document, True)

                'get the extension lines.
                If Points.Item(2).Y >= sp.Y Then
                    ' Each extension runs up or down from its measured point, depending on whether
                    ' the text point is above or below it, and reaches the text's Y plus the
                    ' overshoot. With the measured point at Y 10, the text at Y 30, an offset of 1
                    ' and an overshoot of 2, the line runs from Y 11 to Y 33.
                    extStart1 = getPointPolar(sp, convFeetToUnits(Document.DocumentSettings.DimExtensionOffset), 90)
                    extEnd1 = getPointPolar(extStart1, Math.Abs(Points.Item(2).Y - sp.Y) + convFeetToUnits(Document.DocumentSettings.DimExtensionOvershoot), 90)
                Else
                    extStart1 = getPointPolar(sp, convFeetToUnits(Document.DocumentSettings.DimExtensionOffset), 270)
                    extEnd1 = getPointPolar(extStart1, Math.Abs(Points.Item(2).Y - sp.Y) + convFeetToUnits(Document.DocumentSettings.DimExtensionOvershoot), 270)
                End If
                If Points.Item(2).Y >= rsp.Y Then
                    extStart2 = getPointPolar(rsp, convFeetToUnits(Document.DocumentSettings.DimExtensionOffset), 90)
                    extEnd2 = getPointPolar(extStart2, Math.Abs(Points.Item(2).Y - rsp.Y) + convFeetToUnits(Document.DocumentSettings.DimExtensionOvershoot), 90)
                Else
                    extStart2 = getPointPolar(rsp, convFeetToUnits(Document.DocumentSettings.DimExtensionOffset), 270)
                    extEnd2 = getPointPolar(extStart2, Math.Abs(Points.Item(2).Y - rsp.Y) + convFeetToUnits(Document.DocumentSettings.DimExtensionOvershoot), 270)
                End If
                ' The dimension line is horizontal at the text point's Y. angle1 and angle2 are
                ' its directions from ap1 to ap2 and back, which depend on which measured point
                ' lies further left.
                ap1 = New Point(sp.X, Points.Item(2).Y)
                ap2 = New Point(rsp.X, Points.Item(2).Y)
                angle1 = getAngle(ap1, ap2)
                angle2 = getAngle(ap2, ap1)

                SnapPoints.Add(ap1)
                SnapPoints.Add(ap2)

                'get text size.
                sS = getTextSize(convUnitsToDisplayText(x, Document, True))

                ' True when the text X lies between the two measured X values, in either order.
                If Points.Item(2).X >= sp.X And _
                    Points.Item(2).X <= rsp.X Or _
                    Points.Item(2).X <= sp.X And _
                    Points.Item(2).X >= rsp.X Then
                    ' The crowding test uses horizontal distance only; otherwise this mirrors the
                    ' aligned layout.
                    If Math.Abs(Points.Item(2).X - ap1.X) < (sS.Width / 2) + dimArrowSize _
                        Or Math.Abs(Points.Item(2).X - ap2.X) < (sS.Width / 2) + dimArrowSize Then
                        'draw arrows pointing inward
                        drawArrow(ap1, angle1, aPen)
                        drawArrow(ap2, angle2, aPen)

                        If arrowTypeHasExternalLine() Then
                            Path.Figures.Add(getLineFigure(ap1, getPointPolar(ap1, dimArrowSize * 2, angle2)))
                            Path.Figures.Add(getLineFigure(ap2, getPointPolar(ap2, dimArrowSize * 2, angle1)))
                        End If
                    Else
                        'draw arrows pointing outward
                        drawArrow(ap1, angle2, aPen)
                        drawArrow(ap2, angle1, aPen)
                    End If

                    If Document.DocumentSettings.DimTextAlignment = CsLeaderAlignment.Middle Then
                        labelOffset = Math.Abs(ap1.X - Points.Item(2).X) - ((sS.Width / 2) + dimTextTolerance)
                        If labelOffset > 0 Then
                            Path.Figures.Add(getLineFigure(ap1, getPointPolar(ap1, labelOffset, angle1)))
                        End If

                        labelOffset = getDistance(ap2, Points.Item(2)) - ((sS.Width / 2) + dimTextTolerance)
                        If labelOffset > 0 Then
                            Path.Figures.Add(getLineFigure(ap2, getPointPolar(ap2, labelOffset, angle2)))
                        End If
                    Else
                        Path.Figures.Add(getLineFigure(ap1, ap2))
                    End If
                Else
                    validDimension = False

                    ' With the text past the ends, the leader grows from the arrow nearer in X,
                    ' away from the other arrow, and the far arrow gets a stub when the arrow type
                    ' has one.
                    If Math.Abs(Points.Item(2).X - ap1.X) < Math.Abs(Points.Item(2).X - ap2.X) Then
                        'draw arrows
                        drawArrow(ap1, angle1, aPen)
                        drawArrow(ap2, angle2, aPen)

                        If Document.DocumentSettings.DimTextAlignment = CsLeaderAlignment.Middle Then
                            labelOffset = getDistance(ap1, Points.Item(2)) - ((sS.Width / 2) + dimTextTolerance)
                            If labelOffset > 0 Then
                                Path.Figures.Add(getLineFigure(ap1, getPointPolar(ap1, labelOffset, angle2)))
                            End If
                        Else
                            labelOffset = getDistance(ap1, Points.Item(2)) + (sS.Width / 2)
                            Path.Figures.Add(getLineFigure(ap1, getPointPolar(ap1, labelOffset, angle2)))
                        End If

                        If arrowTypeHasExternalLine() Then
                            Path.Figures.Add(getLineFigure(ap2, getPointPolar(ap2, dimArrowSize * 2, angle1)))
                        End If
                    Else
                        'draw arrows
                        drawArrow(ap2, angle2, aPen)
                        drawArrow(ap1, angle1, aPen)

                        If Document.DocumentSettings.DimTextAlignment = CsLeaderAlignment.Middle Then
                            labelOffset = getDistance(ap2, Points.Item(2)) - ((sS.Width / 2) + dimTextTolerance)
                            If labelOffset > 0 Then
                                Path.Figures.Add(getLineFigure(ap2, getPointPolar(ap2, labelOffset, angle1)))
                            End If
                        Else
                            labelOffset = getDistance(ap2, Points.Item(2)) + (sS.Width / 2)
                            Path.Figures.Add(getLineFigure(ap2, getPointPolar(ap2, labelOffset, angle1)))
                        End If

                        If arrowTypeHasExternalLine() Then
                            Path.Figures.Add(getLineFigure(ap1, getPointPolar(ap1, dimArrowSize * 2, angle2)))
                        End If
                    End If
                End If

                'draw extension line geometry
                Path.Figures.Add(getLineFigure(extStart1, extEnd1))
                Path.Figures.Add(getLineFigure(extStart2, extEnd2))

            Case CsDimensionType.Vertical
                Dim validDimension As Boolean = True
                Dim angle1 As Double
                Dim angle2 As Double

                If Points.Count < 3 Then Exit Sub
                sp = Points.Item(0)
                rsp = Points.Item(1)
                rep = Points.Item(2)

                'local variables.
                ' sp = start point of line segment.
                ' rsp = end point of line segment.
                ' rep = text point.
                ' x = distance.
                ' r1 = text angle in degrees.
                r1 = 0
                ' Vertical measures the Y difference. r1 stays 0, so the label is drawn upright
                ' rather than along the dimension line.
                x = Math.Abs(Points.Item(0).Y - Points.Item(1).Y)

                'Save this for reports
                Measurement = x

                'create dimlabel.
                dimText = convUnitsToDisplayText(x, Document, True)

                'get the extension lines.
                If Points.Item(2).X >= sp.X Then
                    ' Extensions run left or right toward the text point's X, by the same rule as
                    ' the horizontal case.
                    extStart1 = getPointPolar(sp, convFeetToUnits(Document.DocumentSettings.DimExtensionOffset), 0)
                    extEnd1 = getPointPolar(extStart1, Math.Abs(Points.Item(2).X - sp.X) + convFeetToUnits(Document.DocumentSettings.DimExtensionOvershoot), 0)
                Else
                    extStart1 = getPointPolar(sp, convFeetToUnits(Document.DocumentSettings.DimExtensionOffset), 180)
                    extEnd1 = getPointPolar(extStart1, Math.Abs(Points.Item(2).X - sp.X) + convFeetToUnits(Document.DocumentSettings.DimExtensionOvershoot), 180)
                End If
                If Points.Item(2).X >= rsp.X Then
                    extStart2 = getPointPolar(rsp, convFeetToUnits(Document.DocumentSettings.DimExtensionOffset), 0)
                    extEnd2 = getPointPolar(extStart2, Math.Abs(Points.Item(2).X - rsp.X) + convFeetToUnits(Document.DocumentSettings.DimExtensionOvershoot), 0)
                Else
                    extStart2 = getPointPolar(rsp, convFeetToUnits(Document.DocumentSettings.DimExtensionOffset), 180)
                    extEnd2 = getPointPolar(extStart2, Math.Abs(Points.Item(2).X - rsp.X) + convFeetToUnits(Document.DocumentSettings.DimExtensionOvershoot), 180)
                End If

                ' The dimension line is vertical at the text point's X.
                ap1 = New Point(Points.Item(2).X, sp.Y)
                ap2 = New Point(Points.Item(2).X, rsp.Y)

                angle1 = getAngle(ap1, ap2)
                angle2 = getAngle(ap2, ap1)

                SnapPoints.Add(ap1)
                SnapPoints.Add(ap2)

                'get text size.
                sS = getTextSize(convUnitsToDisplayText(x, Document, True))

                If Points.Item(2).Y >= sp.Y And _
                    Points.Item(2).Y <= rsp.Y Or _
                    Points.Item(2).Y <= sp.Y And _
                    Points.Item(2).Y >= rsp.Y Then
                    ' Crowding is judged with half the text height, because the upright label sits
                    ' across a vertical line.
                    If Math.Abs(Points.Item(2).Y - ap1.Y) < (sS.Height / 2) + dimArrowSize _
                        Or Math.Abs(Points.Item(2).Y - ap2.Y) < (sS.Height / 2) + dimArrowSize Then
                        'draw arrows pointing inward
                        drawArrow(ap1, angle1, aPen)
                        drawArrow(ap2, angle2, aPen)

                        If arrowTypeHasExternalLine() Then
                            Path.Figures.Add(getLineFigure(ap2, getPointPolar(ap2, dimArrowSize * 2, angle1)))
                            Path.Figures.Add(getLineFigure(ap1, getPointPolar(ap1, dimArrowSize * 2, angle2)))
                        End If
                    Else
                        'draw arrows pointing outward
                        drawArrow(ap1, angle2, aPen)
                        drawArrow(ap2, angle1, aPen)
                    End If

                    'draw dimension lines
                    labelOffset = Math.Abs(ap1.Y - Points.Item(2).Y) - ((sS.Height / 2) + dimTextTolerance)
                    ' Unlike the other linear kinds, the vertical line is split around the label
                    ' whatever the alignment setting. This matches the forced Middle placement of
                    ' vertical text later in Update.
                    If labelOffset > 0 Then
                        Path.Figures.Add(getLineFigure(ap1, getPointPolar(ap1, labelOffset, angle1)))
                    End If

                    labelOffset = getDistance(ap2, Points.Item(2)) - ((sS.Height / 2) + dimTextTolerance)
                    If labelOffset > 0 Then
                        Path.Figures.Add(getLineFigure(ap2, getPointPolar(ap2, labelOffset, angle2)))
                    End If
                Else
                    validDimension = False

                    ' With the text beyond the ends, the leader grows from the arrow nearer in Y,
                    ' away from the other arrow, and stops short of the label by half its height
                    ' plus the gap.
                    If Math.Abs(Points.Item(2).Y - ap1.Y) < Math.Abs(Points.Item(2).Y - ap2.Y) Then
                        drawArrow(ap1, angle1, aPen)

                        'draw dimension line
                        labelOffset = getDistance(ap1, Points.Item(2)) - ((sS.Height / 2) + dimTextTolerance)
                        If labelOffset > 0 Then
                            Path.Figures.Add(getLineFigure(ap1, getPointPolar(ap1, labelOffset, angle2)))
                        End If

                        drawArrow(ap2, angle2, aPen)

                        If arrowTypeHasExternalLine() Then
                            Path.Figures.Add(getLineFigure(ap2, getPointPolar(ap2, dimArrowSize * 2, angle1)))
                        End If
                    Else
                        drawArrow(ap2, angle2, aPen)

                        If arrowTypeHasExternalLine() Then
                            Path.Figures.Add(getLineFigure(ap1, getPointPolar(ap1, dimArrowSize * 2, angle2)))
                        End If

                        drawArrow(ap1, angle1, aPen)

                        'draw dimension line
                        labelOffset = getDistance(ap2, Points.Item(2)) - ((sS.Height / 2) + dimTextTolerance)
                        If labelOffset > 0 Then
                            Path.Figures.Add(getLineFigure(ap2, getPointPolar(ap2, labelOffset, angle1)))
                        End If
                    End If
                End If

                'draw extension line geometry
                Path.Figures.Add(getLineFigure(extStart1, extEnd1))
                Path.Figures.Add(getLineFigure(extStart2, extEnd2))

            Case CsDimensionType.Rotated

            Case CsDimensionType.Radius
                Dim textDistance As Double
                Dim startAngle As Double
                Dim endAngle As Double

                ' textDistance is how far the stored text point lies from the centre; the arc ends
                ' give the directions the text is confined to.
                textDistance = getDistance(Points.Item(0), Points.Item(3))
                startAngle = getAngle(Points.Item(0), Points.Item(1))
                endAngle = getAngle(Points.Item(0), Points.Item(2))

                If Points.Count < 3 Then Exit Sub
                rep = Points.Item(3)

                'get the radius.
                x = getDistance(Points.Item(0), Points.Item(1))
                Measurement = x

                r1 = getAngle(Points.Item(0), Points.Item(3))
                dimText = convUnitsToDisplayText(x, Document, True)

                'get the angles relative to the start of the arc.
                r1 = r1 - startAngle
                endAngle = endAngle - startAngle
                startAngle = 0
                If r1 < 0 Then r1 = r1 + 360
                If endAngle < 0 Then endAngle = endAngle + 360

                ' Text outside the arc's sweep is moved onto the nearer arc end, using the middle
                ' of the uncovered gap as the divide. With the arc covering 0 to 90, text at 200
                ' is below the divide of 225 and goes to the end; text at 300 goes to the start.
                If r1 > endAngle Then
                    If r1 > endAngle / 2 + 180 Then
                        r1 = getAngle(Points.Item(0), Points.Item(1))
                    Else
                        r1 = getAngle(Points.Item(0), Points.Item(2))
                    End If
                Else
                    r1 = getAngle(Points.Item(0), Points.Item(3))
                End If

                'get endpoint of arrow and the text point
                ap1 = getPointPolar(Points.Item(0), x, r1)
                ' The arrow sits on the arc in the chosen direction, and the text point is
                ' re-placed on the same ray, so rep can differ from the stored point 3.
                rep = getPointPolar(Points.Item(0), textDistance, r1)

                'Draw Center Mark
                Path.Figures.Add(getLineFigure( _
                    New Point(Points.Item(0).X - (dimArrowSize / 2), Points.Item(0).Y), _
                    New Point(Points.Item(0).X + (dimArrowSize / 2), Points.Item(0).Y)))
                ' Together with the line above, this forms a cross one arrow size across, centred
                ' on point 0.
                Path.Figures.Add(getLineFigure( _
                    New Point(Points.Item(0).X, Points.Item(0).Y + (dimArrowSize / 2)), _
                    New Point(Points.Item(0).X, Points.Item(0).Y - (dimArrowSize / 2))))

                sS = getTextSize(convUnitsToDisplayText(x, Document, True))

                ' When the label, measured from the centre, ends more than one arrow length inside
                ' the arc, the arrow points outward at the arc and the leader runs from the
                ' centre. Otherwise the arrow is flipped to point inward, and the leader runs from
                ' the arc outward toward the text.
                If getDistance(Points.Item(0), Points.Item(3)) + (sS.Width / 2) < x - dimArrowSize Then
                    drawArrow(ap1, r1, aPen)

                    If Document.DocumentSettings.DimTextAlignment = CsLeaderAlignment.Middle Then

                        If textDistance - ((sS.Width / 2) + dimTextTolerance) > 0 Then
                            Path.Figures.Add(getLineFigure( _
                                Points.Item(0), _
                                getPointPolar(Points.Item(0), textDistance - ((sS.Width / 2) + dimTextTolerance), r1)))
                        End If

                        ' The outer piece is drawn only if the label gap ends on or inside the
                        ' radius.
                        If textDistance + ((sS.Width / 2) + dimTextTolerance) <= x Then
                            Path.Figures.Add(getLineFigure( _
                                        getPointPolar(Points.Item(0), textDistance + (sS.Width / 2) + dimTextTolerance, r1), _
                                        ap1))
                        End If
                    Else
                        Path.Figures.Add(getLineFigure(Points.Item(0), ap1))
                    End If
                Else
                    drawArrow(ap1, r1 - 180, aPen)

                    If Document.DocumentSettings.DimTextAlignment = CsLeaderAlignment.Middle Then
                        ' In the outside case with Middle alignment, a leader is drawn only when
                        ' the label's near edge lies beyond the arc; it stops the text gap before
                        ' that edge.
                        If (textDistance - ((sS.Width / 2) + dimTextTolerance)) >= x Then Path.Figures.Add(getLineFigure( _
                                ap1, _
                                getPointPolar(ap1, (getDistance(ap1, rep) - ((sS.Width / 2) + dimTextTolerance)), r1)))
                    Else
                        Path.Figures.Add(getLineFigure( _
                                        ap1, _
                                        getPointPolar(ap1, (getDistance(ap1, rep) + (sS.Width / 2)), r1)))
                    End If

                End If

            Case CsDimensionType.Diameter
                Dim radius As Double
                Dim textDistance As Double

                textDistance = getDistance(Points.Item(0), Points.Item(2))
                If Points.Count < 3 Then Exit Sub

                rep = Points.Item(2)

                'get the radius of the circle.
                radius = getDistance(Points.Item(0), Points.Item(1))
                ' The measurement is twice the distance from the centre to point 1.
                x = (radius * 2)
                Measurement = x

                r1 = getAngle(Points.Item(0), Points.Item(2))
                dimText = convUnitsToDisplayText(x, Document, True)

                'get endpoints of arrows
                ap1 = getPointPolar(Points.Item(0), radius, r1)
                ' The two arrows sit at opposite ends of the diameter that points toward the text.
                ap2 = getPointPolar(Points.Item(0), radius, r1 - 180)

                'Draw Center Mark
                Path.Figures.Add(getLineFigure( _
                    New Point(Points.Item(0).X - (dimArrowSize / 2), Points.Item(0).Y), _
                    New Point(Points.Item(0).X + (dimArrowSize / 2), Points.Item(0).Y)))
                Path.Figures.Add(getLineFigure( _
                    New Point(Points.Item(0).X, Points.Item(0).Y + (dimArrowSize / 2)), _
                    New Point(Points.Item(0).X, Points.Item(0).Y - (dimArrowSize / 2))))

                sS = getTextSize(convUnitsToDisplayText(x, Document, True))

                ' The text counts as inside when the label's far edge plus the gap stays more than
                ' one arrow length within the circle. The arrows then point outward, and with
                ' Middle alignment the line between them is split around the text.
                If getDistance(Points.Item(0), Points.Item(2)) + (sS.Width / 2) + dimTextTolerance < radius - dimArrowSize Then
                    drawArrow(ap1, r1, aPen)
                    drawArrow(ap2, r1 - 180, aPen)

                    If Document.DocumentSettings.DimTextAlignment = CsLeaderAlignment.Middle Then
                        textDistance = getDistance(ap2, rep)

                        If textDistance - ((sS.Width / 2) + dimTextTolerance) > 0 Then
                            Path.Figures.Add(getLineFigure( _
                                ap2, _
                                getPointPolar(ap2, textDistance - ((sS.Width / 2) + dimTextTolerance), r1)))
                        End If

                        textDistance = getDistance(ap1, rep)

                        If textDistance - ((sS.Width / 2) + dimTextTolerance) > 0 Then
                            Path.Figures.Add(getLineFigure( _
                                ap1, _
                                getPointPolar(ap1, textDistance - ((sS.Width / 2) + dimTextTolerance), r1 - 180)))
                        End If
                    Else
                        Path.Figures.Add(getLineFigure(ap1, ap2))
                    End If
                Else
                    ' Outside the circle, the arrows are flipped. A leader joins ap1, the arrow on
                    ' the text side, to the label, and ap2 gets an outward stub when the arrow
                    ' type has one.
                    drawArrow(ap1, r1 - 180, aPen)
                    drawArrow(ap2, r1, aPen)

                    If Document.DocumentSettings.DimTextAlignment = CsLeaderAlignment.Middle Then

                        If textDistance - ((sS.Width / 2) + dimTextTolerance) > radius Then
                            textDistance = getDistance(ap1, rep)
                            Path.Figures.Add(getLineFigure( _
                                ap1, _
                                getPointPolar(ap1, textDistance - ((sS.Width / 2) + dimTextTolerance), r1)))
                        End If
                    Else
                        textDistance = getDistance(ap1, rep)
                        Path.Figures.Add(getLineFigure( _
                                ap1, _
                                getPointPolar(ap1, textDistance + (sS.Width / 2), r1)))
                    End If

                    If arrowTypeHasExternalLine() Then
                        Path.Figures.Add(getLineFigure( _
                                            ap2, _
                                            getPointPolar(ap2, dimArrowSize * 2, r1 - 180)))
                    End If

                End If

            Case CsDimensionType.Angular
                Dim pointAngle As Double
                Dim angle1 As Double
                Dim angle2 As Double
                Dim extOffset As Double
                Dim extOvershoot As Double
                Dim myArcSegment As ArcSegment
                Dim angleText As String
                Dim startAngle As Double
                Dim endAngle As Double
                Dim sqr1 As Boolean

                'get the current angle between point 5 and the center
                pointAngle = getAngle(Points.Item(0), Points.Item(5))
                angle1 = getAngle(Points.Item(0), Points.Item(2))
                angle2 = getAngle(Points.Item(0), Points.Item(4))

                extOffset = convFeetToUnits(Document.DocumentSettings.DimExtensionOffset)
                extOvershoot = convFeetToUnits(Document.DocumentSettings.DimExtensionOvershoot)
                myPathFig = New PathFigure
                myArcSegment = New ArcSegment
                angleText = ""

                'get measurement
                rep = Points.Item(5)
                x = getDistance(Points.Item(0), Points.Item(5))
                ' The label is turned 90 degrees from its radius, so it reads along the arc.
                r1 = pointAngle - 90

                dimText = Math.Round(pointAngle, 2) & Chr(186)

                '-----------------------------------------------

                'draw center mark
                Path.Figures.Add(getLineFigure( _
                    New Point(Points.Item(0).X - (dimArrowSize / 2), Points.Item(0).Y), _
                    New Point(Points.Item(0).X + (dimArrowSize / 2), Points.Item(0).Y)))
                Path.Figures.Add(getLineFigure( _
                    New Point(Points.Item(0).X, Points.Item(0).Y + (dimArrowSize / 2)), _
                    New Point(Points.Item(0).X, Points.Item(0).Y - (dimArrowSize / 2))))

                '-----------------------------------------------

                Dim tempStartAngle As Double
                Dim tempEndAngle As Double
                Dim oppositeAngleStart As Double
                Dim oppositeAngleEnd As Double

                ' Of the two orderings of the lines, the one with the smaller sweep becomes start
                ' and end. If one ordering gives 70 degrees and the other 290, the 70-degree one
                ' is kept.
                If getSweepAngle(angle1, angle2) < getSweepAngle(angle2, angle1) Then
                    tempStartAngle = angle1
                    tempEndAngle = angle2
                Else
                    tempStartAngle = angle2
                    tempEndAngle = angle1
                End If

                oppositeAngleStart = tempStartAngle + 180
                oppositeAngleEnd = tempEndAngle + 180

                ' The opposite directions are wrapped back into 0..360.
                If oppositeAngleStart >= 360 Then oppositeAngleStart = oppositeAngleStart - 360
                If oppositeAngleEnd >= 360 Then oppositeAngleEnd = oppositeAngleEnd - 360

                ' Text in the wedge opposite the chosen one swaps start and end and recomputes the
                ' opposite directions. The sweep, arcs and arrows below are then built from the
                ' swapped pair.
                If isAngleInsideAngles(pointAngle, oppositeAngleStart, oppositeAngleEnd) Then
                    Dim tempAngle As Double
                    tempAngle = tempStartAngle
                    tempStartAngle = tempEndAngle
                    tempEndAngle = tempAngle

                    oppositeAngleStart = tempStartAngle + 180
                    oppositeAngleEnd = tempEndAngle + 180

                    If oppositeAngleStart >= 360 Then oppositeAngleStart = oppositeAngleStart - 360
                    If oppositeAngleEnd >= 360 Then oppositeAngleEnd = oppositeAngleEnd - 360
                End If

                'get angle data
                dimText = Math.Round(getSweepAngle(tempStartAngle, tempEndAngle), 2)
                Measurement = getSweepAngle(tempStartAngle, tempEndAngle)

                'draw first extension
                ap1 = getPointPolar(Points.Item(0), x, angle1)
                ap2 = getPointPolar(Points.Item(0), x, angle2)

                ' The snap points are where the arc radius meets the two measured lines.
                SnapPoints.Add(ap1)
                SnapPoints.Add(ap2)

                'check to see if the arrow is too close to the end of the line
                If x < getDistance(Points.Item(0), Points.Item(1)) Then
                    ' Extension 1 is needed when the arc radius falls short of the line's near
                    ' point; it then runs from just inside that point back to just beyond the arc.
                    ' When the radius passes the far point, it runs from just past that point out
                    ' beyond the arc. When the arc crosses the line itself, none is drawn.
                    extStart1 = getPointPolar(Points.Item(0), getDistance(Points.Item(0), Points.Item(1)) - extOffset, angle1)
                    extEnd1 = getPointPolar(Points.Item(0), getDistance(Points.Item(0), ap1) - extOvershoot, angle1)
                    sqr1 = True
                ElseIf x > getDistance(Points.Item(0), Points.Item(2)) Then
                    extStart1 = getPointPolar(Points.Item(2), extOffset, angle1)
                    extEnd1 = getPointPolar(Points.Item(0), x + extOvershoot, angle1)
                    sqr1 = True
                Else
                    sqr1 = False
                End If

                If sqr1 = True Then
                    Path.Figures.Add(getLineFigure(extStart1, extEnd1))
                End If

                'draw second extension
                If x < getDistance(Points.Item(0), Points.Item(3)) Then
                    ' The second extension follows the same rule, using points 3 and 4.
                    extStart2 = getPointPolar(Points.Item(0), getDistance(Points.Item(0), Points.Item(3)) - extOffset, angle2)
                    extEnd2 = getPointPolar(Points.Item(0), getDistance(Points.Item(0), ap1) - extOvershoot, angle2)
                    sqr1 = True
                ElseIf x > getDistance(Points.Item(0), Points.Item(4)) Then
                    extStart2 = getPointPolar(Points.Item(4), extOffset, angle2)
                    extEnd2 = getPointPolar(Points.Item(0), x + extOvershoot, angle2)
                    sqr1 = True
                Else
                    sqr1 = False
                End If

                If sqr1 = True Then
                    Path.Figures.Add(getLineFigure(extStart2, extEnd2))
                End If

                '-----------------------------------------------

                ap1 = getPointPolar(Points.Item(0), x, tempStartAngle)
                ap2 = getPointPolar(Points.Item(0), x, tempEndAngle)

                'draw arrows
                drawArrow(ap1, tempStartAngle - 90, aPen)
                ' The arrows sit where the arc meets the start and end directions, turned tangent
                ' to the arc in opposite senses.
                drawArrow(ap2, tempEndAngle + 90, aPen)

                'get text size.
                sS = getTextSize(dimText)

                If Document.DocumentSettings.DimTextAlignment = CsLeaderAlignment.Middle Then
                    If isAngleInsideAngles(pointAngle, tempStartAngle, tempEndAngle) Or _
                        isAngleInsideAngles(pointAngle, oppositeAngleStart, oppositeAngleEnd) Then
                        ' With the text inside the wedge or its opposite, the arc is split into
                        ' two pieces around a gap centred on the text direction. The gap's angle
                        ' comes from half the label width plus the text gap at radius x.
                        startAngle = tempStartAngle

                        'draw first arc
                        endAngle = pointAngle - (getSweepAngleFromArcDistance((sS.Width / 2) + dimTextTolerance, x))
                        If endAngle < 0 Then endAngle = endAngle + 360

                        If isAngleInsideCounterClockwiseSweepAngle(tempEndAngle, startAngle, endAngle) = False Then
                            Path.Figures.Add(getArcFigure( _
                                Points.Item(0), _
                                x, _
                                startAngle, endAngle))
                        End If

                        addExportArc(Points.Item(0), startAngle, endAngle, x)

                        'draw second arc
                        startAngle = pointAngle + getSweepAngleFromArcDistance((sS.Width / 2) + dimTextTolerance, x)
                        endAngle = tempEndAngle

                        If endAngle < 0 Then endAngle = endAngle + 360

                        If isAngleInsideCounterClockwiseSweepAngle(pointAngle, startAngle, endAngle) = False Then
                            Path.Figures.Add(getArcFigure( _
                                Points.Item(0), _
                                x, _
                                startAngle, endAngle))
                        End If

                        addExportArc(Points.Item(0), startAngle, endAngle, x)
                    Else
                        ' With the text beyond the end side, one arc runs from the start, through
                        ' the end arrow, up to the gap before the text.
                        If isAngleInsideAngles(pointAngle, tempEndAngle, oppositeAngleStart) Then
                            startAngle = tempStartAngle

                            'draw first arc
                            endAngle = pointAngle - (getSweepAngleFromArcDistance((sS.Width / 2) + dimTextTolerance, x))
                            If endAngle < 0 Then endAngle = endAngle + 360

                            Path.Figures.Add(getArcFigure( _
                                Points.Item(0), _
                                x, _
                                startAngle, endAngle))
                            addExportArc(Points.Item(0), startAngle, endAngle, x)

                        Else
                            ' With the text beyond the start side, one arc runs from just past the
                            ' text gap to the end, passing the start arrow.
                            If isAngleInsideAngles(pointAngle, oppositeAngleEnd, tempStartAngle) Then
                                startAngle = pointAngle + (getSweepAngleFromArcDistance((sS.Width / 2) + dimTextTolerance, x))
                                endAngle = tempEndAngle

                                If endAngle < 0 Then endAngle = endAngle + 360

                                Path.Figures.Add(getArcFigure( _
                                    Points.Item(0), _
                                    x, _
                                    startAngle, endAngle))
                                addExportArc(Points.Item(0), startAngle, endAngle, x)

                            End If
                        End If
                    End If
                Else
                    ' Other alignments draw the full arc between the arrows. When the text lies
                    ' outside it, they add an extra arc out to the far side of the label gap.
                    startAngle = tempStartAngle
                    endAngle = tempEndAngle

                    Path.Figures.Add(getArcFigure( _
                        Points.Item(0), _
                        x, _
                        startAngle, endAngle))

                    If Not (isAngleInsideAngles(pointAngle, startAngle, endAngle)) Then
                        If isAngleInsideAngles(pointAngle, tempEndAngle, oppositeAngleStart) Then
                            Path.Figures.Add(getArcFigure( _
                                Points.Item(0), _
                                x, _
                                tempEndAngle, pointAngle + getSweepAngleFromArcDistance((sS.Width / 2) + dimTextTolerance, x)))
                        ElseIf isAngleInsideAngles(pointAngle, oppositeAngleEnd, tempStartAngle) Then
                            Path.Figures.Add(getArcFigure( _
                               Points.Item(0), _
                               x, _
                               pointAngle - (getSweepAngleFromArcDistance((sS.Width / 2) + dimTextTolerance, x)), tempStartAngle))
                        End If
                    End If
                    ' In this case only the main arc between the arrows is recorded for export.
                    addExportArc(Points.Item(0), startAngle, endAngle, x)
                End If

        End Select

        'stroke the geometry
        drawingContext.DrawGeometry(Nothing, aPen, Path)

        'fill the arrows
        Select Case Document.DocumentSettings.DimArrowType
            ' Filled arrowheads and filled dots are filled with the pen brush and not outlined.
            ' Blank closed arrowheads are filled white and outlined, and the remaining kinds are
            ' stroked only. PrintGDIPlus makes the same choice but also outlines the filled kinds.
            Case CsArrowType.None
                'do nothing
            Case CsArrowType.ArrowClosedFilled
                drawingContext.DrawGeometry(aPen.Brush, Nothing, ArrowPath)
            Case CsArrowType.ArrowClosedBlank
                drawingContext.DrawGeometry(Brushes.White, aPen, ArrowPath)
            Case CsArrowType.ArrowClosedUnfilled
                drawingContext.DrawGeometry(Nothing, aPen, ArrowPath)
            Case CsArrowType.ArrowOpen
                drawingContext.DrawGeometry(Nothing, aPen, ArrowPath)
            Case CsArrowType.ArchitecturalTick
                drawingContext.DrawGeometry(Nothing, aPen, ArrowPath)
            Case CsArrowType.DotFilled, CsArrowType.SmallDotFilled
                drawingContext.DrawGeometry(aPen.Brush, Nothing, ArrowPath)
            Case CsArrowType.DotUnfilled, CsArrowType.SmallDotUnfilled
                drawingContext.DrawGeometry(Nothing, aPen, ArrowPath)
        End Select

        'add dimension text
        Dim txt As FormattedText
        Dim hs As Double
        Dim ascent As Double
        Dim ftop As Double
        Dim td As Double
        Dim tgeo As Geometry
        Dim tcen As Point
        Dim tp1 As Point
        Dim xform As TransformGroup
        Dim trans As TranslateTransform
        Dim scale As ScaleTransform
        Dim rotate As RotateTransform

        td = r1
        ' The label is built as geometry at the origin, with the document font, style, oversize
        ' factor and text brush; placement is done afterwards by transforms.
        txt = New FormattedText(dimText, Globalization.CultureInfo.CurrentCulture, FlowDirection.LeftToRight, getTypeFaceFromFont(Document.DocumentSettings.DimFont, Document.DocumentSettings.DimFontBold, Document.DocumentSettings.DimFontItalic), convFeetToUnits(Document.DocumentSettings.DimTextSize) * overSizeScale, dimTextBrush)
        hs = txt.Baseline
        hs = txt.LineHeight
        tgeo = txt.BuildGeometry(New Point(0, 0))
        ftop = tgeo.Bounds.Top
        ' ascent is set to half the label's width and is used to centre the label horizontally on
        ' its anchor.
        ascent = tgeo.Bounds.Width / 2
        sS.Height = tgeo.Bounds.Height / 2
        tcen.X = 0
        tcen.Y = 0

        ' Vertical labels are always centred both ways on their anchor.
        If Type = CsDimensionType.Vertical Then
            tcen.X = tcen.X - tgeo.Bounds.X - ascent
            tcen.Y = tcen.Y - (txt.Height / 2)
        Else
            Select Case Document.DocumentSettings.DimTextAlignment
                ' Bottom shifts the geometry so its bottom edge sits DimTextOffset from the
                ' anchor, and Top shifts its top edge DimTextOffset the other way. Middle centres
                ' it on the anchor by half the text height.
                Case CsLeaderAlignment.Bottom
                    tcen.X = tcen.X - tgeo.Bounds.X - ascent
                    tcen.Y = tcen.Y - tgeo.Bounds.Y - tgeo.Bounds.Height - convFeetToUnits(Document.DocumentSettings.DimTextOffset)
                Case CsLeaderAlignment.Middle
                    tcen.X = tcen.X - tgeo.Bounds.X - ascent
                    tcen.Y = tcen.Y - (txt.Height / 2)
                Case CsLeaderAlignment.Top
                    tcen.X = tcen.X - tgeo.Bounds.X - ascent
                    tcen.Y = tcen.Y - tgeo.Bounds.Y + convFeetToUnits(Document.DocumentSettings.DimTextOffset)
            End Select
        End If

        Try
            tgeo.Transform = New TranslateTransform(tcen.X, tcen.Y)
        Catch ex As Exception
        End Try

        'get alignment type
        Dim aType As CsLeaderAlignment
        aType = Document.DocumentSettings.DimTextAlignment

        If Type = CsDimensionType.Vertical Then
            ' For vertical dimensions, the anchor is the text point itself, and the export records
            ' Middle alignment.
            tp1 = rep
            aType = CsLeaderAlignment.Middle
        Else
            'get text point adjust text to base
            Select Case Document.DocumentSettings.DimTextAlignment
                Case CsLeaderAlignment.Top
                    ' For other kinds, the exported anchor is moved DimTextOffset perpendicular to
                    ' r1, on the side matching the alignment.
                    tp1 = getPointPolar(rep, convFeetToUnits(Document.DocumentSettings.DimTextOffset), r1 - 90)
                Case CsLeaderAlignment.Middle
                    tp1 = rep
                Case CsLeaderAlignment.Bottom
                    tp1 = getPointPolar(rep, convFeetToUnits(Document.DocumentSettings.DimTextOffset), r1 + 90)
            End Select
        End If

        ' The label is exported with r1 as it was before the readability turn below.
        addExportText(tp1, r1, dimText, Document.DocumentSettings.DimFont, Document.DocumentSettings.DimFontBold, Document.DocumentSettings.DimFontItalic, convFeetToUnits(Document.DocumentSettings.DimTextSize), aType)

        xform = New TransformGroup

        ' Angles strictly between 90 and 270 are turned half a revolution so labels facing left
        ' are turned around. For example, 200 becomes 20, while 90 and 270 are kept.
        If r1 > 90 And r1 < 270 Then r1 = r1 - 180

        'rotate text to normal orientation
        rotate = New RotateTransform(r1, rep.X, rep.Y)
        rep = rotate.Transform(rep)

        'translate point
        trans = New TranslateTransform(rep.X, rep.Y)

        'flip the text vertically
        scale = New ScaleTransform(1.0, -1.0, 0, 0)

        'rotate text to the dimension angle
        rotate = New RotateTransform(r1, 0, 0)

        'build the transformation group
        xform.Children.Add(scale)
        ' The order matters: flip first to turn the y-down text geometry into the drawing's
        ' orientation, rotate about the origin while the label is still there, then move it to the
        ' anchor. Rotating after the move would swing the label around the world origin.
        xform.Children.Add(rotate)
        xform.Children.Add(trans)

        ' TextPath keeps both the geometry and this transform group. SelectHitTest uses the
        ' transformed outline, and PrintGDIPlus reads the group's rotate and translate parts.
        TextPath.AddGeometry(tgeo)
        TextPath.Transform = xform

        ' fill the text geometry
        selectionDrawingContext.DrawGeometry(dimTextBrush, Nothing, TextPath)

        'draw grip points
        gripDrawingContext = GripVisual.RenderOpen

        ' Grips appear when a redraw hits a selected entity or when an update asks for them
        ' explicitly, and only for entities placed directly in a document.
        If (UpdateType = CsUpdateType.Redraw And Selected Or _
            UpdateType = CsUpdateType.SelectionWithGrips) _
            And ParentType = CsParentType.Document Then
            Dim rect As New Rect
            ' The grip half-size is a screen size converted to world units by the zoom scale, so
            ' grips keep their on-screen size.
            Dim gripSizeInUnits As Double = gripSize / Document.Scale

            Select Case Type
                ' Every point of these kinds gets a grip, matching GripHitTest; the angular kind
                ' shows only its text point.
                Case CsDimensionType.Horizontal, CsDimensionType.Vertical, CsDimensionType.Aligned, CsDimensionType.Radius, CsDimensionType.Diameter
                    For j = 0 To Points.Count - 1
                        rect.X = Points.Item(j).X - gripSizeInUnits
                        rect.Y = Points.Item(j).Y - gripSizeInUnits
                        rect.Width = gripSizeInUnits * 2
                        rect.Height = gripSizeInUnits * 2

                        gripDrawingContext.DrawRectangle(selGripFillColor, _
                            New Pen(selGripStrokeColor, selGripStrokeThickness / Document.Scale), rect)
                    Next
                Case CsDimensionType.Angular
                    rect.X = Points.Item(5).X - gripSizeInUnits
                    rect.Y = Points.Item(5).Y - gripSizeInUnits
                    rect.Width = gripSizeInUnits * 2
                    rect.Height = gripSizeInUnits * 2

                    gripDrawingContext.DrawRectangle(selGripFillColor, _
                        New Pen(selGripStrokeColor, selGripStrokeThickness / Document.Scale), rect)
            End Select

            'draw alignment point location for text
            rect.X = rep.X - gripSizeInUnits
            ' One more grip marks rep, the final text anchor. For Radius it can differ from the
            ' stored text point, because the text is moved onto the chosen ray.
            rect.Y = rep.Y - gripSizeInUnits
            rect.Width = gripSizeInUnits * 2
            rect.Height = gripSizeInUnits * 2

            gripDrawingContext.DrawRectangle(selGripFillColor, _
                New Pen(selGripStrokeColor, selGripStrokeThickness / Document.Scale), rect)
        End If

        ' The grip context is closed even when nothing was drawn, which clears grips left from a
        ' previous selection.
        gripDrawingContext.Close()

        drawingContext.Close()

        selectionDrawingContext.Close()
    End Sub

    ''' <summary>
    ''' Draws the representation of this object in GDI+.
    ''' </summary>
    ''' <param name="g">A Graphics object used for drawing into.</param>
    Public Overrides Sub PrintGDIPlus(ByRef g As System.Drawing.Graphics)
        'This function requires that all calculations take place in whole coordinates,
        'and then allows the window handle and pan points to display in the proper location
        Dim aPen As Pen
        ' Printing reuses the geometry from the last Update in Path, ArrowPath and TextPath and
        ' converts it to GDI+ paths, so Update must have run with the current points first.
        Dim aBrush As Brush
        Dim gPen As System.Drawing.Pen
        Dim gBrush As System.Drawing.Brush
        Dim dimTextTolerance As Double = convFeetToUnits(Document.DocumentSettings.DimTextSize) / 4
        Dim overSizeScale As Double = GetTextScaleFactor(Document.DocumentSettings.DimFont, _
                                         Document.DocumentSettings.DimFontBold, _
                                         Document.DocumentSettings.DimFontItalic)

        'make sure the layer of this entity is visible
        'determine the type of parent and what to do with it
        If ParentType = CsParentType.Document Then
            If Not IsEntityVisible(SheetNumber, Layer, Document) Then Exit Sub
        ElseIf ParentType = CsParentType.IsNothing Then
            Exit Sub
        Else
            'symbol reference, block reference or plot view.  we can just check 
            'to see if the parent layer is visible
            If Not IsEntityVisible(Parent.SheetNumber, Parent.Layer, Document) Then Exit Sub
        End If

        ' A dimension with fewer than two points is not printed.
        If Points.Count <= 1 Then Exit Sub

        setEntityBrushAndPen(Me, aBrush, aPen, CsUpdateType.Redraw)

        ' The WPF pen and brush are converted once and used for all figures.
        gPen = convPen(aPen)
        gBrush = convBrush(aPen.Brush, Me)

        Dim p1 As New PathFigure
        Dim p2 As New LineSegment
        Dim pp As New PolyLineSegment
        Dim gg As New System.Drawing.Drawing2D.GraphicsPath
        Dim pt1 As System.Drawing.PointF()
        Dim j As Integer
        Dim ic As Boolean
        Dim bp1 As New System.Drawing.PointF
        Dim bp As New BezierSegment

        ' Each figure of Path is printed as its own GDI+ path. A polyline segment becomes an array
        ' holding the figure's start point followed by its points, so the array has one element
        ' more than the segment has points. A line segment becomes a two-point array.
        For Each p1 In Path.Figures
            gg = New System.Drawing.Drawing2D.GraphicsPath
            For Each s1 As PathSegment In p1.Segments
                Select Case s1.GetType.Name
                    Case "PolyLineSegment"
                        pp = s1
                        ReDim pt1(pp.Points.Count)
                        pt1(0) = convPoint(p1.StartPoint)
                        For j = 0 To pp.Points.Count - 1
                            pt1(j + 1) = convPoint(pp.Points.Item(j))
                        Next
                        gg.AddLines(pt1)
                    Case "LineSegment"
                        p2 = s1
                        ReDim pt1(1)
                        pt1(0) = convPoint(p1.StartPoint)
                        pt1(1) = convPoint(p2.Point)
                        gg.AddLines(pt1)
                End Select
            Next

            g.DrawPath(gPen, gg)
        Next

        ' Arrow figures are converted the same way. For Bezier segments, bp1 carries the end of
        ' the previous curve into the next one, seeded from the figure's start point on the first
        ' curve.
        For Each p1 In ArrowPath.Figures
            gg = New System.Drawing.Drawing2D.GraphicsPath
            ic = False
            For Each s1 As PathSegment In p1.Segments
                Select Case s1.GetType.Name
                    Case "PolyLineSegment"
                        pp = s1
                        ReDim pt1(pp.Points.Count)
                        pt1(0) = convPoint(p1.StartPoint)
                        For j = 0 To pp.Points.Count - 1
                            pt1(j + 1) = convPoint(pp.Points.Item(j))
                        Next
                        gg.AddLines(pt1)
                    Case "LineSegment"
                        p2 = s1
                        ReDim pt1(1)
                        pt1(0) = convPoint(p1.StartPoint)
                        pt1(1) = convPoint(p2.Point)
                        gg.AddLines(pt1)
                    Case "BezierSegment"
                        bp = s1
                        If Not ic Then
                            bp1 = convPoint(p1.StartPoint)
                            ic = True
                        End If
                        gg.AddBezier(bp1, convPoint(bp.Point1), convPoint(bp.Point2), convPoint(bp.Point3))
                        bp1 = convPoint(bp.Point3)
                End Select
            Next

            ' Closed arrowheads are closed before painting, and the filled kinds are both filled
            ' and outlined here.
            Select Case Document.DocumentSettings.DimArrowType
                Case CsArrowType.None
                    'do nothing
                Case CsArrowType.ArrowClosedFilled
                    gg.CloseFigure()
                    g.FillPath(gBrush, gg)
                    g.DrawPath(gPen, gg)
                Case CsArrowType.ArrowClosedBlank
                    gg.CloseFigure()
                    g.FillPath(New System.Drawing.SolidBrush(System.Drawing.Color.White), gg)
                    g.DrawPath(gPen, gg)
                Case CsArrowType.ArrowClosedUnfilled
                    gg.CloseFigure()
                    g.DrawPath(gPen, gg)
                Case CsArrowType.ArrowOpen
                    g.DrawPath(gPen, gg)
                Case CsArrowType.ArchitecturalTick
                    g.DrawPath(gPen, gg)
                Case CsArrowType.DotFilled, CsArrowType.SmallDotFilled
                    g.FillPath(gBrush, gg)
                    g.DrawPath(gPen, gg)
                Case CsArrowType.DotUnfilled, CsArrowType.SmallDotUnfilled
                    g.DrawPath(gPen, gg)
            End Select
        Next

        If dimText <> "" Then
            Dim gr As System.Drawing.Drawing2D.GraphicsPath
            Dim cp As New System.Drawing.PointF
            Dim ff As New System.Drawing.FontFamily(Document.DocumentSettings.DimFont)
            Dim ma As New System.Drawing.Drawing2D.Matrix
            Dim bg As New System.Drawing.RectangleF
            Dim xf As New TransformGroup
            Dim tl As New TranslateTransform
            Dim sc As New ScaleTransform
            Dim rt As New RotateTransform
            Dim fs As Integer

            'determine font style
            If Document.DocumentSettings.DimFontBold Then fs += 1
            ' The style integer combines bold as 1 and italic as 2, the values of the GDI+ font
            ' style flags, so bold italic gives 3.
            If Document.DocumentSettings.DimFontItalic Then fs += 2

            gr = New System.Drawing.Drawing2D.GraphicsPath
            ' This first path exists only to measure the label's bounds at the origin.
            gr.AddString(dimText, ff, fs, convFeetToUnits(Document.DocumentSettings.DimTextSize) * overSizeScale, New System.Drawing.PointF(0, 0), System.Drawing.StringFormat.GenericDefault)
            bg = gr.GetBounds
            ' The label is shifted left by half its width plus the text gap. The vertical shift
            ' below follows the alignment, using DimTextOffset for Top and Bottom.
            cp.X = ((bg.Width / 2) * -1) - dimTextTolerance

            Select Case Document.DocumentSettings.DimTextAlignment
                Case CsLeaderAlignment.Top
                    cp.Y = (cp.Y - bg.Y) + convFeetToUnits(Document.DocumentSettings.DimTextOffset)
                Case CsLeaderAlignment.Middle
                    cp.Y = (cp.Y - (bg.Height / 2)) - bg.Y
                Case CsLeaderAlignment.Bottom
                    cp.Y = (cp.Y - bg.Height - bg.Y) - convFeetToUnits(Document.DocumentSettings.DimTextOffset)
            End Select

            gr = New System.Drawing.Drawing2D.GraphicsPath
            gr.AddString(dimText, _
                                ff, fs, _
                                convFeetToUnits(Document.DocumentSettings.DimTextSize) * overSizeScale, _
                                cp, _
                                System.Drawing.StringFormat.GenericDefault)
            ' The rotate and translate parts of the transform group built by Update are reused.
            ' The group's scale child is skipped, and the flip is applied separately first,
            ' keeping the same flip, rotate, translate order.
            xf = TextPath.Transform
            For Each t As Transform In xf.Children
                Select Case t.GetType.Name
                    Case "TranslateTransform"
                        tl = t
                    Case "RotateTransform"
                        rt = t
                End Select
            Next

            'flip the text vertically
            ma.Scale(1, -1)
            gr.Transform(ma)

            'rotate the text
            ma = New System.Drawing.Drawing2D.Matrix
            ma.RotateAt(rt.Angle, New System.Drawing.PointF(0, 0))
            gr.Transform(ma)

            'translate the text
            ma = New System.Drawing.Drawing2D.Matrix
            ma.Translate(tl.X, tl.Y)
            gr.Transform(ma)

            g.FillPath(gBrush, gr)
        End If

    End Sub

    ''' <summary>
    ''' Returns true if the current arrow type has an external line connecting the arrows
    ''' that must be drawn.  Otherwise, false.
    ''' </summary>
    Private Function arrowTypeHasExternalLine() As Boolean
        ' Stubs are drawn for closed and open arrowheads, large dots and no arrow at all; ticks
        ' and small dots return False.
        Select Case Document.DocumentSettings.DimArrowType
            Case CsArrowType.ArrowClosedBlank, CsArrowType.ArrowClosedFilled, _
            CsArrowType.ArrowClosedUnfilled, CsArrowType.ArrowOpen, _
            CsArrowType.DotFilled, CsArrowType.DotUnfilled, CsArrowType.None
                Return True
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Returns the size of the text geometry for the given string.
    ''' </summary>
    Private Function getTextSize(ByVal text As String) As Size
        ' The label is measured with the same font, style and oversize factor used to draw it, and
        ' the result is the size of the built outline's bounds.
        Dim newText As FormattedText
        Dim overSizeScale As Double = GetTextScaleFactor(Document.DocumentSettings.DimFont, _
                                                             Document.DocumentSettings.DimFontBold, _
                                                             Document.DocumentSettings.DimFontItalic)

        newText = New FormattedText(text, _
            Globalization.CultureInfo.CurrentCulture, FlowDirection.LeftToRight, getTypeFaceFromFont _
            (Document.DocumentSettings.DimFont, Document.DocumentSettings.DimFontBold, _
            Document.DocumentSettings.DimFontItalic), convFeetToUnits(Document.DocumentSettings.DimTextSize) * overSizeScale, Brushes.Black)
        Dim newGeo As Geometry = newText.BuildGeometry(New Point(0, 0))

        Return newGeo.Bounds.Size
    End Function

    ''' <summary>
    ''' Draws an arrow to the default arrow point.
    ''' </summary>
    ''' <param name="arrowPoint">A point at which to draw the arrow.</param>
    ''' <param name="angle">The angle at which to draw the arrow.</param>
    ''' <param name="aPen">The pen object used for drawing the arrows.</param>
    Private Sub drawArrow(ByVal arrowPoint As Point, ByVal angle As Double, ByVal aPen As Pen)
        ' Every call records an export arrow first, even when the arrow type is None and nothing
        ' is drawn.
        Dim p1 As New PathFigure

        'record the arrow for exporting
        addExportArrow(arrowPoint, angle, convFeetToUnits(Document.DocumentSettings.DimArrowSize), _
                        Document.DocumentSettings.DimArrowType)

        Dim pc As Point
        Dim rp As Point
        Dim tp As Point
        Select Case Document.DocumentSettings.DimArrowType
            Case CsArrowType.None
                'do nothing
            Case CsArrowType.ArrowClosedFilled, CsArrowType.ArrowClosedBlank, _
                CsArrowType.ArrowClosedUnfilled, CsArrowType.ArrowOpen
                Dim p2 As New PolyLineSegment
                Dim pp As New PointCollection

                ' The head is a triangle. pc lies one arrow size back from the tip against angle,
                ' and rp and tp lie a third of that size to either side of pc. With a size of 9,
                ' the base is 9 behind the tip and 6 wide, so angle is the direction the arrow
                ' points.
                pc = getPointPolar(arrowPoint, convFeetToUnits(Document.DocumentSettings.DimArrowSize), angle - 180)
                rp = getPointPolar(pc, convFeetToUnits(Document.DocumentSettings.DimArrowSize) / 3, angle + 90)
                tp = getPointPolar(pc, convFeetToUnits(Document.DocumentSettings.DimArrowSize) / 3, angle - 90)
                p1.StartPoint = rp
                pp.Add(arrowPoint)
                pp.Add(tp)
                p2.Points = pp
                p1.Segments.Add(p2)
                Select Case Document.DocumentSettings.DimArrowType
                    Case CsArrowType.ArrowClosedFilled, CsArrowType.ArrowClosedBlank
                        ' Closed kinds close the figure so it can be filled; the open arrow leaves
                        ' its base side undrawn.
                        p1.IsClosed = True
                    Case CsArrowType.ArrowClosedUnfilled
                        p1.IsClosed = True
                    Case CsArrowType.ArrowOpen
                        p1.IsClosed = False
                End Select

                ArrowPath.Figures.Add(p1)
            Case CsArrowType.ArchitecturalTick
                Dim p2 As New LineSegment

                ' A tick is one line through the arrow point, slanted 45 degrees to the dimension
                ' line and one arrow size long in total.
                rp = getPointPolar(arrowPoint, convFeetToUnits(Document.DocumentSettings.DimArrowSize) / 2, angle - 45)
                tp = getPointPolar(arrowPoint, convFeetToUnits(Document.DocumentSettings.DimArrowSize) / 2, angle + 135)
                p1.StartPoint = rp
                p2.Point = tp
                p1.Segments.Add(p2)

                ArrowPath.Figures.Add(p1)
            Case CsArrowType.DotFilled, CsArrowType.DotUnfilled, CsArrowType.SmallDotFilled, CsArrowType.SmallDotUnfilled
                'draw the end points
                Dim ep As New EllipseGeometry

                ep.Center = arrowPoint
                Select Case Document.DocumentSettings.DimArrowType
                    Case CsArrowType.DotFilled, CsArrowType.DotUnfilled
                        ' Dots are centred on the arrow point, with a radius of half the arrow
                        ' size, or a quarter for the small kinds.
                        ep.RadiusX = convFeetToUnits(Document.DocumentSettings.DimArrowSize) / 2
                        ep.RadiusY = convFeetToUnits(Document.DocumentSettings.DimArrowSize) / 2
                    Case CsArrowType.SmallDotFilled, CsArrowType.SmallDotUnfilled
                        ep.RadiusX = convFeetToUnits(Document.DocumentSettings.DimArrowSize) / 4
                        ep.RadiusY = convFeetToUnits(Document.DocumentSettings.DimArrowSize) / 4
                End Select

                ArrowPath.AddGeometry(ep)
        End Select
    End Sub

    ''' <summary>
    ''' Builds a one-segment figure and records the same line for export, so each line drawn through
    ''' here is also exported. The points arrive as Object and are converted when assigned.
    ''' </summary>
    Private Function getLineFigure(ByVal startPoint As Object, ByVal endPoint As Object) As PathFigure
        Dim p2 As New LineSegment
        Dim p1 As New PathFigure

        p1.StartPoint = startPoint
        p2.Point = endPoint
        p1.Segments.Add(p2)

        addExportLine(startPoint, endPoint)

        Return p1
    End Function

    ''' <summary>
    ''' The arc runs between the given angles on a circle of the given radius around the centre,
    ''' sweeping clockwise. The large-arc flag is set when getSweepAngle reports more than 180
    ''' degrees.
    ''' </summary>
    Private Function getArcFigure(ByVal centerPoint As Point, ByVal radius As Double, _
                                  ByVal startAngle As Double, ByVal endAngle As Double) As PathFigure
        Dim p2 As New ArcSegment
        Dim p1 As New PathFigure

        p1.StartPoint = getPointPolar(centerPoint, radius, startAngle)
        p2.Point = getPointPolar(centerPoint, radius, endAngle)

        p2.Size = New Size(radius, radius)
        p2.SweepDirection = SweepDirection.Clockwise

        If getSweepAngle(startAngle, endAngle) > 180 Then
            p2.IsLargeArc = True
        Else
            p2.IsLargeArc = False
        End If

        p1.Segments.Add(p2)

        Return p1
    End Function

    ''' <summary>
    ''' Sets Type and appends points for a dimension chosen by the kind of entity picked; Update is
    ''' not called here. Points are appended, so the collection is expected to be empty.
    ''' </summary>
    Public Function SetQuickDimension(ByVal selectedEntity As CsEntity, ByVal selectionPoint As Point) As Boolean
        Dim hitPoint As Point

        hitPoint = selectionPoint

        If selectedEntity Is Nothing Then
            MsgBox("No entity was selected for quick dimensioning.")
            Return False
        Else
            Select Case selectedEntity.EntityType
                Case "CsPolyline"
                    Dim myPolyline As CsPolyline = selectedEntity
                    'get the segment nearest to the selection point
                    Dim Index As Integer
                    Dim tempIndex As Integer = 0
                    Dim tempDistance As Double
                    Dim minimumDistance As Double = 99999999

                    ' The polyline segment nearest the pick is found by scanning each consecutive
                    ' pair of vertices; on a tie the earlier segment is kept, because the
                    ' comparison is strict.
                    For Index = 0 To myPolyline.Points.Count - 2
                        tempDistance = nearestPointDistance(hitPoint, _
                                         myPolyline.Points.Item(Index), _
                                         myPolyline.Points.Item(Index + 1))

                        If tempDistance < minimumDistance Then
                            minimumDistance = tempDistance
                            tempIndex = Index
                        End If
                    Next

                    'create the dimension
                    Type = CsDimensionType.Aligned

                    'add the points
                    Points.Add(myPolyline.Points.Item(tempIndex))
                    ' The chosen segment's ends become measured points 0 and 1, and the pick
                    ' becomes the text point, giving the Aligned layout.
                    Points.Add(myPolyline.Points.Item(tempIndex + 1))
                    Points.Add(hitPoint)

                    'set the anchor point used for dimension offset
                    Document.Anchor.Point = getMidPoint(Points.Item(0), Points.Item(1))
                Case "CsArc"
                    Dim myArc As CsArc = selectedEntity

                    'create the dimension
                    Type = CsDimensionType.Radius

                    'add the points
                    Points.Add(myArc.centerPoint)
                    ' An arc maps to the four-point Radius layout: centre, start, end, and the
                    ' pick as the text point.
                    Points.Add(myArc.startPoint)
                    Points.Add(myArc.endPoint)
                    Points.Add(hitPoint)

                    'set the anchor point used for dimension offset
                    Document.Anchor.Point = Points.Item(0)
                Case "CsEllipse"
                    Dim myEllipse As CsEllipse = selectedEntity

                    ' Only an ellipse drawn as a circle qualifies; its circle point is placed at
                    ' angle 0, at RadiusX from the centre.
                    If myEllipse.ForceCircle Then
                        'create the dimension
                        Type = CsDimensionType.Diameter

                        'add the points
                        Points.Add(myEllipse.CenterPoint)
                        Points.Add(getPointPolar(myEllipse.CenterPoint, myEllipse.RadiusX, 0))
                        Points.Add(hitPoint)

                        'set the anchor point used for dimension offset
                        Document.Anchor.Point = Points.Item(0)
                    Else
                        MsgBox("The selected entity is an ellipse which cannot be quick dimensioned.")
                        Return False
                    End If
                Case Else
                    MsgBox("A line, circle, or arc must be selected for quick dimensioning.")
                    Return False
            End Select
        End If

        Return True
    End Function

    Public Function SetRadiusDimension(ByVal selPoint As System.Windows.Point) As Boolean
        Dim selectedEntity As CsEntity

        ' GetEntityAtPoint finds the entity under selPoint. This method does not set Type, so the
        ' Update below relies on Type already being Radius.
        selectedEntity = Document.Selection.GetEntityAtPoint(selPoint, "")

        If Not selectedEntity Is Nothing Then
            If selectedEntity.EntityType = "CsArc" Then
                Dim myArc As CsArc = selectedEntity

                'add the points
                Points.Add(myArc.centerPoint)
                Points.Add(myArc.startPoint)
                Points.Add(myArc.endPoint)
                Points.Add(selPoint)

                'draw the dimension
                Update(CsUpdateType.Redraw)

                'set the anchor point used for dimension offset
                Document.Anchor.Point = Points.Item(0)

                Return True
            ElseIf selectedEntity.EntityType = "CsEllipse" Then
                Dim myEllipse As CsEllipse = selectedEntity

                If myEllipse.ForceCircle Then

                    'add the points
                    Points.Add(myEllipse.CenterPoint)
                    ' For a circle, the arc start is at 0 degrees and the end at 359.99. The
                    ' Radius layout then sees an arc covering almost the whole turn, so the text
                    ' can go nearly anywhere around it.
                    Points.Add(getPointPolar(myEllipse.CenterPoint, myEllipse.RadiusX, 0))
                    Points.Add(getPointPolar(myEllipse.CenterPoint, myEllipse.RadiusX, 359.99))
                    Points.Add(selPoint)

                    'draw the dimension
                    Update(CsUpdateType.Redraw)

                    'set the anchor point used for dimension offset
                    Document.Anchor.Point = Points.Item(0)

                    Return True
                Else
                    MsgBox("The selected ellipse was not placed as a circle. A arc or circle must be selected for radius dimensioning.")
                End If

            Else
                MsgBox("An arc or circle must be selected for radius dimensioning.")
            End If
        Else
            MsgBox("An arc must be selected for radius dimensioning.")
        End If

        Return False
    End Function

    Public Function SetDiameterDimension(ByVal selPoint As System.Windows.Point) As Boolean
        Dim selectedEntity As CsEntity

        ' Like the radius setup, this relies on Type already being Diameter when Update runs.
        selectedEntity = Document.Selection.GetEntityAtPoint(selPoint, "")
        If Not selectedEntity Is Nothing Then
            Select Case selectedEntity.EntityType
                Case "CsEllipse"
                    Dim myEllipse As CsEllipse = selectedEntity

                    If myEllipse.ForceCircle Then

                        'add the points
                        Points.Add(myEllipse.CenterPoint)
                        Points.Add(getPointPolar(myEllipse.CenterPoint, myEllipse.RadiusX, 0))
                        Points.Add(selPoint)

                        'draw the dimension
                        Update(CsUpdateType.Redraw)

                        'set the anchor point used for dimension offset
                        Document.Anchor.Point = Points.Item(0)

                        Return True
                    Else
                        MsgBox("The selected entity was placed as an ellipse and not a circle. A circle must be selected for diameter dimensioning.")
                    End If
                Case Else
                    MsgBox("An circle must be selected for diameter dimensioning.")
            End Select
        Else
            MsgBox("An circle must be selected for diameter dimensioning.")
        End If

        Return False
    End Function

    Public Function SetAngularDimension(ByVal selPoint As System.Windows.Point) As Boolean

        ' Angular setup takes one or two picks. A first pick on an arc completes the dimension at
        ' once. A first pick on a polyline is stored in AngularEntity1 and AngularPoint1, and the
        ' method returns True to wait for a second pick, which lands in the Else branch.
        If AngularEntity1 Is Nothing Then
            AngularEntity1 = Document.Selection.GetEntityAtPoint(selPoint, "")

            If Not AngularEntity1 Is Nothing Then
                Select Case AngularEntity1.EntityType
                    Case "CsArc"
                        Dim myArc As CsArc = AngularEntity1

                        isArc = True

                        'add lines and points
                        Points.Add(myArc.centerPoint)
                        ' The arc's start point fills both points of the first line and its end
                        ' point both points of the second. Near and far then coincide, so the
                        ' extension rules compare the text radius with the arc radius.
                        Points.Add(myArc.startPoint)
                        Points.Add(myArc.startPoint)
                        Points.Add(myArc.endPoint)
                        Points.Add(myArc.endPoint)
                        Points.Add(selPoint)

                        Update(CsUpdateType.Redraw)

                        Document.Anchor.Point = Points.Item(0)

                        Return True
                    Case "CsPolyline"
                        AngularPoint1 = selPoint
                        Return True
                    Case Else
                        MsgBox("Two line segments or a single arc must be selected for angular dimensioning.")
                        Return False
                End Select
            Else
                MsgBox("No entity was selected for angular dimensioning.")
                Return False
            End If
        Else
            AngularEntity2 = Document.Selection.GetEntityAtPoint(selPoint, "")
            If Not AngularEntity2 Is Nothing Then
                Select Case AngularEntity2.EntityType
                    Case "CsArc"
                        Dim myArc As CsArc = AngularEntity2

                        isArc = True

                        'add lines and points
                        Points.Add(myArc.centerPoint)
                        Points.Add(myArc.startPoint)
                        Points.Add(myArc.startPoint)
                        Points.Add(myArc.endPoint)
                        Points.Add(myArc.endPoint)
                        Points.Add(selPoint)

                        Update(CsUpdateType.Redraw)

                        Document.Anchor.Point = Points.Item(0)

                        Return True
                    Case "CsPolyline"
                        'Two polyline segments have been selected.  Get the  
                        'intersection in order to determine the measurement 
                        'point.  The measurement point will be determined by the 
                        'nearest end points of the polylines.

                        Dim myPolyline1 As CsPolyline = AngularEntity1
                        Dim myPolyline2 As CsPolyline = AngularEntity2

                        Dim Index As Integer
                        Dim tempDistance As Double
                        ' This local hides the selDistance used by the hit tests; here it only
                        ' tracks the smallest segment distance found.
                        Dim selDistance As Double = 9999999
                        Dim ip1 As Integer
                        Dim ip2 As Integer
                        Dim ip As Object
                        AngularPoint2 = selPoint

                        'generate first line
                        For Index = 0 To myPolyline1.Points.Count - 2
                            tempDistance = nearestPointDistance(AngularPoint1, myPolyline1.Points.Item(Index), _
                                myPolyline1.Points.Item(Index + 1))

                            If tempDistance < selDistance Then
                                selDistance = tempDistance
                                ip1 = Index
                            End If

                        Next

                        'generate second line 
                        selDistance = 9999999
                        For Index = 0 To myPolyline2.Points.Count - 2
                            tempDistance = nearestPointDistance(AngularPoint2, myPolyline2.Points.Item(Index), _
                                myPolyline2.Points.Item(Index + 1))

                            If tempDistance < selDistance Then
                                selDistance = tempDistance
                                ip2 = Index
                            End If

                        Next

                        ' The two nearest segments are intersected, and a result of Nothing is
                        ' treated as parallel lines.
                        ip = lineIntersectionPointExt(myPolyline1.Points.Item(ip1), myPolyline1.Points.Item(ip1 + 1), _
                                        myPolyline2.Points.Item(ip2), myPolyline2.Points.Item(ip2 + 1))

                        'if there is an intersection find the four corners of 
                        'the intersections and create a point array 

                        If Not (ip Is Nothing) Then
                            'save ip
                            Points.Add(ip)

                            ' Each line's vertices are added nearer-first relative to the
                            ' intersection. This gives the near and far order the Angular layout
                            ' uses for points 1 and 2 and points 3 and 4.
                            If getDistance(Points.Item(0), myPolyline1.Points.Item(ip1)) < _
                                    getDistance(Points.Item(0), myPolyline1.Points.Item(ip1 + 1)) Then
                                Points.Add(myPolyline1.Points.Item(ip1))
                                Points.Add(myPolyline1.Points.Item(ip1 + 1))
                            Else
                                Points.Add(myPolyline1.Points.Item(ip1 + 1))
                                Points.Add(myPolyline1.Points.Item(ip1))
                            End If

                            If getDistance(Points.Item(0), myPolyline2.Points.Item(ip2)) < _
                                    getDistance(Points.Item(0), myPolyline2.Points.Item(ip2 + 1)) Then
                                Points.Add(myPolyline2.Points.Item(ip2))
                                Points.Add(myPolyline2.Points.Item(ip2 + 1))
                            Else
                                Points.Add(myPolyline2.Points.Item(ip2 + 1))
                                Points.Add(myPolyline2.Points.Item(ip2))
                            End If

                            'add defining point
                            Points.Add(selPoint)

                            ' Update runs before the anchor moves, so the finished dimension is
                            ' drawn at once.
                            Update(CsUpdateType.Redraw)

                            'change anchor point used for dimension offset to
                            'angular start point
                            Document.Anchor.Point = Points.Item(0)

                            Return True
                        Else
                            'parallel line segments cannot be used for angular
                            'dimensioning
                            MsgBox("Parallel line segements cannot be used for angular dimensioning.")
                            Return False
                        End If
                    Case Else
                        MsgBox("Two line segments or a single arc must be selected for angular dimensioning.")
                        Return False
                End Select
            Else
                MsgBox("No entity was selected for angular dimensioning.")
                Return False
            End If
        End If
    End Function

    Private Sub addExportLine(ByVal point1 As Point, ByVal point2 As Point)
        Dim newLine As New CsDimensionExportLine(point1, point2)
        exportLines.Add(newLine)
    End Sub

    Private Sub addExportArrow(ByVal arrowPoint As Point, ByVal arrowAngle As Double, ByVal arrowSize As Double, ByVal arrowType As CsArrowType)
        Dim newArrow As New CsDimensionExportArrow(arrowPoint, arrowAngle, arrowSize, arrowType)
        exportArrows.Add(newArrow)
    End Sub

    ''' <summary>
    ''' Like the other add helpers, this wraps one drawn piece in its export record and appends it
    ''' to the matching list.
    ''' </summary>
    Private Sub addExportArc(ByVal arcCenter As Point, ByVal arcStartAngle As Double, ByVal arcEndAngle As Double, ByVal arcRadius As Double)
        Dim newArc As New CsDimensionExportArc(arcCenter, arcStartAngle, arcEndAngle, arcRadius)
        exportArcs.Add(newArc)
    End Sub

    Private Sub addExportText(ByVal textPoint As Point, ByVal textAngle As Double, ByVal textString As String, ByVal textFont As String, ByVal textBold As Boolean, ByVal textItalic As Boolean, ByVal textSize As Double, ByVal textAlignment As CsLeaderAlignment)
        Dim newText As New CsDimensionExportText(textPoint, textAngle, textString, textFont, textBold, textItalic, textSize, textAlignment)
        exportText.Add(newText)
    End Sub

    ''' <summary>
    ''' Converts the recorded pieces into DXF entities in a fixed order: lines, arcs, arrow
    ''' entities, then text. Each arrow can yield several entities, so its collection is flattened
    ''' into the result. Nothing is redrawn here, so the output reflects the last Update.
    ''' </summary>
    Public Function Export(ByRef mdl As DxfModel) As DxfEntityCollection
        Dim de As New DxfEntityCollection
        Dim ne As New DxfEntityCollection
        Dim we As DxfEntity
        Dim dl As DxfLwPolyline
        Dim dc As DxfArc
        Dim dt As DxfMText
        Dim iLine As CsDimensionExportLine
        Dim iArc As CsDimensionExportArc
        Dim iArrow As CsDimensionExportArrow
        Dim iText As CsDimensionExportText

        For Each iLine In exportLines
            dl = iLine.Export(mdl, Me)
            ne.Add(dl)
        Next

        For Each iArc In exportArcs
            dc = iArc.Export(mdl, Me)
            ne.Add(dc)
        Next

        For Each iArrow In exportArrows
            de = iArrow.Export(mdl, Me)
            For Each we In de
                ne.Add(we)
            Next
        Next

        For Each iText In exportText
            dt = iText.Export(mdl, Me)
            ne.Add(dt)
        Next

        Return ne
    End Function

    Public Sub Import(ByRef doc As CsDocument, ByVal acEnt As DxfEntity)

        ' The cast treats acEnt as a dimension. Layer, colour, line style and weight are copied
        ' first; then the subtype's class name picks the point setup, and subtypes not listed add
        ' no points.
        Dim dim1 As DxfDimension = acEnt
        'Import generic properties 
        Layer = acEnt.Layer.Name
        modTranslateDwg.GetCsColorFromDxfEntity(Me, acEnt)
        LineStyle = modTranslateDwg.convDxfLineStyle(acEnt.LineType)
        LineThickness = modTranslateDwg.convDxfLineThickness(doc, acEnt.LineWeight)

        'import specialized dimension properties.
        Select Case dim1.GetType.Name
            Case "Linear"
                importLinear(doc, dim1)
            Case "Aligned"
                importAligned(doc, dim1)
            Case "Radial"
                importRadial(doc, dim1)
            Case "Diametric"
                importDiameter(doc, dim1)
            Case "Angular3Point"
                importAngular3Point(doc, dim1)
            Case "Angular4Point"
                importAngular4Point(doc, dim1)
        End Select

        ' The dimension is drawn once its points are set.
        Update(CsUpdateType.Redraw)
    End Sub

    Private Sub importLinear(ByRef doc As CsDocument, ByRef acDimension As DxfDimension)
        Dim dimObj As DxfDimension.Linear = acDimension
        Dim theAngle As Double
        Dim pt1 As Point = convDxfPoint(dimObj.ExtensionLine1StartPoint)
        Dim pt2 As Point = convDxfPoint(dimObj.ExtensionLine2StartPoint)
        Dim ip As Point
        Dim dp As Point = convDxfPoint(dimObj.DimensionLineLocation)
        Dim dsegpt1 As Point
        Dim dsegpt2 As Point
        Dim tpt As Point = convDxfPoint(dimObj.TextMiddlePoint)
        Dim txtangle As Double
        Dim dist As Double
        Dim distmin As Double
        ' The DXF rotation is converted to degrees and rounded to two places before the
        ' comparison, so 1.5708 radians reads as 90.00 and becomes Vertical. 0 and 180 give
        ' Horizontal, 90 and 270 give Vertical, and any other angle gives Rotated.
        Dim dimAngle As Double = Math.Round(convRadianToDegree(dimObj.Rotation), 2)
        Dim tvb As Boolean
        tvb = dimAngle = 0
        If tvb Then
            Type = CsDimensionType.Horizontal
        Else
            tvb = dimAngle = 90
            If tvb Then
                Type = CsDimensionType.Vertical
            Else
                tvb = dimAngle = 180
                If tvb Then
                    Type = CsDimensionType.Horizontal
                Else
                    tvb = dimAngle = 270
                    If tvb Then
                        Type = CsDimensionType.Vertical
                    Else
                        Type = CsDimensionType.Rotated
                    End If
                End If
            End If
        End If

        If getDistance(dp, pt1) < getDistance(dp, pt2) Then
            txtangle = getAngle(dp, pt1)
            dist = getDistance(dp, pt1)
            distmin = getDistance(dp, pt2)
        Else
            txtangle = getAngle(dp, pt2)
            dist = getDistance(dp, pt2)
            distmin = getDistance(dp, pt1)
        End If

        theAngle = getAngle(pt1, pt2)
        dsegpt1 = getPointPolar(pt1, distmin, theAngle + 180)
        dsegpt2 = getPointPolar(pt2, distmin, theAngle)
        ip = nearestPointOnSegment(tpt, dsegpt1, dsegpt2)

        ' The two extension-line origins and the text middle point are stored in the three-point
        ' linear layout.
        Points.Add(pt1)
        Points.Add(pt2)
        Points.Add(tpt)
    End Sub

    Private Sub importAligned(ByRef doc As CsDocument, ByRef acDimension As DxfDimension)
        Dim dimObj As DxfDimension.Aligned = acDimension
        Dim theAngle As Double
        Dim pt1 As Point = convDxfPoint(dimObj.ExtensionLine1StartPoint)
        Dim pt2 As Point = convDxfPoint(dimObj.ExtensionLine2StartPoint)
        Dim ip As Point
        Dim dp As Point = convDxfPoint(dimObj.DimensionLineLocation)
        Dim dsegpt1 As Point
        Dim dsegpt2 As Point
        Dim tpt As Point = convDxfPoint(dimObj.TextMiddlePoint)
        Dim txtangle As Double
        Dim dist As Double
        Dim distmin As Double

        Type = CsDimensionType.Aligned

        If getDistance(dp, pt1) < getDistance(dp, pt2) Then
            txtangle = getAngle(dp, pt1)
            dist = getDistance(dp, pt1)
            distmin = getDistance(dp, pt2)
        Else
            txtangle = getAngle(dp, pt2)
            dist = getDistance(dp, pt2)
            distmin = getDistance(dp, pt1)
        End If
        theAngle = getAngle(pt1, pt2)
        dsegpt1 = getPointPolar(pt1, distmin, theAngle + 180)
        dsegpt2 = getPointPolar(pt2, distmin, theAngle)
        ip = nearestPointOnSegment(tpt, dsegpt1, dsegpt2)
        ' Stored in the same three-point layout as linear dimensions.
        Points.Add(pt1)
        Points.Add(pt2)
        Points.Add(tpt)
    End Sub

    Private Sub importRadial(ByRef doc As CsDocument, ByRef acDimension As DxfDimension)
        Dim dimObj As DxfDimension.Radial = acDimension
        Dim cp As Point = convDxfPoint(dimObj.Center)
        Dim pt1 As Point
        Dim pt2 As Point
        Dim tpt As Point
        Dim GetEndpoint As Double

        Type = CsDimensionType.Radius
        ' The actual measurement is used as the radius. Start and end are placed at 0 and 359.99
        ' degrees, as for a circle picked in SetRadiusDimension.
        GetEndpoint = dimObj.GetActualMeasurement

        pt1 = getPointPolar(cp, GetEndpoint, 0)
        pt2 = getPointPolar(cp, GetEndpoint, 359.99)
        tpt = getPointPolar(cp, getDistance(cp, convDxfPoint(dimObj.TextMiddlePoint)), getAngle(cp, convDxfPoint(dimObj.TextMiddlePoint)))
        Points.Add(cp)
        Points.Add(pt1)
        Points.Add(pt2)
        Points.Add(tpt)
    End Sub

    Private Sub importDiameter(ByRef doc As CsDocument, ByRef acDimension As DxfDimension)
        Dim dimObj As DxfDimension.Diametric = acDimension

        Type = CsDimensionType.Diameter

        Dim cp As Point
        ' The centre is the midpoint of the two intersection points, and the radius is half their
        ' distance. With (0,0) and (10,0), the centre is (5,0) and point 1 is placed at (10,0).
        cp.X = ((dimObj.ArcLineIntersectionPoint2.X - dimObj.ArcLineIntersectionPoint1.X) / 2) + dimObj.ArcLineIntersectionPoint1.X
        cp.Y = ((dimObj.ArcLineIntersectionPoint2.Y - dimObj.ArcLineIntersectionPoint1.Y) / 2) + dimObj.ArcLineIntersectionPoint1.Y
        Dim pt1 As Point
        Dim tpt As Point

        Dim GetEndpoint As Double = getDistance(convDxfPoint(dimObj.ArcLineIntersectionPoint1), convDxfPoint(dimObj.ArcLineIntersectionPoint2)) / 2

        pt1 = getPointPolar(cp, GetEndpoint, 0)
        tpt = convDxfPoint(dimObj.TextMiddlePoint)
        Points.Add(cp)
        Points.Add(pt1)
        Points.Add(tpt)
    End Sub

    Private Sub importAngular3Point(ByRef doc As CsDocument, ByRef acDimension As DxfDimension)
        Dim dimObj As DxfDimension.Angular3Point = acDimension

        Type = CsDimensionType.Angular

        Dim ap As Point = convDxfPoint(dimObj.AngleVertex)
        Dim sl As Point = convDxfPoint(dimObj.ExtensionLine1StartPoint)
        Dim se1 As Point = convDxfPoint(dimObj.ExtensionLine1StartPoint)
        Dim sl2 As Point = convDxfPoint(dimObj.ExtensionLine2StartPoint)
        Dim se2 As Point = convDxfPoint(dimObj.ExtensionLine2StartPoint)
        Dim rsp As Point
        ' The text point is rebuilt on the ray toward the text middle point, at the radius of the
        ' dimension arc point, so it lies on the dimension arc.
        Dim tp As Double = getAngle(ap, convDxfPoint(dimObj.TextMiddlePoint))
        Dim td As Double = getDistance(ap, convDxfPoint(dimObj.DimensionLineArcPoint))

        rsp = getPointPolar(ap, td, tp)
        ' The points are appended in the six-point Angular layout, with the vertex first and the
        ' text point last.
        Points.Add(ap)
        Points.Add(sl)
        Points.Add(se1)
        Points.Add(sl2)
        Points.Add(sl2)
        Points.Add(rsp)
    End Sub

    Private Sub importAngular4Point(ByRef doc As CsDocument, ByRef acDimension As DxfDimension)
        Dim dimObj As DxfDimension.Angular4Point = acDimension

        Type = CsDimensionType.Angular

        Dim ap As Point
        Dim sl As Point = convDxfPoint(dimObj.ExtensionLine1StartPoint)
        Dim se1 As Point = convDxfPoint(dimObj.ExtensionLine1EndPoint)
        Dim sl2 As Point = convDxfPoint(dimObj.ExtensionLine2StartPoint)
        Dim se2 As Point = convDxfPoint(dimObj.ExtensionLine2EndPoint)
        Dim rsp As Point
        Dim tp As Double
        Dim td As Double
        Dim ngip As Object
        ' The vertex is where the two extension lines meet. When no intersection is returned,
        ' assigning Nothing to the Point structure gives (0,0).
        ngip = lineIntersectionPointExt(sl, se1, sl2, se2)
        If ngip Is Nothing Then
            ap = Nothing
        Else
            ap = ngip
        End If

        tp = getAngle(ap, convDxfPoint(dimObj.TextMiddlePoint))
        td = getDistance(ap, convDxfPoint(dimObj.DimensionLineArcPoint))

        rsp = getPointPolar(ap, td, tp)
        ' The four line ends go in as given, start then end, rather than sorted by distance from
        ' the vertex.
        Points.Add(ap)
        Points.Add(sl)
        Points.Add(se1)
        Points.Add(sl2)
        Points.Add(se2)
        Points.Add(rsp)
    End Sub

End Class
