''' <summary>
''' Records a pipe hop edit in which one polyline was replaced by up to two new polylines and an
''' arc. Undo puts the old polyline back into the document's entity list and drawing, then deletes
''' the new pieces. Redo deletes the old polyline and re-adds each new piece to both the entity list
''' and the drawing's visual children. Either new polyline may be Nothing and is then skipped.
''' NewArc is used without a check. The construction captures no selection; all fields are set
''' separately.
''' </summary>
Public Class CsUndoPipeHop
    Inherits CsUndoData

    Public OldPolyline As CsPolyline, NewPolyline1 As CsPolyline, NewPolyline2 As CsPolyline
    Public NewArc As CsArc

    Public Sub New(ByVal doc As CsDocument)
        Document = doc
    End Sub


    Public Overrides Sub EndUndo()
        Document.Undos.Add(Me)
        Document.Redos.Clear()

        If Document.Undos.Count > 10 Then Document.Undos.RemoveAt(0)
    End Sub

    Public Overrides Sub Undo()
        Try
            ' The polyline is added to the entity list and its visual to the drawing, so it is
            ' both tracked and displayed again.
            Document.Entities.Add(OldPolyline)
            Document.Drawing.Children.Add(OldPolyline.EntityVisual)

            ' Off the active sheet the polyline is deselected; on it, its existing Selected value
            ' is kept.
            If OldPolyline.SheetNumber = Document.ActiveSheetNumber Then
                OldPolyline.Selected = OldPolyline.Selected
            Else
                OldPolyline.Selected = False
            End If
            OldPolyline.Update(CsUpdateType.Redraw)
        Catch ex As Exception

        End Try


        If Not NewPolyline1 Is Nothing Then
            NewPolyline1.Delete(False)
        End If
        If Not NewPolyline2 Is Nothing Then
            NewPolyline2.Delete(False)
        End If
        ' NewArc is deleted without a Nothing check, so it must be set before Undo runs.
        NewArc.Delete(False)

        Document.Redos.Add(Me)
        Document.Undos.Remove(Me)
    End Sub

    Public Overrides Sub Redo()
        ' This delete sits outside any Try, so an exception here ends Redo before any new piece is
        ' added or the lists change.
        OldPolyline.Delete(False)
        Try
            If Not NewPolyline1 Is Nothing Then
                Document.Entities.Add(NewPolyline1)
                Document.Drawing.Children.Add(NewPolyline1.EntityVisual)

                If NewPolyline1.SheetNumber = Document.ActiveSheetNumber Then
                    NewPolyline1.Selected = NewPolyline1.Selected
                Else
                    NewPolyline1.Selected = False
                End If
                NewPolyline1.Update(CsUpdateType.Redraw)
            End If
        Catch ex As Exception

        End Try
        ' Each new piece has its own Try, so a failure adding one does not stop the others from
        ' being added.
        Try
            If Not NewPolyline2 Is Nothing Then
                Document.Entities.Add(NewPolyline2)
                Document.Drawing.Children.Add(NewPolyline2.EntityVisual)

                If NewPolyline2.SheetNumber = Document.ActiveSheetNumber Then
                    NewPolyline2.Selected = NewPolyline2.Selected
                Else
                    NewPolyline2.Selected = False
                End If
                NewPolyline2.Update(CsUpdateType.Redraw)
            End If
        Catch ex As Exception

        End Try
        Try
            Document.Entities.Add(NewArc)
            Document.Drawing.Children.Add(NewArc.EntityVisual)
            If NewArc.SheetNumber = Document.ActiveSheetNumber Then
                NewArc.Selected = NewArc.Selected
            Else
                NewArc.Selected = False
            End If
            NewArc.Update(CsUpdateType.Redraw)
        Catch ex As Exception

        End Try

        Document.Undos.Add(Me)
        Document.Redos.Remove(Me)
    End Sub

End Class
