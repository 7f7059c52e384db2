''' <summary>
''' Calculates a sprinkler precipitation rate from a form's flow, spacing and area inputs, using one
''' of five layouts chosen in a combo box. Changing the layout shows only the label and text box
''' pairs that layout needs, stacks them and moves the result row beneath them, then recalculates.
''' Edits and validation of the input boxes also lead to Calculate, which converts the inputs to GPM
''' and feet, applies the layout's formula and writes the result in display units. Text-change
''' recalculation is skipped while cancelEvents is True. Calculate declares its own local tf, so it
''' reads valve flow from txtTF rather than from ValveTotalFlowInGPM.
''' </summary>
Public Class IcPrecipitationRate

    ' Global Variables
    Private cancelEvents As Boolean
    Private tf As Double

    Public Property ValveTotalFlowInGPM() As Double
        Get
            Return tf
        End Get
        Set(ByVal value As Double)
            tf = value
        End Set
    End Property

    Private Sub cmbPrecipType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles cmbPrecipType.SelectedIndexChanged

        ' Visible rows are placed 26 pixels apart from Top 0, and the result row goes one step
        ' below the last one. For example, Rectangular shows three inputs at 0, 26 and 52, so the
        ' result moves to 78. Hidden controls keep their old Top.
        Select Case cmbPrecipType.SelectedIndex
            ' Triangular and Square read the same two inputs and differ only in the formula inside
            ' Calculate.
            Case IcPrecipitationRateType.Triangular, IcPrecipitationRateType.Square
                lblFFCS.Visible = True
                lblFFCS.Top = 0
                txtFFCS.Visible = True
                txtFFCS.Top = 0
                lblSBS.Visible = True
                lblSBS.Top = 26
                txtSBS.Visible = True
                txtSBS.Top = 26
                lblSBR.Visible = False
                txtSBR.Visible = False
                lblSAPR.Visible = False
                txtSAPR.Visible = False
                lblTF.Visible = False
                txtTF.Visible = False
                lblTA.Visible = False
                txtTA.Visible = False
                lblPR.Top = 52
                txtPR.Top = 52
            Case IcPrecipitationRateType.Rectangular
                lblFFCS.Visible = True
                lblFFCS.Top = 0
                txtFFCS.Visible = True
                txtFFCS.Top = 0
                lblSBS.Visible = True
                lblSBS.Top = 26
                txtSBS.Visible = True
                txtSBS.Top = 26
                lblSBR.Visible = True
                lblSBR.Top = 52
                txtSBR.Visible = True
                txtSBR.Top = 52
                lblSAPR.Visible = False
                txtSAPR.Visible = False
                lblTF.Visible = False
                txtTF.Visible = False
                lblTA.Visible = False
                txtTA.Visible = False
                lblPR.Top = 78
                txtPR.Top = 78
            Case IcPrecipitationRateType.SingleRow
                lblFFCS.Visible = True
                lblFFCS.Top = 0
                txtFFCS.Visible = True
                txtFFCS.Top = 0
                lblSBS.Visible = True
                lblSBS.Top = 26
                txtSBS.Visible = True
                txtSBS.Top = 26
                lblSBR.Visible = False
                txtSBR.Visible = False
                lblSAPR.Visible = True
                lblSAPR.Top = 52
                txtSAPR.Visible = True
                txtSAPR.Top = 52
                lblTF.Visible = False
                txtTF.Visible = False
                lblTA.Visible = False
                txtTA.Visible = False
                lblPR.Top = 78
                txtPR.Top = 78
            ' Total area ignores head spacing entirely and uses only the valve's total flow and
            ' the irrigated area.
            Case IcPrecipitationRateType.TotalArea
                lblSBS.Visible = False
                txtSBS.Visible = False
                lblFFCS.Visible = False
                txtFFCS.Visible = False
                lblSBR.Visible = False
                txtSBR.Visible = False
                lblSAPR.Visible = False
                txtSAPR.Visible = False
                lblTF.Visible = True
                lblTF.Top = 0
                txtTF.Visible = True
                txtTF.Top = 0
                lblTA.Visible = True
                lblTA.Top = 26
                txtTA.Visible = True
                txtTA.Top = 26
                lblPR.Top = 52
                txtPR.Top = 52
        End Select

        ' Calculate precipitation rate
        Calculate()
    End Sub

    ''' <summary>
    ''' This runs on every keystroke. Calculate catches parse failures and shows 0, so a partial
    ''' entry does not raise an error.
    ''' </summary>
    Private Sub TextBoxes_TextChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles txtFFCS.TextChanged, txtSBS.TextChanged, txtSBR.TextChanged, txtSAPR.TextChanged, _
        txtTF.TextChanged, txtTA.TextChanged

        ' Calculate Precipitation Rate
        If cancelEvents = False Then
            Calculate()
        End If
    End Sub

    Private Sub TextBoxes_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles _
        txtFFCS.Validating, txtSBS.Validating, txtSBR.Validating, txtSAPR.Validating, txtTF.Validating, _
        txtTA.Validating

        ' The recalculation runs only when validateNumTextBox returns True for the box being left.
        If modIrricalc.validateNumTextBox(sender, False) Then
            ' Calculate Precipitation Rate
            Calculate()
        End If
    End Sub

    Public Sub Calculate()

        Dim ffcs As Double          '' Sprinkler Head Flow In GPM for a Full Circle Sprinkler
        Dim tf As Double            '' Total Flows In GPM of Control Valve
        Dim sapr As Double          '' Sprinkler Arc Pattern Radius
        Dim sbs As Double           '' Arc Spacing Between Sprinklers
        Dim sbr As Double           '' Arc Spacing Between Rows
        Dim ta As Double            '' Arc Total Irrigated Area
        Dim pr As Double            '' Calculated Precip

        Try
            ' SelectedIndex is compared with the enum values, so the enum order must match the
            ' order of the combo items. An index of -1 matches no case, which leaves pr at 0.
            Select Case cmbPrecipType.SelectedIndex
                Case IcPrecipitationRateType.Triangular
                    ffcs = modIcUnitFunctions.convIcFlowToGPM(txtFFCS.Text, modIrricalc.izFlowType) '' Sprinkler Head Flow In GPM for a Full Circle Sprinkler
                    sbs = convIcUnitsToFeet(txtSBS.Text) '' Arc Spacing Between Sprinklers
                    ' 96.3 converts GPM per square foot into inches per hour (231 cubic inches ×
                    ' 60 / 144). Each head in a triangular layout covers sbs² × 0.866. For
                    ' example, 4 GPM at 30 ft gives 385.2 / 779.4 ≈ 0.49.
                    pr = ffcs * 96.3 / ((sbs ^ 2) * 0.866)
                Case IcPrecipitationRateType.Square
                    ffcs = modIcUnitFunctions.convIcFlowToGPM(txtFFCS.Text, modIrricalc.izFlowType) '' Sprinkler Head Flow In GPM for a Full Circle Sprinkler
                    sbs = convIcUnitsToFeet(txtSBS.Text) '' Arc Spacing Between Sprinklers
                    ' Each head covers a square of side sbs, so 4 GPM at 30 ft gives 385.2 / 900 ≈
                    ' 0.43.
                    pr = ffcs * 96.3 / (sbs ^ 2)
                Case IcPrecipitationRateType.Rectangular
                    ffcs = modIcUnitFunctions.convIcFlowToGPM(txtFFCS.Text, modIrricalc.izFlowType) '' Sprinkler Head Flow In GPM for a Full Circle Sprinkler
                    sbs = convIcUnitsToFeet(txtSBS.Text) '' Arc Spacing Between Sprinklers
                    sbr = convIcUnitsToFeet(txtSBR.Text) '' Arc Spacing Between Rows
                    ' Each head covers sbs by sbr, the spacing along the row times the spacing
                    ' between rows.
                    pr = ffcs * 96.3 / (sbs * sbr)
                Case IcPrecipitationRateType.SingleRow
                    ffcs = modIcUnitFunctions.convIcFlowToGPM(txtFFCS.Text, modIrricalc.izFlowType) '' Sprinkler Head Flow In GPM for a Full Circle Sprinkler
                    sbs = convIcUnitsToFeet(txtSBS.Text) '' Arc Spacing Between Sprinklers
                    sapr = convIcUnitsToFeet(txtSAPR.Text) '' Sprinkler Arc Pattern Radius
                    ' The wetted width is the chord where neighbouring circles meet, 2 × √(r² −
                    ' (s/2)²). For r = 20 and s = 24 that is 32 ft, so 4 GPM gives 385.2 / 768 ≈
                    ' 0.50. Abs prevents a NaN when the spacing is more than twice the radius.
                    pr = ffcs * 96.3 / (sbs * (Math.Sqrt(Math.Abs((sapr ^ 2) - ((sbs * 0.5) ^ 2))) * 2))
                Case IcPrecipitationRateType.TotalArea
                    tf = modIcUnitFunctions.convIcFlowToGPM(txtTF.Text, modIrricalc.izFlowType) '' Total Flows
                    ' The area is entered in square units. Its square root is converted as a
                    ' length and then squared again, so the linear conversion is applied to the
                    ' side. Non-numeric text makes Math.Sqrt's implicit conversion throw, which
                    ' sends control to the Catch.
                    ta = convIcUnitsToFeet(Math.Sqrt(txtTA.Text)) * convIcUnitsToFeet(Math.Sqrt(txtTA.Text)) '' Total Irrigated Area
                    pr = tf * 96.3 / ta
            End Select

            ' Return A Value Or Reset It To Zero
            If Not Double.IsNaN(pr) And Not Double.IsInfinity(pr) Then
                ' Double division by zero yields Infinity, or NaN for 0/0, instead of throwing.
                ' This check therefore turns zero spacing or zero area into 0. Valid results are
                ' converted from inches per hour into display units and rounded to two decimals.
                txtPR.Text = Math.Round(modIcUnitFunctions.convIcInMmToUnits(pr), 2)
            Else
                txtPR.Text = 0
            End If

        Catch ex As Exception
            ' Any exception from parsing or unit conversion leaves the result showing 0.
            pr = 0
            txtPR.Text = 0
        End Try
    End Sub

    Private Sub IcPrecipitationRate_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' Initialise HelpProvider component
        HelpProvider.HelpNamespace = appPath & "\Irricalc.chm"
        ' An empty keyword with the KeywordIndex navigator opens the help file at its keyword
        ' index.
        HelpProvider.SetHelpKeyword(Me, "")
        HelpProvider.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)

        ' Set Ontop
        TopMost = App.TopMost

        ' Set Label Units
        lblFFCS.Text = "Flow of a Fill Circle Sprinkler " & getIcFlowLabel(izFlowType, True) & ":"
        ' Each caption takes its unit suffix from the unit label functions, so the labels match
        ' the units that the conversions in Calculate assume.
        lblSBS.Text = "Spacing Between Sprinklers " & getIcFeetMeterLabel(True) & ":"
        lblSBR.Text = "Spacing Between Rows " & getIcFeetMeterLabel(True) & ":"
        lblSAPR.Text = "Sprinkler Arc Pattern Radius " & getIcFeetMeterLabel(True) & ":"
        lblTF.Text = "Valve Total Flow " & getIcFlowLabel(izFlowType, True) & ":"
        lblTA.Text = "Total Irrigated Area" & getIcSqFeetMeterLabel(True) & ":"
        lblPR.Text = "Precipitation Rate " & getIcPrecipRateLabel(True) & ":"

    End Sub

End Class
