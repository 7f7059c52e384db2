' Undo record for a chamfer, holding up to two polylines, a saved copy of each one's points, and
' the chamfer line entity. Undo and Redo run the same point swap: the polyline's current points
' are cloned, the saved points become its points, and the cloned set becomes the new saved copy,
' so each call toggles between the two shapes. Undo then deletes the chamfer line and Redo adds it
' back to the entities and the drawing, and each call moves the record to the other stack.
Imports System.Windows.Media

Public Class CsUndoChamfer
    Inherits CsUndoData

    Public Polyline1 As CsPolyline
    ''' <summary>
    ''' Holds whichever point set Polyline1 is not currently showing; every Undo or Redo exchanges
    ''' it with the displayed set.
    ''' </summary>
    Public OriginalPolylinePoints1 As New PointCollection
    Public Polyline2 As CsPolyline
    Public OriginalPolylinePoints2 As New PointCollection
    Public ChamferLine As CsEntity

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
        'swap out points
        Dim NewPoints As PointCollection

        If Polyline1 IsNot Nothing Then
            ' Clone before replacing, because the polyline's own collection is overwritten on the
            ' next line and the old shape would otherwise be lost.
            NewPoints = Polyline1.Points.Clone
            ' Assigning a clone keeps the polyline and this record from sharing one
            ' PointCollection, so later edits to the line do not change the saved copy.
            Polyline1.Points = OriginalPolylinePoints1.Clone
            Polyline1.Update(CsUpdateType.Redraw)
            OriginalPolylinePoints1 = NewPoints.Clone
        End If

        ' A Nothing polyline is skipped, so a chamfer that changed only one line still toggles
        ' correctly.
        If Polyline2 IsNot Nothing Then
            NewPoints = Polyline2.Points.Clone
            Polyline2.Points = OriginalPolylinePoints2.Clone
            Polyline2.Update(CsUpdateType.Redraw)
            OriginalPolylinePoints2 = NewPoints.Clone
        End If
        'remove the chamfer line
        If ChamferLine IsNot Nothing Then
            ChamferLine.Delete(True)
        End If
        Document.Redos.Add(Me)
        Document.Undos.Remove(Me)
    End Sub

    Public Overrides Sub Redo()
        'swap the points again
        Dim NewPoints As PointCollection

        If Polyline1 IsNot Nothing Then
            NewPoints = Polyline1.Points.Clone
            Polyline1.Points = OriginalPolylinePoints1.Clone
            Polyline1.Update(CsUpdateType.Redraw)
            OriginalPolylinePoints1 = NewPoints.Clone
        End If

        If Polyline2 IsNot Nothing Then
            NewPoints = Polyline2.Points.Clone
            Polyline2.Points = OriginalPolylinePoints2.Clone
            Polyline2.Update(CsUpdateType.Redraw)
            OriginalPolylinePoints2 = NewPoints.Clone
        End If
        'draw chamfer line
        Try
            ' Any exception while re-adding the chamfer line is ignored, so the record still moves
            ' back to the Undos stack below.
            Document.Entities.Add(ChamferLine)
            Document.Drawing.Children.Add(ChamferLine.EntityVisual)
            ChamferLine.Update(CsUpdateType.Redraw)
        Catch ex As Exception

        End Try
        Document.Undos.Add(Me)
        Document.Redos.Remove(Me)
    End Sub

End Class
