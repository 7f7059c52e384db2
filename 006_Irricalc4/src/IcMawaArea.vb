' Computes annual water results for one area from its own ETo data, irrigated area, plant factor
' and system efficiency. calculateEtoAdjustmentFactor must run first, because calculateResults
' multiplies by the stored etoAdjustmentFactor instead of recomputing it. calculateResults chooses
' its formula from the global unitM.
Option Strict Off
Option Explicit On


Public Class IcMawaArea

    Public key As String
    Public name As String
    Public etoData As New IcEtoData
    Public totalIrrigatedArea As Double
    Public totalIrrigatedAreaType As IcTotalIrrigatedAreaType = IcTotalIrrigatedAreaType.SquareFeetOrMeters
    Public systemEfficiency As Double
    Public systemEfficiencyType As Integer
    Public plantFactorCoefficient As Double
    Public userDefinedPlantFactorCoefficient As Double
    Public userDefinedPlantFactorType As Integer = -1
    Public lcmPlantFactorCoefficient As Double
    Public plantFactorCoefficientType As Integer = -1
    Public plantingScheme As Integer
    Public speciesFactor As Integer
    Public densityFactor As Integer
    Public microclimateFactor As Integer
    ''' <summary>
    ''' Plant factor divided by system efficiency, stored by calculateEtoAdjustmentFactor; it stays
    ''' 0 until that runs.
    ''' </summary>
    Public etoAdjustmentFactor As Double

    Public resultsGallonsOrLiters As Double
    Public resultsCubicFeetOrMeters As Double
    Public results100CubicFeetOrMeters As Double
    Public resultsAcreFeetOrHectareMm As Double

    Public Sub calculateEtoAdjustmentFactor()
        Try
            ' Example: plant factor 0.5 and efficiency 0.8 give 0.625. Zero efficiency gives
            ' Infinity, or NaN with a zero plant factor, instead of an exception, so the check
            ' below stores 0.
            etoAdjustmentFactor = plantFactorCoefficient / systemEfficiency
            If Double.IsInfinity(etoAdjustmentFactor) Or Double.IsNaN(etoAdjustmentFactor) Then
                etoAdjustmentFactor = 0
            End If
        Catch ex As Exception
            etoAdjustmentFactor = 0
        End Try
    End Sub

    Public Function calculateResults() As Boolean
        Try
            ' If unitM matches neither case, the previous results stay unchanged and True is still
            ' returned.
            Select Case unitM
                Case IcUnitType.English
                    ' No rainfall is deducted here; annual ETo 50, factor 0.625 and area 1000 give
                    ' 50 × 0.625 × 1000 × 0.623 = 19468.75.
                    resultsGallonsOrLiters = etoData.AnnualRate * etoAdjustmentFactor * totalIrrigatedArea * 0.623
                    resultsCubicFeetOrMeters = resultsGallonsOrLiters * 0.13368
                    results100CubicFeetOrMeters = resultsGallonsOrLiters / 748
                    resultsAcreFeetOrHectareMm = resultsGallonsOrLiters * 0.0000030689
                Case IcUnitType.Metric
                    ' Metric multiplies the same product by 3.7854, then scales by 0.001, 0.00001
                    ' and 0.0001 for the other three fields.
                    resultsGallonsOrLiters = etoData.AnnualRate * etoAdjustmentFactor * totalIrrigatedArea * 0.623 * 3.7854
                    resultsCubicFeetOrMeters = resultsGallonsOrLiters * 0.001
                    results100CubicFeetOrMeters = resultsGallonsOrLiters * 0.000010000
                    resultsAcreFeetOrHectareMm = resultsGallonsOrLiters * 0.0001
            End Select
            ' Infinity or NaN zeroes all four results, but the function still returns True.
            If Double.IsInfinity(resultsGallonsOrLiters) Or Double.IsNaN(resultsGallonsOrLiters) Then
                resultsGallonsOrLiters = 0
                resultsCubicFeetOrMeters = 0
                results100CubicFeetOrMeters = 0
                resultsAcreFeetOrHectareMm = 0
            End If
            Return True
        Catch ex As Exception
            resultsGallonsOrLiters = 0
            resultsCubicFeetOrMeters = 0
            results100CubicFeetOrMeters = 0
            resultsAcreFeetOrHectareMm = 0
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies everything except key and name, including the adjustment factor and the results, so
    ''' the copy shows the same values without recalculation.
    ''' </summary>
    Public Function Clone() As IcMawaArea
        Clone = New IcMawaArea
        Clone.etoData = etoData.Clone
        Clone.totalIrrigatedArea = totalIrrigatedArea
        Clone.totalIrrigatedAreaType = totalIrrigatedAreaType
        Clone.systemEfficiency = systemEfficiency
        Clone.systemEfficiencyType = systemEfficiencyType
        Clone.plantFactorCoefficient = plantFactorCoefficient
        Clone.userDefinedPlantFactorCoefficient = userDefinedPlantFactorCoefficient
        Clone.userDefinedPlantFactorType = userDefinedPlantFactorType
        Clone.lcmPlantFactorCoefficient = lcmPlantFactorCoefficient
        Clone.plantFactorCoefficientType = plantFactorCoefficientType
        Clone.plantingScheme = plantingScheme
        Clone.speciesFactor = speciesFactor
        Clone.densityFactor = densityFactor
        Clone.microclimateFactor = microclimateFactor
        Clone.etoAdjustmentFactor = etoAdjustmentFactor
        Clone.resultsGallonsOrLiters = resultsGallonsOrLiters
        Clone.resultsCubicFeetOrMeters = resultsCubicFeetOrMeters
        Clone.results100CubicFeetOrMeters = results100CubicFeetOrMeters
        Clone.resultsAcreFeetOrHectareMm = resultsAcreFeetOrHectareMm
    End Function

End Class
