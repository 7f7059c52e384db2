''' <summary>
''' Irrigation zoning of the active drawing. The first tab gives the selected heads, valves and
''' drip tubing the current zone number and shows the flow of the selection and of the zone; the
''' drawing shows the heads of the current zone in green while that tab is up. The second tab
''' lists every zone. The form keeps a cache of the drawing's water sources, valves, sprinklers
''' and drip tubing, kept in step by the add, delete, undo and redo code.
''' </summary>
Public Class CsZoningForm

    Private doc As CsDocument
    Private cache As New List(Of CsDataObject)

    ''' <summary>
    ''' The zone being assigned, or -1 while the form is not shown, so nothing is highlighted once
    ''' it is closed.
    ''' </summary>
    Public ReadOnly Property ZoneId() As Integer
        Get
            If Not Visible Then Return -1
            Return CInt(numZone.Value)
        End Get
    End Property

    Private Sub CsZoningForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        doc = csApp.ActiveDocument
        If doc Is Nothing Then
            Close()
            Exit Sub
        End If
        ' The drawing code reads the open zoning form through this module field.
        ZoningForm = Me
        LoadFormSettings(Me)
        For Each ent As CsEntity In doc.Entities
            If ent.DataObject IsNot Nothing AndAlso IsZoningEquipment(ent.DataObject) Then cache.Add(ent.DataObject)
        Next
        RefreshZones()
    End Sub

    Private Sub CsZoningForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        SetSelectionFlow()
        RedrawZoneMembers()
    End Sub

    Private Sub CsZoningForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
    End Sub

    Private Sub CsZoningForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If doc IsNot Nothing Then RedrawZoneMembers()
    End Sub

    ''' <summary>
    ''' Only water sources, valves, sprinklers and drip tubing are kept.
    ''' </summary>
    Private Function IsZoningEquipment(equipment As CsDataObject) As Boolean
        Select Case equipment.ObjectType
            Case CsDataObjectType.CsWaterSource, CsDataObjectType.CsValve, CsDataObjectType.CsSprinkler, CsDataObjectType.CsDripTubing
                Return True
        End Select
        Return False
    End Function

    Public Sub AddEquipmentToCache(ByVal equipment As CsDataObject)
        If IsZoningEquipment(equipment) AndAlso Not cache.Contains(equipment) Then
            cache.Add(equipment)
            RefreshZones()
        End If
    End Sub

    Public Sub RemoveEquipmentFromCache(ByVal equipment As CsDataObject)
        If cache.Remove(equipment) Then RefreshZones()
    End Sub

    Private Function EntityOf(equipment As Object) As CsEntity
        If TypeOf equipment Is CsDripTubing Then Return equipment.ParentEntity
        Return equipment.SymbolReference
    End Function

    Private Function FlowOf(equipment As CsDataObject) As Double
        Select Case equipment.ObjectType
            Case CsDataObjectType.CsSprinkler
                Return CType(equipment, CsSprinkler).CurrentPerformance.Flow
            Case CsDataObjectType.CsDripTubing
                Return CType(equipment, CsDripTubing).Flow
        End Select
        Return 0
    End Function

    ''' <summary>
    ''' Zone of a head, non-master valve or tubing; -1 for anything that takes no zone.
    ''' </summary>
    Private Function ZoneOf(equipment As CsDataObject) As Integer
        Select Case equipment.ObjectType
            Case CsDataObjectType.CsSprinkler
                Return CType(equipment, CsSprinkler).ZoneId
            Case CsDataObjectType.CsDripTubing
                Return CType(equipment, CsDripTubing).ZoneId
            Case CsDataObjectType.CsValve
                If Not CType(equipment, CsValve).MasterValve Then Return CType(equipment, CsValve).ZoneId
        End Select
        Return -1
    End Function

    ''' <summary>
    ''' Shows the flow of the selected heads and tubing, and the flow of the current zone, in red
    ''' when it is above what the water sources can give.
    ''' </summary>
    Public Sub SetSelectionFlow()
        Dim selected As Double = 0
        Dim count As Integer = 0
        For Each ent As CsEntity In doc.Selection.Items
            If ent.DataObject IsNot Nothing Then
                If ZoneOf(ent.DataObject) >= 0 Then count += 1
                selected += FlowOf(ent.DataObject)
            End If
        Next
        Dim zoneFlow As Double = 0
        Dim available As Double = 0
        For Each equipment As CsDataObject In cache
            If ZoneOf(equipment) = numZone.Value Then zoneFlow += FlowOf(equipment)
            If equipment.ObjectType = CsDataObjectType.CsWaterSource Then available += CType(equipment, CsWaterSource).RecommendedFlow
        Next
        lblSelectionFlow.Text = "Selection: " & count & " items, " & Math.Round(convFlow(selected), 2) & " " & getFlowLabel(False)
        lblZoneFlow.Text = "Zone " & numZone.Value & ": " & Math.Round(convFlow(zoneFlow), 2) & " " & getFlowLabel(False)
        If available > 0 Then lblZoneFlow.Text &= " of " & Math.Round(convFlow(available), 2) & " available"
        lblZoneFlow.ForeColor = If(available > 0 And zoneFlow > available, Color.Red, SystemColors.ControlText)
    End Sub

    ''' <summary>
    ''' One row per zone in use: valves, heads and total flow.
    ''' </summary>
    Private Sub RefreshZones()
        Dim zones As New SortedDictionary(Of Integer, Double())
        For Each equipment As CsDataObject In cache
            Dim z As Integer = ZoneOf(equipment)
            If z > 0 Then
                If Not zones.ContainsKey(z) Then zones.Add(z, New Double(2) {})
                If equipment.ObjectType = CsDataObjectType.CsValve Then zones(z)(0) += 1 Else zones(z)(1) += 1
                zones(z)(2) += FlowOf(equipment)
            End If
        Next
        lvZones.Items.Clear()
        For Each pair As KeyValuePair(Of Integer, Double()) In zones
            Dim item As ListViewItem = lvZones.Items.Add(CStr(pair.Key))
            item.Tag = pair.Key
            item.SubItems.Add(CStr(pair.Value(0)))
            item.SubItems.Add(CStr(pair.Value(1)))
            item.SubItems.Add(Math.Round(convFlow(pair.Value(2)), 2) & " " & getFlowLabel(False))
        Next
    End Sub

    ''' <summary>
    ''' Redraws the zoned heads and tubing so the highlight follows the current zone and tab.
    ''' </summary>
    Private Sub RedrawZoneMembers()
        For Each equipment As CsDataObject In cache
            If equipment.ObjectType = CsDataObjectType.CsSprinkler Or equipment.ObjectType = CsDataObjectType.CsDripTubing Then
                Dim ent As CsEntity = EntityOf(equipment)
                If ent IsNot Nothing Then ent.Update(CsUpdateType.Redraw)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Gives the selected heads, non-master valves and tubing the zone (0 removes them from
    ''' their zone) and redraws them.
    ''' </summary>
    Private Sub assignSelection(zone As Integer)
        For Each ent As CsEntity In doc.Selection.Items
            If ent.DataObject IsNot Nothing AndAlso ZoneOf(ent.DataObject) >= 0 Then
                Dim equipment As Object = ent.DataObject
                equipment.ZoneId = zone
                AddEquipmentToCache(ent.DataObject)
                ent.Update(CsUpdateType.Redraw)
            End If
        Next
        RefreshZones()
        SetSelectionFlow()
    End Sub

    Private Sub btnAssign_Click(sender As Object, e As EventArgs) Handles btnAssign.Click
        assignSelection(CInt(numZone.Value))
    End Sub

    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
        assignSelection(0)
    End Sub

    ''' <summary>
    ''' Moves to the zone after the highest one in use.
    ''' </summary>
    Private Sub btnNextZone_Click(sender As Object, e As EventArgs) Handles btnNextZone.Click
        Dim highest As Integer = 0
        For Each equipment As CsDataObject In cache
            highest = Math.Max(highest, ZoneOf(equipment))
        Next
        numZone.Value = Math.Min(numZone.Maximum, highest + 1)
    End Sub

    Private Sub numZone_ValueChanged(sender As Object, e As EventArgs) Handles numZone.ValueChanged
        If doc Is Nothing Then Exit Sub
        SetSelectionFlow()
        RedrawZoneMembers()
    End Sub

    Private Sub tabMain_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabMain.SelectedIndexChanged
        RedrawZoneMembers()
    End Sub

    Private Sub lvZones_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvZones.SelectedIndexChanged
        If lvZones.SelectedItems.Count > 0 Then numZone.Value = CInt(lvZones.SelectedItems(0).Tag)
    End Sub

End Class
