''' <summary>
''' Subscription error kinds numbered 0 to 7, with Unknown last at 7.
''' </summary>
Public Enum CsSubscriptionErrorTypeEnum
    HTTP
    API
    Subscription
    Request
    XML
    Response
    ResponseFormat
    Unknown
End Enum
