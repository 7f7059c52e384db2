''' <summary>
''' Records a scaling of the selected entities about a handle point so it can be reversed and
''' replayed. The constructor captures the selection, and SelectionHandle and ScaleFactor are set
''' separately. Undo applies the reciprocal factor and Redo the original one, both about
''' SelectionHandle. Each reselects the entities on the active sheet before updating the selection
''' handle.
''' </summary>
Public Class CsUndoScale
    Inherits CsUndoData

    Public SelectionHandle As Windows.Point, ScaleFactor As Double

    Public Sub New(ByVal doc As CsDocument)
        Document = doc
        AddSelection()
    End Sub


    ''' <summary>
    ''' Stores references to the entities selected when the record is built.
    ''' </summary>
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
        Document.Selection.Clear()

        For Each ent As CsEntity In Entities
            Try
                ' A factor of 2 is undone with 0.5 about the same handle, restoring the original
                ' size.
                ent.ScaleEntity(SelectionHandle, 1 / ScaleFactor)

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

        Document.Redos.Add(Me)
        Document.Undos.Remove(Me)
    End Sub

    Public Overrides Sub Redo()
        Document.Selection.Clear()

        For Each ent As CsEntity In Entities
            Try
                ent.ScaleEntity(SelectionHandle, ScaleFactor)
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

        Document.Undos.Add(Me)
        Document.Redos.Remove(Me)
    End Sub

End Class
