' Undo record for added entities that holds the entity objects themselves rather than handles. It
' keeps the Document's Undos and Redos lists, and the zoning form's equipment cache, in step with
' the entities it removes and restores.
Partial Public Class CsUndoAdd
    Inherits CsUndoData

    Public Sub New(ByVal doc As CsDocument)
        MyBase.New()
        Me.Document = doc
    End Sub

    ''' <summary>
    ''' Same rule as CsUndo.EndUndo: a new record clears Redos, and only the 10 newest records are
    ''' kept by dropping index 0.
    ''' </summary>
    Public Overrides Sub EndUndo()
        Document.Undos.Add(Me)
        Document.Redos.Clear()
        If Document.Undos.Count > 10 Then
            Document.Undos.RemoveAt(0)
        End If
    End Sub

    Public Overrides Sub Undo()
        ' Deletes with False. Symbol references carrying water source, valve, sprinkler or drip
        ' tubing data are also dropped from ZoningForm's equipment cache, and any error there is
        ' ignored so the loop goes on.
        For Each ent As CsEntity In Entities
            ent.Delete(False)
            If ent.EntityType = "CsSymbolReference" And ent.DataObject IsNot Nothing Then
                If (ent.DataObject.ObjectType = CsDataObjectType.CsWaterSource) Or (ent.DataObject.ObjectType = CsDataObjectType.CsValve) Or (ent.DataObject.ObjectType = CsDataObjectType.CsSprinkler) Or (ent.DataObject.ObjectType = CsDataObjectType.CsDripTubing) Then
                    Try
                        ZoningForm.RemoveEquipmentFromCache(ent.DataObject)
                    Catch ex As Exception

                    End Try
                End If
            End If
        Next
        Document.Selection.Update()
        'if i created an add, added a valve and did a redo... then an undo, the equipment is removed, true, but i can
        'no longer add the equipment again because the undo would remove it.
        Document.Redos.Add(Me)
        ' Remove drops the first matching reference, completing the move of this record from Undos
        ' to Redos.
        Document.Undos.Remove(Me)
        ' The flow display is refreshed only while the zoning form exists and is visible.
        If ZoningForm IsNot Nothing Then
            If ZoningForm.Visible = True Then
                ZoningForm.SetSelectionFlow()
            End If
        End If
    End Sub

    Public Overrides Sub Redo()
        ' Puts the same entity objects back into the document and its visual tree and re-registers
        ' their equipment in the cache; a failure skips only that entity.
        For Each ent As CsEntity In Entities
            Try
                Document.Entities.Add(ent)
                Document.Drawing.Children.Add(ent.EntityVisual)
                ent.Update(CsUpdateType.Redraw)
                If ent.EntityType = "CsSymbolReference" And ent.DataObject IsNot Nothing Then
                    If (ent.DataObject.ObjectType = CsDataObjectType.CsWaterSource) Or (ent.DataObject.ObjectType = CsDataObjectType.CsValve) Or (ent.DataObject.ObjectType = CsDataObjectType.CsSprinkler) Or (ent.DataObject.ObjectType = CsDataObjectType.CsDripTubing) Then
                        Try
                            ZoningForm.AddEquipmentToCache(ent.DataObject)
                        Catch ex As Exception

                        End Try
                    End If
                End If
            Catch ex As Exception

            End Try
        Next
        Document.Selection.Update()
        ' Moves the record back onto Undos so it can be undone again.
        Document.Undos.Add(Me)
        Document.Redos.Remove(Me)
        If ZoningForm IsNot Nothing Then
            If ZoningForm.Visible = True Then
                ZoningForm.SetSelectionFlow()
            End If
        End If
    End Sub
End Class
