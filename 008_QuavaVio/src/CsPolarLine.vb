' Draws a dashed tracking line from the document's anchor point through EndPoint, extended well
' past it, plus an optional second line from SecondStartPoint through SecondEndPoint. Its visual
' joins the document's utility visual once, at construction. update redraws it whenever EndPoint,
' UseSecondPoint or Visible is set. Setting EndPoint also makes the line visible. LineType and the
' second-line points only take effect at the next redraw, so set them before one of the redrawing
' properties.
Imports System.Windows
Imports System.Windows.Media
Public Class CsPolarLine

    Private ePoint As Point
    Private pVis As Boolean = False
    Private pDoc As CsDocument
    Private pLineType As CsPolarLineType = CsPolarLineType.Polar
    Private pSecondStartPoint As Point
    Private pSecondEndPoint As Point
    Private pUseSecondPoint As Boolean
    ''' <summary>
    ''' Owned for the object's whole life. update redraws its contents rather than replacing it.
    ''' </summary>
    Private dv As New DrawingVisual '<<< 8/21/13 cswpf4 stacking order using add values not new dv

    Sub New(ByVal ParentDocument As CsDocument)
        pDoc = ParentDocument
        Document.UtilityVisual.Children.Add(dv)
    End Sub

    Public ReadOnly Property Document() As CsDocument
        Get
            Return pDoc
        End Get
    End Property

    Public Property EndPoint() As Point
        Get
            Return ePoint
        End Get
        Set(EndPoint As Point)
            ePoint = EndPoint
            ' Setting an end point turns the line on before redrawing.
            pVis = True
            update()
        End Set
    End Property

    Public Property SecondStartPoint() As Point
        Get
            Return pSecondStartPoint
        End Get
        Set(SecondStartPoint As Point)
            ' Does not redraw. The value is used at the next update.
            pSecondStartPoint = SecondStartPoint
        End Set
    End Property

    Public Property SecondEndPoint() As Point
        Get
            Return pSecondEndPoint
        End Get
        Set(SecondEndPoint As Point)
            pSecondEndPoint = SecondEndPoint
        End Set
    End Property

    Public Property UseSecondPoint() As Boolean
        Get
            Return pUseSecondPoint
        End Get
        Set(UseSecondPoint As Boolean)
            pUseSecondPoint = UseSecondPoint
            update()
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return pVis
        End Get
        Set(Visible As Boolean)
            pVis = Visible
            update()
        End Set
    End Property

    Public Property LineType() As CsPolarLineType
        Get
            Return pLineType
        End Get
        Set(LineType As CsPolarLineType)
            ' Does not redraw by itself.
            pLineType = LineType
        End Set
    End Property

    Private Sub update()
        Dim Distance As Double
        Dim lineLength As Double

        Dim tPoint As Point

        Dim radians As Double
        Dim PenColor As New Pen

        Dim dc As DrawingContext

        dc = dv.RenderOpen

        If Visible = True Then
            ' The extension length is the canvas diagonal divided by the view scale. For example,
            ' an 800 x 600 canvas gives 1000, which is 500 drawing units at scale 2, so the line
            ' reaches past the visible area at any zoom.
            Distance = getDistance(New Point(0, 0), New Point(csApp.canvasActiveLayer.Width, csApp.canvasActiveLayer.Height))
            Distance = Distance / Document.Scale 'This guarantees that this line stays the same size on the screen, regardless of the scale of the view.

            If LineType = CsPolarLineType.Polar Then
                PenColor.Brush = polarSnapLineColor
                PenColor.DashStyle = New DashStyle(GetDashArray(), 0)
                ' Dividing by the scale keeps the stroke the same width on screen at every zoom.
                PenColor.Thickness = polarSnapLineThickness / Document.Scale
            Else
                PenColor.Brush = extensionSnapLineColor
                PenColor.DashStyle = New DashStyle(GetDashDotDotArray(), 0)
                PenColor.Thickness = polarSnapLineThickness / Document.Scale
            End If

            lineLength = getDistance(Document.Anchor.Point, EndPoint)
            radians = getAngle(Document.Anchor.Point, EndPoint)

            ' The line starts at the anchor and runs past EndPoint by the extension length, along
            ' the anchor-to-EndPoint angle.
            tPoint = getPointPolar(Document.Anchor.Point, lineLength + Distance, radians)
            dc.DrawLine(PenColor, Document.Anchor.Point, tPoint)

            If UseSecondPoint = True Then
                lineLength = getDistance(SecondStartPoint, SecondEndPoint)
                radians = getAngle(SecondStartPoint, SecondEndPoint)

                ' The second line is extended by the same length and drawn with the same pen.
                tPoint = getPointPolar(SecondStartPoint, lineLength + Distance, radians)
                dc.DrawLine(PenColor, SecondStartPoint, tPoint)
            End If


        Else

        End If

        dc.Close()

    End Sub

    ''' <summary>
    ''' Dash pattern of 4 on and 4 off. WPF measures these lengths in multiples of the pen
    ''' thickness.
    ''' </summary>
    Public Function GetDashArray() As DoubleCollection
        Dim doubleColl As New DoubleCollection
        Dim val1 As Double = (4)
        Dim val2 As Double = (4)

        doubleColl.Add(val1)
        doubleColl.Add(val2)

        GetDashArray = doubleColl

    End Function

    ''' <summary>
    ''' Pattern of 6 on, 10 off, 1 on, 10 off, 1 on, 10 off, which draws one dash followed by two
    ''' dots.
    ''' </summary>
    Public Function GetDashDotDotArray() As DoubleCollection
        Dim doubleColl As New DoubleCollection
        Dim val1 As Double = (6)
        Dim val2 As Double = (1)
        Dim val3 As Double = (10)

        doubleColl.Add(val1)
        doubleColl.Add(val3)
        doubleColl.Add(val2)
        doubleColl.Add(val3)
        doubleColl.Add(val2)
        doubleColl.Add(val3)

        GetDashDotDotArray = doubleColl

    End Function

End Class
