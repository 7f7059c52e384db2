''' <summary>
''' Undo record for adding or removing one door or window on a polyline's CsDoorsWindows data
''' object. IsDelete picks the direction: when it is False, Undo removes the item and Redo adds it
''' back; when it is True, Undo adds it and Redo removes it. Both redraw the line and move the
''' record between the Undos and Redos stacks, and EndUndo keeps at most 10 undos.
''' </summary>
Public Class CsUndoDoorWindow
    Inherits CsUndoData

    Public Line As CsPolyline
    Public DoorWindow As CsDoorWindow
    Public IsDelete As Boolean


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
        Dim dws As CsDoorsWindows = Line.DataObject
        If IsDelete = False Then
            dws.DoorsWindows.Remove(DoorWindow)
            Line.Update(CsUpdateType.Redraw)
        Else
            dws.DoorsWindows.Add(DoorWindow)
            Line.Update(CsUpdateType.Redraw)
        End If
        Document.Redos.Add(Me)
        Document.Undos.Remove(Me)
    End Sub

    Public Overrides Sub Redo()
        Dim dws As CsDoorsWindows = Line.DataObject
        If IsDelete = False Then
            dws.DoorsWindows.Add(DoorWindow)
            Line.Update(CsUpdateType.Redraw)
        Else
            dws.DoorsWindows.Remove(DoorWindow)
            Line.Update(CsUpdateType.Redraw)
        End If
        Document.Undos.Add(Me)
        Document.Redos.Remove(Me)
    End Sub
End Class
