Imports System.Windows
Imports System.Windows.Media

''' <summary>
''' The last fixed point of the command in progress (the start of the next segment, the centre of
''' a circle...). Snapping, the polar line and typed distances are measured from it. While Visible,
''' a small marker shows it on the document's utility layer.
''' </summary>
Public Class CsAnchor

    Private pDoc As CsDocument
    Private pPoint As Point
    Private pVisible As Boolean
    Private dv As New DrawingVisual

    Public Sub New(ByVal ParentDocument As CsDocument)
        pDoc = ParentDocument
        pDoc.UtilityVisual.Children.Add(dv)
    End Sub

    ''' <summary>
    ''' Setting the point also shows the anchor.
    ''' </summary>
    Public Property Point As Point
        Get
            Return pPoint
        End Get
        Set(value As Point)
            pPoint = value
            pVisible = True
            Update()
        End Set
    End Property

    Public Property Visible As Boolean
        Get
            Return pVisible
        End Get
        Set(value As Boolean)
            pVisible = value
            Update()
        End Set
    End Property

    Public ReadOnly Property X As Double
        Get
            Return pPoint.X
        End Get
    End Property

    Public ReadOnly Property Y As Double
        Get
            Return pPoint.Y
        End Get
    End Property

    ''' <summary>
    ''' Redraws the marker; its size is divided by the document scale so it keeps one screen size.
    ''' </summary>
    Public Sub Update()
        Dim dc As DrawingContext = dv.RenderOpen
        If pVisible Then
            Dim s As Double = gripSize / pDoc.Scale
            Dim pen As New Pen(polarSnapLineColor, 1 / pDoc.Scale)
            dc.DrawLine(pen, New Point(pPoint.X - s, pPoint.Y), New Point(pPoint.X + s, pPoint.Y))
            dc.DrawLine(pen, New Point(pPoint.X, pPoint.Y - s), New Point(pPoint.X, pPoint.Y + s))
            dc.DrawEllipse(Nothing, pen, pPoint, s * 0.6, s * 0.6)
        End If
        dc.Close()
    End Sub

End Class
