''' <summary>
''' Holds zone colours, each looked up by its zone number as a string.
''' </summary>
Public Class CsZoneColorCollection
    Inherits Collections.ObjectModel.KeyedCollection(Of String, CsZoneColor)

    Protected Overrides Function GetKeyForItem(item As CsZoneColor) As String

        ' The integer is implicitly converted to text, so ZoneID 3 becomes key "3".
        Return item.ZoneID

    End Function

End Class
