Option Explicit On
Option Strict On

''' <summary>
''' The columns of a table, in display order.
''' </summary>
Public Class ReportTableColumns
    Inherits System.Collections.ObjectModel.Collection(Of ReportTableColumn)

End Class
