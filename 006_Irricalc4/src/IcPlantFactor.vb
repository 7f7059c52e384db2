Public Class IcPlantFactor
    Private ct As IcPlantFactorCalculationType = IcPlantFactorCalculationType.UserDefined
    Private pf As Double = 0
    Private clcf As Double = 0

    Property CalculationType() As IcPlantFactorCalculationType
        Get
            Return ct
        End Get
        Set(ByVal value As IcPlantFactorCalculationType)
            ct = value
            If ct = IcPlantFactorCalculationType.UserDefined Then
                ' Changing the tab raises TabMain_SelectedIndexChanged, which sets this
                ' property again with the matching type unless cancelEvents is set.
                tabMain.SelectedIndex = 0
            Else
                tabMain.SelectedIndex = 1
            End If

        End Set
    End Property

    Public Property PlantFactor() As Double
        Get
            Return pf
        End Get
        Set(ByVal value As Double)
            pf = value
            txtPlantFactor.Text = Math.Round(pf, 3)
        End Set
    End Property

    Public Property LCF() As Double
        Get
            Return clcf
        End Get
        Set(ByVal value As Double)
            clcf = value
            ' Only the display is rounded to 3 places. clcf keeps the full product.
            txtLCF.Text = Math.Round(clcf, 3)
        End Set
    End Property

    Private Sub ComputeLCF()
        Dim val As Double
        Try
            ' Throws while any combo has no selection, for example before a planting scheme is
            ' chosen, and the result is then 0. Example, Ground Cover with all High: 0.70 *
            ' 1.10 * 1.20 = 0.924.
            val = cmbSpecies.SelectedItem.Value * cmbDensity.SelectedItem.Value * cmbMicroclimate.SelectedItem.Value
        Catch ex As Exception
            val = 0.0
        End Try

        LCF = val
    End Sub

    Private Sub cmbPresetPlantFactors_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPresetPlantFactors.SelectedIndexChanged
        If cancelEvents Then Exit Sub
        ' These cases must follow the item order in the designer's preset list, and each value
        ' matches the number at the start of that item's text. With no selection the index is
        ' -1, no case matches, and PlantFactor keeps its value.
        Select Case cmbPresetPlantFactors.SelectedIndex
            Case 0
                PlantFactor = 0.6
            Case 1
                PlantFactor = 0.8
            Case 2
                PlantFactor = 0.35
            Case 3
                PlantFactor = 0.5
            Case 4
                PlantFactor = 0.7
            Case 5
                PlantFactor = 0.5
            Case 6
                PlantFactor = 0.6
        End Select
    End Sub

    Private Sub cmbPlantingScheme_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPlantingScheme.SelectedIndexChanged
        Dim dens(2) As String
        Dim spec(2) As String
        Dim micro(2) As String

        ' Each array index picks one combo: 0 fills species, 1 density, 2 microclimate. Within
        ' an index, dens holds the High value, spec the Average and micro the Low.
        Select Case cmbPlantingScheme.SelectedIndex
            Case 0 'Ground cover
                dens(0) = "0.70"
                spec(0) = "0.50"
                micro(0) = "0.20"
                dens(1) = "1.10"
                spec(1) = "1.00"
                micro(1) = "0.50"
                dens(2) = "1.20"
                spec(2) = "1.00"
                micro(2) = "0.50"
            Case 1 'Shrubs
                dens(0) = "0.70"
                spec(0) = "0.50"
                micro(0) = "0.20"
                dens(1) = "1.10"
                spec(1) = "1.00"
                micro(1) = "0.50"
                dens(2) = "1.30"
                spec(2) = "1.00"
                micro(2) = "0.50"
            Case 2 'Trees
                dens(0) = "0.90"
                spec(0) = "0.50"
                micro(0) = "0.20"
                dens(1) = "1.30"
                spec(1) = "1.00"
                micro(1) = "0.50"
                dens(2) = "1.40"
                spec(2) = "1.00"
                micro(2) = "0.50"
            Case 3 'Turf
                dens(0) = "0.80"
                spec(0) = "0.70"
                micro(0) = "0.60"
                dens(1) = "1.00"
                spec(1) = "1.00"
                micro(1) = "0.60"
                dens(2) = "1.2"
                spec(2) = "1.0"
                micro(2) = "0.8"
            Case 4 'Mixed
                dens(0) = "0.90"
                spec(0) = "0.50"
                micro(0) = "0.20"
                dens(1) = "1.30"
                spec(1) = "1.10"
                micro(1) = "0.60"
                dens(2) = "1.40"
                spec(2) = "1.00"
                micro(2) = "0.50"
        End Select
        'Load Species into cmbBox
        cmbSpecies.Items.Clear()
        addIcComboItem(cmbSpecies, dens(0) & "  (High)", dens(0))
        addIcComboItem(cmbSpecies, spec(0) & "  (Average)", spec(0))
        addIcComboItem(cmbSpecies, micro(0) & "  (Low)", micro(0))
        ' Each SelectedIndex assignment below raises that combo's handler and so calls
        ' ComputeLCF. Only the last one, for microclimate, sees all three lists filled, so it
        ' sets the final LCF.
        cmbSpecies.SelectedIndex = 0

        'Load density into cmbBox
        cmbDensity.Items.Clear()
        addIcComboItem(cmbDensity, dens(1) & "  (High)", dens(1))
        addIcComboItem(cmbDensity, spec(1) & "  (Average)", spec(1))
        addIcComboItem(cmbDensity, micro(1) & "  (Low)", micro(1))
        cmbDensity.SelectedIndex = 0

        'Microclimate
        cmbMicroclimate.Items.Clear()
        addIcComboItem(cmbMicroclimate, dens(2) & "  (High)", dens(2))
        addIcComboItem(cmbMicroclimate, spec(2) & "  (Average)", spec(2))
        addIcComboItem(cmbMicroclimate, micro(2) & "  (Low)", micro(2))
        cmbMicroclimate.SelectedIndex = 0

    End Sub

    Private Sub cmbSpecies_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSpecies.SelectedIndexChanged
        ComputeLCF()
    End Sub

    Private Sub cmbDensity_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDensity.SelectedIndexChanged
        ComputeLCF()
    End Sub

    Private Sub cmbMicroclimate_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMicroclimate.SelectedIndexChanged
        ComputeLCF()
    End Sub

    Private Sub IcPlantFactor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        HelpProvider.HelpNamespace = appPath & "\Irricalc.chm"
        HelpProvider.SetHelpKeyword(Me, "")
        HelpProvider.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)
        ' Overrides the TopMost value set in the designer.
        Me.TopMost = App.TopMost
    End Sub

    ''' <summary>
    ''' Skips only the preset and tab handlers. The planting scheme and factor combos still
    ''' recompute.
    ''' </summary>
    Public cancelEvents As Boolean

    Private Sub txtPlantFactor_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPlantFactor.Validating
        ' On failed validation pf keeps its previous value. On success the setter rewrites the
        ' text rounded, so "0.12345" shows as "0.123" while pf stays 0.12345.
        If validateNumTextBox(sender, False) Then PlantFactor = sender.Text
    End Sub

    Private Sub TabMain_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabMain.SelectedIndexChanged
        If cancelEvents Then Exit Sub
        If tabMain.SelectedIndex = 0 Then
            CalculationType = IcPlantFactorCalculationType.UserDefined
        Else
            CalculationType = IcPlantFactorCalculationType.LandscapeCoefficientMethod
        End If
    End Sub

End Class
