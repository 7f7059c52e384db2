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
End Class
