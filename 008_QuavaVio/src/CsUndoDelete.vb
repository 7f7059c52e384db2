Imports System.Windows.Media

Public Class CsUndoDelete
    Inherits CsUndoData

    Public BasePoint As System.Windows.Point

    Public Sub New(ByVal doc As CsDocument)

        Document = doc
        ' The selection is copied into Entities here, so later changes to the selection do not
        ' change what Undo restores.
        AddSelection()

    End Sub

    Public Overrides Sub EndUndo()
        'only add if not empty
        If Entities.Count > 0 Then
            Document.Undos.Add(Me)
            Document.Redos.Clear()
            'only keep last 10
            If Document.Undos.Count > 10 Then
                Document.Undos.RemoveAt(0)
            End If
        End If
    End Sub

    Public Overrides Sub Undo()
        'add entities
        Dim OEntity As CsEntity
        Dim PLant As CsPlant
        Dim aLeader As CsLeader
        Dim sHandle As String
        ' Leaders attached to restored plants are collected here and relabelled only after the
        ' loop, once every entity in the list has been re-added.
        Dim leadersToReset As New CsEntities
        Document.Selection.Clear()
        For Each OEntity In Entities
            Try
                Document.Entities.Add(OEntity)
                Document.Drawing.Children.Add(OEntity.EntityVisual)
                Select Case OEntity.EntityType
                    ' A restored leader refreshes its own quantity label as soon as it is back.
                    Case "CsLeader"
                        aLeader = OEntity
                        aLeader.UpdateQuantityLabel(False)
                    Case "CsSymbolReference", "CsPolyline"
                        If OEntity.DataObject IsNot Nothing Then
                            If OEntity.DataObject.ObjectType = CsDataObjectType.CsPlant Then
                                'reset plate identifier leader if not already done so
                                PLant = OEntity.DataObject
                                ' Each attached handle is looked up in Document.Entities; if a
                                ' lookup throws, that handle is skipped and only the leaders found
                                ' are queued.
                                For Each sHandle In PLant.AttachedLeaderHandles
                                    Try
                                        aLeader = Document.Entities(sHandle)
                                        leadersToReset.Add(aLeader)
                                    Catch ex As Exception

                                    End Try
                                Next
                            End If
                        End If
                End Select
                OEntity.Update(CsUpdateType.Redraw)
                ' Only symbol references whose data object is one of these four types go back into
                ' the zoning cache; a failure in that call is ignored.
                If OEntity.EntityType = "CsSymbolReference" And OEntity.DataObject IsNot Nothing Then
                    If OEntity.DataObject.ObjectType = CsDataObjectType.CsWaterSource Or _
                    OEntity.DataObject.ObjectType = CsDataObjectType.CsValve Or _
                    OEntity.DataObject.ObjectType = CsDataObjectType.CsSprinkler Or _
                    OEntity.DataObject.ObjectType = CsDataObjectType.CsDripTubing Then
                        'add to zoning cache if valve, waterSource, driptubing or sprinkler
                        Try
                            ZoningForm.AddEquipmentToCache(OEntity.DataObject)
                        Catch ex As Exception

                        End Try

                    End If
                End If
            Catch ex As Exception

            End Try
        Next
        ' Runs after the loop, so each queued leader is relabelled with all the entities in the
        ' list restored.
        For Each aLeader In leadersToReset
            aLeader.UpdateQuantityLabel(False)
        Next
        Document.Redos.Add(Me)
        Document.Undos.Remove(Me)
        'update zoning form flow
        If ZoningForm IsNot Nothing Then
            ' The flow refresh is skipped when the zoning form does not exist or is hidden.
            If ZoningForm.Visible = True Then
                ZoningForm.SetSelectionFlow()
            End If
        End If
    End Sub

    Public Overrides Sub Redo()
        Dim OEntity As CsEntity
        Dim PLant As CsPlant
        Dim aLeader As CsLeader
        Dim sHandle As String
        Dim leadersToReset As New CsEntities
        'delete the entities again
        For Each OEntity In Entities
            ' Redo deletes each entity before refreshing its leader label and zoning cache entry,
            ' mirroring Undo's steps in reverse.
            OEntity.Delete(False)
            Select Case OEntity.EntityType
                Case "CsLeader"
                    aLeader = OEntity
                    aLeader.UpdateQuantityLabel(False)
                Case "CsSymbolReference", "CsPolyline"
                    If OEntity.DataObject IsNot Nothing Then
                        If OEntity.DataObject.ObjectType = CsDataObjectType.CsPlant Then
                            'reset plate identifier leader if not already done so
                            PLant = OEntity.DataObject
                            ' Same attached-leader lookup as in Undo; leaders that cannot be found
                            ' are skipped.
                            For Each sHandle In PLant.AttachedLeaderHandles
                                Try
                                    aLeader = Document.Entities(sHandle)
                                    leadersToReset.Add(aLeader)
                                Catch ex As Exception

                                End Try
                            Next
                        End If
                    End If
            End Select
            If OEntity.EntityType = "CsSymbolReference" And OEntity.DataObject IsNot Nothing Then
                ' The same four equipment types are taken out of the zoning cache that Undo puts
                ' back.
                If OEntity.DataObject.ObjectType = CsDataObjectType.CsWaterSource Or _
                OEntity.DataObject.ObjectType = CsDataObjectType.CsValve Or _
                OEntity.DataObject.ObjectType = CsDataObjectType.CsSprinkler Or _
                OEntity.DataObject.ObjectType = CsDataObjectType.CsDripTubing Then
                    'remove from zoning cache if valve, waterSource, driptubing or sprinkler
                    Try
                        ZoningForm.RemoveEquipmentFromCache(OEntity.DataObject)
                    Catch ex As Exception
                    End Try
                End If
            End If
        Next
        ' Attached leaders are relabelled only after all entities are deleted.
        For Each aLeader In leadersToReset
            aLeader.UpdateQuantityLabel(False)
        Next
        Document.Undos.Add(Me)
        Document.Redos.Remove(Me)
        'update zoning form flow
        If ZoningForm IsNot Nothing Then
            If ZoningForm.Visible = True Then
                ' Keeps the zoning form's flow in step with the redone delete when the form is
                ' shown.
                ZoningForm.SetSelectionFlow()
            End If
        End If
    End Sub

End Class
