' Computes annual water results for a site from its ETo data, its rainfall and a collection of
' IcEawuHydrozone objects. calculateResults fills each hydrozone's four result fields according to
' the global unitM, then adds them into the site's own totals. The ETo rates and hydrozone inputs
' therefore need to be set before it is called.
Option Strict Off
Option Explicit On


Public Class IcEawuSite

    Public hydrozones As New Collection
    Public key As String
    Public name As String
    Public etoData As New IcEtoData
    Public averageAnnualRainfall As Double
    ''' <summary>
    ''' Fraction of average annual rainfall treated as usable; with 0.25, a rainfall of 12 subtracts
    ''' 3 from the annual ETo.
    ''' </summary>
    Public percentUsuableRainfall As Double = 0.25

    Public resultsGallonsOrLiters As Double
    Public resultsCubicFeetOrMeters As Double
    Public results100CubicFeetOrMeters As Double
    Public resultsAcreFeetOrHectareMm As Double

    Public Sub calculateResults()
        Dim hydrozone As IcEawuHydrozone
        ' Totals are reset first so repeated calls do not accumulate.
        resultsGallonsOrLiters = 0
        resultsCubicFeetOrMeters = 0
        results100CubicFeetOrMeters = 0
        resultsAcreFeetOrHectareMm = 0
        For Each hydrozone In hydrozones
            Try
                ' If unitM matches neither case, the hydrozone keeps its previous results and
                ' those are still added to the totals.
                Select Case unitM
                    Case IcUnitType.English
                        ' Example: annual ETo 50 and rainfall 12 give 47; with plant factor 0.5,
                        ' area 1000 and efficiency 0.8 that is 47 × 0.5 × 1000 × 0.623 / 0.8 ≈
                        ' 18300.6, then about 2446.4 and 24.5 for the next two fields.
                        hydrozone.resultsGallonsOrLiters = (etoData.AnnualRate - (averageAnnualRainfall * percentUsuableRainfall)) * hydrozone.plantFactorCoefficient * hydrozone.totalIrrigatedArea * 0.623 / (hydrozone.systemEfficiency)
                        hydrozone.resultsCubicFeetOrMeters = hydrozone.resultsGallonsOrLiters * 0.13368
                        hydrozone.results100CubicFeetOrMeters = hydrozone.resultsGallonsOrLiters / 748
                        hydrozone.resultsAcreFeetOrHectareMm = hydrozone.resultsGallonsOrLiters * 0.0000030689
                    Case IcUnitType.Metric
                        ' Metric applies the same formula times 3.7854, then derives the other
                        ' three fields by factors of 0.001, 0.00001 and 0.0001.
                        hydrozone.resultsGallonsOrLiters = (etoData.AnnualRate - (averageAnnualRainfall * percentUsuableRainfall)) * hydrozone.plantFactorCoefficient * hydrozone.totalIrrigatedArea * 0.623 / (hydrozone.systemEfficiency) * 3.7854
                        hydrozone.resultsCubicFeetOrMeters = hydrozone.resultsGallonsOrLiters * 0.001
                        hydrozone.results100CubicFeetOrMeters = hydrozone.resultsGallonsOrLiters * 0.000010000
                        hydrozone.resultsAcreFeetOrHectareMm = hydrozone.resultsGallonsOrLiters * 0.0001
                End Select
                ' Zero efficiency makes the Double division give Infinity, or NaN when the
                ' numerator is also zero, without throwing, so this check zeroes all four fields.
                If Double.IsInfinity(hydrozone.resultsGallonsOrLiters) Or Double.IsNaN(hydrozone.resultsGallonsOrLiters) Then
                    hydrozone.resultsGallonsOrLiters = 0
                    hydrozone.resultsCubicFeetOrMeters = 0
                    hydrozone.results100CubicFeetOrMeters = 0
                    hydrozone.resultsAcreFeetOrHectareMm = 0
                End If
            Catch ex As Exception
                hydrozone.resultsGallonsOrLiters = 0
                hydrozone.resultsCubicFeetOrMeters = 0
                hydrozone.results100CubicFeetOrMeters = 0
                hydrozone.resultsAcreFeetOrHectareMm = 0
            End Try
            Me.resultsGallonsOrLiters = Me.resultsGallonsOrLiters + hydrozone.resultsGallonsOrLiters
            Me.resultsCubicFeetOrMeters = Me.resultsCubicFeetOrMeters + hydrozone.resultsCubicFeetOrMeters
            Me.results100CubicFeetOrMeters = Me.results100CubicFeetOrMeters + hydrozone.results100CubicFeetOrMeters
            Me.resultsAcreFeetOrHectareMm = Me.resultsAcreFeetOrHectareMm + hydrozone.resultsAcreFeetOrHectareMm
        Next
    End Sub

    ''' <summary>
    ''' Copies the ETo data and the rainfall settings only; the clone starts with an empty hydrozone
    ''' collection and no key, name or results.
    ''' </summary>
    Public Function Clone() As IcEawuSite
        Clone = New IcEawuSite
        Clone.etoData = etoData.Clone
        Clone.averageAnnualRainfall = averageAnnualRainfall
        Clone.percentUsuableRainfall = percentUsuableRainfall
    End Function
End Class
