''' <summary>
''' Minimal undo record that changes no drawing state; EndUndo pushes it, and Undo and Redo only
''' move it between the document's undo and redo lists.
''' </summary>
Public Class CsUndoTemplete
    Inherits CsUndoData

    Public Sub New(ByVal doc As CsDocument)
        Document = doc
    End Sub

    Public Overrides Sub EndUndo()
        Document.Undos.Add(Me)
        Document.Redos.Clear()

        If Document.Undos.Count > 10 Then Document.Undos.RemoveAt(0)
    End Sub

    Public Overrides Sub Undo()
        Document.Redos.Add(Me)
        Document.Undos.Remove(Me)

    End Sub

    Public Overrides Sub Redo()
        Document.Undos.Add(Me)
        Document.Redos.Remove(Me)
    End Sub

End Class
