' Names an ETo area and holds the collection of its locations.
Option Strict Off
Option Explicit On


Public Class IcEtoArea
    Public AreaName As String
    Public Locations As New Collection
End Class
