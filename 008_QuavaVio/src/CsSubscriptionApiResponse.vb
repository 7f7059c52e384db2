''' <summary>
''' Holds the parsed result of a subscription server reply and builds it from an XML document.
''' FromXmlDocument checks that the root is ServerResponse, then reads Status and the children of
''' ResponseData by case-insensitive element name, filling the public fields and ignoring unknown
''' names. Format problems are reported in the same object as a ResponseError with a ResponseFormat
''' or XML error type rather than thrown. IsNetworkError and ErrorTypeDescription then read those
''' fields for callers.
''' </summary>
Public Class CsSubscriptionApiResponse


    ''' <summary>
    ''' Status and ErrorType keep their enum default values when the reply has no element for them;
    ''' the string fields start empty and the dates stay Nothing unless a matching element parses.
    ''' </summary>
    Public Status As CsResponseStatusEnum
    Public StatusCode As String = ""
    Public ErrorType As CsSubscriptionErrorTypeEnum
    Public ErrorCode As String = ""
    Public ErrorMessage As String = ""
    Public ServerUtc As Date?
    Public SubscriptionExpirationDate As Date?

    Public ReadOnly Property IsNetworkError As Boolean
        Get
            ' True only for a ResponseError of HTTP type whose code is exactly "000" or "500";
            ' e.g. an HTTP error with code "404", or code "500" with API type, gives False.
            If Status = CsResponseStatusEnum.ResponseError And ErrorType = CsSubscriptionErrorTypeEnum.HTTP And (ErrorCode = "000" Or ErrorCode = "500") Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property ErrorTypeDescription As String
        Get
            Return GetErrorTypeDescription(ErrorType)
        End Get
    End Property

    ''' <summary>
    ''' Maps each listed error type to fixed display text; a value outside the listed members falls
    ''' through to Nothing.
    ''' </summary>
    Public Shared Function GetErrorTypeDescription(ByVal errorType As CsSubscriptionErrorTypeEnum) As String
        Select Case errorType
            Case CsSubscriptionErrorTypeEnum.HTTP
                Return "HTTP Error"
            Case CsSubscriptionErrorTypeEnum.API
                Return "API Error"
            Case CsSubscriptionErrorTypeEnum.Subscription
                Return "Subscription Error"
            Case CsSubscriptionErrorTypeEnum.Request
                Return "Request Error"
            Case CsSubscriptionErrorTypeEnum.XML
                Return "XML Error"
            Case CsSubscriptionErrorTypeEnum.Response
                Return "Response Error"
            Case CsSubscriptionErrorTypeEnum.ResponseFormat
                Return "Response Format Error"
            Case CsSubscriptionErrorTypeEnum.Unknown
                Return "Unknown"
        End Select
        Return Nothing
    End Function

    Public Shared Function FromXmlDocument(ByVal doc As System.Xml.XmlDocument) As CsSubscriptionApiResponse
        Dim response As New CsSubscriptionApiResponse
        Dim docNode As System.Xml.XmlElement = doc.DocumentElement
        ' The root name is compared upper-cased, so "serverresponse" is accepted; any other root
        ' yields an XML-type error and no child is read.
        If docNode.Name.ToUpper = "SERVERRESPONSE" Then
            ' Children are applied in document order, so a later element overwrites an earlier
            ' one: an invalid Status sets a ResponseFormat message, but a following ErrorMessage
            ' or ErrorType element replaces it.
            For Each element As System.Xml.XmlElement In docNode.ChildNodes
                Select Case element.Name.ToUpper
                    Case "STATUS"
                        ' Status text is matched case-insensitively, so "ok" gives ResponseOK;
                        ' anything other than OK or ERROR is treated as a format error.
                        Select Case element.InnerText.ToUpper
                            Case "OK"
                                response.Status = CsResponseStatusEnum.ResponseOK
                            Case "ERROR"
                                response.Status = CsResponseStatusEnum.ResponseError
                            Case Else
                                response.Status = CsResponseStatusEnum.ResponseError
                                response.ErrorType = CsSubscriptionErrorTypeEnum.ResponseFormat
                                response.ErrorMessage = "Invalid response [Status]"
                        End Select
                    ' Only the direct children of ResponseData are read, and their names are
                    ' matched upper-cased like the outer ones.
                    Case "RESPONSEDATA"
                        For Each dataElement As System.Xml.XmlElement In element.ChildNodes
                            Select Case dataElement.Name.ToUpper
                                Case "SERVERUTC"
                                    ' Parsed with the en-US culture instead of the current culture. On
                                    ' failure the method returns at once, so elements after this
                                    ' one are not read.
                                    Try
                                        response.ServerUtc = Date.Parse(dataElement.InnerText, Globalization.CultureInfo.GetCultureInfo("en-US"))
                                    Catch ex As Exception
                                        response.Status = CsResponseStatusEnum.ResponseError
                                        response.ErrorType = CsSubscriptionErrorTypeEnum.ResponseFormat
                                        response.ErrorMessage = "Invalid [ServerUtc] date format"
                                        Return response
                                    End Try
                                Case "SUBSCRIPTIONEXPIRATIONDATE"
                                    ' Same culture and early-return rule as ServerUtc: a bad
                                    ' expiration date stops parsing and returns the error together
                                    ' with whatever was filled so far.
                                    Try
                                        response.SubscriptionExpirationDate = Date.Parse(dataElement.InnerText, Globalization.CultureInfo.GetCultureInfo("en-US"))
                                    Catch ex As Exception
                                        response.Status = CsResponseStatusEnum.ResponseError
                                        response.ErrorType = CsSubscriptionErrorTypeEnum.ResponseFormat
                                        response.ErrorMessage = "Invalid [SubscriptionExpirationDate] date format"
                                        Return response
                                    End Try
                                Case "ERRORTYPE"
                                    ' An unrecognised error type name leaves ErrorType at whatever
                                    ' value it had before.
                                    Select Case dataElement.InnerText.ToUpper
                                        Case "HTTP"
                                            response.ErrorType = CsSubscriptionErrorTypeEnum.HTTP
                                        Case "API"
                                            response.ErrorType = CsSubscriptionErrorTypeEnum.API
                                        Case "SUBSCRIPTION"
                                            response.ErrorType = CsSubscriptionErrorTypeEnum.Subscription
                                        Case "REQUEST"
                                            response.ErrorType = CsSubscriptionErrorTypeEnum.Request
                                        Case "XML"
                                            response.ErrorType = CsSubscriptionErrorTypeEnum.XML
                                        Case "RESPONSE"
                                            response.ErrorType = CsSubscriptionErrorTypeEnum.Response
                                        Case "RESPONSEFORMAT"
                                            response.ErrorType = CsSubscriptionErrorTypeEnum.ResponseFormat
                                        Case "UNKNOWN"
                                            response.ErrorType = CsSubscriptionErrorTypeEnum.Unknown
                                    End Select
                                Case "ERRORCODE"
                                    ' ErrorCode is kept as raw text, which is what IsNetworkError
                                    ' compares against "000" and "500".
                                    response.ErrorCode = dataElement.InnerText
                                Case "ERRORMESSAGE"
                                    response.ErrorMessage = dataElement.InnerText
                            End Select
                        Next
                End Select
            Next
        Else
            response.Status = CsResponseStatusEnum.ResponseError
            response.ErrorType = CsSubscriptionErrorTypeEnum.XML
            response.ErrorMessage = "Invalid XML root node [" & docNode.Name & "]"
        End If

        Return response
    End Function

End Class
