''' <summary>
''' Keeps a bounded undo and redo history of edits to one CsDocument, storing entities by handle and
''' looking them up again in doc.Entities when an action is replayed. An edit is recorded by calling
''' StartUndo, then AddEntity or AddSelectionEntities and setting fields on CurrentUndo, then
''' EndUndo, which pushes it onto Undos and clears Redos. Undo and Redo take the last action of one
''' list, apply its inverse, and rewrite the action so that applying it again reverses that; then
''' they push it onto the other list. Errors on single entities are swallowed so the rest of an
''' action still replays.
''' </summary>
Public Class CsUndo
    Private doc As CsDocument
    ''' <summary>
    ''' Both lists are used as stacks, with the most recent action last; EndUndo trims Undos to 10
    ''' entries.
    ''' </summary>
    Private pUndos As New System.Collections.ObjectModel.Collection(Of CsUndoAction)
    Private pRedos As New System.Collections.ObjectModel.Collection(Of CsUndoAction)
    ''' <summary>
    ''' Action being built between StartUndo and EndUndo; it is Nothing until StartUndo is first
    ''' called.
    ''' </summary>
    Private currUndo As CsUndoAction

    ''' <summary>
    ''' Binds the history to the document whose entity list, selection and drawing every replay acts
    ''' on.
    ''' </summary>
    Public Sub New(ByRef ParentDocument As CsDocument)
        doc = ParentDocument
    End Sub

    Public ReadOnly Property CurrentUndo() As CsUndoAction
        Get
            Return currUndo
        End Get
    End Property

    Public ReadOnly Property Undos() As System.Collections.ObjectModel.Collection(Of CsUndoAction)
        Get
            Return pUndos
        End Get
    End Property

    Public ReadOnly Property Redos() As System.Collections.ObjectModel.Collection(Of CsUndoAction)
        Get
            Return pRedos
        End Get
    End Property

    ''' <summary>
    ''' Empties both lists but leaves CurrentUndo as it is, so an action already started can still
    ''' be ended and pushed.
    ''' </summary>
    Public Sub Clear()
        Undos.Clear()
        Redos.Clear()
    End Sub

    ''' <summary>
    ''' Does nothing when Undos is empty. Each case may flip or rewrite the action, which is what
    ''' lets Redo run the same Select Case to reverse it.
    ''' </summary>
    Public Sub Undo()
        Dim act As CsUndoAction
        If Undos.Count > 0 Then
            act = Undos.Item(Undos.Count - 1)
            Select Case act.Type
                ' Undoing an add deletes the entities and relabels the action as Delete, so a
                ' later Redo takes the restore path.
                Case CsUndoType.Add
                    For Each ent As String In act.Entities
                        Try
                            Dim ent1 As CsEntity = doc.Entities(ent)
                            ent1.Delete(False)
                        Catch ex As Exception
                        End Try
                    Next
                    act.Type = CsUndoType.Delete
                ' Entities are fetched back by handle through doc.DeleteHold, re-added to the
                ' entity list and to the drawing's visual tree, and selected. The action becomes
                ' Add so that Redo deletes them again.
                Case CsUndoType.Delete
                    doc.Selection.Clear()
                    For Each ent As String In act.Entities
                        Try
                            Dim ent1 As CsEntity = doc.DeleteHold(ent)
                            doc.Entities.Add(ent1)
                            doc.Drawing.Children.Add(ent1.EntityVisual)
                            ent1.Selected = True
                            ent1.Update(CsUpdateType.Redraw)
                        Catch ex As Exception
                        End Try
                    Next
                    ' The selection handle is placed at the stored base point only after all
                    ' restored entities are selected.
                    doc.Selection.HandlePoint = act.BasePoint
                    doc.Selection.Update()
                    act.Type = CsUndoType.Add
                ' Moves back by start minus end, then swaps the two points. Example: start (0,0)
                ' and end (5,2) give an offset of (-5,-2); after the swap, Redo's offset is (5,2).
                Case CsUndoType.Move
                    Dim sp As Windows.Point = act.MoveStartPoint
                    Dim ep As Windows.Point = act.MoveEndPoint
                    doc.Selection.Clear()
                    For Each ent As String In act.Entities
                        Try
                            Dim ent1 As CsEntity = doc.Entities(ent)
                            ent1.OffsetEntity(New Windows.Point(act.MoveStartPoint.X - act.MoveEndPoint.X, act.MoveStartPoint.Y - act.MoveEndPoint.Y))
                            ent1.Selected = True
                            ent1.Update(CsUpdateType.Redraw)
                        Catch ex As Exception
                        End Try
                    Next
                    ' Set before the swap, so the handle lands at the original start point.
                    doc.Selection.HandlePoint = act.MoveStartPoint
                    doc.Selection.Update()
                    act.MoveStartPoint = ep
                    act.MoveEndPoint = sp
                    act.Type = CsUndoType.Move
                ' Rotates by the negated angle about BasePoint, then stores the negated angle.
                ' With an angle of 30, Undo turns by -30 and leaves -30, so Redo, which also
                ' negates, turns by +30.
                Case CsUndoType.Rotate
                    doc.Selection.Clear()
                    For Each ent As String In act.Entities
                        Try
                            Dim ent1 As CsEntity = doc.Entities(ent)
                            ent1.RotateEntity(act.BasePoint, -act.RotateAngle)
                            ent1.Selected = True
                            ent1.Update(CsUpdateType.Redraw)
                        Catch ex As Exception
                        End Try
                    Next
                    doc.Selection.HandlePoint = act.BasePoint
                    doc.Selection.Update()
                    act.RotateAngle = -act.RotateAngle
                ' Scales by the reciprocal and stores it. A factor of 2 is undone with 0.5, and
                ' Redo then applies 1/0.5 = 2. The factor must be nonzero for this to hold.
                Case CsUndoType.Scale
                    doc.Selection.Clear()
                    For Each ent As String In act.Entities
                        Try
                            Dim ent1 As CsEntity = doc.Entities(ent)
                            ent1.ScaleEntity(act.BasePoint, 1 / act.ScaleFactor)
                            ent1.Selected = True
                            ent1.Update(CsUpdateType.Redraw)

                        Catch ex As Exception
                        End Try
                    Next
                    doc.Selection.HandlePoint = act.BasePoint
                    doc.Selection.Update()
                    act.ScaleFactor = 1 / act.ScaleFactor
                ' Only reselects the listed entities. The geometry change is a single grip of
                ' MoveGripEntity moved back to MoveStartPoint with the recorded grip index and
                ' shift flag. The points are then swapped so the next replay moves the grip to the
                ' other end.
                Case CsUndoType.GripEdit
                    Dim sp As Windows.Point = act.MoveStartPoint
                    Dim ep As Windows.Point = act.MoveEndPoint
                    doc.Selection.Clear()
                    For Each ent As String In act.Entities
                        Try
                            Dim ent1 As CsEntity = doc.Entities(ent)
                            ent1.Selected = True
                            ent1.Update(CsUpdateType.Redraw)
                        Catch ex As Exception
                        End Try
                    Next
                    doc.Selection.HandlePoint = act.BasePoint
                    doc.Selection.Update()
                    Try
                        Dim ent1 As CsEntity = doc.Entities(act.MoveGripEntity)
                        ent1.MoveGripPoint(act.MoveStartPoint, act.MoveGripIndex, act.ShiftPressed)
                        ent1.Update(CsUpdateType.Redraw)
                    Catch ex As Exception

                    End Try
                    act.MoveStartPoint = ep
                    act.MoveEndPoint = sp
                    act.Type = CsUndoType.GripEdit
                ' Swaps the live polyline's points with the copy kept in TrimCombinePolyline1, and
                ' in TrimCombinePolyline2 when it is set, so each replay toggles between the two
                ' shapes. One Try covers both polylines, so a failure on the first skips the
                ' second.
                Case CsUndoType.Trim
                    Try
                        Dim pt As CsPolyline
                        pt = CType(doc.Entities(act.TrimCombinePolyline1.Handle), CsPolyline)
                        Dim pts As Windows.Media.PointCollection = pt.Points
                        pt.Points = act.TrimCombinePolyline1.Points
                        pt.Update(CsUpdateType.Redraw)
                        act.TrimCombinePolyline1.Points = pts
                        If act.TrimCombinePolyline2 IsNot Nothing Then
                            pt = CType(doc.Entities(act.TrimCombinePolyline2.Handle), CsPolyline)
                            pts = pt.Points
                            pt.Points = act.TrimCombinePolyline2.Points
                            pt.Update(CsUpdateType.Redraw)
                            act.TrimCombinePolyline2.Points = pts
                        End If
                    Catch ex As Exception

                    End Try
            End Select
            ' The action moves to Redos even if every entity step inside it failed.
            Undos.RemoveAt(Undos.Count - 1)
            Redos.Add(act)

        End If
    End Sub

    ''' <summary>
    ''' Mirror of Undo: because every replay rewrites the action, the same cases yield the forward
    ''' edit here. Does nothing when Redos is empty.
    ''' </summary>
    Public Sub Redo()
        Dim act As CsUndoAction
        If Redos.Count > 0 Then
            act = Redos.Item(Redos.Count - 1)
            Select Case act.Type
                ' Reached after Undo restored deleted entities. Deletes them again, passing True
                ' to Delete, and then refreshes the selection.
                Case CsUndoType.Add
                    For Each ent As String In act.Entities
                        Try
                            Dim ent1 As CsEntity = doc.Entities(ent)
                            ent1.Delete(True)
                        Catch ex As Exception
                        End Try
                    Next
                    doc.Selection.Update()
                    act.Type = CsUndoType.Delete
                ' Reached after Undo removed added entities. Restores them from doc.DeleteHold,
                ' and unlike the Undo path, it does not mark them selected.
                Case CsUndoType.Delete
                    doc.Selection.Clear()
                    For Each ent As String In act.Entities
                        Try
                            Dim ent1 As CsEntity = doc.DeleteHold(ent)
                            doc.Entities.Add(ent1)
                            doc.Drawing.Children.Add(ent1.EntityVisual)
                            ent1.Update(CsUpdateType.Redraw)
                        Catch ex As Exception
                        End Try
                    Next
                    doc.Selection.HandlePoint = act.BasePoint
                    doc.Selection.Update()
                    act.Type = CsUndoType.Add
                ' The points were already swapped by Undo, so start minus end here is the original
                ' forward move; the pair is swapped back afterwards.
                Case CsUndoType.Move
                    Dim sp As Windows.Point = act.MoveStartPoint
                    Dim ep As Windows.Point = act.MoveEndPoint
                    doc.Selection.Clear()
                    For Each ent As String In act.Entities
                        Try
                            Dim ent1 As CsEntity = doc.Entities(ent)
                            ent1.OffsetEntity(New Windows.Point(act.MoveStartPoint.X - act.MoveEndPoint.X, act.MoveStartPoint.Y - act.MoveEndPoint.Y))
                            ent1.Selected = True
                            ent1.Update(CsUpdateType.Redraw)
                        Catch ex As Exception
                        End Try
                    Next
                    doc.Selection.HandlePoint = act.MoveStartPoint
                    doc.Selection.Update()
                    act.MoveStartPoint = ep
                    act.MoveEndPoint = sp
                    act.Type = CsUndoType.Move
                ' Negating the stored angle again reproduces the original rotation, and the stored
                ' sign flips back.
                Case CsUndoType.Rotate
                    doc.Selection.Clear()
                    For Each ent As String In act.Entities
                        Try
                            Dim ent1 As CsEntity = doc.Entities(ent)
                            ent1.RotateEntity(act.BasePoint, -act.RotateAngle)
                            ent1.Selected = True
                            ent1.Update(CsUpdateType.Redraw)
                        Catch ex As Exception
                        End Try
                    Next
                    doc.Selection.HandlePoint = act.BasePoint
                    doc.Selection.Update()
                    act.RotateAngle = -act.RotateAngle
                Case CsUndoType.Scale
                    doc.Selection.Clear()
                    For Each ent As String In act.Entities
                        Try
                            Dim ent1 As CsEntity = doc.Entities(ent)
                            ent1.ScaleEntity(act.BasePoint, 1 / act.ScaleFactor)
                            ent1.Selected = True
                            ent1.Update(CsUpdateType.Redraw)
                        Catch ex As Exception
                        End Try
                    Next
                    doc.Selection.HandlePoint = act.BasePoint
                    doc.Selection.Update()
                    act.ScaleFactor = 1 / act.ScaleFactor
                Case CsUndoType.GripEdit
                    Dim sp As Windows.Point = act.MoveStartPoint
                    Dim ep As Windows.Point = act.MoveEndPoint
                    doc.Selection.Clear()
                    For Each ent As String In act.Entities
                        Try
                            Dim ent1 As CsEntity = doc.Entities(ent)
                            ent1.Selected = True
                            ent1.Update(CsUpdateType.Redraw)
                        Catch ex As Exception
                        End Try
                    Next
                    doc.Selection.HandlePoint = act.BasePoint
                    doc.Selection.Update()
                    Try
                        Dim ent1 As CsEntity = doc.Entities(act.MoveGripEntity)
                        ent1.MoveGripPoint(act.MoveStartPoint, act.MoveGripIndex, act.ShiftPressed)
                        ent1.Update(CsUpdateType.Redraw)
                    Catch ex As Exception

                    End Try
                    act.MoveStartPoint = ep
                    act.MoveEndPoint = sp
                    act.Type = CsUndoType.GripEdit
                Case CsUndoType.Trim
                    Try
                        Dim pt As CsPolyline
                        pt = CType(doc.Entities(act.TrimCombinePolyline1.Handle), CsPolyline)
                        Dim pts As Windows.Media.PointCollection = pt.Points
                        pt.Points = act.TrimCombinePolyline1.Points
                        pt.Update(CsUpdateType.Redraw)
                        act.TrimCombinePolyline1.Points = pts
                        If act.TrimCombinePolyline2 IsNot Nothing Then
                            pt = CType(doc.Entities(act.TrimCombinePolyline2.Handle), CsPolyline)
                            pts = pt.Points
                            pt.Points = act.TrimCombinePolyline2.Points
                            pt.Update(CsUpdateType.Redraw)
                            act.TrimCombinePolyline2.Points = pts
                        End If
                    Catch ex As Exception

                    End Try
            End Select
            Redos.RemoveAt(Redos.Count - 1)
            Undos.Add(act)
        End If
    End Sub

    ''' <summary>
    ''' Replaces any action in progress without pushing it. Callers fill fields such as BasePoint or
    ''' ScaleFactor on CurrentUndo before calling EndUndo.
    ''' </summary>
    Public Sub StartUndo(UndoType As CsUndoType)
        currUndo = New CsUndoAction
        currUndo.Type = UndoType
    End Sub

    ''' <summary>
    ''' Records only the handle string. Replay looks the entity up again, so it must still be found
    ''' under that handle. Any error, including a call before StartUndo, is swallowed.
    ''' </summary>
    Public Sub AddEntity(Entity As CsEntity)
        Try
            currUndo.Entities.Add(Entity.Handle)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Captures every currently selected entity, in the order the selection lists them.
    ''' </summary>
    Public Sub AddSelectionEntities()
        For Each ent As CsEntity In doc.Selection.Items
            AddEntity(ent)
        Next
    End Sub

    ''' <summary>
    ''' A new action clears Redos, since those actions were recorded against a state that no longer
    ''' exists. At most 10 actions are kept: an 11th push drops the oldest, at index 0.
    ''' </summary>
    Public Sub EndUndo()
        ' Copies the ShiftPressed value in scope onto the action, so GripEdit replays pass the
        ' same flag to MoveGripPoint.
        CurrentUndo.ShiftPressed = ShiftPressed
        Undos.Add(currUndo)
        Redos.Clear()
        If Undos.Count > 10 Then
            Undos.RemoveAt(0)
        End If
    End Sub

End Class
