' Undo record for a fillet between up to two polylines and the arc it creates. Each line has two
' cases: if the original and new polylines share a handle, only the points changed and the saved
' point sets are swapped; otherwise a different polyline replaced the original, and the current
' one is deleted, the other re-added and the two references swapped. Every branch swaps its own
' state, so Undo and Redo run nearly the same code and each call toggles the record. The arc is
' deleted on Undo and re-added on Redo.
Imports System.Windows.Media

Public Class CsUndoFillet
    Inherits CsUndoData

    Public OriginalPolyline1 As CsPolyline
    ''' <summary>
    ''' Together with NewPolylinePoints1, these points are used only when the line keeps its handle;
    ''' the two sets trade places on each call.
    ''' </summary>
    Public OriginalPolylinePoints1 As New PointCollection
    Public NewPolyline1 As CsPolyline
    Public NewPolylinePoints1 As New PointCollection
    'for the 2nd line to be filleted
    Public OriginalPolyline2 As CsPolyline
    Public OriginalPolylinePoints2 As New PointCollection
    ''' <summary>
    ''' May be Nothing; each of the four Nothing combinations of the second pair picks a different
    ''' branch below.
    ''' </summary>
    Public NewPolyline2 As CsPolyline
    Public NewPolylinePoints2 As New PointCollection
    ''' <summary>
    ''' Arc created by the fillet; Undo deletes it and Redo adds it back when it is set.
    ''' </summary>
    Public FilletArc As CsEntity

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
        Dim oldLine As CsPolyline
        'first line
        If OriginalPolyline1 IsNot Nothing Then
            ' NewPolyline1 is read without a Nothing check, so it must be set whenever
            ' OriginalPolyline1 is. Example: with OriginalPolylinePoints1 A and NewPolylinePoints1
            ' B, Undo draws A and leaves Original B and New A; Redo then draws B and restores
            ' Original A and New B.
            If OriginalPolyline1.Handle = NewPolyline1.Handle Then
                NewPoints = OriginalPolylinePoints1.Clone
                OriginalPolyline1.Points = OriginalPolylinePoints1.Clone
                OriginalPolyline1.Update(CsUpdateType.Redraw)
                OriginalPolylinePoints1 = NewPolylinePoints1.Clone
                NewPolylinePoints1 = NewPoints.Clone
            Else
                ' Replacement case: the displayed polyline is deleted, the other is re-added, and
                ' the references are swapped so the next call reverses it.
                oldLine = NewPolyline1
                NewPolyline1.Delete(True)
                Document.Entities.Add(OriginalPolyline1)
                Document.Drawing.Children.Add(OriginalPolyline1.EntityVisual)
                OriginalPolyline1.Update(CsUpdateType.Redraw)
                NewPolyline1 = OriginalPolyline1
                OriginalPolyline1 = oldLine
            End If
        End If
        'second line
        If OriginalPolyline2 IsNot Nothing And NewPolyline2 IsNot Nothing Then
            ' Same two cases as the first line, used only when both polylines are set.
            If OriginalPolyline2.Handle = NewPolyline2.Handle Then
                NewPoints = OriginalPolylinePoints2.Clone
                OriginalPolyline2.Points = OriginalPolylinePoints2.Clone
                OriginalPolyline2.Update(CsUpdateType.Redraw)
                OriginalPolylinePoints2 = NewPolylinePoints2.Clone
                NewPolylinePoints2 = NewPoints.Clone
            Else
                oldLine = NewPolyline2
                NewPolyline2.Delete(True)
                Document.Entities.Add(OriginalPolyline2)
                Document.Drawing.Children.Add(OriginalPolyline2.EntityVisual)
                OriginalPolyline2.Update(CsUpdateType.Redraw)
                NewPolyline2 = OriginalPolyline2
                OriginalPolyline2 = oldLine
            End If
        ElseIf OriginalPolyline2 Is Nothing And NewPolyline2 IsNot Nothing Then
            ' When the fillet produced a second line with no original, Undo deletes it and moves
            ' it into OriginalPolyline2, leaving NewPolyline2 Nothing; this is the state Redo's
            ' last branch expects.
            oldLine = NewPolyline2
            NewPolyline2.Delete(True)
            NewPolyline2 = OriginalPolyline2
            OriginalPolyline2 = oldLine
        End If


        'remove the fillet arc line
        If FilletArc IsNot Nothing Then
            ' The arc is skipped when none was recorded.
            FilletArc.Delete(True)
        End If
        Document.Redos.Add(Me)
        Document.Undos.Remove(Me)
    End Sub

    Public Overrides Sub Redo()
        'swap the points again
        Dim NewPoints As PointCollection
        Dim oldLine As CsPolyline
        'first line
        If OriginalPolyline1 IsNot Nothing Then
            ' After Undo's swap the fields hold the fillet's state, so running the same swap here
            ' reapplies the fillet.
            If OriginalPolyline1.Handle = NewPolyline1.Handle Then
                NewPoints = OriginalPolylinePoints1.Clone
                OriginalPolyline1.Points = OriginalPolylinePoints1.Clone
                OriginalPolyline1.Update(CsUpdateType.Redraw)
                OriginalPolylinePoints1 = NewPolylinePoints1.Clone
                NewPolylinePoints1 = NewPoints.Clone
            Else
                ' The references were swapped by Undo, so this deletes the restored original and
                ' re-adds the filleted line.
                oldLine = NewPolyline1
                NewPolyline1.Delete(True)
                Document.Entities.Add(OriginalPolyline1)
                Document.Drawing.Children.Add(OriginalPolyline1.EntityVisual)
                OriginalPolyline1.Update(CsUpdateType.Redraw)
                NewPolyline1 = OriginalPolyline1
                OriginalPolyline1 = oldLine
            End If
        End If
        'second line
        If OriginalPolyline2 IsNot Nothing And NewPolyline2 IsNot Nothing Then
            If OriginalPolyline2.Handle = NewPolyline2.Handle Then
                NewPoints = OriginalPolylinePoints2.Clone
                OriginalPolyline2.Points = OriginalPolylinePoints2.Clone
                OriginalPolyline2.Update(CsUpdateType.Redraw)
                OriginalPolylinePoints2 = NewPolylinePoints2.Clone
                NewPolylinePoints2 = NewPoints.Clone
            Else
                oldLine = NewPolyline2
                NewPolyline2.Delete(True)
                Document.Entities.Add(OriginalPolyline2)
                Document.Drawing.Children.Add(OriginalPolyline2.EntityVisual)
                OriginalPolyline2.Update(CsUpdateType.Redraw)
                NewPolyline2 = OriginalPolyline2
                OriginalPolyline2 = oldLine
            End If
        ElseIf OriginalPolyline2 IsNot Nothing And NewPolyline2 Is Nothing Then
            'when inside a polyline
            Document.Entities.Add(OriginalPolyline2)
            Document.Drawing.Children.Add(OriginalPolyline2.EntityVisual)
            OriginalPolyline2.Update(CsUpdateType.Redraw)
            ' Swap so that NewPolyline2 holds the re-added line and OriginalPolyline2 is Nothing,
            ' the state Undo's delete-only branch needs.
            oldLine = NewPolyline2
            NewPolyline2 = OriginalPolyline2
            OriginalPolyline2 = oldLine
        End If
        'draw fillet arc
        If FilletArc IsNot Nothing Then
            ' Checked for Nothing to match Undo, so a fillet with no arc redoes only the line
            ' changes.
            Document.Entities.Add(FilletArc)
            Document.Drawing.Children.Add(FilletArc.EntityVisual)
            FilletArc.Update(CsUpdateType.Redraw)
        End If
        ' Puts the record back on Undos so the next Undo call can reverse the fillet again.
        Document.Undos.Add(Me)
        Document.Redos.Remove(Me)
    End Sub

End Class
