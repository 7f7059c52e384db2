' Hosts a public collection of WPF visuals and exposes them to the visual tree through the child
' count and indexed lookup that rendering and hit testing call.
Imports System.Windows
Imports System.Windows.Media

Public Class CsDrawingHost
    Inherits FrameworkElement

    Public Children As VisualCollection

    Public Sub New()
        MyBase.New()
        ' Passing Me makes this element the visual parent of every visual added to Children.
        Children = New VisualCollection(Me)
    End Sub


    Protected Overrides ReadOnly Property VisualChildrenCount As Integer
        Get
            Return Children.Count
        End Get
    End Property

    Protected Overrides Function GetVisualChild(ByVal index As Integer) As Visual
        ' An index outside 0 to Count-1 throws instead of returning nothing.
        If index < 0 Or index >= Children.Count Then
            Throw New ArgumentOutOfRangeException()
        End If
        Return Children(index)
    End Function

End Class
