Imports System.Globalization
Imports System.Net.Http
Imports System.Xml

''' <summary>
''' This machine's subscription: the dates the server last confirmed, kept between runs in the
''' SubscriptionData setting, and the check against the subscription server at the ServerAddress
''' setting. The program is licensed only while the subscription has time left, the last server
''' validation is within the offline limit and the server has not disabled it; otherwise it is in
''' trial mode and cannot save or print. Every date is UTC; a clock set back before the last check
''' counts as the last check's time, so no change of date gains time.
''' </summary>
Public Class CsSubscription

    Private Shared ReadOnly OfflineLimit As TimeSpan = TimeSpan.FromDays(30)
    Private Shared ReadOnly OfflineWarning As TimeSpan = TimeSpan.FromDays(7)
    Private Shared ReadOnly OfflineFinalWarning As TimeSpan = TimeSpan.FromDays(1)
    Private Shared ReadOnly TimerCheckInterval As TimeSpan = TimeSpan.FromHours(1)

    Private ReadOnly machineId As String
    Private lastTimerCheck As Date = Date.UtcNow

    Public ExpirationDate As Date?
    Public LastServerCheckDate As Date?
    ''' <summary>The latest time any check ran on this machine.</summary>
    Public LastClientCheckDate As Date?
    Public Disabled As Boolean
    ''' <summary>True while the last check could not reach the server.</summary>
    Public Offline As Boolean
    ''' <summary>Set by CsSubscriptionWindow.ShowResponse; a timer check does not show it again.</summary>
    Public lastShownErrorCode As String = ""

    Public Sub New(ByVal machineId As String)
        Me.machineId = machineId
        ' The stored values count only on the machine that stored them.
        Dim values As String() = CsSecurity.Decrypt(My.Settings.SubscriptionData).Split("|"c)
        If values.Length = 5 AndAlso values(0) = machineId Then
            ExpirationDate = parseDate(values(1))
            LastServerCheckDate = parseDate(values(2))
            LastClientCheckDate = parseDate(values(3))
            Disabled = values(4) = "True"
        End If
    End Sub

#Region " State "

    Private ReadOnly Property CheckTime As Date
        Get
            If LastClientCheckDate.HasValue AndAlso LastClientCheckDate.Value > Date.UtcNow Then Return LastClientCheckDate.Value
            Return Date.UtcNow
        End Get
    End Property

    Public ReadOnly Property HasTimeLeft As Boolean
        Get
            Return ExpirationDate.HasValue AndAlso CheckTime < ExpirationDate.Value
        End Get
    End Property

    Public ReadOnly Property TimeLeft As TimeSpan
        Get
            If Not HasTimeLeft Then Return TimeSpan.Zero
            Return ExpirationDate.Value - CheckTime
        End Get
    End Property

    Public ReadOnly Property HasOfflineTimeLeft As Boolean
        Get
            Return LastServerCheckDate.HasValue AndAlso CheckTime < LastServerCheckDate.Value + OfflineLimit
        End Get
    End Property

    Private ReadOnly Property TimeLeftOffline As TimeSpan
        Get
            If Not HasOfflineTimeLeft Then Return TimeSpan.Zero
            Return LastServerCheckDate.Value + OfflineLimit - CheckTime
        End Get
    End Property

    Public ReadOnly Property TimeLeftString As String
        Get
            Return "Subscription ends in " & FormatTimeSpan(TimeLeft)
        End Get
    End Property

    Public ReadOnly Property TimeLeftFullString As String
        Get
            Return fullTimeSpan(TimeLeft)
        End Get
    End Property

    Public ReadOnly Property TimeLeftOfflineFullString As String
        Get
            Return fullTimeSpan(TimeLeftOffline)
        End Get
    End Property

    ''' <summary>The two largest units, e.g. "12d 3h", "5h 20m", "7m"; negative spans read as 0m.</summary>
    Public Shared Function FormatTimeSpan(ByVal ts As TimeSpan) As String
        If ts < TimeSpan.Zero Then ts = TimeSpan.Zero
        If ts.Days > 0 Then Return ts.Days & "d " & ts.Hours & "h"
        If ts.Hours > 0 Then Return ts.Hours & "h " & ts.Minutes & "m"
        Return ts.Minutes & "m"
    End Function

    Private Shared Function fullTimeSpan(ByVal ts As TimeSpan) As String
        Return ts.Days & " days, " & ts.Hours & " hours, " & ts.Minutes & " minutes"
    End Function

    ''' <summary>Letters, digits and dashes only; spaces are stripped before this is asked.</summary>
    Public Function IsValidSubscriptionKey(ByVal key As String) As Boolean
        Return Not String.IsNullOrEmpty(key) AndAlso key.All(Function(c) Char.IsLetterOrDigit(c) OrElse c = "-"c)
    End Function

    Public Sub saveSubscriptionValues()
        My.Settings.SubscriptionData = CsSecurity.Encrypt(String.Join("|", machineId, dateText(ExpirationDate), dateText(LastServerCheckDate), dateText(LastClientCheckDate), Disabled.ToString()))
        My.Settings.Save()
    End Sub

    Private Shared Function dateText(ByVal value As Date?) As String
        If value.HasValue Then Return value.Value.ToString("o", CultureInfo.InvariantCulture)
        Return ""
    End Function

    Private Shared Function parseDate(ByVal text As String) As Date?
        If text = "" Then Return Nothing
        Return Date.Parse(text, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind)
    End Function

#End Region

#Region " Checks "

    ''' <summary>
    ''' Asks the server about the User ID and key in the settings and takes its answer into the
    ''' state. An unreachable or silent server gives an HTTP error "000" (an HTTP failure its
    ''' status code); "000" and "500" are what the callers treat as offline.
    ''' </summary>
    Public Async Function CheckSubscriptionDates(ByVal checkType As CsSubscriptionCheckTypeEnum) As Task(Of CsSubscriptionApiResponse)
        Dim response As CsSubscriptionApiResponse
        LastClientCheckDate = CheckTime
        Try
            Using hc As New HttpClient With {.Timeout = TimeSpan.FromSeconds(20)}
                Dim request As New FormUrlEncodedContent(New Dictionary(Of String, String) From {
                    {"USERID", My.Settings.SubscriptionUserID}, {"SUBSCRIPTIONKEY", My.Settings.SubscriptionKey},
                    {"MACHINEID", machineId}, {"CHECKTYPE", checkType.ToString()}, {"CLIENTUTC", dateText(Date.UtcNow)}})
                Using reply As HttpResponseMessage = Await hc.PostAsync(My.Settings.ServerAddress & "subscription/validate.aspx", request)
                    If reply.IsSuccessStatusCode Then
                        Dim doc As New XmlDocument
                        doc.LoadXml(Await reply.Content.ReadAsStringAsync())
                        response = CsSubscriptionApiResponse.FromXmlDocument(doc)
                    Else
                        response = errorResponse(CsSubscriptionErrorTypeEnum.HTTP, CInt(reply.StatusCode).ToString("000"), reply.ReasonPhrase)
                    End If
                End Using
            End Using
        Catch ex As XmlException
            response = errorResponse(CsSubscriptionErrorTypeEnum.XML, "", ex.Message)
        Catch ex As HttpRequestException
            response = errorResponse(CsSubscriptionErrorTypeEnum.HTTP, "000", ex.Message)
        Catch ex As TaskCanceledException
            response = errorResponse(CsSubscriptionErrorTypeEnum.HTTP, "000", "The server did not answer in time.")
        Catch ex As Exception
            response = errorResponse(CsSubscriptionErrorTypeEnum.Unknown, "", ex.Message)
        End Try

        Offline = response.IsNetworkError
        If response.Status = CsResponseStatusEnum.ResponseOK Then
            ' The server's time replaces a client clock that ran ahead of it.
            LastServerCheckDate = response.ServerUtc
            LastClientCheckDate = response.ServerUtc
            ExpirationDate = response.SubscriptionExpirationDate
            Disabled = False
            lastShownErrorCode = ""
        ElseIf response.ErrorType = CsSubscriptionErrorTypeEnum.Subscription Or response.ErrorType = CsSubscriptionErrorTypeEnum.Request Then
            ' A refusal ends the subscription here; 203 and 204 also disable it.
            ExpirationDate = response.SubscriptionExpirationDate
            Disabled = response.ErrorCode = "203" Or response.ErrorCode = "204"
        End If
        saveSubscriptionValues()
        Return response
    End Function

    Private Shared Function errorResponse(ByVal type As CsSubscriptionErrorTypeEnum, ByVal code As String, ByVal message As String) As CsSubscriptionApiResponse
        Return New CsSubscriptionApiResponse With {.Status = CsResponseStatusEnum.ResponseError, .ErrorType = type, .ErrorCode = code, .ErrorMessage = message}
    End Function

    ''' <summary>Shows a refusal, and an accepted check only when showValidResponse.</summary>
    Public Sub EvaluateServerResponse(ByVal checkType As CsSubscriptionCheckTypeEnum, ByVal response As CsSubscriptionApiResponse, ByVal showValidResponse As Boolean)
        If response.Status = CsResponseStatusEnum.ResponseError Or showValidResponse Then showResponse(checkType, response)
        csApp.UpdateSubscriptionStatus()
    End Sub

    ''' <summary>Offline: judges the stored dates and shows what they lead to.</summary>
    Public Sub EvaluateClientDates(ByVal checkType As CsSubscriptionCheckTypeEnum)
        Dim response As CsSubscriptionApiResponse = ClientDatesResponse()
        If response IsNot Nothing Then showResponse(checkType, response)
        csApp.UpdateSubscriptionStatus()
    End Sub

    ''' <summary>
    ''' The subscription code the stored dates give without the server: 213 never validated, 203
    ''' disabled, 202 expired, 210 offline limit passed (trial mode), 212 within a day of it, 211
    ''' within a week; Nothing while in good standing.
    ''' </summary>
    Public Function ClientDatesResponse() As CsSubscriptionApiResponse
        Dim code As String
        If Not LastServerCheckDate.HasValue Then
            code = "213"
        ElseIf Disabled Then
            code = "203"
        ElseIf Not HasTimeLeft Then
            code = "202"
        ElseIf Not HasOfflineTimeLeft Then
            code = "210"
        ElseIf TimeLeftOffline <= OfflineFinalWarning Then
            code = "212"
        ElseIf TimeLeftOffline <= OfflineWarning Then
            code = "211"
        Else
            Return Nothing
        End If
        Return errorResponse(CsSubscriptionErrorTypeEnum.Subscription, code, "")
    End Function

    Private Sub showResponse(ByVal checkType As CsSubscriptionCheckTypeEnum, ByVal response As CsSubscriptionApiResponse)
        If checkType = CsSubscriptionCheckTypeEnum.Timer And response.Status = CsResponseStatusEnum.ResponseError And response.ErrorCode = lastShownErrorCode Then Exit Sub
        CsSubscriptionWindow.ShowResponse(response)
    End Sub

    ''' <summary>
    ''' The periodic check, run from the main window's session timer: at most once an hour unless
    ''' forced, online through the server, offline through the stored dates.
    ''' </summary>
    Public Async Sub performTimerCheck(ByVal showValidResponse As Boolean, ByVal force As Boolean)
        If Not force And Date.UtcNow - lastTimerCheck < TimerCheckInterval Then Exit Sub
        lastTimerCheck = Date.UtcNow
        Dim response As CsSubscriptionApiResponse = Await CheckSubscriptionDates(CsSubscriptionCheckTypeEnum.Timer)
        If response.IsNetworkError Then
            EvaluateClientDates(CsSubscriptionCheckTypeEnum.Timer)
        Else
            EvaluateServerResponse(CsSubscriptionCheckTypeEnum.Timer, response, showValidResponse)
        End If
    End Sub

#End Region

End Class
