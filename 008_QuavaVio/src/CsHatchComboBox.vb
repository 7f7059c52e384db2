<System.ComponentModel.DefaultEvent("HatchChanged")> _
Public Class CsHatchComboBox
    Inherits UserControl

    Public Event HatchChanged()

    Public Property HatchPattern() As String
        Get
            Return pHatchPattern
        End Get
        Set(ByVal value As String)
            pHatchPattern = value

            If txtHatchPattern.Text <> value Then
                txtHatchPattern.Text = value
            End If

            ' If the lookup or thumbnail throws, the error is dropped and picMain is cleared.
            Try
                picMain.Image = Hatches(pHatchPattern).GetThumbnail(20)
            Catch ex As Exception
                picMain.Image = Nothing
            End Try

            ' This is raised on every assignment, even when the value is unchanged.
            RaiseEvent HatchChanged()

        End Set

    End Property

    Dim pHatchPattern As String = ""
    WithEvents hSelection As New CsHatchSelection

    Private Sub picButton_Click(sender As Object, e As System.EventArgs) Handles picButton.Click
        'get the bottom right points of the button and of this control, relative to the screen
        Dim TopLeft = picButton.PointToScreen(New Point(picButton.Width, picButton.Height))
        Dim BottomRight = Me.PointToScreen(New Point(Me.Width, Me.Height))

        ' The screen is taken from the button corner, so with several monitors the popup stays
        ' inside that monitor's working area.
        Dim scr As Screen = Screen.FromPoint(TopLeft)

        'the location we want to place that dialog box is aligned by the box's bottom right corner
        Dim X As Integer = BottomRight.X - hSelection.Width
        Dim Y As Integer = BottomRight.Y

        If X < scr.WorkingArea.X Then
            ' Right-aligning would run past the left edge of the working area, so align with this
            ' control's left edge instead.
            hSelection.Left = BottomRight.X - Me.Width
        Else
            hSelection.Left = BottomRight.X - hSelection.Width
        End If

        'if the dialog box would be drawn outside the screen, place it above
        If Y + hSelection.Height > scr.WorkingArea.Y + scr.WorkingArea.Height Then
            ' The control's top minus the popup height, so the popup's bottom meets the control's
            ' top.
            hSelection.Top = BottomRight.Y - Me.Height - hSelection.Height
        Else
            hSelection.Top = BottomRight.Y
        End If

        ' The first Show runs the popup's Load, which fills the list.
        hSelection.Show()
        hSelection.cancelEvents = True
        hSelection.HatchPattern = HatchPattern
        hSelection.cancelEvents = False
    End Sub


    Private Sub BrowserSelection_SymbolChanged() Handles hSelection.HatchChanged
        ' Assigning through our own setter updates the preview and raises HatchChanged to the
        ' host.
        HatchPattern = hSelection.HatchPattern
        hSelection.Hide()
    End Sub
End Class
