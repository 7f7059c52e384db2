Option Explicit On
Option Strict On

''' <summary>
''' The cells of a row, in column order; a column finds its cell by the column's Key.
''' </summary>
Public Class ReportTableCells
    Inherits System.Collections.ObjectModel.Collection(Of ReportTableCell)

    Default Public Overloads ReadOnly Property Item(ByVal key As String) As ReportTableCell
        Get
            For Each cell As ReportTableCell In Me
                If cell.Key = key Then Return cell
            Next
            Throw New KeyNotFoundException("No cell with key '" & key & "'.")
        End Get
    End Property

End Class
