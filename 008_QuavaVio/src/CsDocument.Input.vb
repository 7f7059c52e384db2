Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media

''' <summary>
''' The drawing mode: every mouse and key event of the main window's canvas arrives here and is
''' handed to the class that does the work for the current Mode (selection and grips, snaps, the
''' entity being drawn, break/trim/combine, offset, fillet, sprinkler layout, pipe hops, ...).
''' </summary>
Partial Public Class CsDocument

    ''' <summary>
    ''' Created in initModeHelpers; getSnapPoint asks it for entity, polar and grid snaps, Add Point
    ''' and Delete Point modes act through it, and endCommand clears it on every mode change, so
    ''' initModeHelpers must run before Mode is first set.
    ''' </summary>
    Private snap As CsSnap
    ''' <summary>The sprinkler dialog sets the sprinkler a row (SprinklerLayout) or a variable arc head (VanPlacement) places.</summary>
    Public SprinklerLayout As CsSprinklerLayout
    ''' <summary>
    ''' VB names are case-insensitive, so the sprinklerLayout and vanPlacement used below are these
    ''' same public fields; initModeHelpers replaces both with new objects, so any sprinkler set on
    ''' the old ones goes with them.
    ''' </summary>
    Public VanPlacement As CsVanPlacement
    ''' <summary>Each polyline finished in Polyline mode gets a copy of this pipe, drip tubing, wire, drainage pipe or linear drain.</summary>
    Public PipeToDraw As CsDataObject
    ''' <summary>Paste Continuous: each time the copies are put down the clipboard is pasted again, until Esc or a right click.</summary>
    Public PasteContinuous As Boolean
    ''' <summary>
    ''' Two picks: CenterPointSet marks the first, made on a pipe or wire; the second builds the
    ''' hop. endCommand clears it.
    ''' </summary>
    Private pipeHop As CsPipeHop
    ''' <summary>
    ''' Builds a closed polyline around a picked point for Boundary and QuantityLabelBoundary modes;
    ''' returns Nothing when the point gives no area.
    ''' </summary>
    Private boundary As CsBoundary
    ''' <summary>
    ''' Points holds the picked points plus a trailing one that follows the pointer; its visual is
    ''' added to UtilityVisual in initModeHelpers.
    ''' </summary>
    Private measure As New CsMeasure
    ''' <summary>
    ''' NewEntity is a clone that stays out of Entities until the second Offset pick; endCommand
    ''' deletes it if the command ends before then.
    ''' </summary>
    Private offsetTool As New CsOffset
    ''' <summary>
    ''' Re-rendered on each pointer move while a selection window is dragged; clearRubberBand
    ''' empties it by opening and closing an empty render.
    ''' </summary>
    Private rubberBand As New DrawingVisual

    ''' <summary>
    ''' Backing field of Mode. startCommand and pasteClipboard write it directly, so the mode
    ''' changes without endCommand and startCommand running again.
    ''' </summary>
    Private pMode As CsMode = CsMode.Selection
    ''' <summary>
    ''' Backing field of CurrEntity. placeCurrent sets it to Nothing once the entity joins the
    ''' drawing, and the Ellipse branch tests exactly that.
    ''' </summary>
    Private pCurrEntity As CsEntity
    ''' <summary>While True, setting Mode keeps CurrEntity (a dialog hands over the entity to place).</summary>
    Public CancelCurrEntityClear As Boolean

    ' State of the command in progress
    Private clicks As Integer
    ''' <summary>
    ''' The first polyline picked in Combine or Trim, or the pipe or wire picked for a label;
    ''' Nothing while the first pick is still awaited.
    ''' </summary>
    Private pickEntity As CsEntity
    ''' <summary>
    ''' Where the first Trim pick landed; trimPolylines takes it with the second pick to tell which
    ''' parts to cut.
    ''' </summary>
    Private pickPoint As Point
    ''' <summary>
    ''' The base point of Move, Rotate and Scale, the first point of Mirror, and, in MovePaper, the
    ''' sheet offset that endCommand restores if the paper is not put down.
    ''' </summary>
    Private basePoint As Point
    ''' <summary>
    ''' Distance from the base point to Scale's second pick. clicks only reaches 2 when it is above
    ''' 0, so trackPoint's division by it never divides by zero.
    ''' </summary>
    Private refDistance As Double
    ''' <summary>
    ''' Rotation now applied to the selection as a preview. trackPoint rotates by the difference,
    ''' e.g. the pointer at 30 then 45 rotates by 30 then 15; cancelling rotates by -45.
    ''' </summary>
    Private appliedRotation As Double
    ''' <summary>
    ''' Scale factor now applied as a preview, 1 when none. With refDistance 10, a pointer at 20
    ''' scales by 2; moving to 15 gives f = 1.5 and scales by 1.5 / 2 = 0.75; cancelling scales by 1
    ''' / 1.5.
    ''' </summary>
    Private appliedScale As Double = 1
    ''' <summary>
    ''' A door already placed on pickedLine that waits for the pick giving the side it opens to;
    ''' windows never wait here.
    ''' </summary>
    Private pickedDoorWindow As CsDoorWindow
    Private pickedLine As CsPolyline
    ''' <summary>
    ''' The clipping edge being dragged: 0 left, 1 right, 2 bottom, 3 top (the order of the grips
    ''' array), -1 for none.
    ''' </summary>
    Private clipEdge As Integer = -1
    ''' <summary>
    ''' The dimension type the command began with; each new dimension takes it, even after a quick
    ''' dimension changed its own type.
    ''' </summary>
    Private dimensionType As CsDimension.CsDimensionType

    ' Pointer state
    Private panning As Boolean
    ''' <summary>
    ''' Last pointer position in the coordinates of the element that raised the event, not drawing
    ''' coordinates, so pan steps are screen distances.
    ''' </summary>
    Private panLast As Point
    ''' <summary>
    ''' A selection window is being dragged from windowStart, a point in drawing coordinates.
    ''' </summary>
    Private windowing As Boolean
    Private windowStart As Point
    ''' <summary>
    ''' Whether the grabbed grip moved since the press; a press with no move leaves the grip
    ''' carried, and the next click drops it.
    ''' </summary>
    Private gripMoved As Boolean
    ''' <summary>
    ''' True for a grip grabbed by pressing, False for one carried after a paste, which only a click
    ''' puts down; mouse up drops only the first kind.
    ''' </summary>
    Private gripByDrag As Boolean

    ''' <summary>
    ''' Must run before any mode change or input, because endCommand and the input handlers use
    ''' these helpers without checking for Nothing; the two visuals join UtilityVisual so they draw
    ''' over the drawing.
    ''' </summary>
    Private Sub initModeHelpers()
        snap = New CsSnap(Me)
        sprinklerLayout = New CsSprinklerLayout(Me)
        vanPlacement = New CsVanPlacement(Me)
        pipeHop = New CsPipeHop(Me)
        boundary = New CsBoundary(Me)
        UtilityVisual.Children.Add(measure.dv)
        UtilityVisual.Children.Add(rubberBand)
    End Sub

#Region "Mode"
    ''' <summary>
    ''' Setting it, even to the current mode, ends the command in progress and starts the new one,
    ''' so Mode = Selection from Selection still clears the entity being drawn.
    ''' </summary>
    Public Property Mode As CsMode
        Get
            Return pMode
        End Get
        Set(value As CsMode)
            ' Runs while pMode still holds the old mode, since taking back a half-done move,
            ' rotation or scaling depends on which mode it was.
            endCommand()
            pMode = value
            ' startCommand can change pMode again, e.g. back to Selection when Move finds nothing
            ' selected, so setModeControls afterwards shows the mode actually in force.
            startCommand()
            setModeControls()
        End Set
    End Property

    ''' <summary>The entity being drawn or placed; not yet in Entities.</summary>
    Public Property CurrEntity As CsEntity
        Get
            Return pCurrEntity
        End Get
        Set(value As CsEntity)
            ' Only sets the reference; the visual of an entity it replaces stays until
            ' ClearCurrentEntity or Delete removes it.
            pCurrEntity = value
        End Set
    End Property

    ''' <summary>Drops the entity being drawn or placed, taking its visual off the drawing.</summary>
    Public Sub ClearCurrentEntity()
        ' An entity already in Entities was placed and belongs to the drawing, so only an unplaced
        ' one is deleted; errors from Delete are ignored so the field is cleared whatever happens.
        If pCurrEntity IsNot Nothing AndAlso Not Entities.Contains(pCurrEntity) Then
            Try
                pCurrEntity.Delete(True)
            Catch ex As Exception
            End Try
        End If
        pCurrEntity = Nothing
    End Sub

    ''' <summary>Leaves the command in progress: previews, picks and half-drawn entities go.</summary>
    Private Sub endCommand()
        ' A move, rotation or scaling left half way is taken back.
        If clicks > 0 Then
            Select Case pMode
                ' Moving the handle back to basePoint returns the selection to where it started;
                ' rotation and scaling are undone by their inverses.
                Case CsMode.Move : Selection.MoveGripPoint(basePoint, 0, False)
                Case CsMode.Rotate : If appliedRotation <> 0 Then Selection.Rotate(-appliedRotation)
                Case CsMode.Scale : If appliedScale <> 1 Then Selection.Scale(1 / appliedScale)
            End Select
            If pMode = CsMode.Move Or pMode = CsMode.Rotate Or pMode = CsMode.Scale Then selectionEditRefresh()
        End If
        ' A paper dragged and not put down goes back.
        If pMode = CsMode.MovePaper AndAlso Sheets.Count > 0 AndAlso ActiveSheet.Offset <> basePoint Then ActiveSheet.Offset = basePoint
        ' Every piece of command state goes back to its starting value, so the next command starts
        ' with no picks.
        clicks = 0
        pickEntity = Nothing
        pickedLine = Nothing
        pickedDoorWindow = Nothing
        clipEdge = -1
        appliedRotation = 0
        appliedScale = 1
        ' Any mode change ends Paste Continuous.
        PasteContinuous = False
        Anchor.Visible = False
        polarLine.Visible = False
        snap.Clear()
        clearRubberBand()
        measure.Points.Clear()
        measure.Update(pScale)
        sprinklerLayout.Clear()
        vanPlacement.Clear()
        pipeHop.Clear()
        SleevePlacement.Clear()
        boundary.Clear()
        filletChamfer.Reset()
        ' The offset copy not yet added to the drawing is deleted; one already in Entities is left
        ' alone.
        If offsetTool.NewEntity IsNot Nothing AndAlso Not Entities.Contains(offsetTool.NewEntity) Then offsetTool.NewEntity.Delete(True)
        offsetTool.NewEntity = Nothing
        ' Leaving clipping edit takes the drawn region and its grips off the sheet.
        If pMode = CsMode.ClippingRegionEdit And Sheets.Count > 0 Then ActiveSheet.EraseClippingRegion()
        ' A dialog that sets CancelCurrEntityClear before setting Mode keeps the entity it handed
        ' over; otherwise the unplaced entity goes.
        If Not CancelCurrEntityClear Then ClearCurrentEntity()
        If csApp IsNot Nothing AndAlso csApp.CommandLineUtility IsNot Nothing Then csApp.CommandLineUtility.Visible = False
    End Sub

    Private Sub startCommand()
        ' What a dialog handed to one command does not carry over to another: a command handed its
        ' entity (placeEntity) or a pipe takes nothing else.
        If pMode <> CsMode.Polyline Or pCurrEntity IsNot Nothing Then PipeToDraw = Nothing
        ' A pending drainage area survives only into Polyline, Selection or Boundary modes with no
        ' pipe or entity handed over, e.g. Mode = Boundary keeps it, Mode = Arc drops it.
        If (pMode <> CsMode.Polyline And pMode <> CsMode.Selection And pMode <> CsMode.Boundary) Or PipeToDraw IsNot Nothing Or pCurrEntity IsNot Nothing Then DrainageAreaToDraw = Nothing
        Select Case pMode
            Case CsMode.Move, CsMode.Rotate, CsMode.Scale, CsMode.Mirror
                ' These four act on the selection; with nothing selected pMode is set straight to
                ' Selection, without another endCommand.
                If Selection.Count = 0 Then
                    pMode = CsMode.Selection
                    If csApp IsNot Nothing Then csApp.SetStatus("Select the entities first.")
                End If
            Case CsMode.Paste
                ' Pasting happens at once; pasteClipboard itself turns the mode to Selection and
                ' leaves the copies carried by the pointer.
                pasteClipboard()
            Case CsMode.ClippingRegionEdit
                ' Clipping is switched on so the region exists before its grips are drawn for
                ' dragging.
                ActiveSheet.UseClippingArea = True
                ActiveSheet.UpdateClipping()
                ActiveSheet.DrawClippingRegion()
            Case CsMode.MovePaper
                ' The offset at the start is kept so endCommand can put the paper back and
                ' finishMovePaper can work out how far it moved.
                basePoint = ActiveSheet.Offset
        End Select
    End Sub

    ''' <summary>Shows the current mode: cursor and a prompt in the status bar.</summary>
    Public Sub setModeControls()
        ' Nothing is shown until the application and its cursors exist; modes not given their own
        ' cursor below keep the medium crosshair.
        If csApp Is Nothing OrElse csApp.Cursors Is Nothing Then Exit Sub
        Dim prompt As String = ""
        Dim cur As Cursor = csApp.Cursors.CrosshairMed
        Select Case pMode
            Case CsMode.Selection
                cur = csApp.Cursors.Selection
                ' While a drainage area waits for its polyline the prompt asks for one instead of
                ' giving the selection count.
                If DrainageAreaToDraw IsNot Nothing Then prompt = "Pick the polyline for the drainage area." Else prompt = Selection.Count & " entities selected"
            Case CsMode.AddPoint : cur = csApp.Cursors.AddPoint : prompt = "Pick where to add a point on a selected entity."
            Case CsMode.DeletePoint : cur = csApp.Cursors.DelPoint : prompt = "Pick the point to delete from a selected entity."
            Case CsMode.Move : prompt = "Pick the base point, then the new location."
            Case CsMode.Rotate : prompt = "Pick the rotation point, then the angle."
            Case CsMode.Scale : prompt = "Pick the base point, a reference distance, then the new distance."
            Case CsMode.Mirror : prompt = "Pick two points of the mirror line."
            Case CsMode.Polyline, CsMode.Curve, CsMode.RevisionCloud, CsMode.Leader, CsMode.QuantityLabelLeader
                prompt = "Pick points; Enter, right click or double click ends."
            Case CsMode.Measurement : prompt = "Pick points to measure; Enter or Escape ends."
            Case CsMode.Arc : prompt = "Pick three points of the arc."
            Case CsMode.Ellipse, CsMode.Rectangle : prompt = "Pick two corners."
            Case CsMode.Text, CsMode.Image, CsMode.Symbol, CsMode.LegendPlacement : prompt = "Pick the insertion point."
            Case CsMode.SprinklerLayout : prompt = "Pick the start and end of the sprinkler row (F flips the side)."
            Case CsMode.VanPlacement : prompt = "Pick the head location, the arc start and the arc end."
            Case CsMode.SleevePlacement : prompt = "Pick the start and end of the sleeve."
            Case CsMode.BreakLine : prompt = "Pick the line to break."
            Case CsMode.Trim : prompt = "Pick the line to trim, then the cutting line."
            Case CsMode.Combine : prompt = "Pick two lines that share an end point."
            Case CsMode.Offset : prompt = "Pick the entity to offset, then the side and distance."
            Case CsMode.FilletChamfer : prompt = "Pick the two lines (or the corner)."
            Case CsMode.PipeHop : prompt = "Pick the pipe or wire where it hops, then the side."
            Case CsMode.PipeLabel, CsMode.WireLabel, CsMode.MovePipeLabels : prompt = "Pick the pipe or wire, then the label location."
            Case CsMode.Dimension : prompt = "Pick the points to dimension, then the dimension line."
            Case CsMode.DoorWindow : prompt = "Pick the wall line for the opening."
            Case CsMode.RemoveDoorWindow : prompt = "Pick the door or window to remove."
            Case CsMode.Boundary, CsMode.QuantityLabelBoundary : prompt = "Pick a point inside the area."
            Case CsMode.TextEdit : prompt = "Pick the text to edit."
            Case CsMode.MovePaper : prompt = "Pick the new origin."
            Case CsMode.ClippingRegionEdit : prompt = "Drag the clipping region grips; Enter ends."
        End Select
        ' The cursor goes on the active document's canvas, so it changes only while the pointer is
        ' over the drawing.
        csApp.canvasActiveDocument.Cursor = cur
        csApp.SetStatus(prompt)
    End Sub
#End Region

#Region "Mouse"
    ''' <summary>
    ''' Entry point for a button press on the canvas; panning is checked first, so a middle or
    ''' Space+left press never reaches a command.
    ''' </summary>
    Public Sub processMouseDown(ByVal sender As Object, ByVal e As MouseButtonEventArgs)
        noteActivity()
        If e.ChangedButton = MouseButton.Middle OrElse (e.ChangedButton = MouseButton.Left And SpacePressed) Then
            panning = True
            ' Taken in the sender's coordinates and the mouse captured on it, so moves and the
            ' release still arrive when the pointer leaves the canvas.
            panLast = e.GetPosition(DirectCast(sender, IInputElement))
            DirectCast(sender, UIElement).CaptureMouse()
            Exit Sub
        End If
        ' Every command works in drawing coordinates, so the position is taken relative to
        ' DrawingHost.
        Dim p As Point = e.GetPosition(DrawingHost)
        Select Case e.ChangedButton
            Case MouseButton.Left
                ' The first press of a double click already added a vertex; the second press, with
                ' ClickCount 2, ends the multi-point command instead of adding another.
                If e.ClickCount = 2 AndAlso isMultiPointMode() Then
                    finishCommand()
                ElseIf pMode = CsMode.Selection Then
                    selectionMouseDown(p)
                Else
                    ' Drawing modes get the snapped point; Selection mode uses the raw pointer
                    ' position.
                    processLeftMouseButtonMouseDown(getSnapPoint(p), False)
                End If
            Case MouseButton.Right
                ' A right click ends the command as Enter does.
                finishCommand()
        End Select
    End Sub

    ''' <summary>
    ''' Any button release ends panning; otherwise only the left button matters below.
    ''' </summary>
    Public Sub processMouseUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs)
        If panning Then
            panning = False
            DirectCast(sender, UIElement).ReleaseMouseCapture()
            Exit Sub
        End If
        If e.ChangedButton <> MouseButton.Left Then Exit Sub
        Dim p As Point = e.GetPosition(DrawingHost)
        If pMode = CsMode.Selection Then
            If windowing Then
                windowing = False
                clearRubberBand()
                ' windowStart and p are drawing points; multiplying by pScale gives pixels, e.g. 3
                ' units wide at scale 2 is 6 pixels, compared with selWindowMinSize.
                Dim r As New Rect(windowStart, p)
                ' A window smaller than a few pixels was a click that hit nothing.
                If r.Width * pScale >= selWindowMinSize Or r.Height * pScale >= selWindowMinSize Then
                    ' Dragged right to left it selects what it crosses as well.
                    Selection.SelectWindow(r, ShiftPressed Or CtrlPressed, p.X < windowStart.X)
                ElseIf Not (ShiftPressed Or CtrlPressed) Then
                    ' A click on empty space clears the selection unless Shift or Ctrl asks to
                    ' keep it.
                    Selection.Clear()
                End If
                setModeControls()
            ElseIf Selection.GripEntity IsNot Nothing AndAlso gripByDrag AndAlso gripMoved Then
                ' Only a grip dragged since it was pressed is dropped on release; a grip carried
                ' after a paste waits for a click.
                dropGrip(p)
            End If
            gripByDrag = False
        ElseIf pMode = CsMode.ClippingRegionEdit And clipEdge >= 0 Then
            ' Releasing ends the edge drag, and the clipping is applied once with the final
            ' region.
            clipEdge = -1
            ActiveSheet.UpdateClipping()
        End If
    End Sub

    ''' <summary>
    ''' While panning, moves scroll the view by the pointer's change since the last event and go no
    ''' further.
    ''' </summary>
    Public Sub processMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        noteActivity()
        If panning Then
            Dim cp As Point = e.GetPosition(DirectCast(sender, IInputElement))
            Pan(cp.X - panLast.X, cp.Y - panLast.Y)
            panLast = cp
            Exit Sub
        End If
        Dim p As Point = e.GetPosition(DrawingHost)
        If pMode = CsMode.Selection Then
            If Selection.GripEntity IsNot Nothing Then
                ' A grabbed grip follows the raw pointer, since Selection mode does not snap, and
                ' gripMoved tells mouse up the drag was real.
                moveGrip(p, True)
                gripMoved = True
            ElseIf windowing Then
                ' Dragged leftwards the window is a crossing window, drawn dashed.
                drawRubberRect(New Rect(windowStart, p), p.X < windowStart.X)
            End If
            Exit Sub
        End If
        ' Drawing modes preview at the snapped point, the same one a press would pick.
        p = getSnapPoint(p)
        trackPoint(p)
    End Sub

    Public Sub processMouseWheel(ByVal sender As Object, ByVal e As MouseWheelEventArgs)
        noteActivity()
        ' Each notch zooms by 1.25 in or 0.8 out around the pointer; 1.25 × 0.8 = 1, so one notch
        ' in and one out return to the same scale.
        If e.Delta = 0 Then Exit Sub
        ZoomAt(If(e.Delta > 0, 1.25, 0.8), e.GetPosition(DirectCast(sender, IInputElement)))
        ' Marked handled so the wheel does not also scroll an enclosing control.
        e.Handled = True
    End Sub

    ''' <summary>
    ''' The drawing point for the pointer: an entity snap point when one is near, else the polar
    ''' or grid snap from the anchor. Only drawing modes snap.
    ''' </summary>
    Private Function getSnapPoint(ByVal p As Point) As Point
        ' Selection mode and start-up, before the application exists, use the point as it is.
        If pMode = CsMode.Selection OrElse csApp Is Nothing Then Return p
        snap.Clear()
        snap.SetNearestEntity(p, False)
        ' An entity snap wins over polar and grid snaps, and hides the polar line because that
        ' point does not come from the anchor.
        Dim es As CsEntitySnapResult = snap.CalculateEntitySnapPoint(p, True)
        If es.SnapType <> CsEntitySnapType.None Then
            polarLine.Visible = False
            Return es.Point
        End If
        Dim r As CsSnapResult = snap.GetPolarOrGridSnapPoint(Anchor, p)
        ' The polar line is updated only when an anchor exists and the snap came from a polar
        ' angle or an extension; a grid snap hides it.
        If Anchor.Visible AndAlso (r.SnapType = CsSnapResultType.Polar Or r.SnapType = CsSnapResultType.Extension) Then
            polarLine.LineType = If(r.SnapType = CsSnapResultType.Polar, CsPolarLineType.Polar, CsPolarLineType.Extension)
            polarLine.EndPoint = r.Point
        Else
            polarLine.Visible = False
        End If
        Return r.Point
    End Function
#End Region

#Region "Selection mode"
    ''' <summary>
    ''' A press in Selection mode: drop a carried grip, grab a grip, start a window, or take the
    ''' polyline for a pending drainage area.
    ''' </summary>
    Private Sub selectionMouseDown(ByVal p As Point)
        ' A grip already carried (a click-and-click move, a pasted or new legend) is dropped here.
        If Selection.GripEntity IsNot Nothing Then
            dropGrip(p)
            ' With Paste Continuous each drop pastes the clipboard again, so another set of copies
            ' follows the pointer.
            If PasteContinuous Then pasteClipboard()
            Exit Sub
        End If
        Dim addTo As Boolean = ShiftPressed Or CtrlPressed
        ' SelectAtPoint reports a hit and, when the press landed on a grip, sets GripEntity.
        Dim hit As Boolean = Selection.SelectAtPoint(p, addTo)
        If Selection.GripEntity IsNot Nothing Then
            ' The grip's start is kept for the undo record and so Escape can put it back.
            moveGripStartPoint = Selection.GripPoint
            gripMoved = False
            gripByDrag = True
        ElseIf Not hit Then
            ' A press that hit nothing starts a selection window.
            windowing = True
            windowStart = p
        ElseIf DrainageAreaToDraw IsNot Nothing AndAlso Selection.Count > 0 AndAlso TypeOf Selection.Items(Selection.Count - 1) Is CsPolyline Then
            assignDrainageArea(Selection.Items(Selection.Count - 1))
        End If
        setModeControls()
    End Sub

    Private Sub moveGrip(ByVal p As Point, ByVal moving As Boolean)
        ' The selection itself as grip entity means all selected entities move by the handle;
        ' otherwise one entity's grip is edited, with Shift passed to the entity.
        If Selection.GripEntity Is Selection Then
            Selection.MoveGripPoint(p, 0, moving)
        Else
            Dim ent As CsEntity = Selection.GripEntity
            ent.MoveGripPoint(p, Selection.GripIndex, ShiftPressed)
            ' SelectionMove is used while dragging, SelectionWithGrips once the grip is put down.
            ent.Update(If(moving, CsUpdateType.SelectionMove, CsUpdateType.SelectionWithGrips))
        End If
        Selection.Update()
    End Sub

    ''' <summary>Puts the carried grip down and records the move for undo.</summary>
    Private Sub dropGrip(ByVal p As Point)
        ' The final position is applied before the undo record is made, so the record holds what
        ' the drawing now shows.
        moveGrip(p, False)
        If Selection.GripEntity Is Selection Then
            Dim u As New CsUndoMove(Me)
            u.StartPoint = moveGripStartPoint
            u.EndPoint = p
            u.EndUndo()
        Else
            Dim u As New CsUndoGripEdit(Me)
            u.GripEntity = Selection.GripEntity
            u.GripIndex = Selection.GripIndex
            u.SelectionHandle = Selection.HandlePoint
            u.StartPoint = moveGripStartPoint
            u.EndPoint = p
            u.ShiftPressed = ShiftPressed
            u.EndUndo()
        End If
        ' Clearing the grip makes the next press select again instead of dropping.
        Selection.GripEntity = Nothing
        selectionEditRefresh()
    End Sub

    Private Sub assignDrainageArea(ByVal ent As CsEntity)
        If ent Is Nothing Then Exit Sub
        ' Entity and drainage area point at each other, then the pending area is cleared so no
        ' other entity takes it.
        ent.DataObject = DrainageAreaToDraw
        DrainageAreaToDraw.ParentEntity = ent
        DrainageAreaToDraw = Nothing
        ent.Update(CsUpdateType.Redraw)
        OpenForm(New CsDrainageCalculations)
    End Sub

    ''' <summary>Copies the clipboard into the drawing and carries the copies with the pointer.</summary>
    Private Sub pasteClipboard()
        ' The field is written, not Mode, so endCommand does not run: that keeps PasteContinuous
        ' and the pasted selection when called from startCommand or a drop.
        pMode = CsMode.Selection
        Dim cb As CsClipboard = If(csApp Is Nothing, Nothing, csApp.EntityClipboard)
        ' With no clipboard or nothing in it the mode is Selection and nothing else changes.
        If cb Is Nothing OrElse cb.Entities.Count = 0 Then Exit Sub
        ' Layers the drawing lacks are cloned from the clipboard; a layer with the same name
        ' already here is kept, and pasted entities use it.
        For Each lyr As CsLayer In cb.Layers
            If Not Layers.Contains(lyr.Name) Then
                Dim nl As CsLayer = lyr.Clone
                nl.Document = Me
                Layers.Add(nl)
            End If
        Next
        For Each sym As CsSymbol In cb.Symbols
            If Not Symbols.Contains(sym.Name) Then Symbols.Add(sym)
        Next
        Selection.Clear()
        Dim u As New CsUndoAdd(Me)
        ' Each copy goes onto the active sheet, selected without grips, and all of them join one
        ' undo record, so one Undo takes back the whole paste.
        For Each src As CsEntity In cb.Entities
            Dim ent As CsEntity = src.Clone(Me)
            ent.SheetNumber = pActiveSheetNumber
            addEntityToEntitiesCollection(ent, Entities)
            ent.Selected = True
            ent.Update(CsUpdateType.SelectionWithNoGrips)
            u.AddEntity(ent)
        Next
        u.EndUndo()
        ' The copies are carried by the clipboard's handle point: the selection is the grip entity
        ' at index 0, and gripByDrag False means only a click puts them down.
        Selection.HandlePoint = cb.HandlePoint
        moveGripStartPoint = cb.HandlePoint
        Selection.GripEntity = Selection
        Selection.GripIndex = 0
        Selection.GripPoint = cb.HandlePoint
        gripByDrag = False
    End Sub
#End Region

#Region "Drawing modes"
    ''' <summary>
    ''' One pick at a drawing point, from the mouse (already snapped) or typed on the command line.
    ''' </summary>
    Public Sub processLeftMouseButtonMouseDown(ByVal p As Point, ByVal fromCommandLine As Boolean)
        ' Mouse picks arrive already snapped; command-line picks are exact typed points.
        noteActivity()
        Select Case pMode
            Case CsMode.Selection
                selectionMouseDown(p)
            Case CsMode.AddPoint
                snap.AddPoint(p)
            Case CsMode.DeletePoint
                snap.DeletePoint(p)
            Case CsMode.Move
                If clicks = 0 Then
                    pickBasePoint(p)
                Else
                    ' The second pick moves the handle from basePoint to p and records the same
                    ' two points for undo.
                    Selection.MoveGripPoint(p, 0, False)
                    Dim u As New CsUndoMove(Me)
                    u.StartPoint = basePoint
                    u.EndPoint = p
                    u.EndUndo()
                    endSelectionEdit()
                End If
            Case CsMode.Rotate
                If clicks = 0 Then
                    pickBasePoint(p)
                Else
                    ' Tracking the final point first makes the applied rotation match the pick
                    ' before it is recorded.
                    trackPoint(p)
                    Dim u As New CsUndoRotate(Me)
                    u.SelectionHandle = basePoint
                    u.Rotation = appliedRotation
                    u.EndUndo()
                    endSelectionEdit()
                End If
            Case CsMode.Scale
                If clicks = 0 Then
                    pickBasePoint(p)
                ElseIf clicks = 1 Then
                    ' A second pick on the base point gives a distance of 0 and keeps clicks at 1,
                    ' so the reference distance is asked for again.
                    refDistance = getDistance(basePoint, p)
                    If refDistance > 0 Then clicks = 2
                Else
                    trackPoint(p)
                    Dim u As New CsUndoScale(Me)
                    u.SelectionHandle = basePoint
                    u.ScaleFactor = appliedScale
                    u.EndUndo()
                    endSelectionEdit()
                End If
            Case CsMode.Mirror
                If clicks = 0 Then
                    ' Mirror has no preview; the first pick only fixes one end of the mirror line.
                    basePoint = p
                    Anchor.Point = p
                    clicks = 1
                Else
                    Selection.Mirror(basePoint, p)
                    ' Redo history is dropped because a new edit was made.
                    Redos.Clear()
                    endSelectionEdit()
                End If
            Case CsMode.Polyline, CsMode.Curve, CsMode.RevisionCloud, CsMode.Leader, CsMode.QuantityLabelLeader
                addVertex(p)
            Case CsMode.Measurement
                ' The first pick adds its point twice; each later pick fixes the trailing point
                ' and adds a new one to follow the pointer, e.g. picks a, b give [a, b, b].
                If measure.Points.Count = 0 Then measure.Points.Add(p)
                measure.Points(measure.Points.Count - 1) = p
                measure.Points.Add(p)
                measure.Update(pScale)
                Anchor.Point = p
                ' The running length is shown rounded to 3 decimals.
                If csApp IsNot Nothing Then csApp.SetStatus("Length: " & Math.Round(measure.Measurement, 3))
            Case CsMode.Arc
                ' Each pick fixes one of the three points and starts the next at the same place,
                ' so the preview begins as a point; the third pick places the arc.
                Dim arc As CsArc = TryCast(pCurrEntity, CsArc)
                If arc Is Nothing Then
                    arc = New CsArc(Me)
                    pCurrEntity = arc
                End If
                If Not arc.Point1Set Then
                    arc.Point1 = p : arc.Point2 = p : arc.Point1Set = True
                ElseIf Not arc.Point2Set Then
                    arc.Point2 = p : arc.Point3 = p : arc.Point2Set = True
                Else
                    arc.Point3 = p : arc.Point3Set = True
                    placeCurrent()
                    ' Drawing goes on with a new arc of the same type.
                    Dim nextArc As New CsArc(Me)
                    nextArc.Type = arc.Type
                    pCurrEntity = nextArc
                    Exit Sub
                End If
                Anchor.Point = p
                arc.Update(CsUpdateType.Redraw)
            Case CsMode.Ellipse
                Dim el As CsEllipse = If(TryCast(pCurrEntity, CsEllipse), New CsEllipse(Me))
                pickCorner(el, el.StartPointSet, p)
                ' The Ellipse button's command goes on with ellipses; Draw > Circle with circles.
                If pCurrEntity Is Nothing And Not el.ForceCircle Then
                    pCurrEntity = New CsEllipse(Me)
                    DirectCast(pCurrEntity, CsEllipse).ForceCircle = False
                End If
            Case CsMode.Rectangle
                ' A new rectangle is made on the first pick and used again on the second;
                ' ForceSquare is cleared on each pick.
                Dim rc As CsRectangle = If(TryCast(pCurrEntity, CsRectangle), New CsRectangle(Me))
                rc.ForceSquare = False
                pickCorner(rc, rc.StartPointSet, p)
            Case CsMode.Text, CsMode.Image
                ' Text and images need an entity handed over by their dialog; without one the pick
                ' does nothing.
                If pCurrEntity Is Nothing Then Exit Sub
                setInsertionPoint(pCurrEntity, p)
                placeCurrent()
            Case CsMode.Symbol
                Dim sym As CsSymbolReference = TryCast(pCurrEntity, CsSymbolReference)
                If sym Is Nothing Then Exit Sub
                ' First pick: the insertion point. A symbol that skips rotation is placed at once,
                ' title blocks also joining their sheet; otherwise the next pick gives the
                ' rotation.
                If Not sym.InsertionPointSet Then
                    sym.InsertionPoint = p
                    sym.InsertionPointSet = True
                    If sym.CancelRotateOnPlacement Then
                        If sym.IsTitleBlock Then Sheets(sym.SheetNumber).TitleBlocks.Add(sym)
                        placeCurrent()
                    Else
                        sym.IsRotating = True
                        Anchor.Point = p
                    End If
                Else
                    ' The angle is measured from the insertion point to the second pick.
                    sym.Rotation = getAngle(sym.InsertionPoint, p)
                    sym.IsRotating = False
                    placeCurrent()
                End If
            Case CsMode.LegendPlacement
                ' The legend takes every look and content option from the application settings,
                ' then Calculate(False) builds it at the picked point.
                Dim lg As New CsLegend(Me)
                lg.Point = p
                With csApp.Settings
                    lg.Font = .LegendFont : lg.Bold = .LegendBold : lg.TextSize = .LegendTextSize : lg.TextColor = .LegendTextColor
                    lg.HeaderBackColor = .LegendHeaderBackColor : lg.HeaderTextColor = .LegendHeaderTextColor
                    lg.GridVisibility = .LegendGrid : lg.GridColor = .LegendGridColor
                    lg.ShowQuantity = .LegendShowQuantity : lg.ShowPartNumber = .LegendShowPartNumber
                    lg.LandscapeSymbolSizeType = .LegendLandscapeSymbolSizeType : lg.LandscapeSymbolRadius = .LegendLandscapeSymbolRadius
                    lg.LandscapeShowAbbreviation = .LegendLandscapeShowAbbreviation : lg.Rotation = .LegendRotation
                End With
                lg.Calculate(False)
            Case CsMode.SprinklerLayout
                ' The first pick starts the row with a zero-length line; the second places one
                ' head per layout point, all as one undo step.
                If Not sprinklerLayout.StartPointSet Then
                    sprinklerLayout.StartPoint = p
                    sprinklerLayout.StartPointSet = True
                    sprinklerLayout.EndPoint = p
                    Anchor.Point = p
                Else
                    sprinklerLayout.EndPoint = p
                    Dim placed As New List(Of CsEntity)
                    For Each lp As CsLayoutPoint In sprinklerLayout.LayoutPoints
                        placed.Add(placeSprinkler(sprinklerLayout.Sprinkler, lp.Point, lp.Angle, Nothing))
                    Next
                    addUndoAdd(placed.ToArray)
                    sprinklerLayout.Clear()
                    Anchor.Visible = False
                End If
            Case CsMode.VanPlacement
                ' Three picks: the head, the arc start, the arc end.
                If Not vanPlacement.InsertionPointSet Then
                    vanPlacement.InsertionPoint = p
                    vanPlacement.InsertionPointSet = True
                    vanPlacement.StartPoint = p
                    Anchor.Point = p
                ElseIf Not vanPlacement.StartPointSet Then
                    vanPlacement.StartPoint = p
                    vanPlacement.StartPointSet = True
                    vanPlacement.EndPoint = p
                Else
                    vanPlacement.EndPoint = p
                    Dim startAngle As Double = getAngle(vanPlacement.InsertionPoint, vanPlacement.StartPoint)
                    ' Angles from the head: start 30, end 120 gives a sweep of 90 and a head
                    ' turned to 75 with ArcPattern "90"; an end at 10 gives -20 + 360 = 340, and
                    ' an end on the start gives 360.
                    Dim sweep As Double = getAngle(vanPlacement.InsertionPoint, p) - startAngle
                    If sweep <= 0 Then sweep += 360
                    addUndoAdd(placeSprinkler(vanPlacement.Sprinkler, vanPlacement.InsertionPoint, startAngle + sweep / 2, CStr(Math.Round(sweep))))
                    vanPlacement.Clear()
                    Anchor.Visible = False
                End If
            Case CsMode.SleevePlacement
                ' Two picks; the sleeve polyline is added as one undo step and the helper is reset
                ' for the next sleeve.
                If Not SleevePlacement.StartPointSet Then
                    SleevePlacement.StartPoint = p
                    SleevePlacement.EndPoint = p
                    SleevePlacement.StartPointSet = True
                    Anchor.Point = p
                Else
                    SleevePlacement.EndPoint = p
                    SleevePlacement.Update()
                    addUndoAdd(SleevePlacement.Polyline)
                    SleevePlacement.Reset()
                    Anchor.Visible = False
                End If
            Case CsMode.BreakLine
                ' Only polylines and rectangles can be broken; a pick on anything else does
                ' nothing.
                Dim ent As CsEntity = Selection.GetEntityAtPoint(p)
                If TypeOf ent Is CsPolyline Then
                    breakTrimCombine.breakLine(DirectCast(ent, CsPolyline))
                ElseIf TypeOf ent Is CsRectangle Then
                    breakTrimCombine.breakLine(DirectCast(ent, CsRectangle))
                End If
            Case CsMode.Combine, CsMode.Trim
                ' Both commands take two polylines; the first is shown selected until the second
                ' pick.
                Dim pl As CsPolyline = TryCast(Selection.GetEntityAtPoint(p), CsPolyline)
                If pl Is Nothing Then Exit Sub
                If pickEntity Is Nothing Then
                    pickEntity = pl
                    pickPoint = p
                    pl.Selected = True
                    pl.Update(CsUpdateType.SelectionWithNoGrips)
                Else
                    Dim first As CsPolyline = pickEntity
                    first.Selected = False
                    first.Update(CsUpdateType.Redraw)
                    pickEntity = Nothing
                    If pMode = CsMode.Combine Then
                        ' Picking the same line twice does not combine.
                        If first IsNot pl Then breakTrimCombine.combinePolylines(first, pl)
                    Else
                        Dim u As New CsUndoTrim(Me)
                        u.Polyline1 = first
                        ' The points are copied before trimming, so undo can restore them; a line
                        ' trimmed against itself is recorded once.
                        u.Points1 = first.Points.Clone
                        If pl IsNot first Then
                            u.Polyline2 = pl
                            u.Points2 = pl.Points.Clone
                        End If
                        breakTrimCombine.trimPolylines(pickPoint, p, first, pl)
                        u.EndUndo()
                    End If
                End If
            Case CsMode.Offset
                ' The first pick clones the entity as a preview; the second fixes side and
                ' distance and adds the clone as one undo step.
                If offsetTool.NewEntity Is Nothing Then
                    Dim ent As CsEntity = Selection.GetEntityAtPoint(p)
                    If ent Is Nothing Then Exit Sub
                    offsetTool.OffsetEntity = ent
                    offsetTool.NewEntity = ent.Clone(Me)
                    offsetTool.OffsetPoint = p
                    offsetTool.UpdateEntity()
                Else
                    offsetTool.OffsetPoint = p
                    offsetTool.UpdateEntity()
                    addEntityToEntitiesCollection(offsetTool.NewEntity, Entities)
                    addUndoAdd(offsetTool.NewEntity)
                    offsetTool.NewEntity = Nothing
                End If
            Case CsMode.FilletChamfer
                ' A pick that SetEntity refuses starts the fillet or chamfer over.
                If Not filletChamfer.SetEntity(p) Then filletChamfer.Reset()
            Case CsMode.PipeHop
                If Not pipeHop.CenterPointSet Then
                    ' The first pick counts only when it lands on a pipe or wire; the second gives
                    ' the side and builds the hop.
                    If pipeHop.SetDataObjectAtPoint(p) Then
                        pipeHop.CenterPoint = p
                        pipeHop.CenterPointSet = True
                    End If
                Else
                    pipeHop.StartPoint = p
                    pipeHop.Calculate()
                    pipeHop.BuildPipeHop()
                    pipeHop.Clear()
                End If
            Case CsMode.PipeLabel, CsMode.WireLabel, CsMode.MovePipeLabels
                If pickEntity Is Nothing Then
                    Dim ent As CsEntity = Selection.GetEntityAtPoint(p)
                    If ent IsNot Nothing AndAlso ent.DataObject IsNot Nothing Then
                        ' Wire Label wants a wire; Pipe Label and Move Pipe Labels want a pipe.
                        ' Any other pick is ignored.
                        Dim wanted As CsDataObjectType = If(pMode = CsMode.WireLabel, CsDataObjectType.CsWire, CsDataObjectType.CsPipe)
                        If ent.DataObject.ObjectType = wanted Then pickEntity = ent : Anchor.Point = p
                    End If
                Else
                    ' The second pick becomes the label's fixed location, and the flag makes it
                    ' override the default one.
                    If pickEntity.DataObject.ObjectType = CsDataObjectType.CsWire Then
                        Dim w As CsWire = pickEntity.DataObject
                        w.CustomLabelPoint = p
                        w.UseCustomLabelPoint = True
                    Else
                        Dim pp As CsPipe = pickEntity.DataObject
                        pp.CustomLabelPoint = p
                        pp.UseCustomLabelPoint = True
                    End If
                    pickEntity.Update(CsUpdateType.Redraw)
                    pickEntity = Nothing
                    Anchor.Visible = False
                End If
            Case CsMode.Dimension
                dimensionPick(p)
            Case CsMode.DoorWindow
                doorWindowPick(p)
            Case CsMode.RemoveDoorWindow
                removeDoorWindow(p)
            Case CsMode.Boundary, CsMode.QuantityLabelBoundary
                ' A point with no enclosing area yields Nothing and the pick is ignored.
                Dim bl As CsPolyline = boundary.CreateFromPoint(p)
                If bl Is Nothing Then Exit Sub
                If pMode = CsMode.Boundary Then
                    ' In Boundary mode the new polyline is kept and, with a drainage area pending,
                    ' takes it and ends the command.
                    addUndoAdd(bl)
                    If DrainageAreaToDraw IsNot Nothing Then
                        assignDrainageArea(bl)
                        Mode = CsMode.Selection
                    End If
                Else
                    ' In QuantityLabelBoundary mode the boundary only selects the plants inside
                    ' and is then deleted; the mode turns to drawing the leader that will count
                    ' them.
                    selectPlantsInside(bl)
                    bl.Delete(True)
                    Mode = CsMode.QuantityLabelLeader
                End If
            Case CsMode.TextEdit
                ' Picks on anything but text are ignored; a text is selected and the edit form
                ' opens for it.
                If TypeOf Selection.GetEntityAtPoint(p) Is CsText Then
                    Selection.SelectAtPoint(p, False)
                    OpenForm(New CsTextForm)
                    Mode = CsMode.Selection
                End If
            Case CsMode.MovePaper
                finishMovePaper(p)
            Case CsMode.ClippingRegionEdit
                clipEdge = -1
                ' The grip hit decides which edge the drag moves; the order matches trackPoint's
                ' clipEdge cases, and where grips overlap the last one wins.
                Dim grips() As Rect = {ActiveSheet.ClipRegionLeftGrip, ActiveSheet.ClipRegionRightGrip, ActiveSheet.ClipRegionBottomGrip, ActiveSheet.ClipRegionTopGrip}
                For i As Integer = 0 To 3
                    If grips(i).Contains(p) Then clipEdge = i
                Next
        End Select
    End Sub

    ''' <summary>The pointer moved (snapped) in a drawing mode: the preview follows it.</summary>
    Private Sub trackPoint(ByVal p As Point)
        ' Called on every snapped pointer move in a drawing mode, and once more before Rotate and
        ' Scale record their final pick.
        Select Case pMode
            Case CsMode.Move
                If clicks = 1 Then Selection.MoveGripPoint(p, 0, True)
            Case CsMode.Rotate
                If clicks = 1 Then
                    Dim a As Double = getAngle(basePoint, p)
                    ' Rotating by the difference from the rotation already applied keeps the
                    ' preview at exactly angle a from the base point.
                    Selection.Rotate(a - appliedRotation)
                    appliedRotation = a
                End If
            Case CsMode.Scale
                If clicks = 2 Then
                    ' The factor is the pointer's distance from the base point over the reference
                    ' distance; a pointer on the base point gives 0 and is skipped.
                    Dim f As Double = getDistance(basePoint, p) / refDistance
                    If f > 0 Then
                        Selection.Scale(f / appliedScale)
                        appliedScale = f
                    End If
                End If
            Case CsMode.Polyline, CsMode.Curve, CsMode.RevisionCloud, CsMode.Leader, CsMode.QuantityLabelLeader
                Dim pts As PointCollection = vertexPoints(pCurrEntity)
                ' The trailing point follows the pointer; with fewer than 2 points nothing has
                ' been picked yet.
                If pts IsNot Nothing AndAlso pts.Count > 1 Then
                    pts(pts.Count - 1) = p
                    pCurrEntity.Update(CsUpdateType.Redraw)
                    showCommandLine(pts(pts.Count - 2), p)
                End If
            Case CsMode.Measurement
                If measure.Points.Count > 1 Then
                    measure.Points(measure.Points.Count - 1) = p
                    measure.Update(pScale)
                End If
            Case CsMode.Arc
                Dim arc As CsArc = TryCast(pCurrEntity, CsArc)
                If arc IsNot Nothing AndAlso arc.Point1Set Then
                    ' Point 2 follows the pointer until it is fixed, then point 3.
                    If arc.Point2Set Then arc.Point3 = p Else arc.Point2 = p
                    arc.Update(CsUpdateType.Redraw)
                End If
            Case CsMode.Ellipse
                Dim el As CsEllipse = TryCast(pCurrEntity, CsEllipse)
                If el IsNot Nothing AndAlso el.StartPointSet Then trackCorner(el, p)
            Case CsMode.Rectangle
                Dim rc As CsRectangle = TryCast(pCurrEntity, CsRectangle)
                If rc IsNot Nothing AndAlso rc.StartPointSet Then trackCorner(rc, p)
            Case CsMode.Text, CsMode.Image
                If pCurrEntity IsNot Nothing Then setInsertionPoint(pCurrEntity, p)
            Case CsMode.Symbol
                Dim sym As CsSymbolReference = TryCast(pCurrEntity, CsSymbolReference)
                If sym IsNot Nothing Then
                    ' While rotating the pointer turns the symbol; before the first pick it moves
                    ' it.
                    If sym.IsRotating Then sym.Rotation = getAngle(sym.InsertionPoint, p) Else sym.InsertionPoint = p
                    sym.Update(CsUpdateType.Redraw)
                End If
            Case CsMode.SprinklerLayout
                ' Before the first pick the start follows the pointer, after it the end.
                If sprinklerLayout.StartPointSet Then sprinklerLayout.EndPoint = p Else sprinklerLayout.StartPoint = p
            Case CsMode.VanPlacement
                If vanPlacement.StartPointSet Then
                    vanPlacement.EndPoint = p
                ElseIf vanPlacement.InsertionPointSet Then
                    vanPlacement.StartPoint = p
                End If
            Case CsMode.SleevePlacement
                If SleevePlacement.StartPointSet Then
                    SleevePlacement.EndPoint = p
                    SleevePlacement.Update()
                End If
            Case CsMode.Offset
                If offsetTool.NewEntity IsNot Nothing Then
                    offsetTool.OffsetPoint = p
                    offsetTool.UpdateEntity()
                End If
            Case CsMode.PipeHop
                If pipeHop.CenterPointSet Then
                    pipeHop.StartPoint = p
                    pipeHop.Calculate()
                    pipeHop.Update()
                End If
            Case CsMode.Dimension
                Dim dm As CsDimension = TryCast(pCurrEntity, CsDimension)
                If dm IsNot Nothing AndAlso dimensionDefined(dm) Then
                    ' Once the measured points are fixed the last point, the dimension line,
                    ' follows the pointer.
                    dm.Points(dm.Points.Count - 1) = p
                    dm.Update(CsUpdateType.Redraw)
                End If
            Case CsMode.DoorWindow
                If pickedDoorWindow IsNot Nothing Then
                    pickedDoorWindow.OrientationPoint = p
                    pickedDoorWindow.UpdatePoints()
                    pickedLine.Update(CsUpdateType.Redraw)
                End If
            Case CsMode.MovePaper
                ' Only a sheet follows the pointer; in entity mode nothing moves until the pick.
                If MoverPaperType = CsMovePaperType.Sheet Then ActiveSheet.Offset = p
            Case CsMode.ClippingRegionEdit
                If clipEdge >= 0 Then
                    Dim r As Rect = ActiveSheet.ClippingRegion
                    ' WPF Rect's Top is its smaller Y, which this code calls b. Each dragged edge
                    ' is clamped at the opposite one, e.g. left dragged to 50 with right at 40
                    ' stops at 40.
                    Dim l As Double = r.Left, rt As Double = r.Right, b As Double = r.Top, t As Double = r.Bottom
                    Select Case clipEdge
                        Case 0 : l = Math.Min(p.X, rt)
                        Case 1 : rt = Math.Max(p.X, l)
                        Case 2 : b = Math.Min(p.Y, t)
                        Case 3 : t = Math.Max(p.Y, b)
                    End Select
                    ActiveSheet.ClippingRegion = New Rect(New Point(l, b), New Point(rt, t))
                    ActiveSheet.DrawClippingRegion()
                End If
        End Select
    End Sub

    ''' <summary>First pick of move, rotate and scale: the base point, taken by the selection handle and the anchor.</summary>
    Private Sub pickBasePoint(ByVal p As Point)
        ' The selection handle is moved to the base point, so the selection's MoveGripPoint,
        ' Rotate and Scale work about it.
        basePoint = p
        Selection.HandlePoint = p
        Anchor.Point = p
        clicks = 1
    End Sub

    ''' <summary>
    ''' Ellipse and rectangle take two corners: the first pick starts the shape, the pointer moves
    ''' its end, the second pick places it. Both hold Public StartPoint and EndPoint, set late bound.
    ''' </summary>
    Private Sub pickCorner(ByVal shape As CsEntity, ByVal startSet As Boolean, ByVal p As Point)
        Dim corners As Object = shape
        ' The shape becomes the current entity so trackPoint previews it; placeCurrent on the
        ' second pick sets the field back to Nothing.
        pCurrEntity = shape
        If startSet Then
            corners.EndPoint = p
            placeCurrent()
        Else
            ' Start before end: the ellipse's EndPoint setter snaps from the start point.
            corners.StartPoint = p
            corners.EndPoint = p
            Anchor.Point = p
            shape.Update(CsUpdateType.Redraw)
        End If
    End Sub

    Private Sub trackCorner(ByVal shape As CsEntity, ByVal p As Point)
        Dim corners As Object = shape
        ' The end follows the pointer and the command line shows the step from the start.
        corners.EndPoint = p
        shape.Update(CsUpdateType.Redraw)
        showCommandLine(corners.StartPoint, p)
    End Sub

    ''' <summary>
    ''' Double click ends only these modes; Measurement is among them and ends by returning to
    ''' Selection.
    ''' </summary>
    Private Function isMultiPointMode() As Boolean
        Select Case pMode
            Case CsMode.Polyline, CsMode.Curve, CsMode.RevisionCloud, CsMode.Leader, CsMode.QuantityLabelLeader, CsMode.Measurement
                Return True
        End Select
        Return False
    End Function

    ''' <summary>Enter, right click or double click: ends the command in progress.</summary>
    Private Sub finishCommand()
        ' Polyline-like commands keep what was drawn when it is long enough; any other command
        ' ends and goes back to selecting.
        Select Case pMode
            Case CsMode.Polyline, CsMode.Curve, CsMode.RevisionCloud, CsMode.Leader, CsMode.QuantityLabelLeader
                Dim pts As PointCollection = vertexPoints(pCurrEntity)
                If pts Is Nothing Then Exit Sub
                ' The last point follows the pointer; a double click also left a repeat of it.
                pts.RemoveAt(pts.Count - 1)
                ' After the trailing point goes, a last point equal to the one before it is
                ' dropped once, e.g. [a, b, b] becomes [a, b].
                If pts.Count > 1 AndAlso pts(pts.Count - 1) = pts(pts.Count - 2) Then pts.RemoveAt(pts.Count - 1)
                ' Curves need 3 points, the others 2; one pick then Enter leaves [a] and the
                ' entity is discarded.
                If pts.Count >= If(pMode = CsMode.Curve, 3, 2) Then
                    ' A leader asks for its text before it is placed.
                    If pMode = CsMode.Leader Then DirectCast(pCurrEntity, CsLeader).Text = InputBox("Leader Text: ", "Leader")
                    placeCurrent()
                Else
                    ClearCurrentEntity()
                End If
                Anchor.Visible = False
                polarLine.Visible = False
                If csApp IsNot Nothing AndAlso csApp.CommandLineUtility IsNot Nothing Then csApp.CommandLineUtility.Visible = False
            Case CsMode.Selection
                ' Paste Continuous ends: the copies following the pointer were not put down.
                If PasteContinuous And Selection.GripEntity IsNot Nothing Then Undo() : Selection.Clear()
                ' Paste Continuous ends, and any selection is cleared.
                PasteContinuous = False
                If Selection.Count > 0 Then Selection.Clear()
            Case CsMode.ClippingRegionEdit
                Mode = CsMode.Selection
            Case Else
                ' Other commands end as a whole and go back to selecting.
                Mode = CsMode.Selection
        End Select
    End Sub

    ''' <summary>
    ''' Returns the vertex list of the four kinds drawn point by point, or Nothing for anything
    ''' else, which callers take as nothing to do.
    ''' </summary>
    Private Shared Function vertexPoints(ByVal ent As CsEntity) As PointCollection
        If TypeOf ent Is CsPolyline Then Return DirectCast(ent, CsPolyline).Points
        If TypeOf ent Is CsCurve Then Return DirectCast(ent, CsCurve).Points
        If TypeOf ent Is CsRevisionCloud Then Return DirectCast(ent, CsRevisionCloud).Points
        If TypeOf ent Is CsLeader Then Return DirectCast(ent, CsLeader).Points
        Return Nothing
    End Function

    Private Sub addVertex(ByVal p As Point)
        ' The first pick creates the entity for the mode; Leader and QuantityLabelLeader both get
        ' a leader.
        If pCurrEntity Is Nothing Then
            Select Case pMode
                Case CsMode.Polyline : pCurrEntity = New CsPolyline(Me)
                Case CsMode.Curve : pCurrEntity = New CsCurve(Me)
                Case CsMode.RevisionCloud : pCurrEntity = New CsRevisionCloud(Me)
                Case Else
                    ' A new leader takes the leader settings.
                    Dim ld As New CsLeader(Me)
                    With csApp.Settings
                        ld.LeaderType = .LeaderType : ld.ExtendLeader = .LeaderExtend : ld.ArrowSize = .LeaderArrowSize
                        ld.Font = .LeaderTextFont : ld.TextAlignment = .LeaderTextAlignment : ld.TextSize = .LeaderTextSize
                        ld.Bold = .LeaderTextBold : ld.Italic = .LeaderTextItalic
                    End With
                    pCurrEntity = ld
            End Select
        End If
        Dim pts As PointCollection = vertexPoints(pCurrEntity)
        ' Same scheme as Measurement: a trailing point follows the pointer, e.g. picks a, b give
        ' [a, b, b].
        If pts.Count = 0 Then pts.Add(p)
        pts(pts.Count - 1) = p
        pts.Add(p)
        Anchor.Point = p
        pCurrEntity.Update(CsUpdateType.Redraw)
    End Sub

    ''' <summary>
    ''' Each placeable type keeps its insertion point in its own property.
    ''' </summary>
    Private Shared Sub setInsertionPoint(ByVal ent As CsEntity, ByVal p As Point)
        If TypeOf ent Is CsText Then
            DirectCast(ent, CsText).Point = p
        ElseIf TypeOf ent Is CsImage Then
            DirectCast(ent, CsImage).InsertionPoint = p
        ElseIf TypeOf ent Is CsSymbolReference Then
            DirectCast(ent, CsSymbolReference).InsertionPoint = p
        End If
        ent.Update(CsUpdateType.Redraw)
    End Sub

    ''' <summary>
    ''' The entity being drawn is finished: it joins the drawing as one undo step. Text and
    ''' symbols go on with a copy for the next placement.
    ''' </summary>
    Private Sub placeCurrent()
        ' Does nothing without an entity being drawn.
        Dim ent As CsEntity = pCurrEntity
        If ent Is Nothing Then Exit Sub
        ' The field is cleared first, so the Mode changes below do not act on the entity just
        ' placed.
        pCurrEntity = Nothing
        ent.Update(CsUpdateType.Redraw)
        addEntityToEntitiesCollection(ent, Entities)
        addUndoAdd(ent)
        ' Equipment the entity already carries goes to the zoning cache now; a pipe attached below
        ' is added after attaching.
        addEquipmentToZoning(ent)
        Anchor.Visible = False
        ' Each finished polyline gets its own copy of the pipe, so the mode goes on drawing pipes.
        If pMode = CsMode.Polyline And PipeToDraw IsNot Nothing Then
            Dim pipe As Object = cloneToDraw()
            ent.DataObject = pipe
            pipe.ParentEntity = ent
            addEquipmentToZoning(ent)
            ent.Update(CsUpdateType.Redraw)
        ElseIf pMode = CsMode.Polyline And DrainageAreaToDraw IsNot Nothing Then
            assignDrainageArea(ent)
            Mode = CsMode.Selection
        ElseIf pMode = CsMode.QuantityLabelLeader Then
            attachQuantityLabel(DirectCast(ent, CsLeader))
            Mode = CsMode.Selection
        ElseIf pMode = CsMode.Text Or pMode = CsMode.Symbol Then
            ' Text and symbols continue with a copy; a symbol copy must be placed and rotated
            ' again.
            Dim nextEnt As CsEntity = ent.Clone(Me)
            If TypeOf nextEnt Is CsSymbolReference Then
                DirectCast(nextEnt, CsSymbolReference).InsertionPointSet = False
                DirectCast(nextEnt, CsSymbolReference).IsRotating = False
            End If
            pCurrEntity = nextEnt
        ElseIf pMode = CsMode.Image Then
            Mode = CsMode.Selection
        End If
    End Sub

    ''' <summary>A copy of PipeToDraw. Pipe and drip tubing clone through Friend methods, which a late-bound call cannot reach.</summary>
    Private Function cloneToDraw() As Object
        ' Pipe and drip tubing are cast so their Friend Clone is reached; other data objects are
        ' cloned late bound.
        If TypeOf PipeToDraw Is CsPipe Then Return DirectCast(PipeToDraw, CsPipe).Clone
        If TypeOf PipeToDraw Is CsDripTubing Then Return DirectCast(PipeToDraw, CsDripTubing).Clone
        Return CObj(PipeToDraw).Clone
    End Function

    ''' <summary>Irrigation equipment placed is known to the zoning dialog's cache.</summary>
    Private Shared Sub addEquipmentToZoning(ByVal ent As CsEntity)
        ' Only water sources, valves, sprinklers and drip tubing go to the cache, and only while
        ' the zoning form exists; errors from it are ignored.
        If ent.DataObject Is Nothing OrElse ZoningForm Is Nothing Then Exit Sub
        Select Case ent.DataObject.ObjectType
            Case CsDataObjectType.CsWaterSource, CsDataObjectType.CsValve, CsDataObjectType.CsSprinkler, CsDataObjectType.CsDripTubing
                Try
                    ZoningForm.AddEquipmentToCache(ent.DataObject)
                Catch ex As Exception
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' One head of the sprinkler being laid out: its symbol holding a copy of the sprinkler, at
    ''' the point and angle (and arc, for a variable arc head).
    ''' </summary>
    Private Function placeSprinkler(ByVal sprinkler As CsSprinkler, ByVal p As Point, ByVal angle As Double, ByVal arcPattern As String) As CsEntity
        ' Each head gets its own copy of the sprinkler, so heads are later edited one by one.
        Dim spr As CsSprinkler = sprinkler.Clone
        If arcPattern IsNot Nothing Then spr.ArcPattern = arcPattern
        ' The symbol file is looked up by the sprinkler's Symbol name under the application's
        ' Sprinklers symbol folder.
        Dim sym As New CsSymbolReference(Me, csApp.Path & "\Symbols\Sprinklers\" & spr.Symbol & DrawingExtension, False)
        sym.DataObject = spr
        spr.SymbolReference = sym
        sym.Color.Inherited = False
        sym.Color.Color = spr.Color
        ' The irrigation symbol scale setting is in feet and is converted to the drawing's units.
        sym.Scale = convFeetToUnits(csApp.Settings.SymbolScaleIrrigation(CsDataObjectType.CsSprinkler))
        sym.InsertionPoint = p
        sym.Rotation = angle
        sym.Update(CsUpdateType.Redraw)
        ' The head joins the drawing here, but the undo record is left to the caller, so a whole
        ' row can be one step.
        addEntityToEntitiesCollection(sym, Entities)
        addEquipmentToZoning(sym)
        Return sym
    End Function

    Private Sub selectionEditRefresh()
        For Each ent As CsEntity In Selection.Items
            ' Grips are shown only when a single entity is selected.
            ent.Update(If(Selection.Count = 1, CsUpdateType.SelectionWithGrips, CsUpdateType.SelectionWithNoGrips))
        Next
        Selection.Update()
        Selection.UpdateSelectionDependencies()
    End Sub

    Private Sub endSelectionEdit()
        ' Resetting before Mode is set means endCommand sees no picks and does not take back the
        ' edit just finished.
        clicks = 0
        appliedRotation = 0
        appliedScale = 1
        selectionEditRefresh()
        Mode = CsMode.Selection
    End Sub

    Private Function dimensionDefined(ByVal dm As CsDimension) As Boolean
        ' Quick, radius, diameter and angular need 2 points: the picked entity's point and the
        ' line. Linear types need 3: two measured points and the line.
        Return dm.Points.Count >= If(dm.Type = CsDimension.CsDimensionType.Quick Or dm.Type = CsDimension.CsDimensionType.Radius Or dm.Type = CsDimension.CsDimensionType.Diameter Or dm.Type = CsDimension.CsDimensionType.Angular, 2, 3)
    End Function

    ''' <summary>
    ''' Quick, radius, diameter and angular dimensions pick their entity first; the linear ones
    ''' take two points. The next pick places the dimension line.
    ''' </summary>
    Private Sub dimensionPick(ByVal p As Point)
        Dim dm As CsDimension = TryCast(pCurrEntity, CsDimension)
        If dm Is Nothing Then
            dm = New CsDimension(Me)
            pCurrEntity = dm
        End If
        ' The command's own type: a quick dimension turns into the type of what it picked.
        If dm.Points.Count = 0 Then dimensionType = dm.Type
        ' When the points are complete this pick places the dimension line and a new dimension of
        ' the command's type begins.
        If dimensionDefined(dm) Then
            dm.Points(dm.Points.Count - 1) = p
            placeCurrent()
            Dim nextDim As New CsDimension(Me)
            nextDim.Type = dimensionType
            pCurrEntity = nextDim
            Exit Sub
        End If
        Select Case dm.Type
            Case CsDimension.CsDimensionType.Quick
                dm.SetQuickDimension(Selection.GetEntityAtPoint(p), p)
            Case CsDimension.CsDimensionType.Radius
                dm.SetRadiusDimension(p)
            Case CsDimension.CsDimensionType.Diameter
                dm.SetDiameterDimension(p)
            Case CsDimension.CsDimensionType.Angular
                dm.SetAngularDimension(p)
            Case Else
                ' A linear dimension's first pick adds one point; the second adds its point and a
                ' third that follows the pointer as the line.
                dm.Points.Add(p)
                If dm.Points.Count = 2 Then dm.Points.Add(p)
                Anchor.Point = p
                dm.Update(CsUpdateType.Redraw)
        End Select
    End Sub

    ''' <summary>
    ''' Puts a copy of doorWindow on the picked wall line. A window is done with that pick; a door
    ''' takes a second pick for the side it opens to.
    ''' </summary>
    Private Sub doorWindowPick(ByVal p As Point)
        ' The waiting door's second pick sets the side it opens to and records it.
        If pickedDoorWindow IsNot Nothing Then
            pickedDoorWindow.OrientationPoint = p
            pickedDoorWindow.UpdatePoints()
            pickedLine.Update(CsUpdateType.Redraw)
            recordDoorWindow(pickedLine, pickedDoorWindow, False)
            pickedDoorWindow = Nothing
            Exit Sub
        End If
        ' The template opening must be set first; without it picks do nothing.
        If doorWindow Is Nothing Then Exit Sub
        Dim line As CsPolyline = TryCast(Selection.GetEntityAtPoint(p), CsPolyline)
        ' Openings go only on a polyline with at least one segment.
        If line Is Nothing OrElse line.Points.Count < 2 Then Exit Sub
        Dim dws As CsDoorsWindows = TryCast(line.DataObject, CsDoorsWindows)
        If dws Is Nothing Then
            ' A line already carrying other data is refused; a plain line gets a new openings
            ' list.
            If line.DataObject IsNot Nothing Then Exit Sub
            dws = New CsDoorsWindows
            line.DataObject = dws
            dws.ParentEntity = line
        End If
        ' Each opening is a copy of the template, placed at the pick.
        Dim dw As CsDoorWindow = doorWindow.Clone
        dw.Parent = dws
        dw.InsertionPoint = p
        dw.InsertionPointSet = True
        dw.OrientationPoint = p
        dws.DoorsWindows.Add(dw)
        dw.UpdatePoints()
        line.Update(CsUpdateType.Redraw)
        ' A door waits for the pick giving its side; a window is recorded at once.
        If dw.Type = CsDoorWindow.CsDoorWindowType.Door Then
            pickedDoorWindow = dw
            pickedLine = line
            Anchor.Point = p
        Else
            recordDoorWindow(line, dw, False)
        End If
    End Sub

    Private Sub removeDoorWindow(ByVal p As Point)
        Dim line As CsPolyline = TryCast(Selection.GetEntityAtPoint(p), CsPolyline)
        If line Is Nothing Then Exit Sub
        Dim dws As CsDoorsWindows = TryCast(line.DataObject, CsDoorsWindows)
        If dws Is Nothing OrElse dws.DoorsWindows.Count = 0 Then Exit Sub
        ' The opening whose insertion point is nearest the pick is removed; on a tie the earlier
        ' one stays chosen.
        Dim nearest As CsDoorWindow = dws.DoorsWindows(0)
        For Each dw As CsDoorWindow In dws.DoorsWindows
            If getDistance(p, dw.InsertionPoint) < getDistance(p, nearest.InsertionPoint) Then nearest = dw
        Next
        dws.DoorsWindows.Remove(nearest)
        line.Update(CsUpdateType.Redraw)
        recordDoorWindow(line, nearest, True)
    End Sub

    ''' <summary>
    ''' One undo record per added or removed opening; isDelete tells which.
    ''' </summary>
    Private Sub recordDoorWindow(ByVal line As CsPolyline, ByVal dw As CsDoorWindow, ByVal isDelete As Boolean)
        Dim u As New CsUndoDoorWindow(Me)
        u.Line = line
        u.DoorWindow = dw
        u.IsDelete = isDelete
        u.EndUndo()
    End Sub

    ''' <summary>Selects the plants whose insertion point lies inside the boundary.</summary>
    Private Sub selectPlantsInside(ByVal bl As CsPolyline)
        ' The selection starts empty; only plants on the active sheet are tested.
        Selection.Clear()
        For Each ent As CsEntity In Entities
            If ent IsNot bl AndAlso ent.SheetNumber = pActiveSheetNumber AndAlso ent.DataObject IsNot Nothing AndAlso ent.DataObject.ObjectType = CsDataObjectType.CsPlant Then
                ' A symbol is tested at its insertion point, any other entity at the centre of its
                ' bounds.
                Dim c As Point = If(TypeOf ent Is CsSymbolReference, DirectCast(ent, CsSymbolReference).InsertionPoint, getRectCenterPoint(ent.Bounds))
                If pointInBoundaryline(c, bl.Points) Then
                    ent.Selected = True
                    ent.Update(CsUpdateType.SelectionWithNoGrips)
                End If
            End If
        Next
        Selection.UpdateSelectionDependencies()
    End Sub

    ''' <summary>The new quantity label points at the selected plants and counts them.</summary>
    Private Sub attachQuantityLabel(ByVal leader As CsLeader)
        ' Links are kept by handle in both directions; the Contains checks keep each handle once.
        For Each ent As CsEntity In Selection.Items
            If ent.DataObject IsNot Nothing AndAlso ent.DataObject.ObjectType = CsDataObjectType.CsPlant Then
                Dim plant As CsPlant = ent.DataObject
                If Not leader.AttachedPlantHandles.Contains(ent.Handle) Then leader.AttachedPlantHandles.Add(ent.Handle, ent.Handle)
                If Not plant.AttachedLeaderHandles.Contains(leader.Handle) Then plant.AttachedLeaderHandles.Add(leader.Handle, leader.Handle)
            End If
        Next
        ' The label is updated from the plants just attached.
        leader.UpdateQuantityLabel(False)
    End Sub

    ''' <summary>
    ''' Sheet: the paper, following the pointer, is put down. Entity: the drawing moves so the
    ''' picked point lands on the sheet origin, and the waiting dialog is told the offset.
    ''' </summary>
    Private Sub finishMovePaper(ByVal p As Point)
        Dim offset As Point
        If MoverPaperType = CsMovePaperType.Sheet Then
            ActiveSheet.Offset = p
            ' The offset is how far the paper moved; basePoint takes the new offset, so
            ' endCommand, run by the Mode change below, does not move it back.
            offset = New Point(p.X - basePoint.X, p.Y - basePoint.Y)
            basePoint = p
        Else
            ' The picked point lands on the sheet origin: origin (100, 50) and a pick at (130, 70)
            ' give (-30, -20), which every entity is moved by.
            offset = New Point(ActiveSheet.Offset.X - p.X, ActiveSheet.Offset.Y - p.Y)
            For Each ent As CsEntity In Entities
                ent.OffsetEntity(offset)
                ent.Update(CsUpdateType.Redraw)
            Next
        End If
        ' The waiting form is taken and cleared before the Mode change, and the paper move type
        ' returns to Sheet for next time.
        Dim f As System.Windows.Forms.Form = FormToOpenAfterMovePaper
        FormToOpenAfterMovePaper = Nothing
        MoverPaperType = CsMovePaperType.Sheet
        Mode = CsMode.Selection
        If f IsNot Nothing Then
            ' An entity locator shifts its areas by the same offset before it is shown.
            If TypeOf f Is CsEntityLocator Then DirectCast(f, CsEntityLocator).OffsetAreas(offset)
            f.Show()
        End If
    End Sub
#End Region

#Region "Keys"
    ''' <summary>
    ''' Opens the command line on the first digit, minus, point or comma typed while a command has
    ''' an anchor point.
    ''' </summary>
    Public Sub processPreviewKeyDown(ByVal e As KeyEventArgs)
        noteActivity()
        ' Typing a number while drawing opens the command line, which takes the keystrokes.
        If csApp Is Nothing OrElse csApp.CommandLineUtility Is Nothing OrElse Not Anchor.Visible Then Exit Sub
        ' Once the command line is editing, keys go to it.
        If CBool(csApp.CommandLineUtility.IsEditing) Then Exit Sub
        Select Case e.Key
            Case Key.D0 To Key.D9, Key.NumPad0 To Key.NumPad9, Key.OemMinus, Key.Subtract, Key.OemPeriod, Key.Decimal, Key.OemComma
                ' With some modifier held and Shift not, the key is left alone.
                If ModifierKeyPressed() AndAlso Not ShiftPressed Then Exit Sub
                csApp.CommandLineUtility.Visible = True
                ' The command line starts empty and takes focus so the typing goes to it.
                csApp.CommandLineUtility.Text = ""
                csApp.CommandLineUtility.IsEditing = True
                csApp.CommandLineUtility.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Ends or cancels commands from the keyboard; keys are skipped while the command line is
    ''' editing.
    ''' </summary>
    Public Sub processKeyDown(ByVal e As KeyEventArgs)
        noteActivity()
        ' Enter and Escape typed in the command line belong to it.
        If csApp IsNot Nothing AndAlso csApp.CommandLineUtility IsNot Nothing AndAlso CBool(csApp.CommandLineUtility.IsEditing) Then Exit Sub
        Select Case e.Key
            Case Key.Escape
                If pMode = CsMode.Selection Then
                    ' Escape undoes pasted copies still following the pointer, returns a carried
                    ' grip to where it started, and clears the selection and a pending drainage
                    ' area.
                    If PasteContinuous And Selection.GripEntity IsNot Nothing Then Undo()
                    PasteContinuous = False
                    If Selection.GripEntity IsNot Nothing Then
                        moveGrip(moveGripStartPoint, False)
                        Selection.GripEntity = Nothing
                    End If
                    Selection.Clear()
                    DrainageAreaToDraw = Nothing
                Else
                    ' What was drawn so far is kept.
                    If isMultiPointMode() Then finishCommand()
                    Mode = CsMode.Selection
                End If
                e.Handled = True
            Case Key.Enter
                ' Enter ends the command in progress; in Selection mode it is left unhandled.
                If pMode <> CsMode.Selection Then
                    finishCommand()
                    e.Handled = True
                End If
            Case Key.Delete
                ' Delete removes the selection only in Selection mode.
                If pMode = CsMode.Selection AndAlso Selection.Count > 0 Then
                    Selection.Delete()
                    e.Handled = True
                End If
            Case Key.F
                ' F flips which side of the line the sprinkler row is laid on.
                If pMode = CsMode.SprinklerLayout Then sprinklerLayout.FlipSide = Not sprinklerLayout.FlipSide
        End Select
    End Sub

    Public Sub processKeyUp(ByVal e As KeyEventArgs)
        noteActivity()
        ' Space held was panning with the left button.
        If e.Key = Key.Space And panning Then
            panning = False
            csApp.canvasActiveDocument.ReleaseMouseCapture()
        End If
    End Sub

    Public Sub processPreviewKeyUp(ByVal e As KeyEventArgs)
        noteActivity()
        ' Shift changes how a sprinkler row is spaced; the preview follows at once.
        If (e.Key = Key.LeftShift Or e.Key = Key.RightShift) AndAlso pMode = CsMode.SprinklerLayout AndAlso sprinklerLayout.StartPointSet Then sprinklerLayout.Update()
    End Sub
#End Region

#Region "Previews"
    Private Sub showCommandLine(ByVal fromPoint As Point, ByVal toPoint As Point)
        ' Skipped before the command line exists and while it is being typed in, so typing is not
        ' moved about.
        If csApp Is Nothing OrElse csApp.CommandLineUtility Is Nothing Then Exit Sub
        If CBool(csApp.CommandLineUtility.IsEditing) Then Exit Sub
        csApp.CommandLineUtility.Visible = True
        csApp.CommandLineUtility.UpdatePosition(fromPoint, toPoint)
    End Sub

    Private Sub drawRubberRect(ByVal r As Rect, ByVal crossing As Boolean)
        Dim dc As DrawingContext = rubberBand.RenderOpen
        ' The pen width is divided by the scale so the outline keeps the same screen thickness at
        ' any zoom; a crossing window is dashed.
        Dim pen As New Pen(selWindowColor, rubberBandThickness / pScale)
        If crossing Then pen.DashStyle = DashStyles.Dash
        ' The fill uses the rubber band colour at alpha 40 of 255, so what lies under it stays
        ' visible.
        dc.DrawRectangle(New SolidColorBrush(Color.FromArgb(40, rubberbandColor.R, rubberbandColor.G, rubberbandColor.B)), pen, r)
        dc.Close()
    End Sub

    Private Sub clearRubberBand()
        Dim dc As DrawingContext = rubberBand.RenderOpen
        dc.Close()
    End Sub
#End Region

    ''' <summary>Adds the image files at the point, side by side, as one undo step.</summary>
    Public Sub InsertImagesFromFiles(ByVal files As ObjectModel.Collection(Of String), ByVal insertPoint As Point)
        ' Files that give no image are dropped; the rest are placed left to right from the insert
        ' point as one undo step.
        Dim added As New List(Of CsEntity)
        Dim p As Point = insertPoint
        For Each f As String In files
            Dim img As New CsImage(Me, CsImageType.Floating, f)
            If img.Image Is Nothing Then
                img.Delete(True)
                Continue For
            End If
            ' The insertion point is the image's centre, so half its size puts its corner at p,
            ' e.g. widths 10 and 20 from x = 0 give centres 5 and 20.
            img.InsertionPoint = New Point(p.X + img.Width / 2, p.Y + img.Height / 2)
            img.Update(CsUpdateType.Redraw)
            addEntityToEntitiesCollection(img, Entities)
            added.Add(img)
            p.X += img.Width
        Next
        ' All images added go into one undo record; when none could be read the array is empty.
        addUndoAdd(added.ToArray)
    End Sub

End Class
