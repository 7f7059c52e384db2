''' <summary>
''' Pairs an entity with the other fill that CsUndoFill swaps into it.
''' </summary>
Public Class CsUndoEntityFill

    Public Entity As CsEntity
    Public Fill As CsFill

End Class
