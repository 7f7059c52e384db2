' Pairs a display text with an arbitrary value, for example as a combo list entry; each property
' reads and writes its matching public field.
Option Strict Off
Option Explicit On

Public Class IcComboItem

    Public iText As String
    Public Property text() As String
        Get
            Return iText
        End Get
        Set(ByVal Value As String)
            iText = Value
        End Set
    End Property

    Public iValue As Object
    Public Property value() As Object
        Get
            Return iValue
        End Get
        Set(ByVal Value As Object)
            iValue = Value
        End Set
    End Property
    
End Class
