' Draws one page of a report with WPF. The constructor wraps a DrawingVisual in a
' ReportDrawingHost, and StartPage opens a DrawingContext on it. The draw methods write text,
' images and rectangles through that context. StopPage then adds the page-number footer, places
' the host on a FixedPage sized to the paper, and closes the context. StartPage must run before
' any draw call or StopPage, because each of them uses dc. The visual is scaled by 96, so drawing
' coordinates are in inches.
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Windows.Documents

Friend Class ReportPage
    Public Report As ReportDocument
    Public DrawingHost As ReportDrawingHost
    Public PageVisual As DrawingVisual
    Public PageNames As New Microsoft.VisualBasic.Collection
    Public PageNumber As Integer
    Public currPoint As Windows.Point
    Public pContent As PageContent
    Friend fPage As FixedPage
    Public dc As DrawingContext

    Public Sub New(ByVal parentReport As ReportDocument)
        Dim tg As New TransformGroup
        Dim sta As New ScaleTransform(96, 96)
        Dim tta As New TranslateTransform(0, 0)

        Report = parentReport
        tg.Children.Add(sta)
        tg.Children.Add(tta)
        ' Numbers the page one past the pages already in the report. Drawing starts at the
        ' top-left corner of PageBounds.
        PageNumber = Report.Pages.Count + 1
        currPoint.X = Report.PageBounds.X
        currPoint.Y = Report.PageBounds.Y
        Try
            DrawingHost = New ReportDrawingHost
            PageVisual = New DrawingVisual
            PageVisual.Transform = tg
            DrawingHost.Children.Add(PageVisual)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Function StartPage() As DrawingContext
        dc = PageVisual.RenderOpen
        Return dc
    End Function

    Public Sub StopPage()
        Dim fte As Size, footerText As String
        Dim footerRect As Rect
        ' The count is read again here, so the footer shows the page count when the page is
        ' stopped, not the number taken when it was built.
        PageNumber = Report.Pages.Count
        footerText = "Page " & PageNumber
        fte = ReportFunctions.GetTextSize(footerText, Settings.FooterFontSize, "Arial", False, False, False)
        ' Center alignment centres the footer on the point, the middle of PageBounds; bounds
        ' from 0.5 with width 7.5 give x = 0.5 + 3.75 = 4.25.
        Call ReportFunctions.DrawText(dc, New Point(Report.PageBounds.Left + (Report.PageBounds.Width / 2), Report.PageBounds.Bottom + footerRect.Height), _
         footerText, Settings.FooterFontSize, ReportHorizontalTextAlignment.Center, Colors.Black, "Arial", False, False, False)

        pContent = New PageContent
        fPage = New FixedPage
        ' Paper size is in inches, so portrait 8.5 by 11 gives 816 by 1056 units; landscape swaps
        ' the two.
        If Settings.PaperOrientation = ReportPaperOrientation.Portrait Then
            fPage.Width = Settings.PaperSize.Width * 96
            fPage.Height = Settings.PaperSize.Height * 96
        Else
            fPage.Width = Settings.PaperSize.Height * 96
            fPage.Height = Settings.PaperSize.Width * 96
        End If
        fPage.Children.Add(DrawingHost)
        CType(pContent, System.Windows.Markup.IAddChild).AddChild(fPage)

        ' Closing the context is what commits everything drawn since StartPage to PageVisual.
        dc.Close()
    End Sub

    Public Sub DrawText(ByVal point As Point, ByVal text As String, ByVal size As Double, ByVal alignment As ReportHorizontalTextAlignment, ByVal color As Color, Optional ByVal font As String = "Arial", Optional ByVal bold As Boolean = False, Optional ByVal italic As Boolean = False, Optional ByVal underline As Boolean = False)
        Dim fText As FormattedText
        Dim brush As New SolidColorBrush

        brush.Color = color
        fText = New FormattedText(text, Globalization.CultureInfo.CurrentCulture, FlowDirection.LeftToRight, _
         ReportFunctions.getTypeFaceFromFont(font, bold, italic), size, brush)

        If underline = True Then
            fText.SetTextDecorations(TextDecorations.Underline)
        End If

        Select Case alignment
            Case ReportHorizontalTextAlignment.Left
                fText.TextAlignment = TextAlignment.Left
            Case ReportHorizontalTextAlignment.Right
                fText.TextAlignment = TextAlignment.Right
            Case ReportHorizontalTextAlignment.Center
                fText.TextAlignment = TextAlignment.Center
        End Select

        dc.DrawText(fText, point)
    End Sub

    Public Function DrawImage(ByVal imagePath As String, ByVal destRect As Rect) As Rect
        Dim srcImage As BitmapImage
        Dim tmpRect As Rect
        Try
            srcImage = New BitmapImage(New System.Uri(imagePath))
            tmpRect = destRect
            ' A zero width with a set height takes the width from the image's proportions, and the
            ' reverse case works the same way. For example, an image 200 wide and 100 high drawn
            ' at height 1 gets width 2.
            If destRect.Width = 0 And destRect.Height > 0 Then
                tmpRect.Height = destRect.Height
                tmpRect.Width = (srcImage.Width / srcImage.Height) * tmpRect.Height
            ElseIf destRect.Width > 0 And destRect.Height = 0 Then
                tmpRect.Width = destRect.Width
                tmpRect.Height = (srcImage.Height / srcImage.Width) * tmpRect.Width
            Else
                tmpRect.Width = destRect.Width
                tmpRect.Height = destRect.Height
            End If
        Catch ex As Exception
        End Try

        ' If loading failed, srcImage is unset and this draw throws into the empty Catch. The
        ' returned Rect then keeps its default zero position and size.
        Try
            dc.DrawImage(srcImage, tmpRect)
        Catch ex As Exception
        End Try
        Return tmpRect
    End Function

    Public Sub DrawRectangle(ByVal rect As Rect, _
     ByVal borderColor As Color, ByVal backgroundColor As Color, _
     Optional ByVal penThickness As Double = BorderSize)
        dc.DrawRectangle(New SolidColorBrush(backgroundColor), _
         New Pen(New SolidColorBrush(borderColor), penThickness), rect)
    End Sub
End Class
