''' <summary>
''' Response statuses: ResponseOK is 0 and ResponseError is 1.
''' </summary>
Public Enum CsResponseStatusEnum
    ResponseOK
    ResponseError
End Enum
