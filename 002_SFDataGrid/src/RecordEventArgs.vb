''' <summary>
''' Event arguments that carry one record's string key and its integer index.
''' </summary>
Public Class RecordEventArgs
    Inherits System.EventArgs

    Public RecordKey As String
    Public RecordIndex As Integer

End Class
