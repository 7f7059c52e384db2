' A dialog where the user picks a door or window style, an alignment and a width, and then either
' queues an add or switches the active document into removal mode. The Style and Alignment
' properties are the one path for a selection: each highlights its matching picture box and,
' unless cancelEvents is set, writes the choice into csApp.Settings. Load sets cancelEvents while
' it restores the saved values, so restoring does not write them back. Width is read from and
' written to settings indexed by the current style. Every exit goes through Close, so FormClosing
' saves the form coordinates each time.
Imports QuavaVio.modMain

Public Class CsDoorsWindowsForm

    ' Flag to indicate initialisation is being done, to stop the event handlers
    Private cancelEvents As Boolean

    ' Private fields to hold the current door/window style and alignment
    Private pStyle As CsDoorWindow.CsDoorWindowStyle
    Private pAlignment As CsDoorWindow.CsDoorWindowAlignment

    Private Sub CsDoorsWindowsForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Save the form coordinates into the database
        SaveFormSettings(Me)

    End Sub

    Private Sub CsDoorsWindowsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Retrieve the form coordinates from the database
        LoadFormSettings(Me)
        ' Raised before the properties are assigned so their setters do not write back the values
        ' just read from settings.
        cancelEvents = True
        Style = csApp.Settings.DwDoorWindowStyle
        ' Load fills the width itself because the Style setter skips its reload while cancelEvents
        ' is set; rounding to 2 places turns a stored 0.8333 into "0.83".
        txtWidth.Text = Math.Round(csApp.Settings.DwDoorWindowWidth(Style), 2)
        Alignment = csApp.Settings.DwDoorWindowAlignment
        txtWidth.Focus()
        cancelEvents = False
    End Sub

    ' Gets or sets the current door (or window) style
    Public Property Style() As CsDoorWindow.CsDoorWindowStyle
        Get
            Return pStyle
        End Get
        Set(ByVal Value As CsDoorWindow.CsDoorWindowStyle)
            ' pStyle still holds the previous style here, so the old box is reset before the new
            ' one is highlighted, leaving at most one box marked.
            Select Case pStyle
                Case CsDoorWindow.CsDoorWindowStyle.DoorSingle
                    picDoorSingle.BackColor = System.Drawing.SystemColors.Control
                    picDoorSingle.BorderStyle = BorderStyle.None
                Case CsDoorWindow.CsDoorWindowStyle.DoorDouble
                    picDoorDouble.BackColor = System.Drawing.SystemColors.Control
                    picDoorDouble.BorderStyle = BorderStyle.None
                Case CsDoorWindow.CsDoorWindowStyle.DoorSliding
                    picDoorSliding.BackColor = System.Drawing.SystemColors.Control
                    picDoorSliding.BorderStyle = BorderStyle.None

                Case CsDoorWindow.CsDoorWindowStyle.WindowSingle
                    picWindowSingle.BackColor = System.Drawing.SystemColors.Control
                    picWindowSingle.BorderStyle = BorderStyle.None
                Case CsDoorWindow.CsDoorWindowStyle.WindowDoublePane
                    picWindowDouble.BackColor = System.Drawing.SystemColors.Control
                    picWindowDouble.BorderStyle = BorderStyle.None
            End Select
            pStyle = Value
            ' The same light highlight colour (230, 230, 255) is used by the Alignment setter, so
            ' both groups look alike.
            Dim cColor As Color = Color.FromArgb(230, 230, 255)
            Select Case pStyle
                Case CsDoorWindow.CsDoorWindowStyle.DoorSingle
                    picDoorSingle.BackColor = cColor
                    picDoorSingle.BorderStyle = BorderStyle.FixedSingle
                Case CsDoorWindow.CsDoorWindowStyle.DoorDouble
                    picDoorDouble.BackColor = cColor
                    picDoorDouble.BorderStyle = BorderStyle.FixedSingle

                Case CsDoorWindow.CsDoorWindowStyle.DoorSliding
                    picDoorSliding.BackColor = cColor
                    picDoorSliding.BorderStyle = BorderStyle.FixedSingle

                Case CsDoorWindow.CsDoorWindowStyle.WindowSingle
                    picWindowSingle.BackColor = cColor
                    picWindowSingle.BorderStyle = BorderStyle.FixedSingle
                Case CsDoorWindow.CsDoorWindowStyle.WindowDoublePane
                    picWindowDouble.BackColor = cColor
                    picWindowDouble.BorderStyle = BorderStyle.FixedSingle
            End Select
            ' Outside Load, the width box is reloaded for the new style, so each style keeps its
            ' own width; switching from DoorSingle to WindowSingle shows the width stored for
            ' WindowSingle.
            If cancelEvents = False Then
                csApp.Settings.DwDoorWindowStyle = pStyle
                txtWidth.Text = Math.Round(csApp.Settings.DwDoorWindowWidth(Style), 2)
            End If
        End Set
    End Property

    ' Gets or sets the current door (or window) alignment
    Public Property Alignment() As CsDoorWindow.CsDoorWindowAlignment
        Get
            Return pAlignment
        End Get
        Set(ByVal Value As CsDoorWindow.CsDoorWindowAlignment)
            ' Unlike Style, each case sets all three alignment boxes explicitly, so the previous
            ' value does not need to be known; a value outside the three cases leaves the boxes as
            ' they were.
            pAlignment = Value
            Dim cColor As Color = Color.FromArgb(230, 230, 255)
            Select Case pAlignment
                Case CsDoorWindow.CsDoorWindowAlignment.Left
                    picAlignLeft.BackColor = cColor
                    picAlignLeft.BorderStyle = BorderStyle.FixedSingle
                    picAlignCenter.BackColor = System.Drawing.SystemColors.Control
                    picAlignCenter.BorderStyle = BorderStyle.None
                    picAlignRight.BackColor = System.Drawing.SystemColors.Control
                    picAlignRight.BorderStyle = BorderStyle.None
                Case CsDoorWindow.CsDoorWindowAlignment.Center
                    picAlignLeft.BackColor = System.Drawing.SystemColors.Control
                    picAlignLeft.BorderStyle = BorderStyle.None
                    picAlignCenter.BackColor = cColor
                    picAlignCenter.BorderStyle = BorderStyle.FixedSingle
                    picAlignRight.BackColor = System.Drawing.SystemColors.Control
                    picAlignRight.BorderStyle = BorderStyle.None
                Case CsDoorWindow.CsDoorWindowAlignment.Right
                    picAlignLeft.BackColor = System.Drawing.SystemColors.Control
                    picAlignLeft.BorderStyle = BorderStyle.None
                    picAlignCenter.BackColor = System.Drawing.SystemColors.Control
                    picAlignCenter.BorderStyle = BorderStyle.None
                    picAlignRight.BackColor = cColor
                    picAlignRight.BorderStyle = BorderStyle.FixedSingle
            End Select
            If cancelEvents = False Then
                csApp.Settings.DwDoorWindowAlignment = pAlignment
            End If
        End Set
    End Property

    ''' <summary>
    ''' The text is saved for the current style only when validateNumTextBox returns True; e.Cancel
    ''' is not set here, so focus can still leave the box.
    ''' </summary>
    Private Sub txtWidth_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtWidth.Validating
        ' Do Validated event on textbox underneath
        If validateNumTextBox(sender) Then csApp.Settings.DwDoorWindowWidth(Style) = sender.Text
    End Sub

    Private Sub cmbAlignment_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If cancelEvents = False Then csApp.Settings.DwDoorWindowAlignment = sender.SelectedIndex
    End Sub


    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        ' Create the door (or window)
        csApp.ActiveDocument.doorWindow = New CsDoorWindow
        csApp.ActiveDocument.doorWindow.Style = Style
        ' Width comes from the text box text, converted implicitly, rather than from settings, so
        ' the value shown is the one used.
        csApp.ActiveDocument.doorWindow.Width = txtWidth.Text
        csApp.ActiveDocument.doorWindow.Alignment = Alignment

        ' Set the mode to DoorWindow, prior to adding a door or window
        csApp.ActiveDocument.Mode = CsMode.DoorWindow

        ' Close the form
        Me.Close()

    End Sub

    ''' <summary>
    ''' Nothing is removed here; the only effect is changing the document mode before the form
    ''' closes.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        ' Set the mode to RemoveDoorWindow, prior to deleting a door or window
        csApp.ActiveDocument.Mode = CsMode.RemoveDoorWindow

        ' Close the form
        Me.Close()

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Closing raises FormClosing, which saves the form coordinates.
        Me.Close()
    End Sub

    ' DOOR STYLE EVENTS
    Private Sub picDoorSingle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picDoorSingle.Click
        ' Each picture-box click goes through the Style property, so the highlight, the settings
        ' write and the width reload happen in one place.
        Style = CsDoorWindow.CsDoorWindowStyle.DoorSingle
    End Sub
    Private Sub picDoorDouble_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picDoorDouble.Click
        Style = CsDoorWindow.CsDoorWindowStyle.DoorDouble
    End Sub
    Private Sub picDoorSliding_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picDoorSliding.Click
        Style = CsDoorWindow.CsDoorWindowStyle.DoorSliding
    End Sub


    ' WINDOW STYLE EVENTS
    Private Sub picWindowSingle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picWindowSingle.Click
        Style = CsDoorWindow.CsDoorWindowStyle.WindowSingle
    End Sub
    Private Sub picWindowDoublePane_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picWindowDouble.Click
        Style = CsDoorWindow.CsDoorWindowStyle.WindowDoublePane
    End Sub

    ' ALIGNMENT EVENTS
    Private Sub picAlignLeft_Click(ByVal sender As Object, ByVal e As EventArgs) Handles picAlignLeft.Click
        ' Alignment clicks likewise go through the Alignment property, which handles the highlight
        ' and the settings write.
        Alignment = CsDoorWindow.CsDoorWindowAlignment.Left
    End Sub
    Private Sub picAlignCenter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles picAlignCenter.Click
        Alignment = CsDoorWindow.CsDoorWindowAlignment.Center
    End Sub
    Private Sub picAlignRight_Click(ByVal sender As Object, ByVal e As EventArgs) Handles picAlignRight.Click
        Alignment = CsDoorWindow.CsDoorWindowAlignment.Right
    End Sub
End Class
