' Records a break-line edit as two entity lists, OldEntities and NewEntities, and swaps them in
' and out of the document. EndUndo pushes the record onto Document.Undos, clears Document.Redos
' and drops the oldest undo once more than 10 are held. Undo and Redo then move this same object
' between the two stacks, so after EndUndo the calls alternate Undo, Redo, Undo.
Imports System.Windows.Media

Public Class CsUndoBreakLine
    Inherits CsUndoData

    ''' <summary>
    ''' Undo re-adds these entities to the document and drawing, and Redo deletes them again;
    ''' NewEntities is handled the other way round.
    ''' </summary>
    Public OldEntities As New CsEntities
    Public NewEntities As New CsEntities

    Public Sub New(ByVal doc As CsDocument)
        Document = doc
    End Sub

    Public Overrides Sub EndUndo()
        Document.Undos.Add(Me)
        Document.Redos.Clear()
        'only keep last 10
        If Document.Undos.Count > 10 Then
            ' After the Add there can be 11 entries, so index 0, the oldest, is dropped to leave
            ' 10.
            Document.Undos.RemoveAt(0)
        End If
    End Sub

    Public Overrides Sub Undo()
        'add original entities
        Dim OEntity As CsEntity
        For Each OEntity In OldEntities
            ' An exception while restoring one entity is ignored, so the loop still restores the
            ' rest.
            Try
                Document.Entities.Add(OEntity)
                Document.Drawing.Children.Add(OEntity.EntityVisual)
                ' Only restored entities on the active sheet end up selected; the others are
                ' deselected.
                If OEntity.SheetNumber = Document.ActiveSheetNumber Then
                    OEntity.Selected = True
                Else
                    OEntity.Selected = False
                End If
                OEntity.Update(CsUpdateType.Redraw)
            Catch ex As Exception

            End Try
        Next
        For Each OEntity In NewEntities
            OEntity.Delete(False)
        Next
        ' Moving the record from Undos to Redos lets the next Redo call find it.
        Document.Redos.Add(Me)
        Document.Undos.Remove(Me)
    End Sub

    Public Overrides Sub Redo()
        Dim OEntity As CsEntity
        For Each OEntity In OldEntities
            OEntity.Delete(False)
        Next
        For Each OEntity In NewEntities
            Try
                Document.Entities.Add(OEntity)
                Document.Drawing.Children.Add(OEntity.EntityVisual)
                If OEntity.SheetNumber = Document.ActiveSheetNumber Then
                    OEntity.Selected = True
                Else
                    OEntity.Selected = False
                End If
                OEntity.Update(CsUpdateType.Redraw)
            Catch ex As Exception

            End Try
        Next
        Document.Undos.Add(Me)
        Document.Redos.Remove(Me)
    End Sub

End Class
