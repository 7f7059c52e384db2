''' <summary>
''' Landscape > Quantity Label: picks how plants are named on quantity labels and starts placing a
''' label. With plants selected the drawing goes straight to drawing the label's leader
''' (CsMode.QuantityLabelLeader); otherwise the plants are first picked with a boundary
''' (CsMode.QuantityLabelBoundary). A changed name type is applied to the labels already drawn.
''' </summary>
Public Class CsQuantityLabelForm

    Private Sub CsQuantityLabelForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFormSettings(Me)
        cmbNameType.SelectedIndex = csApp.Settings.QuantityLabelNameType
    End Sub

    Private Sub CsQuantityLabelForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim doc As CsDocument = csApp.ActiveDocument
        If doc Is Nothing Then
            MsgBox("There is no active document for placement.")
            Return
        End If

        If cmbNameType.SelectedIndex <> csApp.Settings.QuantityLabelNameType Then
            csApp.Settings.QuantityLabelNameType = cmbNameType.SelectedIndex
            ' Labels rebuild their text from their plants with the new name type. A label can
            ' delete itself there, so the list is taken first.
            Dim labels As New List(Of CsLeader)
            For Each ent As CsEntity In doc.Entities
                If ent.EntityType = "CsLeader" AndAlso CType(ent, CsLeader).AttachedPlantHandles.Count > 0 Then labels.Add(CType(ent, CsLeader))
            Next
            For Each lbl As CsLeader In labels
                lbl.UpdateQuantityLabel(False)
            Next
        End If

        Dim plantsSelected As Boolean
        For Each ent As CsEntity In doc.Selection.Items
            If ent.DataObject IsNot Nothing AndAlso ent.DataObject.ObjectType = CsDataObjectType.CsPlant Then plantsSelected = True
        Next
        If plantsSelected Then doc.Mode = CsMode.QuantityLabelLeader Else doc.Mode = CsMode.QuantityLabelBoundary
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

End Class
