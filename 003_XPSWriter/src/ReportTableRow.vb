''' <summary>
''' Creates one empty cell per column of the given table, copying each column's key and cell
''' alignment. The table's columns must therefore be defined before rows are built.
''' </summary>
Public Class ReportTableRow

    Public Cells As New ReportTableCells

    Public IsBar As Boolean
    Public BarThickness As Double = 0.05
    Public BarStartIndex As Integer
    Public DisableHighlight As Boolean

    Sub New(ByVal table As ReportTable)

        Dim cell As ReportTableCell
        For Each col As ReportTableColumn In table.Columns
            cell = New ReportTableCell
            cell.Key = col.Key
            cell.HorizontalAlignment = col.CellHorizontalAlignment

            Me.Cells.Add(cell)
        Next

    End Sub

End Class
