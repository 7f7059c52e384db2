''' <summary>
''' Records a translation of the selected entities so it can be reversed and replayed. The
''' constructor captures the selection, and StartPoint and EndPoint are set separately. Undo and
''' Redo both offset every stored entity by StartPoint minus EndPoint and reselect those on the
''' active sheet. They then swap the two points so the next call applies the opposite offset.
''' </summary>
Public Class CsUndoMove
    Inherits CsUndoData

    Public StartPoint As Windows.Point, EndPoint As Windows.Point

    Public Sub New(ByVal doc As CsDocument)
        Document = doc
        AddSelection()
    End Sub

    Private Sub AddSelection()
        For Each Entity As CsEntity In Document.Selection.Items
            Entities.Add(Entity)
        Next
    End Sub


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
                ' With StartPoint (10,10) and EndPoint (30,15) the offset is (-20,-5), returning
                ' entities to where the move began; a failing entity is skipped.
                ent.OffsetEntity(New Windows.Point(StartPoint.X - EndPoint.X, StartPoint.Y - EndPoint.Y))

                If ent.SheetNumber = Document.ActiveSheetNumber Then
                    ent.Selected = True
                Else
                    ent.Selected = False
                End If
                ent.Update(CsUpdateType.Redraw)
            Catch ex As Exception

            End Try
        Next


        ' The handle goes to the pre-swap StartPoint, the point this call moves the selection
        ' toward.
        Document.Selection.HandlePoint = StartPoint
        Document.Selection.Update()

        ' After the swap, the next call computes an offset of (20,5) in the example above,
        ' replaying the move.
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
                ent.OffsetEntity(New Windows.Point(StartPoint.X - EndPoint.X, StartPoint.Y - EndPoint.Y))

                If ent.SheetNumber = Document.ActiveSheetNumber Then
                    ent.Selected = True
                Else
                    ent.Selected = False
                End If
                ent.Update(CsUpdateType.Redraw)
            Catch ex As Exception

            End Try
        Next

        Document.Selection.HandlePoint = StartPoint
        Document.Selection.Update()

        StartPoint = tmppt2
        EndPoint = tmppt1


        Document.Undos.Add(Me)
        Document.Redos.Remove(Me)
    End Sub

End Class
