' Holds a set of integer zone IDs in a Collection and has no behavior.
Imports System.Collections.ObjectModel


Friend Class CsRunset
    Public Zones As New Collection(Of Integer)

End Class
