Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' The Edit, Draw and View commands of the main window's menus and toolbars, and the active colour,
''' line style, thickness, units and snap controls of its status bar. A menu item and its toolbar
''' button share one handler. Methods named after XAML buttons (tbBtn*_Click) are joined by the
''' Click attribute of that button; the rest by their Handles clause.
''' </summary>
Partial Public Class CsApplication

    ''' <summary>What Draw > Repeat Last Command draws again for Arc and Dimension.</summary>
    Private lastArcType As CsArcType = CsArcType.CenterPoint
    ''' <summary>
    ''' LastRepeatableMode becomes Arc only in startArc and Dimension only in startDimension, and
    ''' each writes its type field first. So these defaults are read only if LastRepeatableMode is
    ''' given those values some other way.
    ''' </summary>
    Private lastDimensionType As CsDimension.CsDimensionType = CsDimension.CsDimensionType.Quick

#Region " Helpers "

    ''' <summary>
    ''' Starts a drawing mode on the active document; a repeatable one also becomes the command
    ''' that Draw > Repeat Last Command runs again.
    ''' </summary>
    Private Sub startMode(ByVal mode As CsMode, Optional ByVal repeatMode As CsLastRepeatableMode = CsLastRepeatableMode.NotSet)
        ' With no document nothing changes, not even LastRepeatableMode. A click with no drawing
        ' open therefore leaves the earlier repeat target in place.
        If ActiveDocument Is Nothing Then Exit Sub
        ActiveDocument.Mode = mode
        ' NotSet means "leave the repeat target alone". Selection, Move, Rectangle and Measurement
        ' pass NotSet. So after Trim then Move, Repeat Last Command runs Trim again.
        If repeatMode <> CsLastRepeatableMode.NotSet Then LastRepeatableMode = repeatMode
    End Sub

    ''' <summary>
    ''' Hands the document a prepared entity to place in the mode (the dialogs hand over their symbol,
    ''' text or area line this way). The flag keeps the entity while Mode is set, then is lowered.
    ''' </summary>
    Friend Sub placeEntity(ByVal ent As CsEntity, ByVal mode As CsMode)
        ' There is no ActiveDocument check here, and every caller in this class checks first. The
        ' flag is raised before CurrEntity and Mode are written and lowered after both. Later mode
        ' changes then clear the current entity as usual.
        ActiveDocument.CancelCurrEntityClear = True
        ActiveDocument.CurrEntity = ent
        ActiveDocument.Mode = mode
        ActiveDocument.CancelCurrEntityClear = False
    End Sub

    ''' <summary>
    ''' This is shared by both Arc menu items and by Repeat Last Command. The arc kind is set on the
    ''' entity before it is handed over, so the Arc mode starts with it.
    ''' </summary>
    Private Sub startArc(ByVal arcType As CsArcType)
        Dim doc As CsDocument = ActiveDocument
        If doc Is Nothing Then Exit Sub
        ' This is called before the new arc is created and handed to placeEntity.
        doc.ClearCurrentEntity()
        Dim arc As New CsArc(doc)
        arc.Type = arcType
        placeEntity(arc, CsMode.Arc)
        ' These are recorded only after placement, and only when a document exists. Repeat then
        ' calls startArc(lastArcType), so after Arc Through 3 Points a repeat draws another
        ' three-point arc.
        lastArcType = arcType
        LastRepeatableMode = CsLastRepeatableMode.Arc
    End Sub

    ''' <summary>
    ''' This mirrors startArc for the seven dimension kinds. The chosen kind is kept in
    ''' lastDimensionType so a repeat reproduces it.
    ''' </summary>
    Private Sub startDimension(ByVal dimensionType As CsDimension.CsDimensionType)
        Dim doc As CsDocument = ActiveDocument
        If doc Is Nothing Then Exit Sub
        doc.ClearCurrentEntity()
        Dim dm As New CsDimension(doc)
        dm.Type = dimensionType
        placeEntity(dm, CsMode.Dimension)
        ' For example, after Dim Angular, LastRepeatableMode is Dimension and lastDimensionType is
        ' Angular. Repeat Last Command then calls startDimension(Angular).
        lastDimensionType = dimensionType
        LastRepeatableMode = CsLastRepeatableMode.Dimension
    End Sub

    ''' <summary>
    ''' Asks for a symbol file (under the Symbols folder) and makes a reference to it for placing;
    ''' Nothing when cancelled.
    ''' </summary>
    Private Function pickSymbol(ByVal defaultName As String) As CsSymbolReference
        ' This returns Nothing when there is no document and when the dialog is cancelled. Callers
        ' treat both the same and stop.
        Dim doc As CsDocument = ActiveDocument
        If doc Is Nothing Then Return Nothing
        Dim ofd As New System.Windows.Forms.OpenFileDialog
        ' The dialog opens in the Symbols folder under Path. The filter lets only .ixrorio files
        ' be chosen.
        ofd.InitialDirectory = Path & "\Symbols"
        ofd.Filter = "QuavaVio Symbol (*.ixrorio)|*.ixrorio"
        ' Title blocks pass the last title block name here so it is preselected. Miscellaneous
        ' symbols pass an empty string.
        ofd.FileName = defaultName
        ' A cancel returns before ClearCurrentEntity. Cancelling the picker therefore leaves the
        ' drawing's current entity as it was.
        If ofd.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return Nothing
        doc.ClearCurrentEntity()
        Return New CsSymbolReference(doc, ofd.FileName, False)
    End Function

    ''' <summary>
    ''' Shows the dialog kept in a modMain variable, making a new one when it was never opened or
    ''' has been closed, so the code that reads the variable reaches the open dialog.
    ''' </summary>
    Private Sub showKeptForm(Of T As {System.Windows.Forms.Form, New})(ByRef kept As T)
        ' The parameter is ByRef, so the assignment writes the new form back into the caller's
        ' variable. A disposed form cannot be shown again, so it is replaced. The New constraint
        ' is what allows New T.
        If kept Is Nothing OrElse kept.IsDisposed Then kept = New T
        OpenForm(kept)
    End Sub

    ''' <summary>
    ''' With nothing selected the value becomes the document's active colour, line style or
    ''' thickness for new entities; otherwise it is put on every selected entity as one undo step.
    ''' Nothing (no value) leaves that property as it is.
    ''' </summary>
    Friend Sub applyActiveProperties(ByVal newColor As CsColor, ByVal newLineStyle As CsLineStyle?, ByVal newThickness As CsLineThickness)
        ' The three arguments are independent. For example, a colour click passes (colour,
        ' Nothing, Nothing), so only colour changes and style and thickness stay as they are.
        Dim doc As CsDocument = ActiveDocument
        If doc Is Nothing Then Exit Sub
        ' The empty-selection branch writes the active values directly, without Clone and without
        ' an undo record.
        If doc.Selection.Count = 0 Then
            If newColor IsNot Nothing Then doc.ActiveColor = newColor
            If newLineStyle.HasValue Then doc.ActiveLineStyle = newLineStyle.Value
            If newThickness IsNot Nothing Then doc.ActiveLineThickness = newThickness
        Else
            ' One CsUndoProperties gathers a record per entity. EndUndo is called once after the
            ' loop, so three selected entities produce three records but one undo step.
            Dim u As New CsUndoProperties(doc)
            For Each ent As CsEntity In doc.Selection.Items
                Dim rec As New CsUndoEntityProperties
                rec.Entity = ent
                ' The old colour and thickness are stored as clones taken before the new values
                ' are assigned. LineStyle is stored as it is, like the nullable value passed in.
                rec.Color = ent.Color.Clone
                rec.LineStyle = ent.LineStyle
                rec.LineThickness = ent.LineThickness.Clone
                u.EntityProperties.Add(rec)
                ' Each entity gets its own Clone instead of the single newColor instance, and
                ' likewise for thickness.
                If newColor IsNot Nothing Then ent.Color = newColor.Clone
                If newLineStyle.HasValue Then ent.LineStyle = newLineStyle.Value
                If newThickness IsNot Nothing Then ent.LineThickness = newThickness.Clone
                ' Each entity is redrawn as soon as it changes rather than once at the end.
                ent.Update(CsUpdateType.Redraw)
            Next
            ' EndUndo must come after every entity has been recorded and changed. Otherwise the
            ' step would hold only part of the selection.
            u.EndUndo()
        End If
        ' This runs in both branches so the status bar shows the values just applied.
        updateActivePropertiesControls()
    End Sub

    ''' <summary>
    ''' The clipboard keeps the selected entities with their layers and symbol definitions; a
    ''' paste makes copies of them in the active document.
    ''' </summary>
    Private Sub copySelection()
        ' There is no null or empty check here. Cut and Copy call this only when a document exists
        ' and the selection is not empty.
        Dim doc As CsDocument = ActiveDocument
        Dim cb As New CsClipboard
        ' The selection's handle point is stored with the entities for the later paste.
        cb.HandlePoint = doc.Selection.HandlePoint
        For Each ent As CsEntity In doc.Selection.Items
            ' The entity objects themselves are added to the clipboard, not copies. After Cut
            ' deletes them from the document, the clipboard still holds them.
            cb.Entities.Add(ent)
            ' Each layer is added once. For example, five entities on two layers put two layer
            ' objects, taken from doc.Layers, into the clipboard.
            If Not cb.Layers.Contains(ent.Layer) Then cb.Layers.Add(doc.Layers(ent.Layer))
            Dim sym As CsSymbolReference = TryCast(ent, CsSymbolReference)
            ' A symbol definition is added only for symbol references whose name is in
            ' doc.Symbols, and only once per name. Other entities add no symbol.
            If sym IsNot Nothing AndAlso doc.Symbols.Contains(sym.Name) AndAlso Not cb.Symbols.Contains(sym.Name) Then cb.Symbols.Add(doc.Symbols(sym.Name))
        Next
        ' The finished clipboard replaces any earlier one as a whole. It is assigned only after it
        ' has been fully built.
        EntityClipboard = cb
    End Sub

#End Region

#Region " File "

    ''' <summary>
    ''' This activates the first Startup header in panelDocuments and stops. If there is no such
    ''' header, nothing happens.
    ''' </summary>
    Private Sub menuFileStartup_Click(sender As Object, e As RoutedEventArgs)
        For Each dh As CsDocumentHeader In panelDocuments.Children
            If dh.HeaderType = CsDocumentHeader.HeaderTypeEnum.Startup Then setActiveDocumentHeader(dh) : Exit Sub
        Next
    End Sub

    ''' <summary>
    ''' This runs the same handler as the first recent-drawing menu item.
    ''' </summary>
    Private Sub menuLastDrawing_Click(sender As Object, e As RoutedEventArgs)
        menuFileLastDrawing1_Click(sender, e)
    End Sub

#End Region

#Region " Edit "

    ''' <summary>
    ''' The toolbar Undo button runs the Edit &gt; Undo handler.
    ''' </summary>
    Private Sub tbBtnUndo_Click(sender As Object, e As RoutedEventArgs)
        menuEditUndo_Click(sender, e)
    End Sub

    Private Sub tbBtnRedo_Click(sender As Object, e As RoutedEventArgs) Handles menuEditRedo.Click
        If ActiveDocument IsNot Nothing Then ActiveDocument.Redo()
    End Sub

    ''' <summary>
    ''' The guard keeps an empty cut from replacing the clipboard. The copy must come before Delete,
    ''' because Delete removes the entities that copySelection reads from the selection.
    ''' </summary>
    Private Sub menuEditCut_Click(sender As Object, e As RoutedEventArgs) Handles menuEditCut.Click, tbBtnCut.Click
        If ActiveDocument Is Nothing OrElse ActiveDocument.Selection.Count = 0 Then Exit Sub
        copySelection()
        ActiveDocument.Selection.Delete()
    End Sub

    ''' <summary>
    ''' A copy with nothing selected leaves the previous clipboard untouched.
    ''' </summary>
    Private Sub tbBtnCopy_Click(sender As Object, e As RoutedEventArgs) Handles menuEditCopy.Click
        If ActiveDocument IsNot Nothing AndAlso ActiveDocument.Selection.Count > 0 Then copySelection()
    End Sub

    ''' <summary>
    ''' Repeat Last Command re-runs this handler. A repeat therefore pastes whatever the clipboard
    ''' holds at that moment. startMode supplies the document check.
    ''' </summary>
    Private Sub menuEditPaste_Click(sender As Object, e As RoutedEventArgs) Handles menuEditPaste.Click, tbBtnPaste.Click
        ' Paste carries the copies with the pointer until a click puts them down; Repeat Last
        ' Command pastes again.
        If EntityClipboard IsNot Nothing Then startMode(CsMode.Paste, CsLastRepeatableMode.Paste)
    End Sub

    ''' <summary>Pastes as Paste does, and again after each click, until Esc or a right click.</summary>
    Private Sub menuEditPasteContinuous_Click(sender As Object, e As RoutedEventArgs) Handles menuEditPasteContinuous.Click, tbBtnPasteContinuous.Click
        ' Both the clipboard and a document are required, because the flag is written directly on
        ' ActiveDocument.
        If EntityClipboard Is Nothing OrElse ActiveDocument Is Nothing Then Exit Sub
        startMode(CsMode.Paste, CsLastRepeatableMode.Paste)
        ' The flag is raised after the mode is set. Both Paste handlers record Paste, and a repeat
        ' runs the plain Paste handler, which does not raise this flag.
        ActiveDocument.PasteContinuous = True
    End Sub

    ''' <summary>
    ''' The Edit &gt; Delete menu item and the Erase button share this one guarded delete.
    ''' </summary>
    Private Sub tbBtnErase_Click(sender As Object, e As RoutedEventArgs) Handles menuEditDelete.Click
        If ActiveDocument IsNot Nothing AndAlso ActiveDocument.Selection.Count > 0 Then ActiveDocument.Selection.Delete()
    End Sub

    Private Sub menuEditSelectAll_Click(sender As Object, e As RoutedEventArgs) Handles menuEditSelectAll.Click
        If ActiveDocument IsNot Nothing Then ActiveDocument.Selection.SelectAll()
    End Sub

    ''' <summary>
    ''' Selection mode is started with NotSet, so choosing it keeps the last drawing command
    ''' repeatable.
    ''' </summary>
    Private Sub tbBtnSelect_Click(sender As Object, e As RoutedEventArgs)
        startMode(CsMode.Selection)
    End Sub

    ''' <summary>
    ''' Unlike the kept dialogs, a new Quick Select form is made on every click.
    ''' </summary>
    Private Sub tbBtnQuickSelect_Click(sender As Object, e As RoutedEventArgs) Handles menuEditQuickSelect.Click
        If ActiveDocument IsNot Nothing Then OpenForm(New CsQuickSelect)
    End Sub

    Private Sub tbBtnMove_Click(sender As Object, e As RoutedEventArgs) Handles menuEditMove.Click
        startMode(CsMode.Move)
    End Sub

    ''' <summary>Rotate and Scale take typed values in the one kept dialog.</summary>
    Private Sub tbBtnRotate_Click(sender As Object, e As RoutedEventArgs) Handles menuEditRotate.Click
        If ActiveDocument IsNot Nothing Then showKeptForm(RotateScaleForm)
    End Sub

    ''' <summary>
    ''' Scale opens the same kept dialog as Rotate. If it is already open, the one open instance is
    ''' shown again.
    ''' </summary>
    Private Sub tbBtnScale_Click(sender As Object, e As RoutedEventArgs) Handles menuEditScale.Click
        If ActiveDocument IsNot Nothing Then showKeptForm(RotateScaleForm)
    End Sub

    ''' <summary>
    ''' The multiple-scale button is the same as Scale.
    ''' </summary>
    Private Sub tbBtnScaleMulti_Click(sender As Object, e As RoutedEventArgs)
        tbBtnScale_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Adding a point is not recorded for Repeat Last Command.
    ''' </summary>
    Private Sub tbBtnPoint_Click(sender As Object, e As RoutedEventArgs)
        startMode(CsMode.AddPoint)
    End Sub

    ''' <summary>
    ''' A group needs at least two selected entities. With one or none, nothing is made.
    ''' </summary>
    Private Sub menuEditGroupDefine_Click(sender As Object, e As RoutedEventArgs) Handles menuEditGroupDefine.Click, tbBtnGroupDefine.Click
        If ActiveDocument Is Nothing OrElse ActiveDocument.Selection.Count < 2 Then Exit Sub
        Dim grp As New CsGroup
        For Each ent As CsEntity In ActiveDocument.Selection.Items
            grp.Entities.Add(ent)
        Next
        ' The group handles are written to the entities once all members are in the group. Only
        ' after that is the group added to the document.
        grp.UpdateEntityGroupHandles()
        ActiveDocument.Groups.Add(grp)
    End Sub

    ''' <summary>
    ''' This works entity by entity. If two selected entities share a group, the first removes the
    ''' group. The second then fails the Contains test and only has its handle cleared.
    ''' </summary>
    Private Sub menuEditGroupExplode_Click(sender As Object, e As RoutedEventArgs) Handles menuEditGroupExplode.Click, tbBtnGroupExplode.Click
        If ActiveDocument Is Nothing Then Exit Sub
        For Each ent As CsEntity In ActiveDocument.Selection.Items
            ' A handle of "" marks an entity with no group, so these entities skip the lookup.
            If ent.GroupHandle <> "" AndAlso ActiveDocument.Groups.Contains(ent.GroupHandle) Then ActiveDocument.Groups.Remove(ent.GroupHandle)
            ent.GroupHandle = ""
        Next
    End Sub

    Private Sub menuEditDrawOrderMoveFront_Click(sender As Object, e As RoutedEventArgs) Handles menuEditDrawOrderMoveFront.Click
        If ActiveDocument IsNot Nothing Then ActiveDocument.Selection.MoveToFront()
    End Sub

    Private Sub menuEditDrawOrderMoveBack_Click(sender As Object, e As RoutedEventArgs) Handles menuEditDrawOrderMoveBack.Click
        If ActiveDocument IsNot Nothing Then ActiveDocument.Selection.MoveToBack()
    End Sub

    Private Sub menuEditDrawOrderMoveForwardOne_Click(sender As Object, e As RoutedEventArgs) Handles menuEditDrawOrderMoveForwardOne.Click
        If ActiveDocument IsNot Nothing Then ActiveDocument.Selection.MoveForwardOne()
    End Sub

    Private Sub menuEditDrawOrderMoveBackOne_Click(sender As Object, e As RoutedEventArgs) Handles menuEditDrawOrderMoveBackOne.Click
        If ActiveDocument IsNot Nothing Then ActiveDocument.Selection.MoveBackOne()
    End Sub

    ''' <summary>
    ''' Break, Combine and Trim each start their mode and become the repeat target.
    ''' </summary>
    Private Sub menuEditBreakLines_Click(sender As Object, e As RoutedEventArgs) Handles menuEditBreakLines.Click, tbBtnBreak.Click
        startMode(CsMode.BreakLine, CsLastRepeatableMode.BreakLine)
    End Sub

    Private Sub tbBtnJoin_Click(sender As Object, e As RoutedEventArgs) Handles menuEditCombineLines.Click
        startMode(CsMode.Combine, CsLastRepeatableMode.Combine)
    End Sub

    Private Sub menuEditTrim_Click(sender As Object, e As RoutedEventArgs) Handles menuEditTrim.Click, tbBtnTrim.Click
        startMode(CsMode.Trim, CsLastRepeatableMode.Trim)
    End Sub

    ''' <summary>
    ''' A new chamfer dialog is made on each click. The repeat target is set here, not in the
    ''' dialog.
    ''' </summary>
    Private Sub menuEditChamfer_Click(sender As Object, e As RoutedEventArgs) Handles menuEditChamfer.Click, tbBtnChamfer.Click
        ' The dialog sets chamfer or double chamfer and the FilletChamfer mode itself.
        If ActiveDocument Is Nothing Then Exit Sub
        OpenForm(New CsChamferForm)
        LastRepeatableMode = CsLastRepeatableMode.FilletChamfer
    End Sub

    ''' <summary>
    ''' A fillet needs no dialog. The document's fillet/chamfer object is told Fillet, then the mode
    ''' starts.
    ''' </summary>
    Private Sub menuEditFillet_Click(sender As Object, e As RoutedEventArgs) Handles menuEditFillet.Click, tbBtnFillet.Click
        ' The radius comes from the settings when the corner is picked.
        If ActiveDocument Is Nothing Then Exit Sub
        ' The type is set before the mode starts, so the mode sees Fillet from the first pick. The
        ' earlier guard is needed because filletChamfer is read directly.
        ActiveDocument.filletChamfer.Type = CsFilletChamfer.CsFilletChamferType.Fillet
        startMode(CsMode.FilletChamfer, CsLastRepeatableMode.FilletChamfer)
    End Sub

    Private Sub menuEditOffset_Click(sender As Object, e As RoutedEventArgs) Handles menuEditOffset.Click, tbBtnOffset.Click
        startMode(CsMode.Offset, CsLastRepeatableMode.Offset)
    End Sub

    Private Sub menuEditMirror_Click(sender As Object, e As RoutedEventArgs) Handles menuEditMirror.Click, tbBtnMirror.Click
        startMode(CsMode.Mirror, CsLastRepeatableMode.Mirror)
    End Sub

    ''' <summary>The array dialog makes rectangular and polar arrays.</summary>
    Private Sub tbBtnAddRectangularArray_Click(sender As Object, e As RoutedEventArgs) Handles menuEditArray.Click
        If ActiveDocument IsNot Nothing Then showKeptForm(ArrayForm)
    End Sub

    ''' <summary>
    ''' The polar array button opens the same dialog as the rectangular one.
    ''' </summary>
    Private Sub tbBtnAddPolarArray_Click(sender As Object, e As RoutedEventArgs)
        tbBtnAddRectangularArray_Click(sender, e)
    End Sub

#End Region

#Region " View "

    Private Sub menuViewRegenerate_Click(sender As Object, e As RoutedEventArgs) Handles menuViewRegenerate.Click
        If ActiveDocument IsNot Nothing Then ActiveDocument.Regen(CsRegenType.All)
    End Sub

    Private Sub menuViewZoomPaper_Click(sender As Object, e As RoutedEventArgs) Handles menuViewZoomPaper.Click, tbBtnZoomPaper.Click
        If ActiveDocument IsNot Nothing Then ActiveDocument.ZoomPaper()
    End Sub

    ''' <summary>Fits the entities of the active sheet into the view; the paper when it has none.</summary>
    Private Sub menuViewZoomExtents_Click(sender As Object, e As RoutedEventArgs) Handles menuViewZoomExtents.Click, tbBtnZoomExtents.Click
        If ActiveDocument Is Nothing Then Exit Sub
        ' The scan starts from Rect.Empty, and Union with an empty rect yields the other rect.
        ' Bounds (0,0,10,10) and (20,5,5,5) give (0,0,25,10).
        Dim extents As Rect = Rect.Empty
        For Each ent As CsEntity In ActiveDocument.Entities
            ' Entities on other sheets are skipped. Rect is a structure, so Union changes the
            ' local extents in place.
            If ent.SheetNumber = ActiveDocument.ActiveSheetNumber Then extents.Union(ent.Bounds)
        Next
        ' If no entity on the sheet gives a non-empty bound, extents stays empty and the paper is
        ' shown instead.
        If extents.IsEmpty Then ActiveDocument.ZoomPaper() Else ActiveDocument.ZoomWindow(extents)
    End Sub

    ''' <summary>
    ''' The Pan toolbar button runs Zoom Extents.
    ''' </summary>
    Private Sub tbBtnPan_Click(sender As Object, e As RoutedEventArgs)
        menuViewZoomExtents_Click(sender, e)
    End Sub

    ''' <summary>
    ''' This toggles the active sheet's paper. Update is called after the flag changes so the new
    ''' state is drawn.
    ''' </summary>
    Private Sub menuViewShowHidePaper_Click(sender As Object, e As RoutedEventArgs) Handles menuViewShowHidePaper.Click, tbBtnPaper.Click
        If ActiveDocument Is Nothing Then Exit Sub
        With ActiveDocument.ActiveSheet.Paper
            .Visible = Not .Visible
            .Update()
        End With
    End Sub

    ''' <summary>
    ''' The grid belongs to the document rather than the sheet. It is toggled, then updated the same
    ''' way as the paper.
    ''' </summary>
    Private Sub menuViewShowHideGrid_Click(sender As Object, e As RoutedEventArgs) Handles menuViewShowHideGrid.Click, tbBtnGrid.Click
        If ActiveDocument Is Nothing Then Exit Sub
        ActiveDocument.Grid.Visible = Not ActiveDocument.Grid.Visible
        ActiveDocument.Grid.Update()
    End Sub

    ''' <summary>
    ''' Fill and Properties reuse their kept dialogs through showKeptForm.
    ''' </summary>
    Private Sub menuViewFill_Click(sender As Object, e As RoutedEventArgs) Handles menuViewFill.Click, tbBtnFill.Click
        If ActiveDocument IsNot Nothing Then showKeptForm(FillForm)
    End Sub

    Private Sub menuViewProperties_Click(sender As Object, e As RoutedEventArgs) Handles menuViewProperties.Click, tbBtnProperties.Click
        If ActiveDocument IsNot Nothing Then showKeptForm(PropertiesForm)
    End Sub

#End Region

#Region " Draw "

    Private Sub tbBtnLine_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawLine.Click
        ' A plain line: no pipe or drainage area handed over by an earlier dialog goes to it.
        If ActiveDocument Is Nothing Then Exit Sub
        ' Clearing both values comes before the mode starts, so the polyline mode begins with
        ' neither set.
        ActiveDocument.PipeToDraw = Nothing
        ActiveDocument.DrainageAreaToDraw = Nothing
        startMode(CsMode.Polyline, CsLastRepeatableMode.Polyline)
    End Sub

    ''' <summary>
    ''' The polyline button is the plain line command.
    ''' </summary>
    Private Sub tbBtnPolyline_Click(sender As Object, e As RoutedEventArgs)
        tbBtnLine_Click(sender, e)
    End Sub

    Private Sub menuDrawRevisionCloud_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawRevisionCloud.Click, tbBtnRevisionCloud.Click
        startMode(CsMode.RevisionCloud, CsLastRepeatableMode.RevisionCloud)
    End Sub

    Private Sub tbBtnEditSplines_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawCurve.Click
        startMode(CsMode.Curve, CsLastRepeatableMode.Curve)
    End Sub

    ''' <summary>
    ''' Arc (centre, start, end) and Arc through three points differ only in the CsArcType passed to
    ''' startArc.
    ''' </summary>
    Private Sub tbBtnArc_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawArcCenterStartEnd.Click
        startArc(CsArcType.CenterPoint)
    End Sub

    Private Sub tbBtnPolyarc_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawArcThrough3Points.Click
        startArc(CsArcType.ThroughPoint)
    End Sub

    ''' <summary>
    ''' Circle starts Ellipse mode without a prepared entity.
    ''' </summary>
    Private Sub tbBtnCircle_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawCircle.Click
        startMode(CsMode.Ellipse, CsLastRepeatableMode.Ellipse)
    End Sub

    ''' <summary>An ellipse: its two radii follow the pointer apart (Draw > Circle keeps them equal).</summary>
    Private Sub tbBtnEllipse_Click(sender As Object, e As RoutedEventArgs)
        Dim doc As CsDocument = ActiveDocument
        If doc Is Nothing Then Exit Sub
        ' The same order as startArc is used: clear, build the entity, set its option, then place
        ' it and record the repeat target.
        doc.ClearCurrentEntity()
        Dim el As New CsEllipse(doc)
        ' ForceCircle is set before placement, so the mode receives an ellipse whose radii move
        ' apart from the start.
        el.ForceCircle = False
        placeEntity(el, CsMode.Ellipse)
        LastRepeatableMode = CsLastRepeatableMode.Ellipse
    End Sub

    ''' <summary>
    ''' Rectangle is not recorded for Repeat Last Command.
    ''' </summary>
    Private Sub tbBtnRectangle_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawRectangle.Click
        startMode(CsMode.Rectangle)
    End Sub

    Private Sub menuDrawBoundary_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawBoundary.Click, tbBtnBoundary.Click
        startMode(CsMode.Boundary, CsLastRepeatableMode.Boundary)
    End Sub

    Private Sub menuDrawLeader_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawLeader.Click, tbBtnLeader.Click
        startMode(CsMode.Leader, CsLastRepeatableMode.Leader)
    End Sub

    ''' <summary>
    ''' Measurement is not recorded for Repeat Last Command.
    ''' </summary>
    Private Sub menuDrawMeasurement_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawMeasurement.Click, tbBtnMeasurement.Click
        startMode(CsMode.Measurement)
    End Sub

    ''' <summary>The text dialog hands the new text to the drawing in Text mode.</summary>
    Private Sub tbBtnAddText_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawText.Click
        ' The repeat target is set after the kept text dialog is shown. A repeat reopens the
        ' dialog rather than placing the same text again.
        If ActiveDocument Is Nothing Then Exit Sub
        showKeptForm(TextForm)
        LastRepeatableMode = CsLastRepeatableMode.Text
    End Sub

    ''' <summary>
    ''' A new doors and windows dialog is made each time, and a repeat opens a fresh one.
    ''' </summary>
    Private Sub menuDrawDoorWindow_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawDoorWindow.Click, tbBtnDoorWindow.Click
        If ActiveDocument Is Nothing Then Exit Sub
        OpenForm(New CsDoorsWindowsForm)
        LastRepeatableMode = CsLastRepeatableMode.DoorsWindows
    End Sub

    Private Sub tbBtnAddImage_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawInsertImage.Click
        Dim doc As CsDocument = ActiveDocument
        If doc Is Nothing Then Exit Sub
        ' The dialog has no initial folder, unlike the symbol picker.
        Dim ofd As New System.Windows.Forms.OpenFileDialog
        ofd.Filter = "Images (*.bmp;*.png;*.jpg;*.jpeg;*.tif;*.tiff)|*.bmp;*.png;*.jpg;*.jpeg;*.tif;*.tiff"
        If ofd.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        ' The current entity is cleared only after a file is chosen, so cancelling leaves it
        ' intact.
        doc.ClearCurrentEntity()
        Dim img As New CsImage(doc, CsImageType.Floating, ofd.FileName)
        ' If the CsImage ends up with no Image, it is deleted and the method returns. The Image
        ' mode is not entered and the repeat target is kept.
        If img.Image Is Nothing Then img.Delete(True) : Exit Sub
        placeEntity(img, CsMode.Image)
        ' Repeating Image reopens the file dialog rather than placing the same picture again.
        LastRepeatableMode = CsLastRepeatableMode.Image
    End Sub

    Private Sub menuDrawMiscellaneousSymbols_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawMiscellaneousSymbols.Click, tbMiscellaneous.Click
        ' An empty default name means no file is preselected in the picker.
        Dim sym As CsSymbolReference = pickSymbol("")
        If sym Is Nothing Then Exit Sub
        placeEntity(sym, CsMode.Symbol)
        LastRepeatableMode = CsLastRepeatableMode.Symbol
    End Sub

    ''' <summary>A title block is a symbol placed without the rotation pick.</summary>
    Private Sub menuDrawInsertTitleBlock_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawInsertTitleBlock.Click, tbBtnTitleBlock.Click
        ' The last title block name is offered first in the picker.
        Dim sym As CsSymbolReference = pickSymbol(Settings.LastTitleBlock)
        If sym Is Nothing Then Exit Sub
        sym.IsTitleBlock = True
        ' Both flags are set before placement so the Symbol mode sees them from the start.
        sym.CancelRotateOnPlacement = True
        ' The stored name has no folder and no extension. For example, Sheet.ixrorio gives Sheet,
        ' which the picker preselects next time. No repeat target is recorded, so Repeat Last
        ' Command never inserts a title block.
        Settings.LastTitleBlock = IO.Path.GetFileNameWithoutExtension(sym.Name)
        placeEntity(sym, CsMode.Symbol)
    End Sub

    ''' <summary>Shows or hides the point that typed distances and snaps are measured from.</summary>
    Private Sub menuDrawAnchorPoint_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawAnchorPoint.Click, tbBtnAnchor.Click
        ' This only flips the anchor's Visible flag; no separate update call follows it.
        If ActiveDocument IsNot Nothing Then ActiveDocument.Anchor.Visible = Not ActiveDocument.Anchor.Visible
    End Sub

    ''' <summary>
    ''' The seven dimension items differ only in the CsDimensionType passed to startDimension.
    ''' </summary>
    Private Sub tbBtnAddDimension_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawDimQuick.Click
        startDimension(CsDimension.CsDimensionType.Quick)
    End Sub

    Private Sub menuDrawDimHorizontal_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawDimHorizontal.Click, tbBtnDimHorizontal.Click
        startDimension(CsDimension.CsDimensionType.Horizontal)
    End Sub

    Private Sub menuDrawDimVertical_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawDimVertical.Click, tbBtnDimVertical.Click
        startDimension(CsDimension.CsDimensionType.Vertical)
    End Sub

    Private Sub menuDrawDimAligned_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawDimAligned.Click, tbBtnDimAligned.Click
        startDimension(CsDimension.CsDimensionType.Aligned)
    End Sub

    Private Sub menuDrawDimRadius_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawDimRadius.Click, tbBtnDimRadius.Click
        startDimension(CsDimension.CsDimensionType.Radius)
    End Sub

    Private Sub menuDrawDimDiameter_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawDimDiameter.Click, tbBtnDimDiameter.Click
        startDimension(CsDimension.CsDimensionType.Diameter)
    End Sub

    Private Sub menuDrawDimAngular_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawDimAngular.Click, tbBtnDimAngular.Click
        startDimension(CsDimension.CsDimensionType.Angular)
    End Sub

    ''' <summary>A point typed after "@" on the command line is taken in drawing coordinates.</summary>
    Private Sub menuDrawPointAbsolute_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawPointAbsolute.Click
        If ActiveDocument Is Nothing Then Exit Sub
        ' The steps run in this order: show the command line, seed it with "@", enter editing,
        ' then place the caret and focus. CaretIndex 1 puts the caret after the "@", so the typed
        ' point follows it.
        CommandLineUtility.Visible = True
        CommandLineUtility.Text = "@"
        CommandLineUtility.IsEditing = True
        CommandLineUtility.tbox.CaretIndex = 1
        CommandLineUtility.Focus()
    End Sub

    Private Sub menuDrawPointRelative_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawPointRelative.Click
        ' The relative point dialog is kept like the other dialogs.
        If ActiveDocument IsNot Nothing Then showKeptForm(PointRelativeForm)
    End Sub

    ''' <summary>The direction items fill in the angle; the plain item asks for it.</summary>
    Private Sub menuDrawPointPolar_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawPointPolar.Click, menuDrawPointPolarRight.Click, menuDrawPointPolarUp.Click, menuDrawPointPolarLeft.Click, menuDrawPointPolarDown.Click
        If ActiveDocument Is Nothing Then Exit Sub
        ' The menu item is found by reference. The four directions map to 0, 90, 180 and 270
        ' degrees: right, up, left and down. Any other sender, such as the plain item, calls
        ' showPointPolar with no angle.
        If sender Is menuDrawPointPolarRight Then
            showPointPolar(0)
        ElseIf sender Is menuDrawPointPolarUp Then
            showPointPolar(90)
        ElseIf sender Is menuDrawPointPolarLeft Then
            showPointPolar(180)
        ElseIf sender Is menuDrawPointPolarDown Then
            showPointPolar(270)
        Else
            showPointPolar()
        End If
    End Sub

    Private Sub menuDrawRepeatLastCommand_Click(sender As Object, e As RoutedEventArgs) Handles menuDrawRepeatLastCommand.Click
        ' NotSet and any value without a case here do nothing. Most cases re-run the original
        ' handler, which also records the same repeat target again. Arc and Dimension instead use
        ' the stored sub-type, because each menu item of those families fixes its own type.
        Select Case LastRepeatableMode
            Case CsLastRepeatableMode.Polyline : tbBtnLine_Click(sender, e)
            Case CsLastRepeatableMode.Curve : tbBtnEditSplines_Click(sender, e)
            Case CsLastRepeatableMode.Arc : startArc(lastArcType)
            ' Both Circle and the toolbar ellipse record Ellipse. The repeat runs the Circle
            ' handler, which starts Ellipse mode without a prepared CsEllipse.
            Case CsLastRepeatableMode.Ellipse : tbBtnCircle_Click(sender, e)
            Case CsLastRepeatableMode.Text : tbBtnAddText_Click(sender, e)
            Case CsLastRepeatableMode.Image : tbBtnAddImage_Click(sender, e)
            Case CsLastRepeatableMode.Symbol : menuDrawMiscellaneousSymbols_Click(sender, e)
            Case CsLastRepeatableMode.Leader : menuDrawLeader_Click(sender, e)
            Case CsLastRepeatableMode.Paste : menuEditPaste_Click(sender, e)
            Case CsLastRepeatableMode.BreakLine : menuEditBreakLines_Click(sender, e)
            Case CsLastRepeatableMode.Trim : menuEditTrim_Click(sender, e)
            Case CsLastRepeatableMode.Combine : tbBtnJoin_Click(sender, e)
            Case CsLastRepeatableMode.Dimension : startDimension(lastDimensionType)
            Case CsLastRepeatableMode.RevisionCloud : menuDrawRevisionCloud_Click(sender, e)
            Case CsLastRepeatableMode.Offset : menuEditOffset_Click(sender, e)
            Case CsLastRepeatableMode.Mirror : menuEditMirror_Click(sender, e)
            Case CsLastRepeatableMode.DoorsWindows : menuDrawDoorWindow_Click(sender, e)
            Case CsLastRepeatableMode.Boundary : menuDrawBoundary_Click(sender, e)
            ' The document keeps the hop type and the fillet or chamfer choice of the last run.
            Case CsLastRepeatableMode.PipeHop : startMode(CsMode.PipeHop)
            ' FilletChamfer restarts the mode directly, without reopening the chamfer dialog.
            Case CsLastRepeatableMode.FilletChamfer : startMode(CsMode.FilletChamfer)
        End Select
    End Sub

#End Region

#Region " Status bar: active properties, units and snaps "

    ''' <summary>The layer window is filled from the active document each time it is shown.</summary>
    Private Sub canvasActiveLayer_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles canvasActiveLayer.MouseUp
        ' The layer window is shown first. LayerForm then refers to the kept instance, which may
        ' be newly made, before it is filled.
        If ActiveDocument Is Nothing Then Exit Sub
        showKeptForm(LayerForm)
        LayerForm.setLayersFromDocument(ActiveDocument)
    End Sub

    ''' <summary>
    ''' The colour control is refreshed each time its menu gains focus.
    ''' </summary>
    Private Sub menuActiveColor_GotFocus(sender As Object, e As RoutedEventArgs) Handles menuActiveColor.GotFocus
        updateActiveColorControl()
    End Sub

    ''' <summary>
    ''' One handler serves every preset colour item. Each item except Inherited carries its colour
    ''' in Tag as "R,G,B".
    ''' </summary>
    Private Sub menuActiveColorClick(sender As Object, e As RoutedEventArgs) Handles menuActiveColorInherited.Click, menuActiveColorBlack.Click, menuActiveColorDarkGray.Click,
        menuActiveColorGray.Click, menuActiveColorLightGray.Click, menuActiveColorWhite.Click, menuActiveColorRed.Click, menuActiveColorOrange.Click, menuActiveColorYellow.Click,
        menuActiveColorLime.Click, menuActiveColorGreen.Click, menuActiveColorAqua.Click, menuActiveColorRoyalBlue.Click, menuActiveColorBlue.Click, menuActiveColorViolet.Click,
        menuActiveColorMagenta.Click
        ' A new CsColor is built for each click. Inherited gets only the flag, and every other
        ' item parses its Tag.
        Dim newColor As New CsColor
        If sender Is menuActiveColorInherited Then newColor.Inherited = True Else newColor.FromString(CStr(sender.Tag))
        ' Nothing for style and thickness means only colour changes, whether on the document or on
        ' the selection.
        applyActiveProperties(newColor, Nothing, Nothing)
    End Sub

    Private Sub menuActiveColorCustom_Click(sender As Object, e As RoutedEventArgs) Handles menuActiveColorCustom.Click
        If ActiveDocument Is Nothing Then Exit Sub
        ' The dialog starts from the document's active colour, even when entities are selected.
        Dim picked As System.Nullable(Of System.Windows.Media.Color) = GetColorFromDialog2(ActiveDocument.ActiveColor.Color)
        ' Cancelling the dialog gives no value, and nothing is applied.
        If Not picked.HasValue Then Exit Sub
        Dim newColor As New CsColor
        newColor.Inherited = False
        newColor.Color = picked.Value
        applyActiveProperties(newColor, Nothing, Nothing)
    End Sub

    ''' <summary>Each line style item is named after its CsLineStyle value.</summary>
    Private Sub menuActiveLineStyleClick(sender As Object, e As RoutedEventArgs) Handles menuActiveLineStyleInherited.Click, menuActiveLineStyleContinuous.Click, menuActiveLineStyleDot.Click,
        menuActiveLineStyleDash.Click, menuActiveLineStyleLongDash.Click, menuActiveLineStyleLongDashDash.Click, menuActiveLineStyleDashDot.Click, menuActiveLineStyleDashDotx2.Click,
        menuActiveLineStyleDashDotx3.Click
        ' The enum name is the item name minus the prefix, parsed case-insensitively. For example,
        ' menuActiveLineStyleDashDotx2 gives "DashDotx2", which becomes CsLineStyle.DashDotx2. An
        ' item whose suffix matches no CsLineStyle name makes Enum.Parse throw.
        Dim style As CsLineStyle = [Enum].Parse(GetType(CsLineStyle), CStr(sender.Name).Substring("menuActiveLineStyle".Length), True)
        applyActiveProperties(Nothing, style, Nothing)
    End Sub

    Private Sub menuActiveLineThicknessInherited_Click(sender As Object, e As RoutedEventArgs) Handles menuActiveLineThicknessInherited.Click
        ' A new CsLineThickness, as constructed with no further settings, is passed as the
        ' thickness.
        applyActiveProperties(Nothing, Nothing, New CsLineThickness)
    End Sub

    ''' <summary>
    ''' Enter applies the typed thickness; the key stops here so the drawing does not take it as
    ''' the end of a command.
    ''' </summary>
    Private Sub txtActiveLineThicknessCustom_PreviewKeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles txtActiveLineThicknessCustom.PreviewKeyDown
        ' Keys other than Enter pass on untouched.
        If e.Key <> Key.Enter Then Exit Sub
        ' Enter is consumed before validation, so it is swallowed even when the typed value is
        ' rejected.
        e.Handled = True
        Dim box As System.Windows.Controls.TextBox = txtActiveLineThicknessCustom
        If Not validateNumTextBox(box, False, True) Then Exit Sub
        Dim thickness As New CsLineThickness
        thickness.Inherited = False
        ' The text is converted with CDbl only after it has passed validateNumTextBox. "0.5"
        ' becomes a 0.5 thickness.
        thickness.Thickness = CDbl(box.Text)
        applyActiveProperties(Nothing, Nothing, thickness)
    End Sub

    Private Sub menuActiveLineThickness_PreviewKeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles menuActiveLineThickness.PreviewKeyUp
        ' The custom value was applied on Enter; the menu then closes.
        If e.Key = Key.Enter Then menuActiveLineThickness.IsSubmenuOpen = False
    End Sub

    Private Sub menuActiveLineThickness_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles menuActiveLineThickness.KeyUp
        ' Keys typed into the custom box end here instead of reaching the window's drawing keys.
        e.Handled = True
    End Sub

    Private Sub menuUnits_Click(sender As Object, e As RoutedEventArgs) Handles menuUnitsFeet.Click, menuUnitsMeters.Click
        ' Any sender other than the Meters item selects English units.
        Units = If(sender Is menuUnitsMeters, CsUnits.Metric, CsUnits.English)
    End Sub

    ''' <summary>
    ''' Small selects InchCentimeter and Large selects FootMeter; any other sender, the Off item
    ''' included, turns grid snap off.
    ''' </summary>
    Private Sub menuGridSnap_Click(sender As Object, e As RoutedEventArgs) Handles menuGridSnapOff.Click, menuGridSnapSmall.Click, menuGridSnapLarge.Click
        If sender Is menuGridSnapSmall Then
            Snap = CsGridSnapType.InchCentimeter
        ElseIf sender Is menuGridSnapLarge Then
            Snap = CsGridSnapType.FootMeter
        Else
            Snap = CsGridSnapType.Off
        End If
    End Sub

    ''' <summary>
    ''' Each item maps to its angle step, and any other sender turns polar snap off.
    ''' </summary>
    Private Sub menuPolarSnap_Click(sender As Object, e As RoutedEventArgs) Handles menuPolarSnapOff.Click, menuPolarSnap15.Click, menuPolarSnap30.Click, menuPolarSnap45.Click
        If sender Is menuPolarSnap15 Then
            PolarSnap = CsPolarSnap.Degree15
        ElseIf sender Is menuPolarSnap30 Then
            PolarSnap = CsPolarSnap.Degree30
        ElseIf sender Is menuPolarSnap45 Then
            PolarSnap = CsPolarSnap.Degree45
        Else
            PolarSnap = CsPolarSnap.Off
        End If
    End Sub

    ''' <summary>
    ''' The auto-save prompt: Yes saves the drawing now (asking for a file when it has none), No
    ''' starts the auto-save interval again.
    ''' </summary>
    Private Sub btnAutoSaveDrawingYes_Click(sender As Object, e As RoutedEventArgs) Handles btnAutoSaveDrawingYes.Click
        ' The prompt is hidden before saving, so it is already gone if the save then asks for a
        ' file name.
        statusAutoSaveDrawing.Visibility = Visibility.Collapsed
        If ActiveDocument IsNot Nothing Then ActiveDocument.SaveDocument(CsSaveType.Save)
    End Sub

    Private Sub btnAutoSaveDrawingNo_Click(sender As Object, e As RoutedEventArgs) Handles btnAutoSaveDrawingNo.Click
        ' The prompt is hidden the same way on No. The only other change is resetting AutoSaveTime
        ' to 0.
        statusAutoSaveDrawing.Visibility = Visibility.Collapsed
        If ActiveDocument IsNot Nothing Then ActiveDocument.AutoSaveTime = 0
    End Sub

#End Region

End Class
