''' <summary>
''' Pairs an entity with the pipe to swap in during pipe sizing undo.
''' </summary>
Public Class CsUndoPipeSizingRecord

    Public Entity As CsEntity

    Public Pipe As CsPipe
End Class
