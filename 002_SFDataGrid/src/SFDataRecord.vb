''' <summary>
''' Holds one row as an object array of FieldLength fields, plus a free Tag.
''' </summary>
Public Class SFDataRecord
    Public Tag As Object
    Public Fields() As Object
    Public Sub New(FieldLength As Integer)
        Fields = New Object(FieldLength - 1) {}
    End Sub
End Class
