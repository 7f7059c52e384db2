' Holds an icon, text, tag and bold flag for one list entry, and derives from the bold flag a font
' weight and bottom margin that a WPF view can bind to. Only the IsBolded setter changes those
' derived values.
Imports System.Windows
Imports System.Windows.Media

''' <summary>
''' Represents a single ListView item in ProContractor Studio
''' </summary>
Public Class CsListViewItem

    Public Property Icon As Windows.Media.Imaging.BitmapImage

    Public Property Text As String = ""

    Public Property Tag() As Object

    Public Sub New()

    End Sub

    Public Sub New(_Icon As Windows.Media.Imaging.BitmapImage,
                   _Text As String,
                   _Tag As Object,
                   _IsBolded As Boolean)

        Icon = _Icon
        Text = _Text
        Tag = _Tag
        ' Goes through the setter rather than _IsBolded so the weight and margin are updated too.
        IsBolded = _IsBolded

    End Sub

    Private _IsBolded As Boolean
    Public Property IsBolded As Boolean
        Get
            Return _IsBolded
        End Get
        Set(value As Boolean)
            _IsBolded = value
            ' For example, IsBolded = True gives Bold with Thickness(0,0,0,10), while False gives
            ' Normal with a 2-unit bottom margin.
            If _IsBolded = True Then
                _ItemFontWeight = FontWeights.Bold
                _ItemMargin = New Thickness(0, 0, 0, 10)
            Else
                _ItemFontWeight = FontWeights.Normal
                _ItemMargin = New Thickness(0, 0, 0, 2)
            End If
        End Set
    End Property

    Private _ItemFontWeight As FontWeight = FontWeights.Normal
    Public ReadOnly Property ItemFontWeight() As FontWeight
        Get
            Return _ItemFontWeight
        End Get
    End Property

    ''' <summary>
    ''' Stays zero until IsBolded is first set, so an item built with the parameterless constructor
    ''' has no margin, while New(..., False) gets 2.
    ''' </summary>
    Private _ItemMargin As New Thickness(0, 0, 0, 0)
    Public ReadOnly Property ItemMargin() As Thickness
        Get
            Return _ItemMargin
        End Get
    End Property

End Class
