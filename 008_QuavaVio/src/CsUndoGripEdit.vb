''' <summary>
''' Records one grip drag so it can be reversed and replayed. The constructor copies the current
''' selection, and the grip fields are set separately. Undo and Redo run identical steps. Each
''' reselects the stored entities, restores the selection handle, moves the grip to StartPoint,
''' swaps StartPoint and EndPoint so the next call moves it the other way, and shifts the record
''' between the document's undo and redo lists.
''' </summary>
Public Class CsUndoGripEdit
    Inherits CsUndoData

    Public GripEntity As CsEntity
    Public GripIndex As Integer
    Public SelectionHandle As Windows.Point
    Public StartPoint As Windows.Point, EndPoint As Windows.Point
    Public ShiftPressed As Boolean

    Public Sub New(ByVal doc As CsDocument)
        Document = doc
        AddSelection()
    End Sub

    ''' <summary>
    ''' Copies references to the entities selected at construction, so later selection changes do
    ''' not alter what Undo reselects.
    ''' </summary>
    Private Sub AddSelection()
        For Each Entity As CsEntity In Document.Selection.Items
            Entities.Add(Entity)
        Next
    End Sub


    ''' <summary>
    ''' A new action clears the redo list; once more than ten undos are held, the oldest at index 0
    ''' is dropped, so an eleventh push leaves ten.
    ''' </summary>
    Public Overrides Sub EndUndo()
        Document.Undos.Add(Me)
        Document.Redos.Clear()

        If Document.Undos.Count > 10 Then Document.Undos.RemoveAt(0)
    End Sub

    Public Overrides Sub Undo()
        Dim tmppt1 As Windows.Point = StartPoint, tmppt2 As Windows.Point = EndPoint
        Dim ent As CsEntity
        Document.Selection.Clear()
        For Each ent In Entities
            Try
                ' Only entities on the active sheet end up selected; an exception skips just that
                ' entity and the loop continues.
                If ent.SheetNumber = Document.ActiveSheetNumber Then
                    ent.Selected = True
                Else
                    ent.Selected = False
                End If
                ent.Update(CsUpdateType.Redraw)
            Catch ex As Exception

            End Try
        Next
        Document.Selection.HandlePoint = SelectionHandle
        Document.Selection.Update()
        Try
            GripEntity.MoveGripPoint(StartPoint, GripIndex, ShiftPressed)
            GripEntity.Update(CsUpdateType.Redraw)
        Catch ex As Exception

        End Try
        ' With StartPoint S and EndPoint E, this call moved the grip to S; after the swap, Redo
        ' moves it to E.
        StartPoint = tmppt2
        EndPoint = tmppt1


        Document.Redos.Add(Me)
        Document.Undos.Remove(Me)
    End Sub

    Public Overrides Sub Redo()
        Dim tmppt1 As Windows.Point = StartPoint, tmppt2 As Windows.Point = EndPoint
        Dim ent As CsEntity
        Document.Selection.Clear()
        For Each ent In Entities
            Try
                If ent.SheetNumber = Document.ActiveSheetNumber Then
                    ent.Selected = True
                Else
                    ent.Selected = False
                End If
                ent.Update(CsUpdateType.Redraw)
            Catch ex As Exception

            End Try
        Next

        Document.Selection.HandlePoint = SelectionHandle
        Document.Selection.Update()
        Try
            GripEntity.MoveGripPoint(StartPoint, GripIndex, ShiftPressed)
            GripEntity.Update(CsUpdateType.Redraw)
        Catch ex As Exception

        End Try
        StartPoint = tmppt2
        EndPoint = tmppt1


        Document.Undos.Add(Me)
        Document.Redos.Remove(Me)
    End Sub

End Class
