''' <summary>
''' Lets the user place a point by angle and distance measured from the active document's anchor
''' point, then hands that point to the document as if it were a left click. The angle can be typed,
''' picked with the arrow keys, or picked by clicking one of eight 45-degree sectors on a compass
''' picture, and the background image is switched to match. Entering the distance with Enter calls
''' setPoint, which computes the polar point and hides the form rather than closing it. When the
''' form becomes visible again, focus goes to whichever textbox the caller assigned to
''' TextboxToFocus.
''' </summary>
Public Class CsPointPolarForm

    Private Sub CsPointPolar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The help file is expected beside the application path, and F1 opens its keyword index at
        ' "Point Polar".
        ixrorioHelp.HelpNamespace = csApp.Path & "\help.chm"
        ixrorioHelp.SetHelpKeyword(Me, "Point Polar")
        ixrorioHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)

        ' Pairs with SaveFormSettings in FormClosing.
        LoadFormSettings(Me)

    End Sub

    Private Sub CsPointPolar_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
    End Sub

    Private Sub setPoint()

        If Not csApp.ActiveDocument Is Nothing Then

            Dim ptMP As System.Windows.Point
            Dim dbLength As Double
            ' With False passed, an invalid distance comes back as NaN, and the method stops
            ' without placing a point.
            dbLength = validateDistanceTextBox(txtDistance, False)
            If Double.IsNaN(dbLength) Then Return

            ' The angle text is converted with CDbl here, so the angle box must hold a number by
            ' this point.
            ptMP = getPointPolar(csApp.ActiveDocument.Anchor.Point, dbLength, CDbl(txtAngle.Text))
            ' Passing the point through the document's mouse-down handler makes the typed point
            ' behave like a left click at that position.
            csApp.ActiveDocument.processLeftMouseButtonMouseDown(ptMP, True)

            ' The form is hidden, not closed, so it can be shown again with its settings and state
            ' intact.
            Me.Hide()

        End If

    End Sub

    Private Sub picMain_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMain.MouseUp

        ' Mouse Y is flipped so the angle grows counter-clockwise, like screen-up. The centre
        ' needs no flip because Height/2 maps to itself.
        Dim dbAngle As Double = getAngle(New System.Windows.Point(picMain.Width / 2, picMain.Height / 2), New System.Windows.Point(e.X, picMain.Height - e.Y))
        ' Distance is symmetric, so the unflipped mouse Y gives the same result here.
        Dim dbCenter2Pt As Double = getDistance(New System.Windows.Point(picMain.Width / 2, picMain.Height / 2), New System.Windows.Point(e.X, e.Y))

        ' Only clicks in the ring from Width/3.65 out to Width pick a direction. For a 146-pixel
        ' box the inner radius is 40, so clicks nearer the centre leave the angle unchanged.
        If dbCenter2Pt >= picMain.Width / 3.65 And dbCenter2Pt <= picMain.Width Then

            ' Each branch covers 45 degrees around a compass direction. For example, a click at 30
            ' degrees falls in 22.5–67.5 and sets "45" with image 2.
            If dbAngle >= 0 And dbAngle < 22.5 Then

                txtAngle.Text = "0"
                picMain.BackgroundImage = ilMain.Images(1)

            ElseIf dbAngle >= 22.5 And dbAngle < 67.5 Then

                txtAngle.Text = "45"
                picMain.BackgroundImage = ilMain.Images(2)

            ElseIf dbAngle >= 67.5 And dbAngle < 112.5 Then

                txtAngle.Text = "90"
                picMain.BackgroundImage = ilMain.Images(3)

            ElseIf dbAngle >= 112.5 And dbAngle < 157.5 Then

                txtAngle.Text = "135"
                picMain.BackgroundImage = ilMain.Images(4)

            ElseIf dbAngle >= 157.5 And dbAngle < 202.5 Then

                txtAngle.Text = "180"
                picMain.BackgroundImage = ilMain.Images(5)

            ElseIf dbAngle >= 202.5 And dbAngle < 247.5 Then

                txtAngle.Text = "225"
                picMain.BackgroundImage = ilMain.Images(6)

            ElseIf dbAngle >= 247.5 And dbAngle < 292.5 Then

                txtAngle.Text = "270"
                picMain.BackgroundImage = ilMain.Images(7)

            ElseIf dbAngle >= 282.5 And dbAngle < 337.5 Then

                txtAngle.Text = "315"
                picMain.BackgroundImage = ilMain.Images(8)

            ElseIf dbAngle >= 337.5 And dbAngle <= 360 Then

                txtAngle.Text = "0"
                picMain.BackgroundImage = ilMain.Images(1)

            End If
        End If

        ' Focus moves to the distance box in every case, including clicks outside the ring.
        txtDistance.Focus()
        txtDistance.SelectAll()

    End Sub

    Private Sub txtAngle_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAngle.KeyUp
        If e.KeyCode = Keys.Enter Then
            txtDistance.Focus()
            txtDistance.SelectAll()
        End If
    End Sub

    Private Sub txtAngle_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAngle.TextChanged

        If IsNumeric(txtAngle.Text) Then

            ' Only the eight compass values (and 360, shown the same as 0) get a direction image.
            ' Any other whole number shows image 0.
            Select Case CInt(txtAngle.Text)

                Case 0

                    picMain.BackgroundImage = ilMain.Images(1)

                Case 45

                    picMain.BackgroundImage = ilMain.Images(2)

                Case 90

                    picMain.BackgroundImage = ilMain.Images(3)

                Case 135

                    picMain.BackgroundImage = ilMain.Images(4)

                Case 180

                    picMain.BackgroundImage = ilMain.Images(5)

                Case 225

                    picMain.BackgroundImage = ilMain.Images(6)

                Case 270

                    picMain.BackgroundImage = ilMain.Images(7)

                Case 315

                    picMain.BackgroundImage = ilMain.Images(8)

                Case 360

                    picMain.BackgroundImage = ilMain.Images(1)

                Case Else

                    picMain.BackgroundImage = ilMain.Images(0)

            End Select

        End If

    End Sub

    Private Sub txtAngle_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtAngle.Validating
        If validateNumTextBox(sender) Then
        End If
    End Sub

    Private Sub txtDistance_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDistance.KeyUp
        ' Enter in the distance box is what commits the point.
        If e.KeyCode = Keys.Enter Then
            setPoint()
        End If
    End Sub

    Private Sub txtDistance_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtDistance.Validating
        validateDistanceTextBox(sender)
    End Sub

    Private Sub CsPointPolarForm_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Dim bMoveFocusToDistance As Boolean
        bMoveFocusToDistance = False
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
            Case Keys.Right
                ' Assigning the text also raises txtAngle_TextChanged, which selects the same
                ' image.
                txtAngle.Text = "0"
                picMain.BackgroundImage = ilMain.Images(1)
                bMoveFocusToDistance = True
            Case Keys.Up
                txtAngle.Text = "90"
                picMain.BackgroundImage = ilMain.Images(3)
                bMoveFocusToDistance = True
            Case Keys.Left
                txtAngle.Text = "180"
                picMain.BackgroundImage = ilMain.Images(5)
                bMoveFocusToDistance = True
            Case Keys.Down
                txtAngle.Text = "270"
                picMain.BackgroundImage = ilMain.Images(7)
                bMoveFocusToDistance = True
        End Select
        If bMoveFocusToDistance Then
            txtDistance.Focus()
            txtDistance.SelectAll()
        End If
    End Sub
    Public TextboxToFocus As TextBox
    ''' <summary>
    ''' Any exception from focusing is caught and ignored, including the case where TextboxToFocus
    ''' was never assigned.
    ''' </summary>
    Private Sub CsPointPolarForm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            Try
                TextboxToFocus.Focus()
                TextboxToFocus.SelectAll()
            Catch ex As Exception

            End Try
        End If

    End Sub
End Class
