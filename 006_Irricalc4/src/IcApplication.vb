Option Explicit On
Imports ADODB
''' <summary>
''' IcApplication holds the program-wide configuration: on construction it makes itself the global
''' App and gives itself its own IcSettings object. Its other properties store nothing themselves.
''' Each getter and setter passes straight through to a field in modIrricalc. A change made through
''' App, through any other instance, or directly on the module is therefore seen by all of them.
''' Only Settings is tied to an individual instance.
''' </summary>
Public Class IcApplication
    ''' <summary>
    ''' Settings is the only state kept per instance, so a second IcApplication gets fresh settings
    ''' while sharing everything else.
    ''' </summary>
    Public Settings As IcSettings
    Public Sub New()
        ' Settings is assigned before App is replaced, so code that reaches the object through App
        ' finds Settings already set.
        Me.Settings = New IcSettings
        ' Every new instance replaces the global App, so the most recently constructed one wins.
        App = Me
    End Sub
    ''' <summary>
    ''' Each property reads and writes a module-level field in modIrricalc, so every instance shares
    ''' the same values.
    ''' </summary>
    Public Property ApplicationPath() As String
        Get
            Return modIrricalc.appPath
        End Get
        Set(ByVal value As String)
            modIrricalc.appPath = value
        End Set
    End Property
    Public Property TempFilePath() As String
        Get
            Return modIrricalc.tempPath
        End Get
        Set(ByVal value As String)
            modIrricalc.tempPath = value
        End Set
    End Property
    ''' <summary>
    ''' The same Connection object is handed out to every caller.
    ''' </summary>
    Public Property DatabaseConnection() As Connection
        Get
            Return modIrricalc.conn
        End Get
        Set(ByVal value As Connection)
            ' The setter only reassigns the shared field and does not close the previous
            ' Connection.
            modIrricalc.conn = value
        End Set
    End Property
    Public Property ReportDatabasePath() As String
        Get
            Return modIrricalc.rDbPath
        End Get
        Set(ByVal value As String)
            modIrricalc.rDbPath = value
        End Set
    End Property
    Public Property TopMost() As Boolean
        Get
            Return modIrricalc.onTop
        End Get
        Set(ByVal value As Boolean)
            modIrricalc.onTop = value
        End Set
    End Property
    Public Property UnitsOfMeasurement() As IcUnitType
        Get
            Return modIrricalc.unitM
        End Get
        Set(ByVal value As IcUnitType)
            modIrricalc.unitM = value
        End Set
    End Property
    Public Property IrrigationZoneFlowType() As IcFlowType
        Get
            Return modIrricalc.izFlowType
        End Get
        Set(ByVal value As IcFlowType)
            modIrricalc.izFlowType = value
        End Set
    End Property
    ''' <summary>
    ''' The irrigation-zone, drip-zone and emitter flow types are kept in separate fields, so each
    ''' can be set independently.
    ''' </summary>
    Public Property DripZoneFlowType() As IcFlowType
        Get
            Return modIrricalc.dzFlowType
        End Get
        Set(ByVal value As IcFlowType)
            modIrricalc.dzFlowType = value
        End Set
    End Property
    Public Property EmitterFlowType() As IcFlowType
        Get
            Return modIrricalc.eFlowType
        End Get
        Set(ByVal value As IcFlowType)
            modIrricalc.eFlowType = value
        End Set
    End Property
End Class
