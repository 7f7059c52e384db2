' Describes one table column: its header name and how CsTableBuilder aligns cell text within the
' column's width.
Option Explicit On

Public Class CsTableColumn
    Public Name As String = ""
    Public Text As String
    Public Alignment As CsTableAlignment = CsTableAlignment.Left

    Public Sub New()
        MyBase.New
    End Sub
    Public Sub New(ByVal ColumnName As String, ByVal ColumnAlignment As CsTableAlignment)
        Name = ColumnName
        Alignment = ColumnAlignment
    End Sub

End Class
