Imports System.Collections.ObjectModel
Imports System.Globalization
Imports System.Threading
Imports Xunit

' Only classes without WPF-typed fields load under Mono: ReportPlant, ReportItem, ReportFunctions'
' pure routines and the Utility module (not modMain, whose Settings is a ReportSettings). ReportDocument and ReportSettings are followed in the code.
Public Class ReportTests

    ''' <summary>
    ''' Builds a plant for the ordering tests, with the botanical name left as Nothing unless given.
    ''' </summary>
    Private Shared Function Plant(category As String, common As String, Optional botanical As String = Nothing) As ReportPlant
        Return New ReportPlant With {.CategoryName = category, .CommonName = common, .BotanicalName = botanical}
    End Function

    ''' <summary>
    ''' Joins each plant as "category/name" with "|", using the botanical name when asked and the
    ''' common name otherwise, so a Nothing name shows as nothing after the slash.
    ''' </summary>
    Private Shared Function Names(plants As IEnumerable(Of ReportPlant), Optional botanical As Boolean = False) As String
        Return String.Join("|", plants.Select(Function(p) p.CategoryName & "/" & If(botanical, p.BotanicalName, p.CommonName)))
    End Function

    <Fact>
    Public Sub ReorderPlants_ByCategoryThenChosenName_KeepingOriginalOrderOfEqualNames()
        ' Oak and Ash both sit under Trees, so the sort must order within a category as well as
        ' across categories.
        Dim plants As New Collection(Of ReportPlant) From {Plant("Trees", "Oak", "Quercus"), Plant("Shrubs", "Rose", "Rosa"), Plant("Trees", "Ash", "Fraxinus"), Plant("Shrubs", "Azalea", "Rhododendron")}
        ' This second Rose is equal to the first one on both names and is added last, so a stable
        ' sort must put it right after the first Rose, at index 2.
        Dim twin = Plant("Shrubs", "Rose", "Rosa")
        plants.Add(twin)
        ReportPlant.reorderPlants(plants, LandscapeNameDisplayType.Common)
        Assert.Equal("Shrubs/Azalea|Shrubs/Rose|Shrubs/Rose|Trees/Ash|Trees/Oak", Names(plants))
        Assert.Same(twin, plants(2))

        ' Sorts the already sorted list again, now by botanical name; Rhododendron still comes
        ' before Rosa, so the order stays the same.
        ReportPlant.reorderPlants(plants, LandscapeNameDisplayType.Botanical)
        Assert.Equal("Shrubs/Rhododendron|Shrubs/Rosa|Shrubs/Rosa|Trees/Fraxinus|Trees/Quercus", Names(plants, True))
    End Sub

    <Fact>
    Public Sub ReorderPlants_EveryPlantComesOutOnce_WithoutNameOrCategory_OrNamesDifferingInCase()
        ' Plants with a Nothing or empty category sort before Shrubs, and the Shrubs plants with
        ' no name come before the named ones; "rose" and "Rose" are expected in their input order.
        Dim plants As New Collection(Of ReportPlant) From {Plant("Shrubs", Nothing), Plant(Nothing, "Oak"), Plant("Shrubs", "rose"), Plant("Shrubs", Nothing), Plant("Shrubs", "Rose"), Plant("", "Elm")}
        ReportPlant.reorderPlants(plants, LandscapeNameDisplayType.Common)
        Assert.Equal("/Elm|/Oak|Shrubs/|Shrubs/|Shrubs/rose|Shrubs/Rose", Names(plants))
    End Sub

    <Theory>
    <InlineData(12.3456, "ft", "12.35 ft")>
    <InlineData(3.0, "", "3")>
    Public Sub QuantityDescription_RoundsToTwoPlacesAndAddsTheUnit(quantity As Double, unit As String, expected As String)
        ' 12.3456 rounds to 12.35 and gets the unit after a space; with an empty unit, 3.0 gives a
        ' bare "3".
        Dim item As New ReportItem With {.Quantity = quantity, .QuantityUnitLabel = unit}
        Assert.Equal(expected, item.QuantityDescription)
    End Sub

    <Theory>
    <InlineData("en-US")>
    <InlineData("de-DE")>
    Public Sub InsertNumCommas_GroupsThousandsInEveryCulture(culture As String)
        ' The culture is restored in Finally so later tests on this thread are unaffected; under
        ' de-DE the expected text still uses comma grouping and a dot.
        Dim saved = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo(culture)
        Try
            Assert.Equal("1,234,567.89", ReportFunctions.InsertNumCommas(1234567.891, 2))
            Assert.Equal("-123,456", ReportFunctions.InsertNumCommas(-123456))
            Assert.Equal("-123", ReportFunctions.InsertNumCommas(-123))
        Finally
            Thread.CurrentThread.CurrentCulture = saved
        End Try
    End Sub

    ''' <summary>
    ''' 25 of 200 is 12.5 percent; 300 of 200 gives 150 with no cap; a zero value or zero maximum
    ''' gives 0.
    ''' </summary>
    <Theory>
    <InlineData(25.0, 200.0, 1, 12.5)>
    <InlineData(300.0, 200.0, 0, 150.0)>
    <InlineData(0.0, 200.0, 0, 0.0)>
    <InlineData(50.0, 0.0, 0, 0.0)>
    Public Sub GetPercentage_OfPositiveValuesOnly(value As Double, maxValue As Double, decimals As Integer, expected As Double)
        Assert.Equal(expected, ReportFunctions.GetPercentage(value, maxValue, decimals))
    End Sub

    <Fact>
    Public Sub Angles_TurnAndSweep()
        ' Going from 350 to 10 is a turn of +20 and the reverse is -20; the sweep from 300 to 30
        ' is 90, and equal angles give 0.
        Assert.Equal(20.0, ReportFunctions.GetDeflectionAngle(350, 10))
        Assert.Equal(-20.0, ReportFunctions.GetDeflectionAngle(10, 350))
        Assert.Equal(90.0, ReportFunctions.GetSweepAngle(300, 30))
        Assert.Equal(0.0, ReportFunctions.GetSweepAngle(30, 30))
    End Sub

    <Fact>
    Public Sub CsvLine_QuotesMoneyAndTextHoldingCommas()
        ' The Nothing value becomes an empty last field, which leaves a trailing comma, and the
        ' quote in 12" box is doubled inside quotes.
        Assert.Equal("1 ea,""Valve, 1 in"",""$1,234.00"",""12"""" box"",", csvLine("1 ea", "Valve, 1 in", "$1,234.00", "12"" box", Nothing))
    End Sub

End Class
