' Holds the set of picked entities for one CsDocument and carries out picking, window selection,
' deletion, draw-order changes, transforms and fills on that set. Point picking walks
' Document.Entities from last to first so the entity drawn on top wins, and it leaves text
' entities for a second pass; window selection takes each entity whose bounds fit wholly inside a
' rectangle. HandlePoint is the shared base point: grips, rotation, scaling, group moves and undo
' records all read it, and setting it pushes the selection to the array form. When a click lands
' on a grip, SelectAtPoint records GripEntity, GripIndex and GripPoint instead of changing the
' selection. After a change, Update redraws the handle into the grip visual and
' UpdateSelectionDependencies refreshes the status bar and the open forms.
Option Strict Off
Option Explicit On
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports System.Collections.ObjectModel

Public Class CsSelection
	''' <summary>
	''' Records how the last selection was made: SelectAtPoint and GetEntityAtPoint set Point, and
	''' SelectWindow sets Window.
	''' </summary>
	Enum CsSelectionMode
		Point
		Window
	End Enum
	''' <summary>
	''' Owning document, assigned once in the constructor and read through Document by every method
	''' here.
	''' </summary>
	Private pDoc As CsDocument
       ''' <summary>
       ''' Root visual for selection drawing; the constructor hangs it under Document.UtilityVisual
       ''' and parents the other three visuals to it.
       ''' </summary>
       Dim dv As DrawingVisual = New DrawingVisual
       ''' <summary>
       ''' Exposed as SelectionVisual; Clear and Delete reset its Transform to Nothing so a leftover
       ''' transform does not carry into the next selection.
       ''' </summary>
       Dim sdv As DrawingVisual = New DrawingVisual
       ''' <summary>
       ''' Grip visual, the only one Update renders into; it holds the handle point marker.
       ''' </summary>
       Dim gdv As DrawingVisual = New DrawingVisual
       ''' <summary>
       ''' Exposed as WindowVisual; nothing in this class draws into it.
       ''' </summary>
       Dim wdv As DrawingVisual = New DrawingVisual

       ''' <summary>
       ''' Entities currently selected. Membership is tested by comparing Handle values, and Clear,
       ''' Delete and a non-adding point pick empty it with Items.Clear.
       ''' </summary>
       Public Items As New CsEntities

       ''' <summary>
       ''' pDoc must be assigned first because Document reads it. Children are added in the order
       ''' selection, window, grips, and WPF renders later children over earlier ones, so the grip
       ''' marker sits on top of the other two.
       ''' </summary>
       Sub New(ByRef ParentDocument As CsDocument)
           pDoc = ParentDocument
           Document.UtilityVisual.Children.Add(dv)
           dv.Children.Add(sdv)
           dv.Children.Add(wdv)
           dv.Children.Add(gdv)
       End Sub

       ReadOnly Property Document() As CsDocument
           Get
               Document = pDoc
           End Get
       End Property

       Friend ReadOnly Property SelectionVisual() As DrawingVisual
           Get
               SelectionVisual = sdv
           End Get
       End Property
       Friend ReadOnly Property GripVisual() As DrawingVisual
           Get
               GripVisual = gdv
           End Get
       End Property
       Friend ReadOnly Property WindowVisual() As DrawingVisual
           Get
               WindowVisual = wdv
           End Get
       End Property

       ''' <summary>
       ''' Returns the number of entities in the selection
       ''' </summary>
       Public ReadOnly Property Count() As Integer
           Get
               Count = Items.Count
           End Get
       End Property

       ''' <summary>
       ''' Backing store for SelectionMode; it holds Point, the first enum member, until a selection
       ''' method sets it.
       ''' </summary>
       Private pSelectionMode As CsSelectionMode
       Public Property SelectionMode() As CsSelectionMode
           Get
               SelectionMode = pSelectionMode
           End Get
           Set(ByVal Value As CsSelectionMode)
               pSelectionMode = Value
           End Set
       End Property

       'handle point is used as the basepoint for window and window selections
       Private phPoint As Point
       ''' <summary>
       ''' Base point of the selection in drawing coordinates. Besides storing the value, the setter
       ''' calls ArrayForm.SetSelection, so each assignment, including every step of a handle drag
       ''' in MoveGripPoint, refreshes that form.
       ''' </summary>
       Public Property HandlePoint() As Point
           Get
               HandlePoint = phPoint
           End Get
           Set(ByVal Value As Point)
               phPoint = Value
               ' Any exception from the form is discarded, so a failure there never interrupts the
               ' caller that moved the handle; the new point is already stored.
               Try
                   modMain.ArrayForm.SetSelection(Document)
               Catch ex As Exception
               End Try
           End Set
       End Property

       'these are used to select and drag grip points
       Private pGripEntity As Object
       ''' <summary>
       ''' Either a selected CsEntity whose grip was hit or this CsSelection itself when the handle
       ''' point was hit, which is why it is typed Object.
       ''' </summary>
       Friend Property GripEntity() As Object 'the entity clicked on
           Get
               GripEntity = pGripEntity
           End Get
           Set(ByVal Value As Object)
               pGripEntity = Value
               ' Clearing the entity also clears the index, since -1 means no grip. Setting a
               ' non-Nothing value leaves GripIndex as it was, so SelectAtPoint sets GripIndex
               ' after GripEntity.
               If pGripEntity Is Nothing Then
                   pGripIndex = -1
               End If
           End Set
       End Property

       Private pGripIndex As Integer
       ''' <summary>
       ''' Its meaning depends on GripEntity: 0 for the handle point when GripEntity is the
       ''' selection itself, otherwise the index returned by that entity's GripHitTest.
       ''' </summary>
       Friend Property GripIndex() As Integer    'the index of the clicked point
           Get
               GripIndex = pGripIndex
           End Get
           Set(ByVal Value As Integer)
               pGripIndex = Value
           End Set
       End Property

       Private pGripPoint As Point
       ''' <summary>
       ''' Drawing-space location of the hit grip as resolved in SelectAtPoint, for example a
       ''' polyline vertex or an arc's Point2.
       ''' </summary>
       Friend Property GripPoint() As Point
           Get
               GripPoint = pGripPoint
           End Get
           Set(ByVal Value As Point)
               pGripPoint = Value
           End Set
       End Property

       'undo of deleted entities
       Private pUndoDelete As CsUndoDelete
       ''' <summary>
       ''' Delete assigns a new CsUndoDelete here each time it runs, replacing the previous record.
       ''' </summary>
       Friend Property UndoDelete() As CsUndoDelete
           Get
               UndoDelete = pUndoDelete
           End Get
           Set(ByVal Value As CsUndoDelete)
               pUndoDelete = Value
           End Set
       End Property

       Private pBounds As Rect

       ''' <summary>
       ''' Returns the seletion boundaries
       ''' </summary>
       Public ReadOnly Property Bounds() As Rect
           Get
               ' Computes the union of the selected entities' bounds by tracking a running
               ' top-left corner in sP1 and a bottom-right corner in sP2. For example, bounds
               ' (0,0,10,5) and (-2,3,4,10) give sP1 (-2,0) and sP2 (10,13), so the result is X
               ' -2, Y 0, width 12, height 13.
               Dim resBounds As New Rect
               Dim sP1 As New Point
               Dim sP2 As New Point
               Dim blnStart As Boolean
               For Each ent As CsEntity In Items
                   Dim b As Rect = ent.Bounds
                   ' Entities with an infinite width or height are skipped; WPF's Rect.Empty has
                   ' negative infinite width and height, so empty bounds never stretch the union.
                   If Double.IsInfinity(b.Width) = False And Double.IsInfinity(b.Height) = False Then
                       ' The first finite rectangle seeds both corners; later ones can only widen
                       ' them.
                       If blnStart = False Then
                           sP1.X = b.X
                           sP1.Y = b.Y
                           sP2.X = b.X + b.Width
                           sP2.Y = b.Y + b.Height
                           blnStart = True
                       Else
                           'X axis
                           If b.X < sP1.X Then sP1.X = b.X
                           If b.X + b.Width > sP2.X Then sP2.X = b.X + b.Width
                           'Y axis
                           If b.Y < sP1.Y Then sP1.Y = b.Y
                           If b.Y + b.Height > sP2.Y Then sP2.Y = b.Y + b.Height
                       End If
                   End If
               Next

               ' When no entity contributed, both corners are still (0,0) and the result is a
               ' zero-size rectangle at the origin, not Rect.Empty, so SelectWindow would then
               ' place HandlePoint at (0,0).
               resBounds.X = sP1.X
               resBounds.Y = sP1.Y
               resBounds.Width = sP2.X - sP1.X
               resBounds.Height = sP2.Y - sP1.Y

               Bounds = resBounds
           End Get
       End Property

       ''' <summary>
       ''' Deselects and redraws every selected entity, empties Items, drops the grip state and
       ''' refreshes the dependent views, all between OpenProgress and CloseProgress.
       ''' </summary>
       Sub Clear()
           modInterface.OpenProgress()

           'clear selection handle points...make sure that the visuals are back to a normal state
           SelectionVisual.Transform = Nothing
           GripVisual.Transform = Nothing

           Dim ent As CsEntity
           ' Walks the items by index from the end; each entity is handled in its own Try so one
           ' failing redraw does not leave the rest still marked Selected.
           For e As Integer = Items.Count - 1 To 0 Step -1
               Try
                   ent = Items(e)
                   ent.Selected = False
                   ent.Update(CsUpdateType.Redraw)
               Catch ex As Exception
               End Try
           Next e
           ' Emptied only after every entity has been deselected and redrawn, because the loop
           ' above indexes into it.
           Items.Clear()

           ' Setting GripEntity to Nothing also resets GripIndex to -1 through its setter.
           GripEntity = Nothing
           ' With Items now empty, Update re-renders the grip visual without a handle marker.
           Update()

           'update the active entity property controls
           modMain.csApp.updateActivePropertiesControls()

           'if the zoning is open, call this to update the flow graphic
           If ZoningForm IsNot Nothing Then
               If ZoningForm.Visible Then
                   ZoningForm.SetSelectionFlow()
               End If
           End If

           ' Unlike UpdateSelectionDependencies, this refreshes the properties form without
           ' checking whether it is visible; errors are ignored.
           Try
               PropertiesForm.SetSelection(Document)
           Catch ex As Exception
           End Try

           'hydraulics summary
           If IsHydraulicsOpen() Then HydraulicsSummary.UpdateHydraulics(Document)

           modInterface.CloseProgress()
       End Sub

       ''' <summary>
       ''' Removes every selected entity from the document under one CsUndoDelete record, refreshes
       ''' attached leader labels and the zoning equipment cache, then resets the selection state as
       ''' Clear does but without the progress display.
       ''' </summary>
       Sub Delete()
           Dim c As New Microsoft.VisualBasic.Collection 'temporary collection...insert or delete after getting a record handle will cause a crash
           For Each ent As CsEntity In Items
               c.Add(ent)
           Next

           'if any leader lines are attached to an entity in this collection, and the leader line is not in the collection, add them
           Dim leaders As New CsEntities
           ' Leaders are gathered while the plant entities are still in the document. They are not
           ' deleted: after the delete loop they only get UpdateQuantityLabel(True).
           For Each ent As CsEntity In Items
               If ent.EntityType = "CsSymbolReference" Or ent.EntityType = "CsPolyline" Then
                   ' Only symbol references and polylines whose data object is a CsPlant are
                   ' checked for attached leaders.
                   If ent.DataObject IsNot Nothing Then
                       If ent.DataObject.ObjectType = CsDataObjectType.CsPlant Then
                           Dim Plant As CsPlant = ent.DataObject

                           For Each lh As String In Plant.AttachedLeaderHandles
                               ' A handle that does not resolve to a CsLeader in Document.Entities
                               ' raises an exception and is skipped, so a stale handle never stops
                               ' the delete.
                               Try
                                   Dim leader As CsLeader = Document.Entities(lh)
                                   leaders.Add(leader)
                               Catch ex As Exception

                               End Try
                           Next
                       End If
                   End If
               End If
           Next

           'create the undo record
           UndoDelete = New CsUndoDelete(Document)
           ' The undo record is created before the first entity is removed and closed with EndUndo
           ' after the leaders are refreshed, so the whole operation falls between the two calls;
           ' BasePoint takes the current HandlePoint.
           UndoDelete.BasePoint = HandlePoint

           ' Iterates the copy c rather than Items, per the note on the collection above, while
           ' each entity is deleted.
           For Each ent As CsEntity In c
               ent.Selected = False

               If ent.EntityType = "CsSymbolReference" And ent.DataObject IsNot Nothing Then
                   If ent.DataObject.ObjectType = CsDataObjectType.CsWaterSource _
                   Or ent.DataObject.ObjectType = CsDataObjectType.CsValve _
                   Or ent.DataObject.ObjectType = CsDataObjectType.CsSprinkler _
                   Or ent.DataObject.ObjectType = CsDataObjectType.CsDripTubing Then
                       ' Water sources, valves, sprinklers and drip tubing are also removed from
                       ' the zoning form's cache; if that call throws, the entity is still
                       ' deleted.
                       Try
                           'this equipment is represented in the zoning form's data so it must be removed from there too!
                           ZoningForm.RemoveEquipmentFromCache(ent.DataObject)
                       Catch ex As Exception

                       End Try
                   End If
               End If

               ent.Delete(False)
           Next

           'update leaders if they exist
           For Each leader As CsLeader In leaders
               ' Runs only after every selected entity has been deleted.
               leader.UpdateQuantityLabel(True)
           Next


           'end to undo
           UndoDelete.EndUndo()

           ' Items is emptied directly rather than through Clear, so no per-entity redraw or
           ' progress display happens; the entities were already deselected in the loop.
           Items.Clear()
           GripEntity = Nothing


           SelectionVisual.Transform = Nothing
           GripVisual.Transform = Nothing

           Update()

           'update the active entity property controls
           modMain.csApp.updateActivePropertiesControls()

           'if the zoning is open, call this to update the flow graphic
           If ZoningForm IsNot Nothing Then
               If ZoningForm.Visible Then
                   ZoningForm.SetSelectionFlow()
               End If
           End If

           Try
               PropertiesForm.SetSelection(Document)
           Catch ex As Exception
           End Try

           'hydraulics summary
           If IsHydraulicsOpen() Then HydraulicsSummary.UpdateHydraulics(Document)
       End Sub

       ''' <summary>
       ''' Handles a click at SelPoint in stages: a hit on the handle point or on a selected
       ''' entity's grip sets the grip fields and returns True without changing the selection;
       ''' otherwise the topmost non-text entity under the point is selected or toggled; failing
       ''' that, text entities are tried. Add True extends or toggles the selection, Add False
       ''' replaces it. Returns True only for a grip hit or a newly selected entity.
       ''' </summary>
       Function SelectAtPoint(ByVal SelPoint As Point, ByVal Add As Boolean) As Boolean
           Dim e As Integer
           Dim s As Integer
           Dim ent As CsEntity
           Dim selEnt As CsEntity
           Dim Texts As New Collection
           Dim selected As Boolean
           Dim dist As Double
           ' Set before any early return, so a grip hit also leaves SelectionMode at Point.
           SelectionMode = CsSelectionMode.Point

           If Items.Count > 0 Then 'check grips
               ' getDistance measures in drawing units; multiplying by Document.Scale converts to
               ' screen pixels before comparing with selDistance. For example, a distance of 0.5
               ' at scale 4 is 2 pixels.
               dist = getDistance(SelPoint, HandlePoint)

               'if the distance is less than 4 pixels then we got it !
               If dist * Document.Scale < selDistance Then
                   ' The selection itself stands in as the grip owner, and index 0 tells callers
                   ' that the handle point was grabbed.
                   GripEntity = Me
                   GripIndex = 0 'user clicked on the basepoint
                   GripPoint = HandlePoint
                   Return True
               End If
           End If

           'now check all other grips by cycling through the selection entities
           Dim tmpGrip As Integer
           ' Only entities already in Items are grip-tested, so grips are reachable only on a
           ' selection; the first entity whose GripHitTest returns 0 or more wins.
           For Each selEnt In Items
               tmpGrip = -1
               tmpGrip = selEnt.GripHitTest(SelPoint)
               If tmpGrip > -1 Then
                   GripEntity = selEnt
                   GripIndex = tmpGrip

                   Dim gE As Object
                   ' EntityType is a type name string, so the grip point is resolved by comparing
                   ' names below; an unlisted type still returns True with GripPoint left
                   ' unchanged.
                   gE = GripEntity.EntityType

                   If gE = "CsPolyline" Then
                       Dim Pline As CsPolyline = GripEntity

                       'by default we use the first point list from the parent polyline
                       If GripIndex <= Pline.Points.Count - 1 Then
                           ' Indices within the polyline's own point list map straight to a
                           ' vertex.
                           GripPoint = Pline.Points(GripIndex)
                           Return True
                       End If

                       'we have to now check the polylinearea paths...first count all the points in the parent polyline
                       Dim pnts As Integer = Pline.Points.Count
                       Dim ar As CsPolylineArea
                       For Each ar In Pline.PolylineAreas
                           'if the grip index fits in this polylinearea, use it
                           If GripIndex < pnts + ar.Points.Count Then
                               GripPoint = ar.Points((GripIndex - pnts))
                               selected = True
                               Exit For
                           End If

                           pnts += ar.Points.Count
                       Next

                       'we have to now check the polylinehole paths...first count all the points in the parent polyline
                       'and also include all other areas (done above)
                       If selected = False Then
                           ' Reached only when no area matched; pnts already counts the main
                           ' points plus every area, so holes continue the same numbering.
                           For Each ar In Pline.PolylineHoles
                               'if the grip index fits in this polylinehole, use it
                               If GripIndex < pnts + ar.Points.Count Then
                                   GripPoint = ar.Points((GripIndex - pnts))
                                   selected = True
                                   Exit For
                               End If

                               pnts += ar.Points.Count
                           Next
                       End If

                       'now, we process doors and windows if the object has them
                       If selected = False Then
                           If Pline.DataObject IsNot Nothing Then
                               Select Case Pline.DataObject.ObjectType
                                   Case CsDataObjectType.CsDoorWindow
                                       Dim DataObj As CsDoorsWindows = Pline.DataObject
                                       ' Each door takes two index slots and each window one,
                                       ' tested at pnts + 1 and pnts + 2 against the running
                                       ' count; when nothing matches, GripPoint keeps its previous
                                       ' value and the method still returns True.
                                       For Each dw As CsDoorWindow In DataObj.DoorsWindows
                                           If dw.Type = CsDoorWindow.CsDoorWindowType.Door Then
                                               If GripIndex = pnts + 1 Then
                                                   GripPoint = dw.InsertionPoint
                                               ElseIf GripIndex = pnts + 2 Then
                                                   GripPoint = dw.OrientationPoint
                                               End If

                                               pnts += 2
                                           Else
                                               If GripIndex = pnts + 1 Then
                                                   GripPoint = dw.InsertionPoint
                                               End If

                                               pnts += 1
                                           End If
                                       Next
                               End Select
                           End If
                       End If
                   ElseIf gE = "CsRevisionCloud" Then
                       ' Revision clouds and curves map the index straight onto their point list.
                       Dim RevCloud As CsRevisionCloud = GripEntity
                       GripPoint = RevCloud.Points(GripIndex)
                   ElseIf gE = "CsCurve" Then
                       Dim Curve As CsCurve = GripEntity
                       GripPoint = Curve.Points(GripIndex)
                   ElseIf gE = "CsArc" Then
                       Dim Arc As CsArc = GripEntity
                       ' Arc grips 0 to 2 map to its three defining points; any other index leaves
                       ' GripPoint unchanged, as with the ellipse and rectangle cases below.
                       Select Case GripIndex
                           Case 0
                               GripPoint = Arc.Point1
                           Case 1
                               GripPoint = Arc.Point2
                           Case 2
                               GripPoint = Arc.Point3
                       End Select
                   ElseIf gE = "CsEllipse" Then
                       Dim Ellipse As CsEllipse = GripEntity
                       Select Case GripIndex
                           Case 0
                               GripPoint = Ellipse.StartPoint
                           Case 1
                               GripPoint = Ellipse.EndPoint
                       End Select
                   ElseIf gE = "CsRectangle" Then
                       Dim Rectangle As CsRectangle = GripEntity
                       Select Case GripIndex
                           Case 0
                               GripPoint = Rectangle.StartPoint
                           Case 1
                               GripPoint = Rectangle.EndPoint
                       End Select
                   ElseIf gE = "CsText" Then
                       Dim Text As CsText = GripEntity
                       GripPoint = Text.Point
                   ElseIf gE = "CsImage" Then
                       Dim Image As CsImage = GripEntity
                       ' This index-to-point order is fixed and has to line up with the numbering
                       ' produced by the image's GripHitTest.
                       Select Case GripIndex
                           Case 0
                               GripPoint = Image.Top
                           Case 1
                               GripPoint = Image.Bottom
                           Case 2
                               GripPoint = Image.Left
                           Case 3
                               GripPoint = Image.Right
                           Case 4
                               GripPoint = Image.BottomLeft
                           Case 5
                               GripPoint = Image.BottomRight
                           Case 6
                               GripPoint = Image.TopLeft
                           Case 7
                               GripPoint = Image.TopRight
                       End Select
                   ElseIf gE = "CsSymbolReference" Then
                       Dim Symbol As CsSymbolReference = GripEntity
                       GripPoint = Symbol.InsertionPoint
                       'sprinkler...adjust the radius grip
                       If GripIndex > 0 And Symbol.DataObject IsNot Nothing Then
                           ' Grip 0 of a symbol is its insertion point. Grip 1 on a sprinkler is
                           ' placed by getPointPolar from the insertion point along the symbol's
                           ' Rotation, at the current performance radius converted with
                           ' convFeetToUnits.
                           If GripIndex = 1 And Symbol.DataObject.ObjectType = CsDataObjectType.CsSprinkler Then
                               Dim spr As CsSprinkler = Symbol.DataObject
                               GripPoint = getPointPolar(Symbol.InsertionPoint, convFeetToUnits(spr.CurrentPerformance.Radius), Symbol.Rotation)
                           End If
                       End If
                   End If

                   Return True
               End If
           Next

           'next we find the last entity clicked on and try to select it
           For e = Document.Entities.Count - 1 To 0 Step -1
               ' The end of Document.Entities is the front of the draw order, since MoveToFront
               ' appends there, so scanning from the end finds the topmost entity first. A failed
               ' lookup shows a message and ends the scan rather than skipping that index.
               Try
                   ent = Document.Entities(e)
               Catch ex As Exception
                   MsgBox("Get Entity Error:  " & ex.Message)
                   Exit For
               End Try
               ' Only entities on the active sheet whose layer is visible and unlocked can be
               ' picked.
               If Document.ActiveSheetNumber = ent.SheetNumber And Document.Layers(ent.Layer).Visible = True And Document.Layers(ent.Layer).Locked = False Then
                   ' Text is set aside in Texts and only considered when no other entity gets
                   ' selected, so shapes beneath a text label stay pickable.
                   If ent.EntityType <> "CsText" Then
                       ' The cheap SelectionBounds test filters before the exact SelectHitTest.
                       If ent.SelectionBounds.Contains(SelPoint) Then
                           If ent.SelectHitTest(SelPoint) Then
                               'first check if the entity has already been selected
                               Dim isSel As Boolean = False
                               ' Already-selected status is judged by Handle equality, not object
                               ' identity.
                               For Each selEnt In Items
                                   If selEnt.Handle = ent.Handle Then
                                       isSel = True
                                       Exit For
                                   End If
                               Next

                               If isSel = False Then
                                   If Add Then
                                       'add to selection
                                       ent.Selected = True

                                       'NOTE:  We call update ONLY the FIRST time we add to a selection (IE if we add a second entity)
                                       If Items.Count > 1 Then
                                           ' The update kind depends on Items.Count at this
                                           ' moment: more than one gives SelectionWithNoGrips,
                                           ' otherwise Redraw.
                                           ent.Update(CsUpdateType.SelectionWithNoGrips)
                                       Else
                                           ent.Update(CsUpdateType.Redraw)
                                       End If
                                       selected = True

                                       ' With exactly one item, the handle point is set: a
                                       ' symbol's insertion point, otherwise the click position.
                                       If Items.Count = 1 Then
                                           If ent.EntityType = "CsSymbolReference" Then
                                               Dim sym As CsSymbolReference = ent
                                               HandlePoint = sym.InsertionPoint
                                           Else
                                               HandlePoint = SelPoint
                                           End If
                                       End If
                                   Else 'first clear current selection
                                       ' Non-adding click: every current item is deselected and
                                       ' redrawn from the end, each in its own Try, before Items
                                       ' is emptied.
                                       For s = Items.Count - 1 To 0 Step -1
                                           Try
                                               selEnt = Items(s)
                                               selEnt.Selected = False
                                               selEnt.Update(CsUpdateType.Redraw)
                                           Catch ex As Exception
                                           End Try
                                       Next s
                                       Items.Clear() 'now clear the collection

                                       'now add the clicked thingy
                                       ent.Selected = True

                                       'NOTE:  We call update ONLY the FIRST time we add to a selection (IE if we add a second entity)
                                       If Items.Count > 1 Then
                                           ent.Update(CsUpdateType.SelectionWithNoGrips)
                                       Else
                                           ent.Update(CsUpdateType.Redraw)
                                       End If

                                       selected = True

                                       'update the handle point
                                       Select Case ent.EntityType
                                           ' For symbols and images the handle becomes their
                                           ' insertion point, so later moves, rotations and scales
                                           ' pivot there; any other type uses the clicked point.
                                           Case "CsSymbolReference"
                                               Dim sym As CsSymbolReference = ent
                                               HandlePoint = sym.InsertionPoint
                                           Case "CsImage"
                                               Dim img As CsImage = ent
                                               HandlePoint = img.InsertionPoint
                                           Case Else
                                               HandlePoint = SelPoint
                                       End Select
                                   End If
                               Else
                                   ' Clicking an already-selected entity toggles it off when
                                   ' adding. Without Add nothing changes here and selected stays
                                   ' False, so unless a text is then hit, the Clear call below
                                   ' empties the whole selection.
                                   If Add Then
                                       'deselect the clicked entity
                                       ent.Selected = False
                                       ent.Update(CsUpdateType.Redraw)
                                   End If
                               End If

                               ' Stops at the first entity whose hit test passes, whether or not
                               ' that changed the selection.
                               Exit For
                           End If
                       End If
                   Else
                       Texts.Add(ent)
                   End If
               End If
           Next e

           'if no nontext entity was clicked then select the last text clicked
           If selected = False Then
               ' Texts was filled while scanning Document.Entities downward, so walking it from
               ' Texts.Count back to 1 visits the collected texts from the lowest entity index
               ' upward. The Collection is 1-based.
               For e = Texts.Count To 1 Step -1 'take the last clicked text first
                   Try
                       ent = Texts.Item(e)
                   Catch ex As Exception
                       MsgBox("Get Text Error:  " & ex.Message)
                       Exit For
                   End Try
                   If ent.SelectionBounds.Contains(SelPoint) Then
                       If ent.SelectHitTest(SelPoint) Then
                           Dim isSel As Boolean = False
                           For Each selEnt In Items
                               If selEnt.Handle = ent.Handle Then
                                   isSel = True
                                   Exit For
                               End If
                           Next

                           ' The same add, toggle and replace rules as the non-text pass apply,
                           ' except that the handle point for text is always the click position.
                           If isSel = False Then
                               If Add Then
                                   'add to selection
                                   ent.Selected = True

                                   'NOTE:  We call update ONLY the FIRST time we add to a selection (IE if we add a second entity)
                                   If Items.Count > 1 Then
                                       ent.Update(CsUpdateType.SelectionWithNoGrips)
                                   Else
                                       ent.Update(CsUpdateType.Redraw)
                                   End If

                                   selected = True
                                   'if we only have one selected entity set the handle point
                                   If Items.Count = 1 Then HandlePoint = SelPoint
                               Else
                                   'first clear current selection
                                   For s = Items.Count - 1 To 0 Step -1
                                       Try
                                           selEnt = Items(s)
                                           selEnt.Selected = False
                                           selEnt.Update(CsUpdateType.Redraw)
                                       Catch ex As Exception
                                       End Try
                                   Next s
                                   Items.Clear() 'now clear the collection

                                   'now add the clicked thingy
                                   ent.Selected = True

                                   'NOTE:  We call update ONLY the FIRST time we add to a selection (IE if we add a second entity)
                                   If Items.Count > 1 Then
                                       ent.Update(CsUpdateType.SelectionWithNoGrips)
                                   Else
                                       ent.Update(CsUpdateType.Redraw)
                                   End If

                                   selected = True
                                   HandlePoint = SelPoint
                               End If
                           Else
                               If Add Then
                                   'deselect the clicked entity
                                   ent.Selected = False
                                   ent.Update(CsUpdateType.Redraw)
                               End If
                           End If

                           Exit For
                       End If
                   End If
               Next e
           End If

           'finally, clear the selection if we did not click anything and are not adding
           If Add = False And selected = False Then Clear()

           'if we only aded one entity to a selection...update it to show the grips
           If selected And Items.Count = 2 Then
               ' With exactly two items after a successful pick, Items(0) is updated with
               ' SelectionWithNoGrips, once per item in this loop, so the earlier entity is
               ' redrawn in the no-grip selection style.
               For Each ent In Items
                   Items(0).Update(CsUpdateType.SelectionWithNoGrips)
               Next
           End If

           'update the screen
           Update()
           ' Redraws the handle marker and refreshes the status bar and forms whether or not
           ' anything was picked.
           UpdateSelectionDependencies()

           If selected Then Return True
           Return False
       End Function

       ''' <summary>
       ''' Hit test only: returns the topmost entity under SelPoint, or Nothing, without changing
       ''' Items, though it does set SelectionMode to Point. Non-text entities are preferred over
       ''' text, as in SelectAtPoint.
       ''' </summary>
       Function GetEntityAtPoint(ByVal SelPoint As Point, Optional ByVal excludeEntityHandle As String = "") As CsEntity
           Dim e As Integer
           Dim ent As CsEntity
           Dim resultEnt As CsEntity
           Dim Texts As New Collection
           SelectionMode = CsSelectionMode.Point

           'next we find the last entity clicked on and see if we have clicked on it
           For e = Document.Entities.Count - 1 To 0 Step -1
               ent = Document.Entities(e)
               ' The entity whose Handle equals excludeEntityHandle is ignored, so the next entity
               ' beneath it can be found.
               If ent.Handle <> excludeEntityHandle Then
                   ' Unlike SelectAtPoint, entities on a master sheet also count when the active
                   ' sheet shows it, and locked layers are not excluded; only layer visibility is
                   ' checked.
                   If ((Document.ActiveSheetNumber = ent.SheetNumber) Or (Document.Sheets(ent.SheetNumber).IsMasterSheet And Document.Sheets(Document.ActiveSheetNumber).ShowMasterSheet)) And (Document.Layers(ent.Layer).Visible = True) Then

                       If ent.EntityType <> "CsText" Then
                           If ent.SelectionBounds.Contains(SelPoint) Then
                               If ent.SelectHitTest(SelPoint) Then
                                   resultEnt = ent
                                   Exit For
                               End If
                           End If
                       Else
                           Texts.Add(ent)
                       End If
                   End If
               End If
           Next

           ' Text is tried only when no non-text entity was hit, walking Texts from its last item
           ' back to the first.
           If resultEnt Is Nothing Then
               For e = Texts.Count To 1 Step -1 'take the last clicked text first
                   ent = Texts.Item(e)
                   If ent.SelectionBounds.Contains(SelPoint) Then
                       If ent.SelectHitTest(SelPoint) Then
                           resultEnt = ent
                           Exit For
                       End If
                   End If
               Next e
           End If

           Return resultEnt
       End Function

       ''' <summary>
       ''' Window selection: every entity on the active sheet on an unlocked layer whose bounds lie
       ''' wholly inside selectionRect is selected, or toggled off when add is True and it was
       ''' already selected. Returns True only when at least one entity was newly selected.
       ''' </summary>
       Function SelectWindow(ByVal selectionRect As Rect, ByVal add As Boolean, ByVal allowCrossing As Boolean) As Boolean
           Dim ent As CsEntity
           Dim selEnt As CsEntity
           Dim selected As Boolean
           Dim e As Integer
           Dim selList As New Collection 'temporary selection collection

           SelectionMode = CsSelectionMode.Window

           ' Clearing first means that without add no entity is in Items yet, so none can be
           ' toggled off.
           If add = False Then Clear()
           modInterface.OpenProgress()

           Dim count1 As Integer = Items.Count

           ' Scans in list order; state changes are collected in selList and redrawn only after
           ' the scan.
           For e = 0 To Document.Entities.Count - 1
               ent = Document.Entities(e)
               ' Only lock state is checked here, not layer visibility, unlike SelectAtPoint and
               ' SelectAll.
               If Document.ActiveSheetNumber = ent.SheetNumber And Document.Layers(ent.Layer).Locked = False Then
                   Dim entBounds As Rect = ent.Bounds

                   ' Full containment on both axes: for a window (0,0,10,10), bounds (2,2,3,3)
                   ' pass because 2 >= 0 and 5 <= 10, while bounds (8,2,5,1) fail because 13 > 10.
                   If entBounds.X >= selectionRect.X And entBounds.X + entBounds.Width <= selectionRect.X + selectionRect.Width Then
                       If entBounds.Y >= selectionRect.Y And entBounds.Y + entBounds.Height <= selectionRect.Y + selectionRect.Height Then
                           'check if the entity was already selected
                           Dim isSel As Boolean = False
                           For Each selEnt In Items
                               If selEnt.Handle = ent.Handle Then
                                   isSel = True
                                   Exit For
                               End If
                           Next
                           'if the entity wasn't selected add or deselect
                           If isSel Then
                               ' An already-selected entity inside the window is deselected when
                               ' adding; otherwise it is left as it is.
                               If add Then
                                   ent.Selected = False
                                   selList.Add(ent)
                               End If
                           Else
                               ent.Selected = True
                               selList.Add(ent)
                               selected = True
                           End If
                       End If
                   End If
               End If
           Next e

           'update the highlighted entities
           For Each ent In selList
               ' Every changed entity, newly selected or deselected, is updated with
               ' SelectionWithNoGrips.
               ent.Update(CsUpdateType.SelectionWithNoGrips)
           Next

           'update the handle point
           If add = False Then
               ' Only a fresh window selection moves the handle, to the centre of Bounds; for
               ' Bounds (2,4,6,8) that is (5,8). Adding to a selection keeps the existing handle.
               Dim selBounds As Rect = Me.Bounds
               Dim P As New Point
               'set the center of the selection rectangle as the handlepoint
               P.X = selBounds.X + (selBounds.Width / 2)
               P.Y = selBounds.Y + (selBounds.Height / 2)
               HandlePoint = P
           End If

           Update()
           UpdateSelectionDependencies()
           modInterface.CloseProgress()

           If selected Then Return True
           Return False
       End Function

       ''' <summary>
       ''' Moves each selected entity to the end of Document.Entities and of its visual collection,
       ''' the front of the draw order. Items is walked in order and each entity is appended after
       ''' the previous one, so the moved entities end up in Items order at the top.
       ''' </summary>
       Sub MoveToFront()
           For Each ent As CsEntity In Items
               Dim isBkg As Boolean = False
               Dim img As CsImage
               If ent.EntityType = "CsImage" Then
                   img = ent
                   If img.Type = CsImageType.Background Then isBkg = True
               End If

               If isBkg = False Then
                   ' The entity is removed and re-added rather than moved, so it always lands
                   ' last.
                   Document.Entities.Remove(ent)
                   ' The visual may sit in either the sheet drawing or the master drawing, so
                   ' removal is attempted on both, each inside its own Try.
                   Try
                       Document.Drawing.Children.Remove(ent.EntityVisual)
                   Catch ex As Exception
                   End Try
                   Try
                       Document.MasterDrawing.Children.Remove(ent.EntityVisual)
                   Catch ex As Exception
                   End Try
                   Document.Entities.Add(ent)

                   ' The host collection is chosen by whether the entity's sheet is a master
                   ' sheet.
                   If Document.Sheets(ent.SheetNumber).IsMasterSheet Then
                       Document.MasterDrawing.Children.Add(ent.EntityVisual)
                   Else
                       Document.Drawing.Children.Add(ent.EntityVisual)
                   End If
               Else
                   ' Background images are reordered only within BackgroundVisual and
                   ' BackgroundTransVisual, with their EntityVisual and TransVisual moved
                   ' together.
                   Document.Entities.Remove(ent)
                   Try
                       Document.BackgroundVisual.Children.Remove(img.EntityVisual)
                   Catch ex As Exception
                   End Try
                   Try
                       Document.BackgroundTransVisual.Children.Remove(img.TransVisual)
                   Catch ex As Exception
                   End Try
                   Document.Entities.Add(ent)
                   Document.BackgroundVisual.Children.Add(img.EntityVisual)
                   Document.BackgroundTransVisual.Children.Add(img.TransVisual)
               End If
           Next
       End Sub

       ''' <summary>
       ''' Sends each selected entity to index 0 of Document.Entities and of its visual collection,
       ''' the back of the draw order.
       ''' </summary>
       Sub MoveToBack()
           Dim ent As CsEntity
           Dim img As CsImage
           ' Walking Items from the end while inserting at 0 keeps their Items order: with Items
           ' A, B, B goes in first and A is then inserted in front of it, giving A, B at the back.
           For e As Integer = Items.Count - 1 To 0 Step -1
               Dim isBkg As Boolean = False
               ent = Items(e)
               If ent.EntityType = "CsImage" Then
                   img = ent
                   If img.Type = CsImageType.Background Then isBkg = True
               End If

               If isBkg = False Then
                   Document.Entities.Remove(ent)
                   Try
                       Document.Drawing.Children.Remove(ent.EntityVisual)
                   Catch ex As Exception
                   End Try
                   Try
                       Document.MasterDrawing.Children.Remove(ent.EntityVisual)
                   Catch ex As Exception
                   End Try
                   Document.Entities.Insert(0, ent)
                   If Document.Sheets(ent.SheetNumber).IsMasterSheet Then
                       Document.MasterDrawing.Children.Insert(0, ent.EntityVisual)
                   Else
                       Document.Drawing.Children.Insert(0, ent.EntityVisual)
                   End If
               Else
                   Document.Entities.Remove(ent)
                   Try
                       Document.BackgroundVisual.Children.Remove(img.EntityVisual)
                   Catch ex As Exception
                   End Try
                   Try
                       Document.BackgroundTransVisual.Children.Remove(img.TransVisual)
                   Catch ex As Exception
                   End Try
                   Document.Entities.Insert(0, ent)
                   Document.BackgroundVisual.Children.Insert(0, img.EntityVisual)
                   Document.BackgroundTransVisual.Children.Insert(0, img.TransVisual)
               End If
           Next e
       End Sub

       ''' <summary>
       ''' Moves each selected entity one step toward the front in both Document.Entities and its
       ''' host visual collection, clamped at the last position; background images step within the
       ''' two background collections instead.
       ''' </summary>
       Sub MoveForwardOne()
           Dim insertIndex As Integer
           Try
               insertIndex = insertIndex + 1
           Catch ex As Exception
               MsgBox("Error retrieving visual insertion index:  " & ex.Message)
               Exit Sub
           End Try

           Dim ent As CsEntity
           For e As Integer = Items.Count - 1 To 0 Step -1
               Dim isBkg As Boolean = False
               ent = Items(e)
               If ent.EntityType = "CsImage" Then
                   Dim img As CsImage = ent
                   If img.Type = CsImageType.Background Then isBkg = True
               End If

               If isBkg = False Then
                   Try
                       ' Target indices are worked out before removal. Removing the entity shifts
                       ' later items down by one, so inserting at the old index plus one puts it
                       ' after its former next neighbour: in X, E, Y, E at 1 targets 2, the
                       ' removal leaves X, Y, and the insert gives X, Y, E.
                       Dim currEntInd As Integer = Document.Entities.IndexOf(ent)
                       ' The visual lives in MasterDrawing for master-sheet entities and in
                       ' Drawing otherwise; entity index and visual index are stepped
                       ' independently.
                       Dim host As VisualCollection = If(Document.Sheets(ent.SheetNumber).IsMasterSheet, Document.MasterDrawing.Children, Document.Drawing.Children)
                       Dim currVisInd As Integer = host.IndexOf(ent.EntityVisual)

                       currEntInd = currEntInd + 1
                       ' An entity already last targets Count - 1, which after removal equals the
                       ' new count, so Insert appends it back in the same place.
                       If currEntInd > Document.Entities.Count - 1 Then currEntInd = Document.Entities.Count - 1

                       currVisInd = currVisInd + 1
                       If currVisInd > host.Count - 1 Then currVisInd = host.Count - 1

                       Document.Entities.Remove(ent)
                       host.Remove(ent.EntityVisual)

                       Document.Entities.Insert(currEntInd, ent)
                       host.Insert(currVisInd, ent.EntityVisual)
                   Catch ex As Exception
                   End Try
               Else
                   ' A background image steps its EntityVisual and TransVisual separately, each
                   ' clamped against its own collection.
                   Try
                       Dim Img As CsImage = ent
                       Dim currEntInd As Integer = Document.Entities.IndexOf(Img)
                       Dim currVisInd As Integer = Document.BackgroundVisual.Children.IndexOf(Img.EntityVisual)
                       Dim currTransVisInd As Integer = Document.BackgroundTransVisual.Children.IndexOf(Img.TransVisual)

                       currEntInd = currEntInd + 1
                       If currEntInd > Document.Entities.Count - 1 Then currEntInd = Document.Entities.Count - 1

                       currVisInd = currVisInd + 1
                       If currVisInd > Document.BackgroundVisual.Children.Count - 1 Then currVisInd = Document.BackgroundVisual.Children.Count - 1

                       currTransVisInd = currTransVisInd + 1
                       If currTransVisInd > Document.BackgroundTransVisual.Children.Count - 1 Then currTransVisInd = Document.BackgroundTransVisual.Children.Count - 1


                       Document.Entities.Remove(Img)
                       Document.BackgroundVisual.Children.Remove(Img.EntityVisual)
                       Document.BackgroundTransVisual.Children.Remove(Img.TransVisual)

                       Document.Entities.Insert(currEntInd, Img)
                       Document.BackgroundVisual.Children.Insert(currVisInd, Img.EntityVisual)
                       Document.BackgroundTransVisual.Children.Insert(currTransVisInd, Img.TransVisual)
                   Catch ex As Exception
                   End Try
               End If

           Next e
       End Sub

       ''' <summary>
       ''' Walks Items forwards and moves each entity one step back, clamped to the first position;
       ''' background images move among the background visuals only.
       ''' </summary>
       Sub MoveBackOne()
           Dim ent As CsEntity
           Dim img As CsImage
           For e As Integer = 0 To Items.Count - 1
               Dim isBkg As Boolean = False
               ent = Items(e)
               If ent.EntityType = "CsImage" Then
                   img = ent
                   If img.Type = CsImageType.Background Then isBkg = True
               End If

               Try
                   ' The target is one below the current index, floored at 0: in X, E, Y, E at 1
                   ' targets 0, removal leaves X, Y, and the insert gives E, X, Y. An entity
                   ' already first stays first.
                   Dim currEntInd As Integer = Math.Max(Document.Entities.IndexOf(ent) - 1, 0)
                   Document.Entities.Remove(ent)
                   Document.Entities.Insert(currEntInd, ent)
                   If isBkg = False Then
                       ' Non-background entities move within the master or sheet drawing matching
                       ' their sheet, by the same one-step rule as the entity list.
                       Dim drawing As DrawingVisual = If(Document.Sheets(ent.SheetNumber).IsMasterSheet, Document.MasterDrawing, Document.Drawing)
                       Dim currVisInd As Integer = Math.Max(drawing.Children.IndexOf(ent.EntityVisual) - 1, 0)
                       drawing.Children.Remove(ent.EntityVisual)
                       drawing.Children.Insert(currVisInd, ent.EntityVisual)
                   Else
                       Dim currVisInd As Integer = Math.Max(Document.BackgroundVisual.Children.IndexOf(img.EntityVisual) - 1, 0)
                       Dim currTransVisInd As Integer = Math.Max(Document.BackgroundTransVisual.Children.IndexOf(img.TransVisual) - 1, 0)
                       Document.BackgroundVisual.Children.Remove(img.EntityVisual)
                       Document.BackgroundTransVisual.Children.Remove(img.TransVisual)
                       Document.BackgroundVisual.Children.Insert(currVisInd, img.EntityVisual)
                       Document.BackgroundTransVisual.Children.Insert(currTransVisInd, img.TransVisual)
                   End If
               Catch ex As Exception
               End Try
           Next e
       End Sub

       ''' <summary>
       ''' Clears the current selection, puts HandlePoint at the origin and marks every entity on
       ''' the active sheet whose layer is visible and unlocked as Selected.
       ''' </summary>
       Sub SelectAll()
           Document.polarLine.Visible = False
           Me.Clear()
           modInterface.OpenProgress()
           ' The handle is fixed at (0,0) rather than at the selection's centre, so a rotation or
           ' scale after SelectAll pivots about the drawing origin.
           HandlePoint = New Point(0, 0)
           For Each Ent As CsEntity In Document.Entities

               If Ent.SheetNumber = Document.ActiveSheetNumber And Document.Layers(Ent.Layer).Visible = True And Document.Layers(Ent.Layer).Locked = False Then
                   Ent.Selected = True
                   Ent.Update(CsUpdateType.SelectionWithNoGrips)
               End If
           Next Ent
           Update()
           UpdateSelectionDependencies()
           modInterface.CloseProgress()
       End Sub

       ''' <summary>
       ''' Rotates every item about HandlePoint by Angle and updates each with SelectionMove; the
       ''' handle itself does not move.
       ''' </summary>
       Sub Rotate(ByVal Angle As Double)
           For Each Ent As CsEntity In Items
               Ent.RotateEntity(HandlePoint, Angle)
               Ent.Update(CsUpdateType.SelectionMove)
           Next Ent
       End Sub

       ''' <summary>
       ''' Scales every item about HandlePoint by ScaleFactor.
       ''' </summary>
       Sub Scale(ByVal ScaleFactor As Double)
           For Each Ent As CsEntity In Items
               Ent.ScaleEntity(HandlePoint, ScaleFactor)
               ' A single selected entity gets a full Redraw; with several, each uses
               ' SelectionWithNoGrips.
               If Me.Count = 1 Then Ent.Update(CsUpdateType.Redraw) Else Ent.Update(CsUpdateType.SelectionWithNoGrips)
           Next Ent
       End Sub

       ''' <summary>
       ''' Calls MirrorEntity for every item with the two mirror points and records each returned
       ''' entity in one CsUndoAdd on the document's undo list; Items itself is not changed.
       ''' </summary>
       Sub Mirror(ByVal MirrorPoint1 As Point, ByVal MirrorPoint2 As Point)
           Dim MirroredEnt As CsEntity
           Dim U As New CsUndoAdd(pDoc)

           For Each Ent As CsEntity In Items
               MirroredEnt = Ent.MirrorEntity(MirrorPoint1, MirrorPoint2, Nothing)
               U.Entities.Add(MirroredEnt)
           Next

           ' The undo record is added once, after all items have been mirrored.
           pDoc.Undos.Add(U)
       End Sub

       ''' <summary>
       ''' Applies a grip drag. Only index 0, the handle point, is handled: the whole selection is
       ''' translated by the handle's displacement. Any other index leaves everything unchanged.
       ''' </summary>
       Sub MoveGripPoint(ByVal toPoint As Point, ByVal index As Integer, ByVal Moving As Boolean)
           Dim p As New Point
           Dim ent As CsEntity
           Dim e As Integer
           Dim uType As CsUpdateType 'the update type...if we're moving then update with he CsUpdateType.SelectionMove
           If Moving Then
               uType = CsUpdateType.SelectionMove
           Else : uType = CsUpdateType.SelectionWithGrips
           End If
           ' More than one selected entity always uses SelectionWithNoGrips, overriding the choice
           ' based on Moving.
           If Count > 1 Then uType = CsUpdateType.SelectionWithNoGrips

           Select Case index
               Case 0
                   ' The offset comes from the old HandlePoint before the handle is reassigned;
                   ' computing it afterwards would give zero. A handle at (10,10) dragged to
                   ' (13,8) gives p = (3,-2), which offsetPoint adds to every point below.
                   p.X = toPoint.X - HandlePoint.X
                   p.Y = toPoint.Y - HandlePoint.Y
                   ' Assigning HandlePoint also refreshes the array form through its setter.
                   HandlePoint = toPoint 'update the grip point with the new location

                   'move all selected entities
                   For Each ent In Items
                       ' Each type moves the points that define it; an entity type not listed here
                       ' is not moved, though the handle still is.
                       Select Case ent.EntityType
                           Case "CsPolyline"
                               Dim Pline As CsPolyline = ent
                               For e = 0 To Pline.Points.Count - 1
                                   Pline.Points(e) = offsetPoint(Pline.Points(e), p)
                               Next e

                               'move any polylineareas
                               For Each ar As CsPolylineArea In Pline.PolylineAreas
                                   ' UpdatePath is called after each point is offset, so the area
                                   ' path is rebuilt once per point.
                                   For e = 0 To ar.Points.Count - 1
                                       ar.Points(e) = offsetPoint(ar.Points(e), p)
                                       ar.UpdatePath()
                                   Next
                               Next

                               'move any polylineholes
                               For Each ar As CsPolylineArea In Pline.PolylineHoles
                                   For e = 0 To ar.Points.Count - 1
                                       ar.Points(e) = offsetPoint(ar.Points(e), p)
                                       ar.UpdatePath()
                                   Next
                               Next

                               If Pline.DataObject IsNot Nothing Then
                                   Select Case Pline.DataObject.ObjectType
                                       Case CsDataObjectType.CsPipe
                                           'update any custom label points
                                           Dim pipe As CsPipe = Pline.DataObject
                                           ' A pipe's custom label point moves with it only when
                                           ' UseCustomLabelPoint is set; otherwise it stays where
                                           ' it was.
                                           If pipe.UseCustomLabelPoint = True Then
                                               pipe.CustomLabelPoint = offsetPoint(pipe.CustomLabelPoint, p)
                                           End If
                                       Case CsDataObjectType.CsDoorWindow
                                           'move the doors and windows if the object has them
                                           Dim doorObject As CsDoorsWindows = Pline.DataObject
                                           'move doors and windows
                                           For Each dw As CsDoorWindow In doorObject.DoorsWindows
                                               ' All four points of each door or window move by the
                                               ' same offset, so their shape and orientation are
                                               ' kept.
                                               dw.InsertionPoint = offsetPoint(dw.InsertionPoint, p)
                                               dw.OrientationPoint = offsetPoint(dw.OrientationPoint, p)
                                               dw.StartPoint = offsetPoint(dw.StartPoint, p)
                                               dw.EndPoint = offsetPoint(dw.EndPoint, p)
                                           Next
                                   End Select
                               End If

                               ' Redrawn once after the vertices, areas, holes and attached data
                               ' have all moved.
                               Pline.Update(uType)
                           Case "CsRevisionCloud"
                               Dim RevCloud As CsRevisionCloud = ent
                               For e = 0 To RevCloud.Points.Count - 1
                                   RevCloud.Points(e) = offsetPoint(RevCloud.Points(e), p)
                               Next e
                               RevCloud.Update(uType)

                           Case "CsCurve"
                               Dim Curve As CsCurve = ent
                               For e = 0 To Curve.Points.Count - 1
                                   Curve.Points(e) = offsetPoint(Curve.Points(e), p)
                               Next e
                               Curve.Update(uType)
                           Case "CsArc"
                               Dim Arc As CsArc = ent
                               Arc.Point1 = offsetPoint(Arc.Point1, p)
                               Arc.Point2 = offsetPoint(Arc.Point2, p)
                               Arc.Point3 = offsetPoint(Arc.Point3, p)
                               Arc.Update(uType)
                           Case "CsEllipse"
                               Dim Ellipse As CsEllipse = ent
                               Ellipse.StartPoint = offsetPoint(Ellipse.StartPoint, p)
                               Ellipse.EndPoint = offsetPoint(Ellipse.EndPoint, p)
                               Ellipse.Update(uType)
                           Case "CsRectangle"
                               Dim Rectangle As CsRectangle = ent
                               Rectangle.StartPoint = offsetPoint(Rectangle.StartPoint, p)
                               Rectangle.EndPoint = offsetPoint(Rectangle.EndPoint, p)
                               Rectangle.Update(uType)
                           Case "CsText"
                               Dim Text As CsText = ent
                               Text.Point = offsetPoint(Text.Point, p)
                               Text.Update(uType)
                           Case "CsLeader"
                               Dim Leader As CsLeader = ent
                               For e = 0 To Leader.Points.Count - 1
                                   Leader.Points(e) = offsetPoint(Leader.Points(e), p)
                               Next e
                               Leader.Update(uType)
                           Case "CsDimension"
                               Dim Dimension As CsDimension = ent
                               For e = 0 To Dimension.Points.Count - 1
                                   Dimension.Points(e) = offsetPoint(Dimension.Points(e), p)
                               Next e
                               Dimension.Update(uType)
                           Case "CsImage"
                               Dim Image As CsImage = ent
                               Image.InsertionPoint = offsetPoint(Image.InsertionPoint, p)
                               Image.Update(uType)
                           Case "CsSymbolReference"
                               Dim Symbol As CsSymbolReference = ent
                               Symbol.InsertionPoint = offsetPoint(Symbol.InsertionPoint, p)
                               Symbol.Update(uType)
                       End Select
                   Next
           End Select
       End Sub


       ''' <summary>
       ''' Gives every selected entity a fill based on Fill, recording each entity's previous fill
       ''' in one CsUndoFill before replacing it.
       ''' </summary>
       Sub ApplyFill(ByVal Fill As CsFill)
           Dim f As CsFill
           Dim ent As CsEntity

           'create the redo record
           Dim u As New CsUndoFill(Document)
           ' The undo record stores the current HandlePoint.
           u.SelectionHandle = HandlePoint

           'for each selected entity add the object list
           For Each ent In Items
               ' Each entity receives the result of its own Fill.Clone call rather than the Fill
               ' argument, so the hatch thickness set below can differ per entity.
               f = Fill.Clone

               Dim EF As New CsUndoEntityFill
               EF.Entity = ent
               ' The old fill is cloned into the undo entry before ent.Fill is reassigned below.
               EF.Fill = ent.Fill.Clone
               u.EntityFills.Add(EF)

               If f.Type = CsFillType.Hatch Then
                   'if the hatching has no thickness specified then use thickness from the entity's layer
                   If ent.LineThickness.Inherited = True Then
                       ' An inherited line thickness takes the entity's layer thickness; otherwise
                       ' the entity's own thickness is used. f.Update then runs with that
                       ' thickness already set.
                       f.HatchThickness = Document.Layers(ent.Layer).LineThickness
                   Else
                       f.HatchThickness = ent.LineThickness.Thickness
                   End If
                   f.Update()
               End If

               ent.Fill = f
               ent.Update(CsUpdateType.Redraw)
           Next
           ' Closed once after all entities are changed, so one undo restores every fill.
           u.EndUndo()

       End Sub


       ''' <summary>
       ''' Refreshes everything that mirrors the selection: property controls, the status bar text,
       ''' and the zoning, properties, fill, shadow, array, hydraulics and lighting views when they
       ''' are open or visible.
       ''' </summary>
       Sub UpdateSelectionDependencies()
           'update the active entity property controls
           modMain.csApp.updateActivePropertiesControls()

           'update the status bar
           If Count = 1 Then
               ' A Count of exactly 1 gives the singular wording; any other value, including 0,
               ' gives the plural.
               csApp.SetStatus(Count & " entity selected")
           Else
               csApp.SetStatus(Count & " entities selected")
           End If

           'if the zoning is open, call this to update the flow graphic
           If ZoningForm IsNot Nothing Then
               If ZoningForm.Visible Then
                   ZoningForm.SetSelectionFlow()
               End If
           End If

           ' Each form refresh sits in its own Try, so an exception from one form does not stop
           ' the ones after it.
           Try
               If PropertiesForm.Visible Then
                   PropertiesForm.SetSelection(Document)
               End If
           Catch ex As Exception
           End Try

           Try
               If FillForm.Visible Then
                   FillForm.SetSelection(Document)
               End If
           Catch ex As Exception
           End Try

           Try
               If ShadowForm.Visible Then
                   ShadowForm.SetSelection()
               End If
           Catch ex As Exception
           End Try

           Try
               ' The array form is refreshed without a visibility check.
               modMain.ArrayForm.SetSelection(Document)
           Catch ex As Exception
           End Try

           'hydraulics summary
           If IsHydraulicsOpen() Then HydraulicsSummary.UpdateHydraulics(Document)

           If IsLightingCalculationsOpen() Then
               Try
                   LightingCalculationViewer.UpdateSelection(False)
               Catch ex As Exception
               End Try
           End If
       End Sub

       ''' <summary>
       ''' Redraws the grip visual with the selection handle at HandlePoint, scaled by
       ''' Document.Scale.
       ''' </summary>
       Sub Update()

           Dim Pen As New Pen
           Pen.Brush = selBoundsColor
           Pen.DashStyle = DashStyles.Dash
           Pen.Thickness = 1 / Document.Scale

           ' RenderOpen replaces whatever gdv showed before, so with an empty selection the visual
           ' ends up blank. This local dv is a DrawingContext and hides the field of the same
           ' name.
           Dim dv As DrawingContext = gdv.RenderOpen()
           If Items.Count > 0 Then
               drawSelectionHandle(dv, HandlePoint, Document.Scale)
           End If
           ' The new content is committed only when the context is closed.
           dv.Close()
       End Sub

   End Class
