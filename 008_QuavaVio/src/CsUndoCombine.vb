Imports System.Windows.Media

Public Class CsUndoCombine
    Inherits CsUndoData

    'kind of a special undo that deletes two lines and adds one,
	'In order to preserve the original line's data
	'a new line is formed from the resulting points, and the undo is acutally
	'a replacement of the new line with the two original lines

    Public OldPolyline1 As CsPolyline
    ''' <summary>
    ''' All three polylines must be set before Undo or Redo. Only the re-adding is inside Try, so a
    ''' Nothing line fails at its Delete call.
    ''' </summary>
    Public OldPolyline2 As CsPolyline
    Public NewPolyline As CsPolyline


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
        'add the first original entity
        Try
            Document.Entities.Add(OldPolyline1)
            Document.Drawing.Children.Add(OldPolyline1.EntityVisual)
            If OldPolyline1.SheetNumber = Document.ActiveSheetNumber Then
                ' On the active sheet the restored line keeps its current Selected value. Lines on
                ' other sheets are forced off.
                OldPolyline1.Selected = OldPolyline1.Selected
            Else
                OldPolyline1.Selected = False
            End If
            OldPolyline1.Update(CsUpdateType.Redraw)
        Catch ex As Exception

        End Try
        'add the second original entity
        Try
            Document.Entities.Add(OldPolyline2)
            Document.Drawing.Children.Add(OldPolyline2.EntityVisual)
            If OldPolyline2.SheetNumber = Document.ActiveSheetNumber Then
                OldPolyline2.Selected = OldPolyline2.Selected
            Else
                OldPolyline2.Selected = False
            End If
            OldPolyline2.Update(CsUpdateType.Redraw)
        Catch ex As Exception

        End Try
        'delete new entity
        NewPolyline.Delete(False)
        Document.Redos.Add(Me)
        Document.Undos.Remove(Me)
    End Sub

    Public Overrides Sub Redo()
        'add the combined entity
        Try
            ' Redo adds the combined line first and then deletes the two originals, which is the
            ' reverse of Undo's order.
            Document.Entities.Add(NewPolyline)
            Document.Drawing.Children.Add(NewPolyline.EntityVisual)
            NewPolyline.Update(CsUpdateType.Redraw)
        Catch ex As Exception

        End Try
        'delete original entities
        OldPolyline1.Delete(False)
        OldPolyline2.Delete(False)
        Document.Undos.Add(Me)
        Document.Redos.Remove(Me)
    End Sub

End Class
