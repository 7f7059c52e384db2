' Undo record for a fill change across several entities, each CsUndoEntityFill entry pairing an
' entity with its other fill. Undo and Redo both swap each entity's current fill with the stored
' one, cloning in both directions, so repeated calls toggle between the two fills. Both calls then
' reselect the changed entities, reset the selection handle to SelectionHandle and refresh the
' selection.
Imports System.Collections.ObjectModel

Public Class CsUndoFill
    Inherits CsUndoData

    ''' <summary>
    ''' One entry per changed entity; after each Undo or Redo an entry's Fill holds the fill the
    ''' entity is not showing.
    ''' </summary>
    Public EntityFills As New Collection(Of CsUndoEntityFill)
    ''' <summary>
    ''' Handle point given back to the selection after each swap.
    ''' </summary>
    Public SelectionHandle As System.Windows.Point


    Public Sub New(ByVal doc As CsDocument)

        Document = doc

    End Sub

    Public Overrides Sub EndUndo()
        Document.Undos.Add(Me)
        Document.Redos.Clear()
        'only keep last 10
        If Document.Undos.Count > 10 Then
            Document.Undos.RemoveAt(0)
        End If
    End Sub

    Public Overrides Sub Undo()
        'change back the fills for the selection
        Dim UndoEntityFill As CsUndoEntityFill
        Dim tempFill As CsFill
        Document.Selection.Clear()
        For Each UndoEntityFill In EntityFills
            ' The current fill is cloned before it is overwritten, so the stored copy does not
            ' share an object with the entity.
            tempFill = UndoEntityFill.Entity.Fill.Clone
            UndoEntityFill.Entity.Fill = UndoEntityFill.Fill.Clone
            ' Undo selects the entities on the active sheet, while Redo selects every entity
            ' regardless of its sheet.
            If UndoEntityFill.Entity.SheetNumber = Document.ActiveSheetNumber Then
                UndoEntityFill.Entity.Selected = True
            Else
                UndoEntityFill.Entity.Selected = False
            End If
            UndoEntityFill.Entity.Update(CsUpdateType.Redraw)
            ' Store the fill that was just replaced, so the next call swaps it back in.
            UndoEntityFill.Fill = tempFill
        Next
        Document.Selection.HandlePoint = SelectionHandle
        ' Refresh the selection after resetting its handle, once all fills are swapped.
        Document.Selection.Update()
        Document.Redos.Add(Me)
        Document.Undos.Remove(Me)
    End Sub

    Public Overrides Sub Redo()
        'swap back fills
        Dim UndoEntityFill As CsUndoEntityFill
        Dim tempFill As CsFill
        Document.Selection.Clear()
        For Each UndoEntityFill In EntityFills
            ' Same swap as Undo: the current fill is saved, the stored one applied, and the saved
            ' one kept for the next call.
            tempFill = UndoEntityFill.Entity.Fill.Clone
            UndoEntityFill.Entity.Fill = UndoEntityFill.Fill.Clone
            UndoEntityFill.Entity.Selected = True
            UndoEntityFill.Entity.Update(CsUpdateType.Redraw)
            UndoEntityFill.Fill = tempFill
        Next
        Document.Selection.HandlePoint = SelectionHandle
        Document.Selection.Update()
        Document.Undos.Add(Me)
        Document.Redos.Remove(Me)
    End Sub

End Class
