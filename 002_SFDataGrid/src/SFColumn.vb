''' <summary>
''' Describes a column's text, width and data type code; codes below SFDataType.DataString (integer,
''' single, double) count as numeric.
''' </summary>
Public Class SFColumn
    Public Text As String
    Public Width As Integer
    Public DataType As Integer
    Public Function isNumeric() As Boolean
        If DataType < SFDataType.DataString Then
            isNumeric = True
        Else
            isNumeric = False
        End If
    End Function
End Class
