' Draws a container panel as two rounded shapes: a title header strip on top and a body below it,
' each with four corner radii, an optional fill (none, solid, or vertical gradient) and an
' optional outline. Every property setter stores its value in a backing field and calls Refresh,
' so the Paint handler always redraws from the current fields. Paint also measures the title,
' grows Padding.Top to the header height plus 3 so child controls sit below the header, and
' records imageX, the left edge of the collapse arrow. The mouse handlers hit-test against that
' imageX, so clicks only line up with the arrow after at least one paint. The Collapsed setter
' uses Padding.Top as the collapsed height.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

<DesignTimeVisible(True)> _
Public Class SFPanel
    Inherits ContainerControl


    ' -----------------------------------------------------------------------------
    ' defined enumerations
    ' ----------------------------------------------------------------------------- 

    Enum BackgroundBrushType
        None
        SolidColor
        LinearGradiant
    End Enum

    ' -----------------------------------------------------------------------------
    ' declaration of the private fields
    ' ----------------------------------------------------------------------------- 

    Private heightBeforeCollapse As Integer
    Private cKey As String

    '
    ' header
    '
    Private imageX As Integer

    '
    ' header text
    '
    Private pTitleText As String

    ' header and body
    '
    Private pFixed As Boolean
    ''' <summary>
    ''' Paint picks the arrow image from this flag, and the setter resizes the control.
    ''' </summary>
    Private pCollapsed As Boolean

    ' header only
    '
    Private pHeaderFont As Font
    Private pHeaderFontShadow As Boolean
    Private pHeaderFontColor As Color
    ''' <summary>
    ''' Top plus Bottom are added to the measured text height to give the header height. Left and
    ''' Top also place the text inside the header.
    ''' </summary>
    Private pHeaderTextPadding As Padding

    Private pHeaderBorderColor As Color
    ''' <summary>
    ''' A size of 0 or less turns the header outline off entirely.
    ''' </summary>
    Private pHeaderBorderSize As Single

    ''' <summary>
    ''' Each radius value becomes the width and height of the arc's bounding square, in whole
    ''' pixels. A value of 10 therefore draws a quarter of a 10x10 ellipse, a corner about 5 pixels
    ''' deep. A value of 0 skips the arc and leaves a square corner.
    ''' </summary>
    Private pHeaderBorderTopLeftRadius As Double
    Private pHeaderBorderTopRightRadius As Double
    Private pHeaderBorderBottomLeftRadius As Double
    Private pHeaderBorderBottomRightRadius As Double

    ''' <summary>
    ''' Only the fields matching this brush type are read. For example, the gradient colours are
    ''' ignored while it is SolidColor.
    ''' </summary>
    Private pHeaderBackgroundBrushType As BackgroundBrushType
    Private pHeaderBackgroundSolidColor As Color
    Private pHeaderBackgroundGradientStartColor As Color
    Private pHeaderBackgroundGradientEndColor As Color

    ' body only
    '
    Private pBodyBorderColor As Color
    ''' <summary>
    ''' A size of 0 or less turns the body outline off entirely.
    ''' </summary>
    Private pBodyBorderSize As Single

    ''' <summary>
    ''' Radii are used the same way as the header radii, but measured from the body's top edge at
    ''' Padding.Top.
    ''' </summary>
    Private pBodyBorderTopLeftRadius As Double
    Private pBodyBorderTopRightRadius As Double
    Private pBodyBorderBottomLeftRadius As Double
    Private pBodyBorderBottomRightRadius As Double

    Private pBodyBackgroundBrushType As BackgroundBrushType
    Private pBodyBackgroundSolidColor As Color
    Private pBodyBackgroundGradientStartColor As Color
    Private pBodyBackgroundGradientEndColor As Color

    ' -----------------------------------------------------------------------------
    ' declaration of the public defined properties
    ' ----------------------------------------------------------------------------- 

    ' big header

    Public Property TitleText() As String
        Get
            Return pTitleText
        End Get
        Set(ByVal Value As String)
            pTitleText = Value

            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' When True, Paint skips the arrow and both mouse handlers return at once, so the panel cannot
    ''' be collapsed by clicking. Code can still set Collapsed directly.
    ''' </summary>
    Public Property IsFixed() As Boolean
        Get
            Return pFixed
        End Get
        Set(ByVal Value As Boolean)
            pFixed = Value

            Refresh()
        End Set
    End Property

    Public Property Collapsed() As Boolean
        Get
            Return pCollapsed
        End Get
        Set(ByVal Value As Boolean)
            ' A set to the value it already has changes nothing, so the saved height stays.
            If Value = pCollapsed Then Return
            pCollapsed = Value

            Refresh()

            ' For example, text 18 pixels tall with HeaderTextPadding Top 3 and Bottom 3 gives a
            ' 24-pixel header, so Padding.Top is at least 27 and the collapsed panel is 27 pixels
            ' tall. Changing Height raises Resize, which repaints again.
            If pCollapsed Then
                ' Hide the controls if visible.
                heightBeforeCollapse = Height
                ' The collapsed height equals Padding.Top, which Paint keeps at the header height
                ' plus 3.
                Height = Padding.Top
            Else
                ' Show the controls if hidden.
                Height = heightBeforeCollapse
            End If
        End Set
    End Property

    Public Property HeaderFont() As Font
        Get
            ' A panel given no header font or colour draws its title in its own Font and ForeColor.
            Return If(pHeaderFont, Font)
        End Get
        Set(ByVal Value As Font)
            pHeaderFont = Value

            Refresh()
        End Set
    End Property

    Public Property HeaderFontShadow() As Boolean
        Get
            Return pHeaderFontShadow
        End Get
        Set(ByVal Value As Boolean)
            pHeaderFontShadow = Value

            Refresh()
        End Set
    End Property

    Public Property HeaderFontColor() As Color
        Get
            Return If(pHeaderFontColor.IsEmpty, ForeColor, pHeaderFontColor)
        End Get
        Set(ByVal Value As Color)
            pHeaderFontColor = Value

            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Also decides the header height through its Top and Bottom values, so changing it can move
    ''' the body down on the next paint.
    ''' </summary>
    Public Property HeaderTextPadding() As Padding
        Get
            Return pHeaderTextPadding
        End Get
        Set(ByVal Value As Padding)
            pHeaderTextPadding = Value

            Refresh()
        End Set
    End Property

    Overloads Property Tag() As String
        Get

        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ' small header

    Public Property HeaderBorderColor() As Color
        Get
            Return pHeaderBorderColor
        End Get
        Set(ByVal Value As Color)
            pHeaderBorderColor = Value

            Refresh()
        End Set
    End Property

    Public Property HeaderBorderSize() As Single
        Get
            Return pHeaderBorderSize
        End Get
        Set(ByVal Value As Single)
            pHeaderBorderSize = Value

            Refresh()
        End Set
    End Property

    Public Property HeaderBorderTopLeftRadius() As Double
        Get
            Return pHeaderBorderTopLeftRadius
        End Get
        Set(ByVal Value As Double)
            pHeaderBorderTopLeftRadius = Value

            Refresh()
        End Set
    End Property

    Public Property HeaderBorderTopRightRadius() As Double
        Get
            Return pHeaderBorderTopRightRadius
        End Get
        Set(ByVal Value As Double)
            pHeaderBorderTopRightRadius = Value

            Refresh()
        End Set
    End Property

    Public Property HeaderBorderBottomLeftRadius() As Double
        Get
            Return pHeaderBorderBottomLeftRadius
        End Get
        Set(ByVal Value As Double)
            pHeaderBorderBottomLeftRadius = Value

            Refresh()
        End Set
    End Property

    Public Property HeaderBorderBottomRightRadius() As Double
        Get
            Return pHeaderBorderBottomRightRadius
        End Get
        Set(ByVal Value As Double)
            pHeaderBorderBottomRightRadius = Value

            Refresh()
        End Set
    End Property

    Public Property HeaderBackgroundBrushType() As BackgroundBrushType
        Get
            Return pHeaderBackgroundBrushType
        End Get
        Set(ByVal Value As BackgroundBrushType)
            pHeaderBackgroundBrushType = Value

            Refresh()
        End Set
    End Property

    Public Property HeaderBackgroundSolidColor() As Color
        Get
            Return pHeaderBackgroundSolidColor
        End Get
        Set(ByVal Value As Color)
            pHeaderBackgroundSolidColor = Value

            Refresh()
        End Set
    End Property

    Public Property HeaderBackgroundGradientStartColor() As Color
        Get
            Return pHeaderBackgroundGradientStartColor
        End Get
        Set(ByVal Value As Color)
            pHeaderBackgroundGradientStartColor = Value

            Refresh()
        End Set
    End Property

    Public Property HeaderBackgroundGradientEndColor() As Color
        Get
            Return pHeaderBackgroundGradientEndColor
        End Get
        Set(ByVal Value As Color)
            pHeaderBackgroundGradientEndColor = Value

            Refresh()
        End Set
    End Property

    ' panel

    Public Property BodyBorderColor() As Color
        Get
            Return pBodyBorderColor
        End Get
        Set(ByVal Value As Color)
            pBodyBorderColor = Value

            Refresh()
        End Set
    End Property

    Public Property BodyBorderSize() As Single
        Get
            Return pBodyBorderSize
        End Get
        Set(ByVal Value As Single)
            pBodyBorderSize = Value

            Refresh()
        End Set
    End Property

    Public Property BodyBorderTopLeftRadius() As Double
        Get
            Return pBodyBorderTopLeftRadius
        End Get
        Set(ByVal Value As Double)
            pBodyBorderTopLeftRadius = Value

            Refresh()
        End Set
    End Property

    Public Property BodyBorderTopRightRadius() As Double
        Get
            Return pBodyBorderTopRightRadius
        End Get
        Set(ByVal Value As Double)
            pBodyBorderTopRightRadius = Value

            Refresh()
        End Set
    End Property

    Public Property BodyBorderBottomLeftRadius() As Double
        Get
            Return pBodyBorderBottomLeftRadius
        End Get
        Set(ByVal Value As Double)
            pBodyBorderBottomLeftRadius = Value

            Refresh()
        End Set
    End Property

    Public Property BodyBorderBottomRightRadius() As Double
        Get
            Return pBodyBorderBottomRightRadius
        End Get
        Set(ByVal Value As Double)
            pBodyBorderBottomRightRadius = Value

            Refresh()
        End Set
    End Property

    Public Property BodyBackgroundBrushType() As BackgroundBrushType
        Get
            Return pBodyBackgroundBrushType
        End Get
        Set(ByVal Value As BackgroundBrushType)
            pBodyBackgroundBrushType = Value

            Refresh()
        End Set
    End Property

    Public Property BodyBackgroundSolidColor() As Color
        Get
            Return pBodyBackgroundSolidColor
        End Get
        Set(ByVal Value As Color)
            pBodyBackgroundSolidColor = Value

            Refresh()
        End Set
    End Property

    Public Property BodyBackgroundGradientStartColor() As Color
        Get
            Return pBodyBackgroundGradientStartColor
        End Get
        Set(ByVal Value As Color)
            pBodyBackgroundGradientStartColor = Value

            Refresh()
        End Set
    End Property

    Public Property BodyBackgroundGradientEndColor() As Color
        Get
            Return pBodyBackgroundGradientEndColor
        End Get
        Set(ByVal Value As Color)
            pBodyBackgroundGradientEndColor = Value

            Refresh()
        End Set
    End Property

    ' -----------------------------------------------------------------------------
    ' methods for private use
    ' ----------------------------------------------------------------------------- 

    Private Sub SFPanel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' body and big header are always drawn both
        '
        '
        ' define vars
        '
        Dim sBrush As Brush
        Dim sRegion As Region
        Dim sRectangle As Rectangle

        Dim sImage As Image = ilBackground.Images(0)

        ' background specifics
        '
        Dim sGraphicsPath = New GraphicsPath()

        ' rendering quality
        '
        e.Graphics.CompositingQuality = CompositingQuality.HighQuality
        ' High quality and antialiasing smooth the corner arcs and the gradient edges.
        e.Graphics.InterpolationMode = InterpolationMode.High
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias

        ' draw the panel header
        '
        Dim sNewImage As Image
        ' The header height comes from the title's measured height in HeaderFont, which falls back
        ' to the control's Font.
        Dim sSize As SizeF = e.Graphics.MeasureString(TitleText, HeaderFont)

        ' The width is Width - 1 so the right-hand edge lines fall inside the control.
        sRectangle = New Rectangle(New Point(0, 0), New Size(Width - 1, sSize.Height + HeaderTextPadding.Top + HeaderTextPadding.Bottom))

        ' fix the padding
        '
        If sRectangle.Height + 3 > Padding.Top Then
            ' Padding only ever grows here, never shrinks. Child controls are laid out below the
            ' header because of it. A later smaller font or padding keeps the larger value.
            Padding = New Padding(Padding.Left, sRectangle.Height + 3, Padding.Right, Padding.Bottom)
        End If

        ' draw the background
        '
        Select Case HeaderBackgroundBrushType

            ' Leaving the brush as Nothing is only safe because the fill below is guarded by the
            ' same brush-type test.
            Case BackgroundBrushType.None
                sBrush = Nothing

            Case BackgroundBrushType.SolidColor
                sBrush = New SolidBrush(HeaderBackgroundSolidColor)

            Case BackgroundBrushType.LinearGradiant
                ' The gradient runs from y 0 to the header's bottom, so the start colour is at the
                ' top.
                sBrush = New LinearGradientBrush(New Point(0, 0), New Point(0, sRectangle.Height), HeaderBackgroundGradientStartColor, HeaderBackgroundGradientEndColor)

        End Select

        ' start drawing : top of the shape
        '
        If HeaderBorderTopLeftRadius > 0 Then _
            sGraphicsPath.AddArc(New Rectangle(New Point(1, sRectangle.Top), New Size(HeaderBorderTopLeftRadius, HeaderBorderTopLeftRadius)), 180, 90)
        ' The path goes clockwise from the top-left. Each AddLine starts just past the previous
        ' arc and ends where the next arc begins. GraphicsPath joins consecutive segments into one
        ' figure, and FillPath closes it.
        sGraphicsPath.AddLine(New Point(HeaderBorderTopLeftRadius + 1, sRectangle.Top), New Point(sRectangle.Right - HeaderBorderTopRightRadius, 0))
        ' This arc sweeps 270 to 360 degrees, with its square placed one pixel in from the right
        ' edge.
        If HeaderBorderTopRightRadius > 0 Then _
            sGraphicsPath.AddArc(New Rectangle(New Point(sRectangle.Right - HeaderBorderTopRightRadius - 1, sRectangle.Top), New Size(HeaderBorderTopRightRadius, HeaderBorderTopRightRadius)), 270, 90)

        ' right part of the border
        sGraphicsPath.AddLine(New Point(sRectangle.Right - 1, sRectangle.Top + HeaderBorderTopRightRadius), New Point(sRectangle.Right - 1, sRectangle.Bottom - HeaderBorderBottomRightRadius))
        ' This bottom-right arc sweeps 0 to 90 degrees, inside a square whose bottom aligns with
        ' the header's bottom.
        If HeaderBorderBottomRightRadius > 0 Then _
            sGraphicsPath.AddArc(New Rectangle(New Point(sRectangle.Right - HeaderBorderBottomRightRadius - 1, sRectangle.Bottom - HeaderBorderBottomRightRadius), New Size(HeaderBorderBottomRightRadius, HeaderBorderBottomRightRadius)), 0, 90)
        ' The bottom edge runs right to left, ending where the bottom-left arc starts.
        sGraphicsPath.AddLine(New Point(sRectangle.Right - HeaderBorderBottomRightRadius, sRectangle.Bottom), New Point(HeaderBorderBottomLeftRadius, sRectangle.Bottom))
        ' This arc sweeps 90 to 180 degrees, which brings the outline back up the left side.
        If HeaderBorderBottomLeftRadius > 0 Then _
            sGraphicsPath.AddArc(New Rectangle(New Point(1, sRectangle.Bottom - HeaderBorderBottomLeftRadius), New Size(HeaderBorderBottomLeftRadius, HeaderBorderBottomLeftRadius)), 90, 90)

        ' left part of the border
        sGraphicsPath.AddLine(New Point(1, HeaderBorderTopLeftRadius / 2), New Point(1, sRectangle.Bottom - HeaderBorderBottomLeftRadius / 2))

        sRegion = New Region(sGraphicsPath)

        ' The fill covers the whole closed figure, arcs included. With None, only the outline, if
        ' any, shows the header.
        If Not HeaderBackgroundBrushType = BackgroundBrushType.None Then
            e.Graphics.FillPath(sBrush, sGraphicsPath)
        End If

        e.Graphics.Clip.MakeEmpty()

        ' draw the border
        '
        If HeaderBorderSize > 0 Then
            ' The pen width is the border size, centred on the path. Half of a wide border
            ' therefore falls outside the shape and can be cut off at the control's edges.
            e.Graphics.DrawPath(New Pen(New SolidBrush(HeaderBorderColor), pHeaderBorderSize), sGraphicsPath)
            e.Graphics.DrawPath(New Pen(New SolidBrush(HeaderBorderColor), pHeaderBorderSize), sGraphicsPath)
        End If

        ' draw the image that gives the ability to Collapse
        '
        imageX = Width - 22 - 4

        ' imageX is Width - 22 - 4: a 22-pixel arrow with a 4-pixel right margin. With Width 200,
        ' imageX is 174, and the mouse handlers treat x 174 to 196 with y up to 22 as the arrow.
        If Not IsFixed Then
            If Not Collapsed Then
                ' Images(1) is shown while expanded and Images(0) while collapsed. It is drawn at
                ' y 0 whatever the header height.
                sNewImage = ilArrow.Images(1)
            Else
                sNewImage = ilArrow.Images(0)
            End If

            e.Graphics.DrawImage(sNewImage, imageX, 0)
        End If

        ' draw the header text
        '
        If HeaderFontShadow Then
            ' The shadow is 100-alpha black, offset 2 pixels right and down. It is drawn first so
            ' the real text covers it.
            e.Graphics.DrawString(pTitleText, HeaderFont, New SolidBrush(Color.FromArgb(100, 0, 0, 0)), HeaderTextPadding.Left + 2, HeaderTextPadding.Top + 2)
        End If
        ' The text is placed at the padding's Left and Top with no clipping, so a long title can
        ' run under the arrow.
        e.Graphics.DrawString(pTitleText, HeaderFont, New SolidBrush(HeaderFontColor), HeaderTextPadding.Left, HeaderTextPadding.Top)

        ' draw the panel body
        '
        sGraphicsPath = New GraphicsPath()

        ' The body starts at Padding.Top, at least 3 pixels below the header, and extends to
        ' Height - 1. Its height therefore shrinks to Height - 1 - Padding.Top.
        sRectangle = New Rectangle(New Point(0, Padding.Top), New Size(Width - 1, Height - 1 - Me.Padding.Top))

        Select Case BodyBackgroundBrushType

            Case BackgroundBrushType.None
                sBrush = Nothing

            Case BackgroundBrushType.SolidColor
                sBrush = New SolidBrush(BodyBackgroundSolidColor)

            Case BackgroundBrushType.LinearGradiant
                ' This gradient spans the body's own top and bottom, not the whole control.
                sBrush = New LinearGradientBrush(New Point(0, sRectangle.Top), New Point(0, sRectangle.Bottom), BodyBackgroundGradientStartColor, BodyBackgroundGradientEndColor)

        End Select

        ' The body outline is built exactly like the header outline, only shifted down to
        ' sRectangle.Top.
        If BodyBorderTopLeftRadius > 0 Then _
            sGraphicsPath.AddArc(New Rectangle(New Point(1, sRectangle.Top), New Size(BodyBorderTopLeftRadius, BodyBorderTopLeftRadius)), 180, 90)
        sGraphicsPath.AddLine(New Point(BodyBorderTopLeftRadius + 1, sRectangle.Top), New Point(sRectangle.Right - BodyBorderTopRightRadius, sRectangle.Top))
        If BodyBorderTopRightRadius > 0 Then _
            sGraphicsPath.AddArc(New Rectangle(New Point(sRectangle.Right - BodyBorderTopRightRadius - 1, sRectangle.Top), New Size(BodyBorderTopRightRadius, BodyBorderTopRightRadius)), 270, 90)
        sGraphicsPath.AddLine(New Point(sRectangle.Right - 1, sRectangle.Top + BodyBorderTopRightRadius), New Point(sRectangle.Right - 1, sRectangle.Bottom - BodyBorderBottomRightRadius))
        If BodyBorderBottomRightRadius > 0 Then _
            sGraphicsPath.AddArc(New Rectangle(New Point(sRectangle.Right - BodyBorderBottomRightRadius - 1, sRectangle.Bottom - BodyBorderBottomRightRadius), New Size(BodyBorderBottomRightRadius, BodyBorderBottomRightRadius)), 0, 90)
        sGraphicsPath.AddLine(New Point(sRectangle.Right - BodyBorderBottomRightRadius, sRectangle.Bottom), New Point(BodyBorderBottomLeftRadius, sRectangle.Bottom))
        If BodyBorderBottomLeftRadius > 0 Then _
            sGraphicsPath.AddArc(New Rectangle(New Point(1, sRectangle.Bottom - BodyBorderBottomLeftRadius), New Size(BodyBorderBottomLeftRadius, BodyBorderBottomLeftRadius)), 90, 90)
        ' The left edge is offset by half of each radius, matching the depth of an arc whose
        ' square side equals the radius.
        sGraphicsPath.AddLine(New Point(1, sRectangle.Top + BodyBorderTopLeftRadius / 2), New Point(1, sRectangle.Bottom - BodyBorderBottomLeftRadius / 2))

        sRegion = New Region(sGraphicsPath)

        ' With None, the body area shows whatever the control's own background painting left
        ' there.
        If Not BodyBackgroundBrushType = BackgroundBrushType.None Then
            e.Graphics.FillPath(sBrush, sGraphicsPath)
        End If

        e.Graphics.Clip.MakeEmpty()

        ' draw the panel border
        '
        If BodyBorderSize > 0 Then
            ' The outline is drawn with the same centred-pen behaviour as the header border.
            e.Graphics.DrawPath(New Pen(New SolidBrush(BodyBorderColor), pBodyBorderSize), sGraphicsPath)
            e.Graphics.DrawPath(New Pen(New SolidBrush(BodyBorderColor), pBodyBorderSize), sGraphicsPath)
        End If

    End Sub

    ' -----------------------------------------------------------------------------
    ' event handling
    ' ----------------------------------------------------------------------------- 

    Private Sub SFPanel_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' A fixed panel never changes the cursor, so it stays whatever it was last set to.
        If IsFixed Then Return

        ' change to a "link" cursor when hovering collapse/expand icon
        If e.X >= imageX And e.X <= imageX + 22 And e.Y <= 22 Then
            ' The hand cursor appears over the same box that MouseUp tests, so hover and click
            ' agree.
            Cursor = Cursors.Hand
        Else
            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' The collapse toggles on button release inside the arrow box, for any mouse button.
    ''' </summary>
    Private Sub SFPanel_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        If IsFixed Then Return

        ' This mouse event catches clicks on the Collapse/Expand icon in the upper right corner.
        If e.X >= imageX And e.X <= imageX + 22 And e.Y <= 22 Then
            ' This goes through the Collapsed setter, which saves or restores Height and repaints.
            Collapsed = Not Collapsed
        End If
    End Sub

    Private Sub SFPanel_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.TextChanged
        ' Text set in the designer or in code becomes the title. Setting TitleText directly does
        ' not update Text.
        TitleText = Me.Text
    End Sub

    Private Sub SFPanel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The arrow position and both shapes depend on Width and Height, so every resize redraws
        ' them, including the resize done by the Collapsed setter.
        Refresh()
    End Sub

End Class
