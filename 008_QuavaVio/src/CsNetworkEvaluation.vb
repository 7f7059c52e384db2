Imports System.Windows

''' <summary>
''' Checks the pipe network of the active sheet before hydraulics or pipe sizing run: the
''' mainline, then each zone to be calculated. EndEvaulation shows the faults found in this
''' window (the disconnection list of CsEvalForm) and tells the caller whether to go on.
''' </summary>
Public Class CsNetworkEvaluation
    Inherits CsEvalForm

    Public Enum CsEvaluationTarget
        Hydraulics
        PipeSizing
    End Enum

    Private pTarget As CsEvaluationTarget
    Private found As New Collection
    ''' <summary>
    ''' Lateral faults of the whole sheet, read on the first zone and shared out by zone.
    ''' </summary>
    Private lateralErrors As Collection

    Public Sub New()
        MyBase.New()
        ' OpenForm and the form settings find a form by its type name.
        Name = "CsNetworkEvaluation"
    End Sub

    Public Sub StartEvaluation(ByVal target As CsEvaluationTarget)
        pTarget = target
        Document = csApp.ActiveDocument
        found = New Collection
        lateralErrors = Nothing
    End Sub

    ''' <summary>
    ''' Loose mainline ends, and water sources, backflows, valves and valve-in-head heads that no
    ''' mainline end reaches.
    ''' </summary>
    Public Sub EvaluateMainline()
        For Each e As CsEvalError In New CsPipeBreak().evaluateNetwork(CsPipeType.Mainline)
            found.Add(e)
        Next
    End Sub

    ''' <summary>
    ''' Faults of one zone: its valves and heads that no lateral end reaches, and loose lateral
    ''' ends whose connected laterals lead to one of its valves or heads.
    ''' </summary>
    Public Sub EvaluateLateralZone(ByVal zoneId As Integer)
        If lateralErrors Is Nothing Then lateralErrors = New CsPipeBreak().evaluateNetwork(CsPipeType.Lateral)
        For Each e As CsEvalError In lateralErrors
            If e.Type = CsEvalError.CsEvalErrorType.LateralPipe Then
                If LateralZonesAt(e.ErrorPoint).Contains(zoneId) Then found.Add(e)
            ElseIf e.WsZoneId = zoneId Then
                found.Add(e)
            End If
        Next
    End Sub

    ''' <summary>
    ''' True when nothing was found; the window then closes. Otherwise it lists the faults and
    ''' stays open so they can be found and fixed, and the caller stops.
    ''' </summary>
    Public Function EndEvaulation() As Boolean
        If found.Count = 0 Then
            Close()
            Return True
        End If
        If pTarget = CsEvaluationTarget.Hydraulics Then
            Text = "Hydraulics stopped: " & found.Count & " network errors"
        Else
            Text = "Pipe sizing stopped: " & found.Count & " network errors"
        End If
        Errors = found
        OpenForm(Me)
        Return False
    End Function

    ''' <summary>
    ''' Zones of the valves and heads reached from a point through touching lateral pipes of the
    ''' active sheet (vertex to vertex within the pipe connection distance).
    ''' </summary>
    Private Function LateralZonesAt(ByVal start As Point) As List(Of Integer)
        Dim reach As Double = GetPipeConnectionDistance()
        Dim pipes As New List(Of CsPipe)
        Dim heads As New List(Of CsDataObject)
        For Each ent As CsEntity In Document.Entities
            If ent.SheetNumber = Document.ActiveSheetNumber And ent.DataObject IsNot Nothing Then
                Select Case ent.DataObject.ObjectType
                    Case CsDataObjectType.CsPipe
                        If CType(ent.DataObject, CsPipe).Type = CsPipeType.Lateral Then pipes.Add(ent.DataObject)
                    Case CsDataObjectType.CsSprinkler, CsDataObjectType.CsValve
                        heads.Add(ent.DataObject)
                End Select
            End If
        Next

        Dim frontier As New List(Of Point) From {start}
        Dim network As New List(Of Point)
        Do While frontier.Count > 0
            Dim pt As Point = frontier(frontier.Count - 1)
            frontier.RemoveAt(frontier.Count - 1)
            network.Add(pt)
            For i As Integer = pipes.Count - 1 To 0 Step -1
                If pipes(i).Points.Any(Function(v) getDistance(v, pt) <= reach) Then
                    frontier.AddRange(pipes(i).Points)
                    pipes.RemoveAt(i)
                End If
            Next
        Loop

        Dim zones As New List(Of Integer)
        For Each obj As Object In heads
            If network.Any(Function(v) getDistance(v, obj.Point) <= reach) Then zones.Add(obj.ZoneId)
        Next
        Return zones
    End Function

End Class
