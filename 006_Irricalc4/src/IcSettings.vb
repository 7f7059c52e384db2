' Reads and writes the application's stored settings through LoadIrricalcSetting and
' SaveIrricalcSetting, one named key per value. Load fills this object's fields and also the
' globals unitM, izFlowType, dzFlowType and eFlowType. Calculations such as calculateResults read
' unitM, so Load needs to run before them. Save writes the same keys back from the same fields and
' globals.
Option Strict Off
Option Explicit On

Public Class IcSettings
    Public LastPath As String = ""
    ''' <summary>
    ''' Four recent-project slots, each loaded from and saved to its own numbered key.
    ''' </summary>
    Public RecentProject1 As String = ""
    Public RecentProject2 As String = ""
    Public RecentProject3 As String = ""
    Public RecentProject4 As String = ""

    ''' <summary>
    ''' Company details, each stored under a key of the same name.
    ''' </summary>
    Public CompanyLogo As String = ""
    Public CompanyName As String = ""
    Public CompanyAddress1 As String = ""
    Public CompanyAddress2 As String = ""
    Public CompanyCity As String = ""
    Public CompanyState As String = ""
    Public CompanyZip As String = ""
    Public CompanyPhone As String = ""
    Public CompanyFax As String = ""
    Public CompanyEmail As String = ""

    Friend Sub Load()

        ' Numeric settings pass 0 or 1 as the second argument, and text settings pass an empty
        ' string.
        LastPath = LoadIrricalcSetting("LastPath", 0)
        unitM = LoadIrricalcSetting("UnitOfMeasurement", 0)

        izFlowType = LoadIrricalcSetting("IrrigationZoneFlowType", 0)
        ' The drip-zone and emitter flow types pass 1 where the irrigation-zone flow type passes
        ' 0.
        dzFlowType = LoadIrricalcSetting("DripZoneFlowType", 1)
        eFlowType = LoadIrricalcSetting("EmitterFlowType", 1)

        RecentProject1 = LoadIrricalcSetting("RecentProject1", "")
        RecentProject2 = LoadIrricalcSetting("RecentProject2", "")
        RecentProject3 = LoadIrricalcSetting("RecentProject3", "")
        RecentProject4 = LoadIrricalcSetting("RecentProject4", "")

        'company settings

        CompanyLogo = LoadIrricalcSetting("CompanyLogo", "")
        CompanyName = LoadIrricalcSetting("CompanyName", "")
        CompanyAddress1 = LoadIrricalcSetting("CompanyAddress1", "")
        CompanyAddress2 = LoadIrricalcSetting("CompanyAddress2", "")
        CompanyCity = LoadIrricalcSetting("CompanyCity", "")
        CompanyState = LoadIrricalcSetting("CompanyState", "")
        CompanyZip = LoadIrricalcSetting("CompanyZip", "")
        CompanyPhone = LoadIrricalcSetting("CompanyPhone", "")
        CompanyFax = LoadIrricalcSetting("CompanyFax", "")
        CompanyEmail = LoadIrricalcSetting("CompanyEmail", "")

    End Sub

    Friend Sub Save()
        SaveIrricalcSetting("LastPath", LastPath)
        ' Enum globals are saved as their Integer values through CInt.
        SaveIrricalcSetting("UnitOfMeasurement", CInt(unitM))

        SaveIrricalcSetting("IrrigationZoneFlowType", CInt(izFlowType))
        SaveIrricalcSetting("DripZoneFlowType", CInt(dzFlowType))
        SaveIrricalcSetting("EmitterFlowType", CInt(eFlowType))

        SaveIrricalcSetting("RecentProject1", RecentProject1)
        SaveIrricalcSetting("RecentProject2", RecentProject2)
        SaveIrricalcSetting("RecentProject3", RecentProject3)
        SaveIrricalcSetting("RecentProject4", RecentProject4)

        'company settings

        SaveIrricalcSetting("CompanyLogo", CompanyLogo)
        SaveIrricalcSetting("CompanyName", CompanyName)
        SaveIrricalcSetting("CompanyAddress1", CompanyAddress1)
        SaveIrricalcSetting("CompanyAddress2", CompanyAddress2)
        SaveIrricalcSetting("CompanyCity", CompanyCity)
        SaveIrricalcSetting("CompanyState", CompanyState)
        SaveIrricalcSetting("CompanyZip", CompanyZip)
        SaveIrricalcSetting("CompanyPhone", CompanyPhone)
        SaveIrricalcSetting("CompanyFax", CompanyFax)
        SaveIrricalcSetting("CompanyEmail", CompanyEmail)

    End Sub

End Class
