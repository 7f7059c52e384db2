' Builds a small test report when the button is clicked: a bold centred title, two blank lines,
' then a two-line block of smaller text. The result is saved as an XPS file.
Option Strict On
Option Explicit On

Public Class Form1

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim myReport As New ReportDocument

        ' Font sizes are in page units. ReportPage scales its visual by 96, so 0.25 is a quarter
        ' inch.
        myReport.CurrFontStyle = New ReportFontStyle("Arial", 0.25)
        myReport.CurrFontStyle.Bold = True
        myReport.CurrFontStyle.HorizonalAlignment = ReportHorizontalTextAlignment.Center
        ' X is the midpoint of the page bounds, so the centre alignment set above centres the
        ' title on the page. Y keeps the current vertical position.
        myReport.DrawText(New System.Windows.Point(myReport.PageBounds.Left + myReport.PageBounds.Width / 2, myReport.CurrPage.CurrPoint.Y), "TESTING")

        myReport.NewLine(2)

        myReport.CurrFontStyle = New ReportFontStyle("Arial", 0.125)
        myReport.CurrFontStyle.Bold = False
        myReport.DrawText("asdfasdfasdfsadfasdfasdfasd" & vbCrLf & "qwerqwerwqerqwerqwerwqerqwr")

        myReport.SaveDocument("C:\Projects\XPSWriter\bin\Debug\Test.xps")

    End Sub
End Class
