' Renders one report page into a DrawingVisual scaled by 96, which makes one drawing unit one
' inch. StartPage must run first, because it opens the shared DrawingContext dc. DrawText,
' DrawImage and DrawRectangle all draw through dc. StopPage comes last. It stamps the centred page
' number, places the DrawingHost on a FixedPage sized from Settings, wraps that in pContent, and
' closes dc.
Option Explicit On
Option Strict On

Imports System.Printing
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Media
Imports System.Windows.Xps
Imports System.Windows.Xps.Packaging
Imports System.Windows.Xps.Serialization
Imports System.Drawing.Printing
Imports System.Windows.Media.Imaging
Imports System.Windows

Public Class ReportPage

    Public Report As ReportDocument
    Public DrawingHost As ReportDrawingHost
    Public PageVisual As DrawingVisual
    Public PageNames As New Collection

    Public PageNumber As Integer
    ''' <summary>
    ''' Drawing starts at the top-left corner of the report's page bounds.
    ''' </summary>
    Public CurrPoint As New Point
    Public pContent As System.Windows.Documents.PageContent
    Friend fPage As System.Windows.Documents.FixedPage
    Public dc As DrawingContext

    Sub New(ByVal parentReport As ReportDocument)

        Dim vTransform As New TransformGroup
        ' WPF uses 96 device-independent pixels per inch, so a point such as (0.5, 0.75) lands at
        ' (48, 72). The translate is applied after the scale, so any offset in it would be in
        ' pixels.
        Dim vScale As New ScaleTransform(96, 96)
        Dim vTranslate As New TranslateTransform(0, 0)
        vTransform.Children.Add(vScale)
        vTransform.Children.Add(vTranslate)

        Report = parentReport
        CurrPoint.X = Report.PageBounds.X
        CurrPoint.Y = Report.PageBounds.Y

        Try
            DrawingHost = New ReportDrawingHost
            PageVisual = New DrawingVisual
            PageVisual.Transform = vTransform
            ' The visual becomes a child of the host, and the host is what StopPage puts on the
            ' FixedPage.
            Me.DrawingHost.Children.Add(PageVisual)
        Catch ex As Exception
            ' When this fails, DrawingHost or PageVisual may be left as Nothing.
            MsgBox(ex.Message)
        End Try

    End Sub

    Function StartPage() As DrawingContext

        ' RenderOpen replaces whatever the visual held before. dc stays open, and every draw call
        ' lands in it until StopPage closes it.
        dc = PageVisual.RenderOpen

    End Function

    Sub StopPage()
        ' Uses FixedPage

        PageNumber = Me.Report.Pages.Count

        Dim txt As String = "Page " & PageNumber
        Dim sizeText As System.Windows.Rect

        ' The footer is drawn through dc before it is closed. It is 0.104 inch high and centred
        ' below the page bounds.
        Me.DrawText(New System.Windows.Point(Report.PageBounds.Left + Report.PageBounds.Width / 2, Report.PageBounds.Bottom + sizeText.Height), txt, 0.104, ReportHorizontalTextAlignment.Center, System.Windows.Media.Colors.Black)

        pContent = New System.Windows.Documents.PageContent
        fPage = New System.Windows.Documents.FixedPage

        ' PaperSize is taken in inches. Landscape swaps the two sides, so 8.5×11 becomes 1056×816
        ' pixels instead of 816×1056.
        If Settings.PaperOrientation = ReportPaperOrientation.Portrait Then
            fPage.Width = Settings.PaperSize.Width * 96
            fPage.Height = Settings.PaperSize.Height * 96
        Else
            fPage.Width = Settings.PaperSize.Height * 96
            fPage.Height = Settings.PaperSize.Width * 96
        End If

        fPage.Children.Add(Me.DrawingHost)
        ' PageContent accepts its FixedPage only through IAddChild.
        CType(pContent, System.Windows.Markup.IAddChild).AddChild(Me.fPage)

        ' Closing dc commits all of the page's drawing to PageVisual. Any draw call after this
        ' point would fail.
        dc.Close()
    End Sub

    Public Sub DrawText(ByVal point As System.Windows.Point, ByVal text As String, ByVal size As Double, ByVal alignment As ReportHorizontalTextAlignment, ByVal color As System.Windows.Media.Color, Optional ByVal font As String = "Arial", Optional ByVal bold As Boolean = False, Optional ByVal italic As Boolean = False, Optional ByVal underline As Boolean = False)
        ' Uses the drawingContext 

        Dim fText As System.Windows.Media.FormattedText
        Dim textBrush As New SolidColorBrush(color)
        Dim textTransform As New TransformGroup

        ' Size is in inches because dc draws into the scaled visual.
        fText = New FormattedText(text, System.Globalization.CultureInfo.CurrentCulture, System.Windows.FlowDirection.LeftToRight, ReportFunctions.getTypeFaceFromFont(font, bold, italic), size, textBrush)

        With fText

            If underline Then
                .SetTextDecorations(System.Windows.TextDecorations.Underline)
            End If

            ' With no MaxTextWidth, Center centres the text on point.X and Right ends it at
            ' point.X. Left starts the text there.
            Select Case alignment
                Case ReportHorizontalTextAlignment.Left
                    .TextAlignment = System.Windows.TextAlignment.Left
                Case ReportHorizontalTextAlignment.Right
                    .TextAlignment = System.Windows.TextAlignment.Right
                Case ReportHorizontalTextAlignment.Center
                    .TextAlignment = System.Windows.TextAlignment.Center
            End Select

            dc.DrawText(fText, point)

        End With

    End Sub

    ''' <summary>
    ''' When exactly one side of destRect is zero, that side is derived from the image's aspect
    ''' ratio. For example, a 200×100 image with height 0.5 gets width 1.0. The rectangle actually
    ''' used is returned so the caller can advance past it. Errors are swallowed, and destRect comes
    ''' back unchanged.
    ''' </summary>
    Public Function DrawImage(ByVal image As BitmapImage, ByVal destRect As Rect) As Rect

        Dim rect As Rect

        Try
            rect = destRect

            If destRect.Width = 0 And destRect.Height > 0 Then
                rect.Height = destRect.Height
                rect.Width = image.Width / image.Height * rect.Height
            ElseIf destRect.Width > 0 And destRect.Height = 0 Then
                rect.Width = destRect.Width
                rect.Height = image.Height / image.Width * rect.Width
            Else
                rect.Width = destRect.Width
                rect.Height = destRect.Height
            End If
        Catch ex As Exception

        End Try

        Try
            dc.DrawImage(image, rect)
        Catch ex As Exception

        End Try

        Return rect

    End Function

    Public Sub DrawRectangle(ByVal rect As System.Windows.Rect, ByVal borderColor As System.Windows.Media.Color, ByVal backgroundColor As System.Windows.Media.Color, ByVal penThickness As Double)

        ' Uses the drawingContext to draw a rectangle

        dc.DrawRectangle(New SolidColorBrush(backgroundColor), New Pen(New SolidColorBrush(borderColor), penThickness), rect)

    End Sub

End Class
