Imports System.Reflection
Imports SF_Panel

Public Class PanelTests

    ' Raises a control's event the way Windows Forms does, through its protected On... method.
    Private Shared Sub Raise(target As Control, name As String, args As EventArgs)
        target.GetType().GetMethod("On" & name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {args})
    End Sub

    Private Shared Function Paint(p As SFPanel) As Bitmap
        ' Paints into a white bitmap of the panel's size by raising Paint, so a test can read the
        ' header and body colors back.
        Dim shot As New Bitmap(p.Width, p.Height)
        Using g = Graphics.FromImage(shot)
            g.Clear(Color.White)
            Raise(p, "Paint", New PaintEventArgs(g, New Rectangle(Point.Empty, p.Size)))
        End Using
        Return shot
    End Function

    Private Shared Function NewPanel(font As Font) As SFPanel
        ' A red header and a blue body make header, body and dark title pixels easy to tell apart
        ' in a shot.
        Return New SFPanel With {.Size = New Size(200, 150), .TitleText = "Pumps", .HeaderFont = font,
            .HeaderBackgroundBrushType = SFPanel.BackgroundBrushType.SolidColor, .HeaderBackgroundSolidColor = Color.Red,
            .BodyBackgroundBrushType = SFPanel.BackgroundBrushType.SolidColor, .BodyBackgroundSolidColor = Color.Blue}
    End Function

    ' Without a HeaderFont (as the hosting forms leave it) the title is drawn in the panel's Font.
    <Theory>
    <InlineData(30, 33)>
    <InlineData(0, 25)>
    Public Sub HeaderIsPaintedWithTheTitleAboveTheBody(fontPixels As Integer, minTop As Integer)
        Dim p = NewPanel(If(fontPixels > 0, New Font("Arial", fontPixels, GraphicsUnit.Pixel), Nothing))
        Dim shot = Paint(p)
        ' Padding.Top, where the children and the body start, grows to the header height plus 3.
        Assert.True(p.Padding.Top >= minTop)
        ' (150, 5) lies in the header, and the point 20 pixels below Padding.Top lies in the body.
        Assert.Equal(Color.Red.ToArgb(), shot.GetPixel(150, 5).ToArgb())
        Assert.Equal(Color.Blue.ToArgb(), shot.GetPixel(100, p.Padding.Top + 20).ToArgb())
        Assert.Contains(Enumerable.Range(0, 40).Select(Function(x) shot.GetPixel(x, 8)), Function(c) c.R < 100)
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub ClickOnTheArrowCollapsesAndRestoresUnlessFixed(isFixed As Boolean)
        Dim p = NewPanel(Nothing)
        p.IsFixed = isFixed
        ' Painting first sets Padding.Top, the collapsed height the first click is expected to
        ' leave.
        Paint(p)
        ' The point (185, 10) is 15 pixels inside the right edge, on the header's arrow.
        Dim click As New MouseEventArgs(MouseButtons.Left, 1, p.Width - 15, 10, 0)
        Raise(p, "MouseUp", click)
        ' A fixed panel ignores the click and keeps 150; any other panel shrinks to the header,
        ' and the second click restores 150.
        Assert.Equal(If(isFixed, 150, p.Padding.Top), p.Height)
        Raise(p, "MouseUp", click)
        Assert.Equal(150, p.Height)
    End Sub

    <Fact>
    Public Sub SettingCollapsedToItsValueKeepsTheHeightToRestore()
        Dim p = NewPanel(Nothing)
        Paint(p)
        p.Collapsed = False
        Assert.Equal(150, p.Height)
        p.Collapsed = True
        ' A second True must not replace the saved height of 150 with the collapsed one, or the
        ' later False would restore only the header.
        p.Collapsed = True
        p.Collapsed = False
        Assert.Equal(150, p.Height)
    End Sub

End Class
