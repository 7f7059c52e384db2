' Holds small result types: snap results pairing a point with the kind of snap found, and a combo
' box item pairing display text with any value.
Imports System.Windows

Friend Class CsEntitySnapResult
    Public Point As Point
    Public SnapType As CsEntitySnapType
End Class

Friend Class CsSnapResult
    Public Point As Point
    ''' <summary>
    ''' Defaults to None, so a result left unset reports that no snap occurred.
    ''' </summary>
    Public SnapType As CsSnapResultType = CsSnapResultType.None
End Class

Friend Class CsPolarIntersectionResult
    Public Point As Point
    Public SnapType As CsSnapResultType = CsSnapResultType.None
End Class

Public Class ComboItem
    Public iText As String
    Public iValue As Object

    ''' <summary>
    ''' Leaves both text and value as Nothing until the properties are set.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(text As String, value As Object)
        iText = text
        iValue = value
    End Sub

    ''' <summary>
    ''' The properties read and write the public fields directly, so both routes change the same
    ''' data.
    ''' </summary>
    Public Property Text() As String
        Get
            Return iText
        End Get
        Set(ByVal value As String)
            iText = value
        End Set
    End Property

    Public Property Value() As Object
        Get
            Return iValue
        End Get
        Set(ByVal value As Object)
            iValue = value
        End Set
    End Property
End Class
