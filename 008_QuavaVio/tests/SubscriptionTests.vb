Imports QuavaVio

''' <summary>
''' The subscription rules the program applies without the server: the time-left text, and the
''' code the stored dates lead to (213 never validated, 203 disabled, 202 expired, 210 offline too
''' long: trial mode, 212/211 offline warnings, none while in good standing).
''' </summary>
Public Class SubscriptionTests

    <Theory>
    <InlineData(12 * 1440 + 3 * 60 + 5, "12d 3h")>
    <InlineData(320, "5h 20m")>
    <InlineData(-5, "0m")>
    Public Sub FormatTimeSpan_ShowsTheTwoLargestUnits(minutes As Integer, expected As String)
        Assert.Equal(expected, CsSubscription.FormatTimeSpan(TimeSpan.FromMinutes(minutes)))
    End Sub

    <Theory>
    <InlineData(Nothing, False, 100, 0, "213")>
    <InlineData(2.0, True, 100, 0, "203")>
    <InlineData(2.0, False, -1, 0, "202")>
    <InlineData(31.0, False, 100, 0, "210")>
    <InlineData(29.5, False, 100, 0, "212")>
    <InlineData(25.0, False, 100, 0, "211")>
    <InlineData(2.0, False, 100, 0, Nothing)>
    <InlineData(2.0, False, 100, 40, "210")>
    Public Sub ClientDatesResponse_GivesTheCodeOfTheStoredDates(daysSinceServerCheck As Double?, disabled As Boolean, daysToExpiry As Integer, clientClockAheadDays As Integer, expected As String)
        Dim now As Date = Date.UtcNow
        Dim subscription As New CsSubscription("test-machine")
        subscription.ExpirationDate = now.AddDays(daysToExpiry)
        If daysSinceServerCheck.HasValue Then subscription.LastServerCheckDate = now.AddDays(-daysSinceServerCheck.Value)
        If clientClockAheadDays > 0 Then subscription.LastClientCheckDate = now.AddDays(clientClockAheadDays)
        subscription.Disabled = disabled
        Dim response As CsSubscriptionApiResponse = subscription.ClientDatesResponse()
        If expected Is Nothing Then
            Assert.Null(response)
        Else
            Assert.Equal(expected, response.ErrorCode)
        End If
    End Sub

End Class
