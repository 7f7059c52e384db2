''' <summary>
''' Shows the active document's session time, stored as total seconds, as hours and minutes and lets
''' the user change it. On load the form closes itself if no document is active; otherwise it splits
''' SessionTime into the two text boxes. OK rejects negative entries, converts the hours and minutes
''' back to seconds and writes them to the document, leaving the form open if that assignment
''' throws.
''' </summary>
Public Class CsDrawingTimeEditor

    Private Sub CsDrawingTimeEditor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)

    End Sub

    Private Sub CsDrawingTimeEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadFormSettings(Me)

        If Not (csApp.ActiveDocument Is Nothing) Then
            Call setTime()

        Else
            ' Closing here keeps setTime from reading an active document that does not exist.
            Me.Close()

        End If

    End Sub

    Private Sub setTime()

        Dim csSrcDrawing As CsDocument
        Dim iHours As Integer, iMinutes As Integer, iSeconds As Integer

        csSrcDrawing = csApp.ActiveDocument

        iHours = getHoursFromTotalSeconds(csSrcDrawing.SessionTime)
        iMinutes = getMinutesFromTotalSeconds(csSrcDrawing.SessionTime)
        iSeconds = getSecondsFromTotalSeconds(csSrcDrawing.SessionTime)

        txtHours.Text = CStr(iHours)
        txtMinutes.Text = CStr(iMinutes)

    End Sub

    Private Sub txtHours_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtHours.Validating

        If validateNumTextBox(sender, True) Then

        End If

    End Sub

    Private Sub txtMinutes_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtMinutes.Validating

        If validateNumTextBox(sender, True) Then

        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim csSrcDrawing As CsDocument

        csSrcDrawing = csApp.ActiveDocument

        If CInt(txtHours.Text) < 0 Then
            MsgBox("Hours cannot be less than zero.")

        ElseIf CInt(txtMinutes.Text) < 0 Then
            MsgBox("Minutes cannot be less than zero.")

        Else
            'do the save
            Try
                ' For example, 2 hours and 15 minutes give 2*3600 + 15*60 = 8100 seconds, so the
                ' stored value is always a whole number of minutes.
                csSrcDrawing.SessionTime = CInt(txtHours.Text) * 60 * 60 + CInt(txtMinutes.Text) * 60

            Catch ex As Exception
                MsgBox("The time could not be saved: " & ex.Message)
                ' Leaving before Me.Close keeps the entered values on screen so the user can
                ' retry.
                Exit Sub
            End Try

            Me.Close()

        End If

    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()

    End Sub

End Class
