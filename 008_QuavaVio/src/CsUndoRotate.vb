''' <summary>
''' Records a rotation of the selected entities about a handle point so it can be reversed and
''' replayed. The constructor captures the selection, and SelectionHandle and Rotation are set
''' separately. Undo rotates each stored entity by the negated angle and Redo by the original angle,
''' both about SelectionHandle. Unlike the move and grip records, no fields are swapped.
''' </summary>
Public Class CsUndoRotate
    Inherits CsUndoData

    Public SelectionHandle As Windows.Point, Rotation As Double

    Public Sub New(ByVal doc As CsDocument)
        Document = doc
        AddSelection()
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
                ' A rotation of 30 is undone by rotating -30 about the same handle; a failing
                ' entity is skipped and the loop continues.
                ent.RotateEntity(SelectionHandle, -Rotation)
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
                ent.RotateEntity(SelectionHandle, Rotation)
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
