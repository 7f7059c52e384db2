''' <summary>
''' Stores an entity with the color, line style and thickness to swap back onto it.
''' </summary>
Public Class CsUndoEntityProperties

    Public Entity As CsEntity

    Public Color As CsColor

    Public LineStyle As CsLineStyle

    Public LineThickness As CsLineThickness
End Class
