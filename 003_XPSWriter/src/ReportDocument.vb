Option Explicit On
Option Strict On

Imports System.Windows
Imports System.Windows.Documents
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Windows.Xps
Imports System.Windows.Xps.Packaging

''' <summary>
''' A report of one or more pages, drawn in inches from the current point of the current page
''' with the current font style, and saved as one XPS document.
''' </summary>
Public Class ReportDocument

    ''' <summary>
    ''' A one-based VB Collection of ReportPage; the last one is CurrPage.
    ''' </summary>
    Public Pages As New Collection
    Public CurrFontStyle As New ReportFontStyle

    ''' <summary>
    ''' The page is set up as US Letter, 8.5 by 11 inches, and the first page is started, so
    ''' drawing can begin at once.
    ''' </summary>
    Public Sub New()
        Settings.PaperSize = New Global.System.Drawing.SizeF(8.5F, 11.0F)
        NewPage()
    End Sub

    ''' <summary>
    ''' The area inside the margins, in inches; landscape swaps the paper width and height.
    ''' </summary>
    Public ReadOnly Property PageBounds As Rect
        Get
            Dim paperWidth As Double = Settings.PaperSize.Width
            Dim paperHeight As Double = Settings.PaperSize.Height
            If Settings.PaperOrientation = ReportPaperOrientation.Landscape Then
                paperWidth = Settings.PaperSize.Height
                paperHeight = Settings.PaperSize.Width
            End If
            Return New Rect(LeftMargin, TopMargin, paperWidth - LeftMargin - RightMargin, paperHeight - TopMargin - BottomMargin)
        End Get
    End Property

    Public ReadOnly Property CurrPage As ReportPage
        Get
            Return CType(Pages(Pages.Count), ReportPage)
        End Get
    End Property

    ''' <summary>
    ''' Ends the current page and starts a new one at the top-left of the page bounds.
    ''' </summary>
    Public Sub NewPage()
        If Pages.Count > 0 Then CurrPage.StopPage()
        Pages.Add(New ReportPage(Me))
        CurrPage.StartPage()
    End Sub

    Public Sub DrawText(ByVal point As Point, ByVal text As String)
        With CurrFontStyle
            CurrPage.DrawText(point, text, .Size, .HorizonalAlignment, .Color, .Font, .Bold, .Italic, .Underline)
        End With
    End Sub

    ''' <summary>
    ''' Draws at the current point, which stays where it is.
    ''' </summary>
    Public Sub DrawText(ByVal text As String)
        DrawText(CurrPage.CurrPoint, text)
    End Sub

    ''' <summary>
    ''' Moves the current point down by lines of the current font's height and back to the left
    ''' edge; a line that would pass the bottom of the bounds goes to a new page.
    ''' </summary>
    Public Sub NewLine(ByVal lines As Integer)
        Dim lineHeight As Double = CurrFontStyle.GetTextSize("X").Height
        CurrPage.CurrPoint.X = PageBounds.Left
        CurrPage.CurrPoint.Y += lineHeight * lines
        If CurrPage.CurrPoint.Y + lineHeight > PageBounds.Bottom Then NewPage()
    End Sub

    Public Function DrawImage(ByVal image As BitmapImage, ByVal destRect As Rect) As Rect
        Return CurrPage.DrawImage(image, destRect)
    End Function

    Public Sub DrawRectangle(ByVal rect As Rect, ByVal borderColor As Color, ByVal backgroundColor As Color, ByVal penThickness As Double)
        CurrPage.DrawRectangle(rect, borderColor, backgroundColor, penThickness)
    End Sub

    ''' <summary>
    ''' Ends the current page and writes every page, in order, into one XPS file, replacing any
    ''' file already there.
    ''' </summary>
    Public Sub SaveDocument(ByVal fileName As String)
        Dim fd As New FixedDocument

        CurrPage.StopPage()
        For Each page As ReportPage In Pages
            fd.Pages.Add(page.pContent)
        Next

        IO.File.Delete(fileName)
        Dim xpsDoc As New XpsDocument(fileName, IO.FileAccess.ReadWrite)
        Try
            XpsDocument.CreateXpsDocumentWriter(xpsDoc).Write(fd)
        Finally
            xpsDoc.Close()
        End Try
    End Sub

End Class
