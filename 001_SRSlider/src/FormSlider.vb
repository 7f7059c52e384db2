' Popup track that shows where a value sits between a minimum and maximum, and turns horizontal
' mouse travel into a new value. The caller fills mdPoint, msPoint, minimum, maximum and value,
' then calls setPosition, which places the form and records the starting value. Each later call to
' setSliderValueFromPoint measures travel from mdPoint against that start, clamps the result and
' repaints. pScale and sliderX share one mapping, so the painted thumb and the drag arithmetic
' stay in step.
Option Strict On
Option Explicit On 
Imports System.Windows.Forms

Public Class FormSlider

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public mdPoint As Point
    Public msPoint As Point

    Public btnBottom As Integer
    Public minimum As Integer
    Public maximum As Integer
    Public value As Integer
    Private startValue As Integer
    Private sliderMargin As Integer = 10

    ''' <summary>
    ''' Pixels per value unit across the track between the two margins; e.g. Width 120 with range
    ''' 0..100 gives 1.0.
    ''' </summary>
    Private Function pScale() As Single
        Return CSng((Me.Width - sliderMargin * 2) / (maximum - minimum))
    End Function

    ''' <summary>
    ''' Thumb x in form coordinates; at scale 1.0 with minimum 0, value 40 sits at 40 + 10 = 50.
    ''' </summary>
    Private Function sliderX() As Integer
        Return CInt(Math.Abs(value - minimum) * pScale() + sliderMargin)
    End Function

    ''' <summary>
    ''' Moves the form left by the thumb offset so the thumb lands under the screen x of the press,
    ''' with the form's top at msPoint.Y.
    ''' </summary>
    Public Sub setPosition()
        Me.Left = msPoint.X - sliderX()
        Me.Top = msPoint.Y
        Me.Visible = True
        Me.startValue = value
    End Sub

    Public Sub setSliderValueFromPoint(ByVal mousePoint As Point)
        Dim distance As Integer
        Dim valueDistance As Integer
        ' Distance in Pixels
        distance = mousePoint.X - mdPoint.X
        ' Dividing by the scale turns pixels into value steps; CInt rounds half to even, so 25 px
        ' at scale 2.0 gives 12, not 13.
        valueDistance = CInt(distance / pScale())
        value = startValue + valueDistance
        If value < minimum Then value = minimum
        If value > maximum Then value = maximum
        Refresh()
    End Sub

    ''' <summary>
    ''' The outline uses fixed coordinates, a rounded shape 107 px wide whatever the Width, while
    ''' the recessed track and blue thumb follow Width and sliderX.
    ''' </summary>
    Private Sub PhotoscapesSlider_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        e.Graphics.FillPie(SystemBrushes.Control, 0, 0, 18, 18, 90, 180)
        e.Graphics.FillRectangle(SystemBrushes.Control, 9, 0, 90, 18)
        e.Graphics.FillPie(SystemBrushes.Control, 89, 0, 18, 18, 270, 180)

        e.Graphics.DrawArc(Pens.Blue, 0, 0, 18, 18, 90, 180)
        e.Graphics.DrawLine(Pens.Blue, 9, 0, 99, 0)
        e.Graphics.DrawLine(Pens.Blue, 9, 18, 99, 18)
        e.Graphics.DrawArc(Pens.Blue, 89, 0, 18, 18, 270, 180)

        ' Background-Rectangle -------------------------
        e.Graphics.FillRectangle(Brushes.White, sliderMargin, CInt((Me.Height / 2) - 4), Me.Width - sliderMargin * 2, 8)
        Using darkPen As New Pen(SystemColors.ControlDark, 2), lightPen As New Pen(SystemColors.ControlLight, 2)
            e.Graphics.DrawLine(darkPen, sliderMargin, CInt((Me.Height / 2) - 4), Me.Width - sliderMargin, CInt((Me.Height / 2) - 4))
            e.Graphics.DrawLine(darkPen, sliderMargin, CInt((Me.Height / 2) - 4), sliderMargin, CInt((Me.Height / 2) + 4))

            e.Graphics.DrawLine(lightPen, Me.Width - sliderMargin, CInt((Me.Height / 2) - 4), Me.Width - sliderMargin, CInt((Me.Height / 2) + 4))
            e.Graphics.DrawLine(lightPen, sliderMargin, CInt((Me.Height / 2) + 4), Me.Width - sliderMargin, CInt((Me.Height / 2) + 4))
        End Using
        e.Graphics.FillRectangle(Brushes.Blue, New Rectangle(sliderX() - 2, CInt((Me.Height / 2) - 6), 4, 12))
    End Sub
End Class
