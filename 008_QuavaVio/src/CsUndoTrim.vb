''' <summary>
''' Records a trim that changed the point lists of one or two polylines. Points1 and Points2 hold
''' the lists to restore. Undo and Redo assign them to the polylines, redraw, and keep clones of the
''' lists they replaced. Each call thus swaps each polyline between its two shapes. Polyline2 may be
''' Nothing.
''' </summary>
Public Class CsUndoTrim
    Inherits CsUndoData

    Public Polyline1 As CsPolyline, Polyline2 As CsPolyline
    Public Points1 As New Windows.Media.PointCollection, Points2 As New Windows.Media.PointCollection


    Public Sub New(ByVal doc As CsDocument)
        Document = doc
    End Sub

    Public Overrides Sub EndUndo()
        Document.Undos.Add(Me)
        Document.Redos.Clear()

        If Document.Undos.Count > 10 Then Document.Undos.RemoveAt(0)
    End Sub

    Public Overrides Sub Undo()
        ' The current points are cloned before replacement so the record keeps an independent copy
        ' for the opposite step.
        Dim tmpPoints1 As Windows.Media.PointCollection = Polyline1.Points.Clone
        Polyline1.Points = Points1
        Polyline1.Update(CsUpdateType.Redraw)

        Dim tmpPoints2 As Windows.Media.PointCollection
        If Not Polyline2 Is Nothing Then
            tmpPoints2 = Polyline2.Points.Clone
            Polyline2.Points = Points2
            Polyline2.Update(CsUpdateType.Redraw)
        End If
        Points1 = tmpPoints1
        ' When Polyline2 is Nothing, tmpPoints2 stays Nothing and so does Points2, which is not
        ' read while Polyline2 is Nothing.
        Points2 = tmpPoints2

        Document.Redos.Add(Me)
        Document.Undos.Remove(Me)
    End Sub

    Public Overrides Sub Redo()
        Dim tmpPoints1 As Windows.Media.PointCollection = Polyline1.Points.Clone
        Polyline1.Points = Points1
        Polyline1.Update(CsUpdateType.Redraw)

        Dim tmpPoints2 As Windows.Media.PointCollection
        If Not Polyline2 Is Nothing Then
            tmpPoints2 = Polyline2.Points.Clone
            Polyline2.Points = Points2
            Polyline2.Update(CsUpdateType.Redraw)
        End If
        Points1 = tmpPoints1
        Points2 = tmpPoints2

        Document.Undos.Add(Me)
        Document.Redos.Remove(Me)
    End Sub

End Class
