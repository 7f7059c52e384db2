''' <summary>
''' Side window of the backflow and valve dialogs: the flow/loss curve of the selected item in
''' display units. It has no close box; the owner's "Show Flow/Loss" check shows and hides it.
''' </summary>
Public Class CsFlowLossForm

    Private pPerformance As CsFlowLossPerformance

    Public Property Performance() As CsFlowLossPerformance
        Get
            Return pPerformance
        End Get
        Set(ByVal value As CsFlowLossPerformance)
            pPerformance = value
            colFlow.Text = "Flow " & getFlowLabel(True)
            colLoss.Text = "Loss " & getPressureLabel(True)
            lvMain.Items.Clear()
            For Each fl As CsFlowLoss In pPerformance
                Dim item As ListViewItem = lvMain.Items.Add(CStr(Math.Round(convFlow(fl.Flow), 2)))
                item.SubItems.Add(CStr(Math.Round(convPressure(fl.Loss), 2)))
            Next
        End Set
    End Property

    ''' <summary>
    ''' Docks this window to the right of the owner, or to its left when the right side is off
    ''' the owner's screen.
    ''' </summary>
    Public Sub SetLocation(ByVal owner As Form)
        Dim area As Rectangle = Screen.FromControl(owner).WorkingArea
        Top = owner.Top
        If owner.Right + Width <= area.Right Then
            Left = owner.Right
        Else
            Left = owner.Left - Width
        End If
    End Sub

End Class
