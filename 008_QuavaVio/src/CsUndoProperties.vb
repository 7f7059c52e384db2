' Records color, line style and line thickness changes for several entities so they can be
' reversed and replayed. Each entry holds the values to apply. Undo and Redo both apply them,
' redraw the entity, and store the values it had before. Each call therefore flips every entity
' between its two sets of values.
Imports System.Collections.ObjectModel

Public Class CsUndoProperties
    Inherits CsUndoData

    Public EntityProperties As New Collection(Of CsUndoEntityProperties)

    Public Sub New(ByVal doc As CsDocument)
        Document = doc
    End Sub

    Public Overrides Sub EndUndo()
        Document.Undos.Add(Me)
        Document.Redos.Clear()

        If Document.Undos.Count > 10 Then Document.Undos.RemoveAt(0)
    End Sub

    Public Overrides Sub Undo()
        For Each rec As CsUndoEntityProperties In EntityProperties
            ' Color and thickness are cloned so the entry keeps its own copy after the entity's
            ' values are replaced; line style is taken without cloning.
            Dim StartColor As CsColor = rec.Entity.Color.Clone
            Dim StartLineStyle As CsLineStyle = rec.Entity.LineStyle
            Dim StartLineThickness As CsLineThickness = rec.Entity.LineThickness.Clone
            rec.Entity.Color = rec.Color
            rec.Entity.LineStyle = rec.LineStyle
            rec.Entity.LineThickness = rec.LineThickness
            ' Entities on the active sheet end up selected, all others deselected, before the
            ' redraw.
            If rec.Entity.SheetNumber = Document.ActiveSheetNumber Then
                rec.Entity.Selected = True
            Else
                rec.Entity.Selected = False
            End If
            rec.Entity.Update(CsUpdateType.Redraw)
            rec.Color = StartColor
            rec.LineStyle = StartLineStyle
            rec.LineThickness = StartLineThickness
        Next


        Document.Redos.Add(Me)
        Document.Undos.Remove(Me)
    End Sub

    Public Overrides Sub Redo()
        For Each rec As CsUndoEntityProperties In EntityProperties
            Dim StartColor As CsColor = rec.Entity.Color.Clone
            Dim StartLineStyle As CsLineStyle = rec.Entity.LineStyle
            Dim StartLineThickness As CsLineThickness = rec.Entity.LineThickness.Clone
            rec.Entity.Color = rec.Color
            rec.Entity.LineStyle = rec.LineStyle
            rec.Entity.LineThickness = rec.LineThickness
            If rec.Entity.SheetNumber = Document.ActiveSheetNumber Then
                rec.Entity.Selected = True
            Else
                rec.Entity.Selected = False
            End If
            rec.Entity.Update(CsUpdateType.Redraw)
            rec.Color = StartColor
            rec.LineStyle = StartLineStyle
            rec.LineThickness = StartLineThickness
        Next
        Document.Undos.Add(Me)
        Document.Redos.Remove(Me)
    End Sub

End Class
