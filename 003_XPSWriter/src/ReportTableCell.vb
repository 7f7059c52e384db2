''' <summary>
''' Holds one cell's text, the column key it sits under, and its alignment. The parameterless
''' constructor leaves Value and Key empty.
''' </summary>
Public Class ReportTableCell

    Public Value As String = ""
    Public Key As String = ""
    Public HorizontalAlignment As System.Windows.HorizontalAlignment = System.Windows.HorizontalAlignment.Left

    Sub New()
        MyBase.New()
    End Sub

    Sub New(ByVal cellValue As String, ByVal cellKey As String)
        MyBase.New()

        Value = cellValue
        Key = cellKey
    End Sub

End Class
