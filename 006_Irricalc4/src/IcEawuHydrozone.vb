' Holds the inputs and the computed annual water results for one hydrozone of an IcEawuSite.
' IcEawuSite.calculateResults reads the area, plant factor and efficiency fields and writes the
' four result fields here.
Option Strict Off
Option Explicit On


Public Class IcEawuHydrozone

    Public key As String
    Public name As String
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
    ''' Set together by IcEawuSite.calculateResults; all four are zeroed when the calculation throws
    ''' or gives Infinity or NaN.
    ''' </summary>
    Public resultsGallonsOrLiters As Double
    Public resultsCubicFeetOrMeters As Double
    Public results100CubicFeetOrMeters As Double
    Public resultsAcreFeetOrHectareMm As Double

    ''' <summary>
    ''' Copies only the input fields; key, name and the four result fields keep their defaults, so
    ''' the clone's results read 0 until recalculated.
    ''' </summary>
    Public Function Clone() As Object
        Dim hydrozone As New IcEawuHydrozone
        hydrozone.totalIrrigatedArea = totalIrrigatedArea
        hydrozone.totalIrrigatedAreaType = totalIrrigatedAreaType
        hydrozone.systemEfficiency = systemEfficiency
        hydrozone.systemEfficiencyType = systemEfficiencyType
        hydrozone.plantFactorCoefficient = plantFactorCoefficient
        hydrozone.userDefinedPlantFactorCoefficient = userDefinedPlantFactorCoefficient
        hydrozone.userDefinedPlantFactorType = userDefinedPlantFactorType
        hydrozone.lcmPlantFactorCoefficient = lcmPlantFactorCoefficient
        hydrozone.plantFactorCoefficientType = plantFactorCoefficientType
        hydrozone.plantingScheme = plantingScheme
        hydrozone.speciesFactor = speciesFactor
        hydrozone.densityFactor = densityFactor
        hydrozone.microclimateFactor = microclimateFactor
        Return hydrozone
    End Function

End Class
