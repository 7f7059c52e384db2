Imports System.Windows
Imports System.Windows.Media

''' <summary>
''' Allows for multiple visual objects to be rendered to the screen
''' </summary>
Public Class ReportDrawingHost
	Inherits FrameworkElement
	Public Children As VisualCollection

	Sub New()
		MyBase.new()
		' Passing Me makes this element the visual parent of every visual added to Children.
		Children = New VisualCollection(Me)
	End Sub

	Protected Overrides ReadOnly Property VisualChildrenCount() As Integer
		Get
			Return Children.Count
		End Get
	End Property

	Protected Overrides Function GetVisualChild(ByVal index As Integer) _
	As Visual
		' WPF asks only for indexes below VisualChildrenCount; anything outside that range is
		' rejected.
		If index < 0 Or index >= Children.Count Then
			Throw New ArgumentOutOfRangeException
		End If
		Return Children(index)
	End Function
End Class
