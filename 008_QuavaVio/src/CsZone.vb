' Holds one zone's symbol, pipe and tubing collections with flow, area and precipitation totals,
' flags and an outline geometry; it has no behavior.
Imports System.Math
Imports System.Windows.Media
Friend Class CsZone
    Public ZoneId As Integer
    Public Symbols As New Collection
    Public Pipes As New Collection
    Public Tubing As New Collection
    Public containsSample As Boolean
    Public Flow As Double
    Public TotalArea As Double
    Public HighestPrecipRate As Double
    Public PrecipRate As Double
    Friend pointCount As Integer

    Public Checked As Boolean

    Friend ZonePath As PathGeometry

End Class
