Imports QuavaVio

''' <summary>The drawing session log (CsSessionLog): one entry per session, with its start and stop.</summary>
Public Class SessionLogTests

    <Fact>
    Public Sub StartSession_AfterStop_KeepsTheStoppedSessionsStopTime()
        Dim log As New CsSessionLog
        log.StartSession()
        log.StopSession()
        Dim stopped As CsSession = log.ActiveSession
        Dim stopTime As Date = stopped.StopTime
        Threading.Thread.Sleep(20)
        log.StartSession()
        Assert.Equal(stopTime, stopped.StopTime)
    End Sub

End Class
