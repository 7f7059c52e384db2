' Number and money formatting: the report rules that run without WPF.
Public Class FormattingTests

    Private Shared Function InCulture(Of T)(ByVal name As String, ByVal f As Func(Of T)) As T
        ' The thread's culture is restored in Finally, so a failing call does not leak the test
        ' culture into later tests.
        Dim saved As CultureInfo = CultureInfo.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo(name)
        Try
            Return f()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = saved
        End Try
    End Function

    <Theory>
    <InlineData("en-US", 1234567.891, 2, "1,234,567.89")>
    <InlineData("de-DE", 1234567.891, 2, "1,234,567.89")>
    <InlineData("en-US", -1234.0, 0, "-1,234")>
    <InlineData("en-US", -123.0, 0, "-123")>
    Public Sub InsertNumCommas_GroupsIntegerDigits(culture As String, number As Double, decimals As Integer, expected As String)
        ' The de-DE row expects the same commas and point as en-US, so the grouping does not
        ' follow the culture; -123 gets no comma after its sign.
        Assert.Equal(expected, InCulture(culture, Function() XPSWriter.ReportFunctions.InsertNumCommas(number, decimals)))
    End Sub

    <Fact>
    Public Sub ConvToMoney_UsesCurrentCulture()
        Assert.Equal("$1,234.50", InCulture("en-US", Function() XPSWriter.convToMoney(1234.5)))
    End Sub

End Class
