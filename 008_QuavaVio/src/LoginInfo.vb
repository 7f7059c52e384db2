' Keeps an ordered list of timed sessions in which only the newest can be live: starting a session
' first stops the live one, then appends a fresh one.
Imports System.Collections.ObjectModel

Public Class CsSessionLog
    Public Sessions As New Collection(Of CsSession)
    Public AutoStopped As Boolean

    Public ReadOnly Property ActiveSession As CsSession
        Get
            If Sessions.Count > 0 Then
                ' The newest session counts as active even after it is stopped.
                Return Sessions(Sessions.Count - 1)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Sub StartSession()
        StopSession()

        Dim NewSession As New CsSession
        NewSession.StartSession()
        Sessions.Add(NewSession)
    End Sub

    Public Sub StopSession()
        ' Skipping an empty log or an already stopped session keeps its StopTime from being
        ' overwritten.
        If ActiveSession IsNot Nothing AndAlso ActiveSession.Live Then
            ActiveSession.StopSession()
        End If
    End Sub
End Class

Public Class CsSession
    Public StartTime As DateTime
    Public StopTime As DateTime
    Public Live As Boolean

    Public Sub New()
    End Sub

    Public Sub StartSession()
        StartTime = Date.Now
        Live = True
    End Sub

    Public Sub StopSession()
        StopTime = Date.Now
        Live = False
    End Sub
End Class
