''' <summary>
''' Keeps a plant factor and a landscape coefficient (LCF) for the form, and shows each one in its
''' text box rounded to three decimals. The calculation type is tied to the tab control both ways:
''' setting the type switches the tab, and switching the tab sets the type. cancelEvents silences
''' the tab handler and the preset handler. Picking a planting scheme refills the species, density
''' and microclimate combos with High, Average and Low values. Their change handlers then recompute
''' LCF as the product of the three selections. PlantFactor is set either from a preset or from
''' validated text.
''' </summary>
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
            ' UserDefined maps to tab 0 and any other type maps to tab 1. The tab handler below
            ' uses the same mapping.
            If ct = IcPlantFactorCalculationType.UserDefined Then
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
            ' Only the display is rounded; pf keeps full precision, so 0.66666 is stored as is and
            ' shown as 0.667.
            txtPlantFactor.Text = Math.Round(pf, 3)
        End Set
    End Property

    Public Property LCF() As Double
        Get
            Return clcf
        End Get
        Set(ByVal value As Double)
            clcf = value
            ' As with PlantFactor, the text box shows the rounded value while clcf keeps the exact
            ' product.
            txtLCF.Text = Math.Round(clcf, 3)
        End Set
    End Property

    Private Sub ComputeLCF()
        Dim val As Double
        Try
            ' If any combo has no selected item the product throws, and LCF falls back to 0 until
            ' all three have a selection. Example: Trees with High everywhere gives 0.90 × 1.30 ×
            ' 1.40 = 1.638.
            val = cmbSpecies.SelectedItem.Value * cmbDensity.SelectedItem.Value * cmbMicroclimate.SelectedItem.Value
        Catch ex As Exception
            val = 0.0
        End Try

        LCF = val
    End Sub

    Private Sub cmbPresetPlantFactors_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPresetPlantFactors.SelectedIndexChanged
        ' Callers set cancelEvents so they can change the preset combo without overwriting
        ' PlantFactor.
        If cancelEvents Then Exit Sub
        ' Indices outside 0 to 6, including -1 for no selection, leave PlantFactor unchanged.
        ' Indices 3 and 5 both give 0.5, and indices 0 and 6 both give 0.6.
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
        ' Each array holds indices 0 to 2, one slot per combo.
        Dim high(2) As String
        Dim average(2) As String
        Dim low(2) As String

        ' Each array index picks one combo: 0 fills species, 1 density, 2 microclimate. Within
        ' an index, high holds the High value, average the Average and low the Low.
        Select Case cmbPlantingScheme.SelectedIndex
            Case 0 'Ground cover
                high(0) = "0.70"
                average(0) = "0.50"
                low(0) = "0.20"
                high(1) = "1.10"
                average(1) = "1.00"
                low(1) = "0.50"
                high(2) = "1.20"
                average(2) = "1.00"
                low(2) = "0.50"
            Case 1 'Shrubs
                high(0) = "0.70"
                average(0) = "0.50"
                low(0) = "0.20"
                high(1) = "1.10"
                average(1) = "1.00"
                low(1) = "0.50"
                high(2) = "1.30"
                average(2) = "1.00"
                low(2) = "0.50"
            Case 2 'Trees
                high(0) = "0.90"
                average(0) = "0.50"
                low(0) = "0.20"
                high(1) = "1.30"
                average(1) = "1.00"
                low(1) = "0.50"
                high(2) = "1.40"
                average(2) = "1.00"
                low(2) = "0.50"
            Case 3 'Turf
                high(0) = "0.80"
                average(0) = "0.70"
                low(0) = "0.60"
                high(1) = "1.00"
                average(1) = "1.00"
                low(1) = "0.60"
                high(2) = "1.2"
                average(2) = "1.0"
                low(2) = "0.8"
            Case 4 'Mixed
                high(0) = "0.90"
                average(0) = "0.50"
                low(0) = "0.20"
                high(1) = "1.30"
                average(1) = "1.10"
                low(1) = "0.60"
                high(2) = "1.40"
                average(2) = "1.00"
                low(2) = "0.50"
        End Select
        'Load Species into cmbBox
        cmbSpecies.Items.Clear()
        addIcComboItem(cmbSpecies, high(0) & "  (High)", high(0))
        addIcComboItem(cmbSpecies, average(0) & "  (Average)", average(0))
        addIcComboItem(cmbSpecies, low(0) & "  (Low)", low(0))
        ' Selecting index 0 fires the species handler, so ComputeLCF runs here. At that point
        ' density and microclimate may still hold the previous scheme's items.
        cmbSpecies.SelectedIndex = 0

        'Load density into cmbBox
        cmbDensity.Items.Clear()
        addIcComboItem(cmbDensity, high(1) & "  (High)", high(1))
        addIcComboItem(cmbDensity, average(1) & "  (Average)", average(1))
        addIcComboItem(cmbDensity, low(1) & "  (Low)", low(1))
        cmbDensity.SelectedIndex = 0

        'Microclimate
        cmbMicroclimate.Items.Clear()
        addIcComboItem(cmbMicroclimate, high(2) & "  (High)", high(2))
        addIcComboItem(cmbMicroclimate, average(2) & "  (Average)", average(2))
        addIcComboItem(cmbMicroclimate, low(2) & "  (Low)", low(2))
        ' This last selection is what leaves LCF as the product of the three High values. For
        ' Ground cover that is 0.70 × 1.10 × 1.20 = 0.924.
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
        ' The help file is looked up in the appPath folder and opened at its keyword index.
        HelpProvider.HelpNamespace = appPath & "\Irricalc.chm"
        HelpProvider.SetHelpKeyword(Me, "")
        HelpProvider.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)
        Me.TopMost = App.TopMost
    End Sub

    ''' <summary>
    ''' When this is set, the preset combo handler and the tab handler do nothing, so callers can
    ''' load values quietly.
    ''' </summary>
    Public cancelEvents As Boolean

    Private Sub txtPlantFactor_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPlantFactor.Validating
        ' PlantFactor is assigned only when validation passes. The setter then rewrites the box
        ' with the rounded value.
        If validateNumTextBox(sender, False) Then PlantFactor = sender.Text
    End Sub

    Private Sub TabMain_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabMain.SelectedIndexChanged
        If cancelEvents Then Exit Sub
        ' Setting the property sets the tab index to the value it already has, so this handler
        ' does not keep calling itself.
        If tabMain.SelectedIndex = 0 Then
            CalculationType = IcPlantFactorCalculationType.UserDefined
        Else
            CalculationType = IcPlantFactorCalculationType.LandscapeCoefficientMethod
        End If
    End Sub

End Class
