''' <summary>
''' Integer data type codes; the numeric codes come before DataString, and SFColumn.isNumeric relies
''' on that order.
''' </summary>
Public Class SFDataType
    Public Const DataInteger As Integer = 0
    Public Const DataSingle As Integer = 1
    Public Const DataDouble As Integer = 2
    Public Const DataString As Integer = 3
    Public Const DataObject As Integer = 4
End Class
