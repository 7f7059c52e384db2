' Keeps the form's toolbar in step with the active color, line style and line thickness, and takes
' the user's line style and thickness choices back into valueLineStyle and valueThickness. Each
' update routine reads one of those values and rewrites the text (and, for color, the image) of
' its toolbar button, so a changed value only shows once its update routine is called, as the
' handlers here do. The color is only displayed here and is never set. A thickness typed in the
' custom box is accepted either on Enter or on leaving the box, and both paths go through one
' shared validation routine.
Partial Public Class CsQuickSelect
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------------------------------------------------------------
    ' Temporary Color and Thickness variables
    '------------------------------------------------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------------------------------------------------
    ' Update the color control
    '------------------------------------------------------------------------------------------------------------------------------
    Friend Sub updateActiveColorControl()

        ' Inherited wins over any stored color: the NA image and "Inherited" are shown whatever
        ' color value is held.
        If valueColor.Inherited Then

            tsColor.Image = My.Resources.Colors.NA
            tsColor.Text = "Inherited"

        Else

            ' Presets are matched on the text of valueColor.ToString(), so a preset is picked only
            ' when that text exactly equals one of these comma-separated strings.
            Select Case valueColor.ToString()
                Case "0,0,0"
                    tsColor.Image = My.Resources.Colors.Black
                    tsColor.Text = "Black"
                Case "70,70,70"
                    tsColor.Image = My.Resources.Colors.DarkGray
                    tsColor.Text = "Dark Gray"
                Case "125,125,125"
                    tsColor.Image = My.Resources.Colors.Gray
                    tsColor.Text = "Gray"
                Case "200,200,200"
                    tsColor.Image = My.Resources.Colors.LightGray
                    tsColor.Text = "Light Gray"
                Case "255,255,255"
                    tsColor.Image = My.Resources.Colors.White
                    tsColor.Text = "White"
                Case "255,0,0"
                    tsColor.Image = My.Resources.Colors.Red
                    tsColor.Text = "Red"
                Case "255,125,0"
                    tsColor.Image = My.Resources.Colors.Orange
                    tsColor.Text = "Orange"
                Case "255,255,0"
                    tsColor.Image = My.Resources.Colors.Yellow
                    tsColor.Text = "Yellow"
                Case "125,255,0"
                    tsColor.Image = My.Resources.Colors.Lime
                    tsColor.Text = "Lime"
                Case "0,200,0"
                    tsColor.Image = My.Resources.Colors.Green
                    tsColor.Text = "Green"
                Case "0,125,200"
                    tsColor.Image = My.Resources.Colors.Aqua
                    tsColor.Text = "Aqua"
                Case "0,0,255"
                    tsColor.Image = My.Resources.Colors.Blue
                    tsColor.Text = "Blue"
                Case "125,0,255"
                    tsColor.Image = My.Resources.Colors.Violet
                    tsColor.Text = "Violet"
                Case "255,0,125"
                    tsColor.Image = My.Resources.Colors.Magenta
                    tsColor.Text = "Magenta"
                Case Else
                    ' Any other value paints the shared csApp.customColorImage bitmap solid in
                    ' that color; the Graphics is disposed before the bitmap is handed to the
                    ' button.
                    Dim g As Graphics = Graphics.FromImage(csApp.customColorImage)
                    g.Clear(convColor(valueColor.Color))
                    g.Dispose()
                    tsColor.Image = csApp.customColorImage
                    ' The label is built from the components, so a color of 10, 20, 30 shows as
                    ' "10,20,30".
                    tsColor.Text = valueColor.Color.R & "," & valueColor.Color.G & "," & valueColor.Color.B
            End Select

        End If

    End Sub

    '------------------------------------------------------------------------------------------------------------------------------
    ' Handles line style changes
    '------------------------------------------------------------------------------------------------------------------------------
    Private Sub tsActiveLineStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsActiveLineStyleInherited.Click, tsActiveLineStyleContinous.Click, tsActiveLineStyleDot.Click, tsActiveLineStyleDash.Click, tsActiveLineStyleLongDash.Click, tsActiveLineStyleLongDashDash.Click, tsActiveLineStyleDashDot.Click, tsActiveLineStyleDashDotx2.Click, tsActiveLineStyleDashDotx3.Click

        ' Save active line style
        valueLineStyle = sender.Tag

        ' Update control
        updateActiveLineStyleControl()

    End Sub

    ''' <summary>
    ''' Copies the wording of the matching menu item into the dropdown button, so the label always
    ''' reads the same as the menu; a value outside these nine cases leaves the label unchanged.
    ''' </summary>
    Friend Sub updateActiveLineStyleControl()

        ' Update control
        Select Case valueLineStyle
            Case CsLineStyle.Inherited
                tsActiveLineStyle.Text = tsActiveLineStyleInherited.Text
            Case CsLineStyle.Continuous
                tsActiveLineStyle.Text = tsActiveLineStyleContinous.Text
            Case CsLineStyle.Dot
                tsActiveLineStyle.Text = tsActiveLineStyleDot.Text
            Case CsLineStyle.Dash
                tsActiveLineStyle.Text = tsActiveLineStyleDash.Text
            Case CsLineStyle.LongDash
                tsActiveLineStyle.Text = tsActiveLineStyleLongDash.Text
            Case CsLineStyle.LongDashDash
                tsActiveLineStyle.Text = tsActiveLineStyleLongDashDash.Text
            Case CsLineStyle.DashDot
                tsActiveLineStyle.Text = tsActiveLineStyleDashDot.Text
            Case CsLineStyle.DashDotX2
                tsActiveLineStyle.Text = tsActiveLineStyleDashDotx2.Text
            Case CsLineStyle.DashDotX3
                tsActiveLineStyle.Text = tsActiveLineStyleDashDotx3.Text
        End Select

    End Sub

    '------------------------------------------------------------------------------------------------------------------------------
    ' Handles line thickness changes
    '------------------------------------------------------------------------------------------------------------------------------
    Private Sub tsActiveLineThicknessInherited_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsActiveLineThicknessInherited.Click

        ' Save active line thickness
        valueThickness.Inherited = True

        ' Update control
        updateActiveLineThicknessControl()

    End Sub

    ''' <summary>
    ''' Enter commits the typed thickness at once, without waiting for focus to leave the box.
    ''' </summary>
    Private Sub tsActiveLineThicknessCustom_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tsActiveLineThicknessCustom.KeyUp

        ' Validate pressing enter
        If e.KeyCode = Keys.Enter Then validateActiveLineThickness()

    End Sub

    ''' <summary>
    ''' e.Cancel is not set here; an invalid entry is instead restored and refocused by
    ''' validateActiveLineThickness.
    ''' </summary>
    Private Sub tsActiveLineThicknessCustom_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles tsActiveLineThicknessCustom.Validating

        ' Validate leaving
        validateActiveLineThickness()

    End Sub

    ''' <summary>
    ''' Stores the typed thickness only when it is numeric and greater than zero; otherwise the box
    ''' is put back to the stored value.
    ''' </summary>
    Private Sub validateActiveLineThickness()

        ' Despite its name, cancel being True means the input was accepted.
        Dim cancel As Boolean
        If IsNumeric(tsActiveLineThicknessCustom.Text) Then
            ' Visual Basic converts the text to a number for this comparison, so zero and negative
            ' values fall to the rejection branch.
            If tsActiveLineThicknessCustom.Text > 0 Then
                cancel = True

                ' Save active line thickness
                valueThickness.Inherited = False
                ' Stored rounded to four decimals, for example 1.23456 becomes 1.2346.
                valueThickness.Thickness = Math.Round(CDbl(tsActiveLineThicknessCustom.Text), 4)

                ' Update control
                updateActiveLineThicknessControl()
            Else
                cancel = False
            End If
        Else
            cancel = False
        End If
        ' On rejection the box reverts to the last stored thickness, even when that thickness is
        ' currently marked inherited. For example, "abc" with 0.5 stored turns back into "0.5",
        ' and the text is selected and focused for retyping.
        If cancel = False Then
            tsActiveLineThicknessCustom.Text = Math.Round(valueThickness.Thickness, 4)
            tsActiveLineThicknessCustom.SelectAll()
            tsActiveLineThicknessCustom.Focus()
        Else
            ' Only an accepted value closes the thickness dropdown.
            tsActiveLineThickness.HideDropDown()
        End If

    End Sub

    Friend Sub updateActiveLineThicknessControl()

        ' Inherited shows the word rather than the number, although the stored thickness is kept
        ' for later use.
        If valueThickness.Inherited Then
            tsActiveLineThickness.Text = "Inherited"
        Else
            tsActiveLineThickness.Text = Math.Round(valueThickness.Thickness, 4)
        End If

    End Sub

End Class
