Imports System.Windows

''' <summary>
''' Plant care data; sizes, colours and seasons are held as display text, and Spacing is the
''' only numeric field.
''' </summary>
Public Class ReportPlant
       Public CategoryName As String
	Public CommonName As String
	Public BotanicalName As String
	Public MatureDiameter As String
	Public MatureHeight As String
	Public ClimateZone As String
	Public Exposure As String
	Public WaterRequirement As String
	Public FireResistance As String
	Public SoilPreference As String
	Public FoliageColor As String
	Public FallColor As String
	Public FlowerColor As String
	Public FlowerSize As String
	Public FlowerSeason As String
	Public LengthSeason As String
	Public GrowthRate As String
	Public LifeSpan As String
	Public Fragrance As String
	Public PlantType As String
	Public GeneralNotes As String
	Public PlantCare As String
	Public ImagePath As String
       Public Spacing As Double

    ''' <summary>
    ''' Reorders the plants in place by category, then by common or botanical name as nameDisplay
    ''' says, then by original order. Names are matched as the Collection keys are, ignoring case,
    ''' so names differing only in case fall together.
    ''' </summary>
    Friend Shared Sub reorderPlants(ByVal PlantCareItems As System.Collections.ObjectModel.Collection(Of ReportPlant), ByVal nameDisplay As LandscapeNameDisplayType)

        Dim plantCategories As New Collection
        Dim plantNames As New Collection
        Dim orderedPlants As New Collection

        For Each p As ReportPlant In PlantCareItems

            Try
                ' Collection.Add throws on a key that already exists. The empty Catch therefore
                ' keeps one entry per distinct name; a missing name is kept as "" so it gets a key
                ' too and is listed once.
                plantCategories.Add(p.CategoryName & "", p.CategoryName & "")
            Catch ex As Exception
            End Try

            Try
                If nameDisplay = LandscapeNameDisplayType.Common Then
                    plantNames.Add(p.CommonName & "", p.CommonName & "")
                Else
                    plantNames.Add(p.BotanicalName & "", p.BotanicalName & "")
                End If
            Catch ex As Exception
            End Try

        Next
        Dim i As Integer = 0
        Dim j As Integer
        Dim s As String
        ' A count of zero gives an upper bound of -1, which is an empty array.
        Dim plantCategoriesArray(plantCategories.Count - 1) As String
        For Each s In plantCategories
            plantCategoriesArray(i) = s
            i += 1
        Next

        Array.Sort(plantCategoriesArray)


        i = 0
        Dim plantNamesArray(plantNames.Count - 1) As String
        For Each s In plantNames
            plantNamesArray(i) = s
            i += 1
        Next
        Array.Sort(plantNamesArray)

        ' The scan costs categories × names × plants comparisons. For example, 10 categories, 40
        ' names and 50 plants make 20,000 comparisons.
        For i = 0 To plantCategoriesArray.Length - 1
            For j = 0 To plantNamesArray.Length - 1
                For Each p As ReportPlant In PlantCareItems
                    If StrComp(p.CategoryName, plantCategoriesArray(i), CompareMethod.Text) = 0 And ((nameDisplay = LandscapeNameDisplayType.Common And StrComp(p.CommonName, plantNamesArray(j), CompareMethod.Text) = 0) Or (nameDisplay = LandscapeNameDisplayType.Botanical And StrComp(p.BotanicalName, plantNamesArray(j), CompareMethod.Text) = 0)) Then
                        orderedPlants.Add(p)
                    End If
                Next
            Next
        Next

        PlantCareItems.Clear()
        For Each p As ReportPlant In orderedPlants
            PlantCareItems.Add(p)
        Next

    End Sub
End Class
