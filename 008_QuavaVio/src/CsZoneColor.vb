''' <summary>
''' Pairs an integer zone number with a WPF colour for lookup.
''' </summary>
Public Class CsZoneColor
    Public ZoneID As Integer
    Public ZoneColor As System.Windows.Media.Color
End Class
