''' <summary>
''' Report plant name formats numbered 0 to 3, with Common as the zero default.
''' </summary>
Public Enum CsReportPlantNameType
    Common
    Botanical
    CommonBotanical
    BotanicalCommon
End Enum
