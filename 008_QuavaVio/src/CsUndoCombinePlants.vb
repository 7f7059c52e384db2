' Undo record for combining several entities into one symbol reference: the inherited Entities
' list holds the originals and NewCombinedSymbol the result. Undo re-adds the originals, selects
' those on the active sheet, restores the selection handle to BasePoint and deletes the combined
' symbol. Redo deletes the originals, re-adds the combined symbol and clears the selection.
Imports System.Windows.Media

Public Class CsUndoCombinePlants
    Inherits CsUndoData

    ''' <summary>
    ''' Selection handle position that Undo puts back after the originals are reselected.
    ''' </summary>
    Public BasePoint As System.Windows.Point
    Public NewCombinedSymbol As CsSymbolReference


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
        'add original entities
        Document.Selection.Clear()
        ' The selection is cleared first so only the restored entities on the active sheet are
        ' selected afterwards.
        Dim OEntity As CsEntity
        Dim i As Integer
        ' Walks the list from the last index down to 0; with three entities they are re-added in
        ' the order 2, 1, 0.
        For i = Entities.Count - 1 To 0 Step -1
            OEntity = Entities(i)
            Try
                Document.Entities.Add(OEntity)
                Document.Drawing.Children.Add(OEntity.EntityVisual)
                ' Entities on other sheets are restored but left unselected.
                If OEntity.SheetNumber = Document.ActiveSheetNumber Then
                    OEntity.Selected = True
                Else
                    OEntity.Selected = False
                End If
                OEntity.Update(CsUpdateType.Redraw)
            Catch ex As Exception

            End Try
        Next
        'reset base point
        Document.Selection.HandlePoint = BasePoint
        ' Refreshes the selection after its handle is set back to BasePoint.
        Document.Selection.Update()
        'delete new entity 
        NewCombinedSymbol.Delete(False)
        Document.Redos.Add(Me)
        Document.Undos.Remove(Me)
    End Sub

    Public Overrides Sub Redo()
        'delete original entities
        Dim OEntity As CsEntity
        ' Redo deletes every original before adding the combined symbol, the reverse of Undo's
        ' order.
        For Each OEntity In Entities
            OEntity.Delete(False)
        Next
        'add new entity 
        Document.Entities.Add(NewCombinedSymbol)
        Document.Drawing.Children.Add(NewCombinedSymbol.EntityVisual)
        NewCombinedSymbol.Update(CsUpdateType.Redraw)
        ' The selection is cleared after the combined symbol is added.
        Document.Selection.Clear()
        Document.Undos.Add(Me)
        Document.Redos.Remove(Me)
    End Sub

End Class
