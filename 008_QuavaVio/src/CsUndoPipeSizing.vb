' Records pipe data changes on a set of entities so each can be swapped back and forth. Each
' record pairs an entity with a pipe. Undo and Redo install a clone of the record's pipe as the
' entity's data object, with its parent set. They then store a clone of the replaced pipe in the
' record, so repeated calls alternate between the two.
Imports System.Collections.ObjectModel

Public Class CsUndoPipeSizing
    Inherits CsUndoData

    Public UndoRecords As New Collection(Of CsUndoPipeSizingRecord)

    Public Sub New(ByVal doc As CsDocument)
        Document = doc
    End Sub


    Public Overrides Sub EndUndo()
        Document.Undos.Add(Me)
        Document.Redos.Clear()

        If Document.Undos.Count > 10 Then Document.Undos.RemoveAt(0)
    End Sub

    Public Overrides Sub Undo()
        For Each rec As CsUndoPipeSizingRecord In UndoRecords
            Dim StartPipe As CsPipe = CType(rec.Entity.DataObject, CsPipe)
            StartPipe = StartPipe.Clone
            Try
                ' Tries to remove the cloned pipe's visual from the entity's children; any
                ' exception is ignored.
                rec.Entity.EntityVisual.Children.Remove(StartPipe.DataVisual)
            Catch ex As Exception

            End Try
            Dim EndPipe As CsPipe = rec.Pipe.Clone
            EndPipe.ParentEntity = rec.Entity
            rec.Entity.DataObject = EndPipe
            rec.Entity.Update(CsUpdateType.Redraw)
            rec.Pipe = StartPipe
        Next


        Document.Redos.Add(Me)
        Document.Undos.Remove(Me)
    End Sub

    Public Overrides Sub Redo()
        For Each rec As CsUndoPipeSizingRecord In UndoRecords
            Dim StartPipe As CsPipe = CType(rec.Entity.DataObject, CsPipe)
            StartPipe = StartPipe.Clone
            ' Redo clears every child visual of the entity rather than removing a single one.
            rec.Entity.EntityVisual.Children.Clear()
            Dim EndPipe As CsPipe = rec.Pipe.Clone
            EndPipe.ParentEntity = rec.Entity
            rec.Entity.DataObject = EndPipe
            rec.Entity.Update(CsUpdateType.Redraw)
            rec.Pipe = StartPipe
        Next

        Document.Undos.Add(Me)
        Document.Redos.Remove(Me)
    End Sub

End Class
