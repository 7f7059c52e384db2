' Stores one irrigated area's inputs and turns them into a peak flow figure. calculateResults
' takes the worst month's ETo from etoData, converts it to a weekly depth, and divides the water
' volume over the weekly watering minutes and system efficiency. Clone makes an independent copy,
' including its own etoData.
Option Explicit On

Public Class IcApdArea
    Public key As String
    Public name As String
    Public etoData As IcEtoData
    Public totalIrrigatedArea As Double
    Public totalIrrigatedAreaType As Irricalc_4.IcTotalIrrigatedAreaType
    Public daysPerWeek As Double
    Public hoursPerDay As Double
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
    Public result As Double
    Public Sub New()
        etoData = New IcEtoData
        totalIrrigatedAreaType = Irricalc_4.IcTotalIrrigatedAreaType.SquareFeetOrMeters
    End Sub
    Public Sub calculateResults()
        Try
            ' The area (square feet) is converted to acres, since 27154 is gallons per acre-inch; the
            ' result is GPM in both unit systems.
            Dim totalArea As Double = totalIrrigatedArea / 43560
            ' Average daily ETo of the worst month times 7 gives a weekly depth; for example,
            ' WorstRate 6 over 30 days gives 0.2 per day, or 1.4 per week.
            Dim avgETo As Double = (etoData.WorstRate / etoData.WorstMonthDays) * 7
            ' Example: 43560 area (1 acre), weekly ETo 1.4, plant factor 0.5, 8 hours, 7 days,
            ' efficiency 0.7 gives 27154*1.4*0.5 / (3360*0.7), about 8.08.
            Me.result = 27154 * avgETo * totalArea * Me.plantFactorCoefficient / (Me.hoursPerDay * Me.daysPerWeek * 60 * Me.systemEfficiency)
            ' Zero hours, days or efficiency gives an infinite or NaN result, which is stored as
            ' 0.
            If Double.IsInfinity(Me.result) Or Double.IsNaN(Me.result) Then Me.result = 0
        Catch ex As Exception
            ' Any thrown error, such as a missing etoData, also leaves a result of 0.
            Me.result = 0
        End Try
    End Sub
    Public Function Clone() As IcApdArea
        Dim a As New IcApdArea
        a.etoData = Me.etoData.Clone
        a.key = Me.key
        a.name = Me.name
        a.totalIrrigatedArea = Me.totalIrrigatedArea
        a.totalIrrigatedAreaType = Me.totalIrrigatedAreaType
        a.daysPerWeek = Me.daysPerWeek
        a.hoursPerDay = Me.hoursPerDay
        a.systemEfficiency = Me.systemEfficiency
        a.systemEfficiencyType = Me.systemEfficiencyType
        a.plantFactorCoefficient = Me.plantFactorCoefficient
        a.userDefinedPlantFactorCoefficient = Me.userDefinedPlantFactorCoefficient
        a.userDefinedPlantFactorType = Me.userDefinedPlantFactorType
        a.lcmPlantFactorCoefficient = Me.lcmPlantFactorCoefficient
        a.plantFactorCoefficientType = Me.plantFactorCoefficientType
        a.plantingScheme = Me.plantingScheme
        a.speciesFactor = Me.speciesFactor
        a.densityFactor = Me.densityFactor
        a.microclimateFactor = Me.microclimateFactor
        ' The result is copied as it stands and is not recomputed.
        a.result = Me.result
        Return a
    End Function
End Class
