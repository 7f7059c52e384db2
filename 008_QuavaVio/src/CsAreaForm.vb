''' <summary>
''' Area/volume calculations: puts a fill material from the FillMaterials catalogue (by category)
''' and its depth in inches into one of the five layers of each selected polyline's area (making
''' the polyline an area where it is none yet), then shows the selected areas' total area and the
''' material's quantity in its price unit.
''' </summary>
Public Class CsAreaForm

    Private cancelEvents As Boolean

    Private Sub CsAreaForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFormSettings(Me)
        ' While set, filling the controls neither writes settings back nor reloads the materials.
        cancelEvents = True
        cmbLayer.SelectedIndex = 0
        loadCategories()
        loadMaterials()
        cancelEvents = False
    End Sub

    Private Sub CsAreaForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
    End Sub

    Private Sub loadCategories()
        Dim rs As ADODB.Recordset = OpenQuery(lConn, "SELECT Key, Name FROM FillMaterialCategories ORDER BY Name ASC")
        fillComboFromRecords(cmbCategories, rs, "Name", csApp.Settings.LastFillMaterialCategory)
    End Sub

    Private Sub loadMaterials()
        cmbMaterial.Items.Clear()
        If cmbCategories.SelectedIndex < 0 Then Exit Sub
        Dim rs As ADODB.Recordset = OpenQuery(lConn, "SELECT Key, Description FROM FillMaterials WHERE CategoryKey = ? ORDER BY Description ASC", cmbCategories.SelectedItem.Value)
        fillComboFromRecords(cmbMaterial, rs, "Description", csApp.Settings.LastFillMaterial)
    End Sub

    Private Sub cmbCategories_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbCategories.SelectedIndexChanged
        If Not cancelEvents Then
            csApp.Settings.LastFillMaterialCategory = cmbCategories.SelectedItem.Value
            loadMaterials()
        End If
    End Sub

    Private Sub cmbMaterial_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbMaterial.SelectedIndexChanged
        If Not cancelEvents Then csApp.Settings.LastFillMaterial = cmbMaterial.SelectedItem.Value
    End Sub

    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        If csApp.ActiveDocument Is Nothing Then
            MsgBox("There is no active document.")
        ElseIf cmbMaterial.SelectedIndex < 0 Then
            MsgBox("You must select a fill material.")
        ElseIf Not IsNumeric(txtDepth.Text) Then
            MsgBox("The depth must be a number.")
        Else
            Dim material As New CsFillMaterial
            If Not material.LoadRecord(cmbMaterial.SelectedItem.Value) Then
                MsgBox("Error loading fill material.")
                Exit Sub
            End If
            Dim layer As Integer = cmbLayer.SelectedIndex + 1
            Dim count As Integer, totalArea As Double, quantity As Double
            For Each ent As CsEntity In csApp.ActiveDocument.Selection.Items
                ' Polylines carrying other equipment (pipe, wire, plants...) are left alone.
                If TypeOf ent Is CsPolyline AndAlso (ent.DataObject Is Nothing OrElse TypeOf ent.DataObject Is CsArea) Then
                    Dim area As CsArea = ent.DataObject
                    If area Is Nothing Then
                        area = New CsArea
                        area.ParentEntity = ent
                        ent.DataObject = area
                    End If
                    setLayer(area, layer, material.Clone, CDbl(txtDepth.Text))
                    ' The area shows the fill of its first material.
                    Dim fill As CsFill = area.FillMaterialFill.Clone
                    fill.ParentEntity = ent
                    ent.Fill = fill
                    ent.Update(CsUpdateType.Redraw)
                    count += 1
                    totalArea += area.Area
                    quantity += area.CalculateFillArea(layer)
                End If
            Next
            If count = 0 Then
                MsgBox("Select the polylines that outline the areas.")
            Else
                lblResult.Text = String.Format("{0} area(s): {1:N2} {2}" & vbCrLf & "{3}: {4:N2} {5}", count, totalArea, If(csApp.Units = CsUnits.English, "sq ft", "sq m"), material.Description, quantity, material.PriceType)
            End If
        End If
    End Sub

    ''' <summary>The material, depth and legend flag of one of the area's five layers.</summary>
    Private Sub setLayer(ByVal area As CsArea, ByVal layer As Integer, ByVal material As CsFillMaterial, ByVal depth As Double)
        Select Case layer
            Case 1
                area.FillMaterial1 = material : area.Depth1 = depth : area.IncludeInLegend1 = chkLegend.Checked
            Case 2
                area.FillMaterial2 = material : area.Depth2 = depth : area.IncludeInLegend2 = chkLegend.Checked
            Case 3
                area.FillMaterial3 = material : area.Depth3 = depth : area.IncludeInLegend3 = chkLegend.Checked
            Case 4
                area.FillMaterial4 = material : area.Depth4 = depth : area.IncludeInLegend4 = chkLegend.Checked
            Case 5
                area.FillMaterial5 = material : area.Depth5 = depth : area.IncludeInLegend5 = chkLegend.Checked
        End Select
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
