' Keeps the main window's status bar and File menu in step with the active document. The update
' methods read the document's own active color, line style or line thickness when nothing is
' selected. With a selection, they compare every selected entity against the first one and show a
' single value, "Inherited" or "Varies". The session timer advances only the active document's
' session, turns off sessions in every other document, and then calls UpdateSessionStatus to show
' elapsed time and the auto-save countdown as hh:mm:ss. Subscription text is set through the
' label's dispatcher, and the menu handlers mostly check for an active document before handing the
' work to it.
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Partial Public Class CsApplication
    Inherits Window

    ' Document Control Functions
    '-------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Friend movementIncrement As Integer

    ' UPDATES STATUS BAR MENU ITEMS
    '-------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Friend Sub updateActiveColorControl()
        ' With no active document the color controls keep whatever they last showed.
        If ActiveDocument Is Nothing Then Exit Sub
        ' An empty selection shows the document's own active color, not an entity's.
        If ActiveDocument.Selection.Count = 0 Then
            txtActiveColorText.Foreground = Brushes.Black
            ' An inherited color has no RGB of its own to show, so the swatch is plain white.
            If ActiveDocument.ActiveColor.Inherited = True Then
                txtActiveColorText.Foreground = Brushes.Black
                txtActiveColorText.Text = "Inherited"
                lblActiveColorColor.Background = Brushes.White
            Else
                ' The case strings use the same comma-separated "R,G,B" form that the Case Else
                ' builds. For example, 255,125,0 shows "Orange" in an orange brush, while an
                ' unlisted 10,20,30 shows the text "10,20,30" in black.
                Select Case ActiveDocument.ActiveColor.ToString
                    Case "0,0,0"
                        txtActiveColorText.Foreground = Brushes.Black
                        txtActiveColorText.Text = "Black"
                    Case "70,70,70"
                        txtActiveColorText.Foreground = Brushes.DarkGray
                        txtActiveColorText.Text = "Dark Gray"
                    Case "125,125,125"
                        txtActiveColorText.Foreground = Brushes.Gray
                        txtActiveColorText.Text = "Gray"
                    Case "200,200,200"
                        txtActiveColorText.Foreground = Brushes.LightGray
                        txtActiveColorText.Text = "Light Gray"
                    Case "255,255,255"
                        txtActiveColorText.Foreground = Brushes.White
                        txtActiveColorText.Text = "White"
                    Case "255,0,0"
                        txtActiveColorText.Foreground = Brushes.Red
                        txtActiveColorText.Text = "Red"
                    Case "255,125,0"
                        txtActiveColorText.Foreground = Brushes.Orange
                        txtActiveColorText.Text = "Orange"
                    Case "255,255,0"
                        txtActiveColorText.Foreground = Brushes.Yellow
                        txtActiveColorText.Text = "Yellow"
                    Case "125,255,0"
                        txtActiveColorText.Foreground = Brushes.Lime
                        txtActiveColorText.Text = "Lime"
                    Case "0,200,0"
                        txtActiveColorText.Foreground = Brushes.Green
                        txtActiveColorText.Text = "Green"
                    Case "0,200,125"
                        ' Aqua is drawn with a brush built from the exact 0,200,125 values rather
                        ' than a named brush.
                        txtActiveColorText.Foreground = New SolidColorBrush(Color.FromRgb(0, 200, 125))
                        txtActiveColorText.Text = "Aqua"
                    Case "0,125,200"
                        txtActiveColorText.Foreground = Brushes.RoyalBlue
                        txtActiveColorText.Text = "Royal Blue"
                    Case "0,0,255"
                        txtActiveColorText.Foreground = Brushes.Blue
                        txtActiveColorText.Text = "Blue"
                    Case "125,0,255"
                        txtActiveColorText.Foreground = Brushes.Violet
                        txtActiveColorText.Text = "Violet"
                    Case "255,0,125"
                        txtActiveColorText.Foreground = Brushes.Magenta
                        txtActiveColorText.Text = "Magenta"
                    Case Else
                        txtActiveColorText.Foreground = Brushes.Black
                        txtActiveColorText.Text = ActiveDocument.ActiveColor.Color.R & "," & ActiveDocument.ActiveColor.Color.G & "," & ActiveDocument.ActiveColor.Color.B
                End Select
                ' The swatch always uses the exact RGB, because named brushes such as Orange or
                ' Lime only approximate the palette values they label.
                lblActiveColorColor.Background = New SolidColorBrush(ActiveDocument.ActiveColor.Color)
            End If

        Else
            ' The first selected entity is the reference that every entity in the selection is
            ' checked against.
            Dim activeColor As CsColor = ActiveDocument.Selection.Items(0).Color.Clone
            Dim varies As Boolean
            Dim ent As CsEntity

            ' Check for variance
            txtActiveColorText.Foreground = New SolidColorBrush(selColorColor)
            ' A mix of inherited and explicit colors counts as varying, and so do two explicit
            ' colors whose Color values differ. Two inherited entities never vary. The loop stops
            ' at the first difference, and the first entity just matches itself.
            For Each ent In ActiveDocument.Selection.Items
                If activeColor.Inherited = True Then
                    If ent.Color.Inherited = False Then
                        varies = True
                        Exit For
                    End If
                Else
                    If ent.Color.Inherited = True Then
                        varies = True
                        Exit For
                    End If
                    If ent.Color.Color.Equals(activeColor.Color) = False Then
                        varies = True
                        Exit For
                    End If
                End If
            Next

            'Dynamic Text
            If varies = False Then
                If activeColor.Inherited Then
                    txtActiveColorText.Text = "Inherited"
                    lblActiveColorColor.Background = Brushes.White
                Else
                    ' Same palette names as the no-selection branch, but the text keeps the
                    ' selColorColor foreground set above.
                    Select Case activeColor.ToString
                        Case "0,0,0"
                            txtActiveColorText.Text = "Black"
                        Case "70,70,70"
                            txtActiveColorText.Text = "Dark Gray"
                        Case "125,125,125"
                            txtActiveColorText.Text = "Gray"
                        Case "200,200,200"
                            txtActiveColorText.Text = "Light Gray"
                        Case "255,255,255"
                            txtActiveColorText.Text = "White"
                        Case "255,0,0"
                            txtActiveColorText.Text = "Red"
                        Case "255,125,0"
                            txtActiveColorText.Text = "Orange"
                        Case "255,255,0"
                            txtActiveColorText.Text = "Yellow"
                        Case "125,255,0"
                            txtActiveColorText.Text = "Lime"
                        Case "0,200,0"
                            txtActiveColorText.Text = "Green"
                        Case "0,200,125"
                            txtActiveColorText.Text = "Aqua"
                        Case "0,125,200"
                            txtActiveColorText.Text = "Royal Blue"
                        Case "0,0,255"
                            txtActiveColorText.Text = "Blue"
                        Case "125,0,255"
                            txtActiveColorText.Text = "Violet"
                        Case "255,0,125"
                            txtActiveColorText.Text = "Magenta"
                        Case Else
                            txtActiveColorText.Text = activeColor.Color.R & "," & activeColor.Color.G & "," & activeColor.Color.B
                    End Select
                    lblActiveColorColor.Background = New SolidColorBrush(activeColor.Color)
                End If
            Else
                ' Mixed colors have no single value to show, so the swatch goes white.
                txtActiveColorText.Text = "Varies"
                lblActiveColorColor.Background = Brushes.White
            End If
        End If
    End Sub
    ''' <summary>
    ''' Follows the same pattern as the color control, but line styles are enum values with no
    ''' inherited flag. The foreground is set on the menu item rather than on the text block.
    ''' </summary>
    Friend Sub updateActiveLineStyleControl()
        If ActiveDocument Is Nothing Then Exit Sub
        If ActiveDocument.Selection.Count = 0 Then
            menuActiveLineStyle.Foreground = Brushes.Black
            ' A style outside the listed cases leaves the previous text in place.
            Select Case ActiveDocument.ActiveLineStyle
                Case CsLineStyle.Inherited
                    txtActiveLineStyleText.Text = "Inherited"
                Case CsLineStyle.Continuous
                    txtActiveLineStyleText.Text = "Continuous"
                Case CsLineStyle.Dot
                    txtActiveLineStyleText.Text = "Dot"
                Case CsLineStyle.Dash
                    txtActiveLineStyleText.Text = "Dash"
                Case CsLineStyle.LongDash
                    txtActiveLineStyleText.Text = "Long Dash"
                Case CsLineStyle.LongDashDash
                    txtActiveLineStyleText.Text = "Long Dash-Dash"
                Case CsLineStyle.DashDot
                    txtActiveLineStyleText.Text = "Dash Dot"
                Case CsLineStyle.DashDotX2
                    txtActiveLineStyleText.Text = "Dash Dot x 2"
                Case CsLineStyle.DashDotX3
                    txtActiveLineStyleText.Text = "Dash Dot x 3"
            End Select
        Else
            Dim activeLineStyle As CsLineStyle = ActiveDocument.Selection.Items(0).LineStyle
            Dim varies As Boolean
            Dim ent As CsEntity

            ' Check for variance
            menuActiveLineStyle.Foreground = New SolidColorBrush(selColorColor)
            For Each ent In ActiveDocument.Selection.Items
                ' Inherited is compared like any other enum value, so one Inherited entity and one
                ' Continuous entity give "Varies".
                If Not ent.LineStyle = activeLineStyle Then
                    varies = True
                    Exit For
                End If
            Next

            'Dynamic Text
            If varies = False Then
                Select Case activeLineStyle
                    Case CsLineStyle.Inherited
                        txtActiveLineStyleText.Text = "Inherited"
                    Case CsLineStyle.Continuous
                        txtActiveLineStyleText.Text = "Continuous"
                    Case CsLineStyle.Dot
                        txtActiveLineStyleText.Text = "Dot"
                    Case CsLineStyle.Dash
                        txtActiveLineStyleText.Text = "Dash"
                    Case CsLineStyle.LongDash
                        txtActiveLineStyleText.Text = "Long Dash"
                    Case CsLineStyle.LongDashDash
                        txtActiveLineStyleText.Text = "Long Dash-Dash"
                    Case CsLineStyle.DashDot
                        txtActiveLineStyleText.Text = "Dash Dot"
                    Case CsLineStyle.DashDotX2
                        txtActiveLineStyleText.Text = "Dash Dot x 2"
                    Case CsLineStyle.DashDotX3
                        txtActiveLineStyleText.Text = "Dash Dot x 3"
                End Select
            Else
                txtActiveLineStyleText.Text = "Varies"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Works like the color control, except thickness values are compared and shown rounded to 4
    ''' decimal places.
    ''' </summary>
    Friend Sub updateActiveLineThicknessControl()
        If ActiveDocument Is Nothing Then Exit Sub
        If ActiveDocument.Selection.Count = 0 Then
            menuActiveLineThickness.Foreground = Brushes.Black
            If ActiveDocument.ActiveLineThickness.Inherited = True Then
                txtActiveLineThicknessText.Text = "Inherited"
            Else
                ' The rounded Double goes into Text through VB's implicit conversion; for example,
                ' 0.123456 shows as 0.1235.
                txtActiveLineThicknessText.Text = Math.Round(ActiveDocument.ActiveLineThickness.Thickness, 4)
            End If
        Else
            ' The first selected entity's thickness is the reference for the variance check and
            ' the source for the custom-thickness box.
            Dim activeLineThickness As CsLineThickness = ActiveDocument.Selection.Items(0).LineThickness.Clone
            Dim cTemp As Double = -1
            Dim varies As Boolean
            Dim ent As CsEntity

            If activeLineThickness.Inherited Then
                ' For an inherited reference, Thickness is filled from the layer found by the
                ' first entity's Layer value. The box at the end then gets a real number, while
                ' the Inherited flag still makes the label read "Inherited".
                activeLineThickness.Thickness = ActiveDocument.Layers.Item(ActiveDocument.Selection.Items(0).Layer).LineThickness
            End If

            ' Check for variance
            menuActiveLineThickness.Foreground = New SolidColorBrush(selColorColor)
            For Each ent In ActiveDocument.Selection.Items
                If activeLineThickness.Inherited Then
                    If ent.LineThickness.Inherited = False Then
                        varies = True
                        Exit For
                    End If
                Else
                    If ent.LineThickness.Inherited = True Then
                        varies = True
                        Exit For
                    End If
                    ' Rounding before comparing makes 0.50001 and 0.5 count as equal, since both
                    ' round to 0.5.
                    If Not Math.Round(activeLineThickness.Thickness, 4) = Math.Round(ent.LineThickness.Thickness, 4) Then
                        varies = True
                        Exit For
                    End If
                End If
            Next

            'Dynamic Text
            If varies = False Then
                If activeLineThickness.Inherited Then
                    txtActiveLineThicknessText.Text = "Inherited"
                Else
                    ' Appending "" turns the rounded Double into a string.
                    txtActiveLineThicknessText.Text = Math.Round(activeLineThickness.Thickness, 4) & ""
                End If
            Else
                txtActiveLineThicknessText.Text = "Varies"
            End If

            ' This runs even when the selection varies, so the box always holds the first entity's
            ' thickness, or its layer's thickness when it is inherited.
            txtActiveLineThicknessCustom.Text = Math.Round(activeLineThickness.Thickness, 4)
        End If
    End Sub
    ' SESSIONS
    '-------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub sessionTimer_Tick(sender As Object, e As EventArgs)
        ' Only the active document advances its session here.
        Dim doc As CsDocument
        For Each doc In Documents
            If doc Is ActiveDocument Then
                ' PerformSessionTick belongs to the document; this method only picks which
                ' document gets it.
                doc.PerformSessionTick()
            Else
                ' To account for another window starting a session
                If doc.SessionLive Then doc.SessionAutoStopped = True
                ' Every inactive document ends the tick with SessionLive false. Those that were
                ' live are also flagged SessionAutoStopped, which separates them from sessions the
                ' user stopped by hand.
                doc.SessionLive = False
            End If
        Next
        ' The display refresh runs after the loop, so it reflects this tick's changes.
        UpdateSessionStatus()
    End Sub
    Private Sub movementTimer_Tick(sender As Object, e As EventArgs)
        Try
            ' Adding past Integer.MaxValue raises OverflowException under VB's default checked
            ' integer arithmetic, and the Catch turns that into a restart.
            movementIncrement += 1
        Catch ex As Exception
            movementIncrement = 1 ' reset the movement increment to 1 if it goes over the int limit (2,147,483,647)
        End Try
    End Sub
    Friend Sub UpdateSessionStatus()
        If ActiveDocument Is Nothing = False Then

            ' Runing Label
            Dim stemp As String = ""
            ' SessionTime is split into hours, minutes and seconds by the helpers. If they return
            ' 1, 2 and 5, the padding below produces "01:02:05".
            Dim h As Integer = getHoursFromTotalSeconds(ActiveDocument.SessionTime)
            Dim m As Integer = getMinutesFromTotalSeconds(ActiveDocument.SessionTime)
            Dim s As Integer = getSecondsFromTotalSeconds(ActiveDocument.SessionTime)

            ' Update Hours Label
            If h < 10 Then
                ' Single digits get a leading zero. Hours of 100 or more are printed in full, not
                ' cut to two digits.
                stemp = "0" & h & ":"
            Else
                stemp = h & ":"
            End If

            ' Update Minutes Label
            If m < 10 Then
                stemp = stemp & "0" & m & ":"
            Else
                stemp = stemp & m & ":"
            End If

            ' Update Seconds Label
            If s < 10 Then
                stemp = stemp & "0" & s
            Else
                stemp = stemp & s
            End If

            ' Populate
            txtSessionTime.Text = stemp

            ' Session Live
            If ActiveDocument.SessionLive Then
                ' The invariant culture guarantees "." as the decimal separator. An odd
                ' SessionTime such as 7 gives "3.5" and the non-highlighted stop icon, while an
                ' even one such as 8 gives "4" and the highlighted icon, so the button flashes as
                ' the count alternates.
                Dim num As String = (ActiveDocument.SessionTime / 2).ToString(Globalization.CultureInfo.InvariantCulture)
                If num.Contains(".") Then
                    imgSessionStartStop.Source = New BitmapImage(New Uri("pack://application:,,/resources/session/stop-nohighlight.png"))
                Else
                    imgSessionStartStop.Source = New BitmapImage(New Uri("pack://application:,,/resources/session/stop-highlight.png"))
                End If
            Else
                ' A stopped session always shows the start icon.
                imgSessionStartStop.Source = New BitmapImage(New Uri("pack://application:,,/resources/session/start-nohighlight.png"))
            End If

            ' Auto Save
            Dim lngSeconds As Int32 = (GetAutoSaveSeconds() - ActiveDocument.AutoSaveTime)
            ' lngSeconds is the time left before auto-save: GetAutoSaveSeconds minus the
            ' document's AutoSaveTime. For example, 600 - 45 = 555 would show as 00:09:15. The
            ' labels are enabled only while AutoSaveDrawing is above zero.
            If csApp.Settings.AutoSaveDrawing > 0 Then
                txtAutoSaveDrawingLabel.IsEnabled = True
                txtAutoSaveDrawingTime.IsEnabled = True
                If lngSeconds > 0 Then
                    ' Hours
                    h = getHoursFromTotalSeconds(lngSeconds)
                    m = getMinutesFromTotalSeconds(lngSeconds)
                    s = getSecondsFromTotalSeconds(lngSeconds)

                    If h < 10 Then
                        stemp = "0" & h & ":"
                    Else
                        stemp = h & ":"
                    End If

                    ' Update Minutes Label
                    If m < 10 Then
                        stemp = stemp & "0" & m & ":"
                    Else
                        stemp = stemp & m & ":"
                    End If

                    ' Update Seconds Label
                    If s < 10 Then
                        stemp = stemp & "0" & s
                    Else
                        stemp = stemp & s
                    End If

                Else
                    ' Zero or negative time left shows zeros rather than negative parts.
                    stemp = "00:00:00"
                End If
            Else
                ' With auto-save off, the labels are greyed out and show zeros.
                txtAutoSaveDrawingLabel.IsEnabled = False
                txtAutoSaveDrawingTime.IsEnabled = False
                stemp = "00:00:00"
            End If

            ' Populate
            txtAutoSaveDrawingTime.Text = stemp
        Else
            ' Without a document the session text is cleared and the start icon shown, but the
            ' auto-save text is left as it was.
            txtSessionTime.Text = ""
            imgSessionStartStop.Source = New BitmapImage(New Uri("pack://application:,,/resources/session/start-nohighlight.png"))
        End If
    End Sub
    ''' <summary>
    ''' Toggles the active document's session.
    ''' </summary>
    Private Sub imgSessionStartStop_Click(sender As Object, e As EventArgs) Handles imgSessionStartStop.MouseLeftButtonUp
        ' Only when there is an active document
        If ActiveDocument Is Nothing = False Then
            ' Change Icon
            If ActiveDocument.SessionLive Then
                ' The icon is chosen from the state before the toggle, so it shows the new state:
                ' stopping shows start, and starting shows stop.
                imgSessionStartStop.Source = New BitmapImage(New Uri("pack://application:,,/resources/session/start-nohighlight.png"))
            Else
                imgSessionStartStop.Source = New BitmapImage(New Uri("pack://application:,,/resources/session/stop-nohighlight.png"))
            End If

            ' Toggle Document Session
            ActiveDocument.SessionLive = Not ActiveDocument.SessionLive
            ' A manual stop clears SessionAutoStopped. Only the timer's stop of inactive documents
            ' leaves it set.
            If Not ActiveDocument.SessionLive Then ActiveDocument.SessionAutoStopped = False
        Else
            ' Clicking without a document just resets the session display.
            txtSessionTime.Text = ""
            imgSessionStartStop.Source = New BitmapImage(New Uri("pack://application:,,/resources/session/start-nohighlight.png"))
        End If
    End Sub

    ' SUBSRIPTION STATUS
    '-------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Friend Sub UpdateSubscriptionStatus()

        ' Update Status
        If Not Subscription.Disabled Then
            ' Dispatcher.Invoke runs each label update on the thread that owns
            ' txtSubscriptionLabel, so this method can be called from a background thread. Invoke
            ' waits until the update finishes.
            If Subscription.HasTimeLeft Then
                txtSubscriptionLabel.Dispatcher.Invoke(New Action(Sub()
                                                                      txtSubscriptionLabel.Text = "Subscription Ends In:"
                                                                      txtSubscriptionTimeLeft.Visibility = Visibility.Visible
                                                                      ' TimeLeft is turned into display text by
                                                                      ' CsSubscription.FormatTimeSpan.
                                                                      txtSubscriptionTimeLeft.Text = CsSubscription.FormatTimeSpan(Subscription.TimeLeft)
                                                                  End Sub))
            Else
                txtSubscriptionLabel.Dispatcher.Invoke(New Action(Sub()
                                                                      txtSubscriptionLabel.Text = "Subscription Expired"
                                                                      txtSubscriptionTimeLeft.Visibility = Visibility.Collapsed
                                                                  End Sub))
            End If
        Else
            txtSubscriptionLabel.Dispatcher.Invoke(New Action(Sub()
                                                                  txtSubscriptionLabel.Text = "Subscription Disabled"
                                                                  txtSubscriptionTimeLeft.Visibility = Visibility.Collapsed
                                                              End Sub))
        End If

        ' Don't set the title bar until the subscription is initialized
        SetTitleBar()
    End Sub

    ' DOCUMENT MENU
    '-------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub menuFileNew_Click(sender As Object, e As EventArgs)
        ' Creating a document needs no active document, so there is no guard.
        NewDocument()
    End Sub
    Private Sub menuFileOpen_Click(sender As Object, e As RoutedEventArgs)
        OpenDocumentDialog()
    End Sub
    Private Sub menuFileClose_Click(sender As Object, e As RoutedEventArgs)
        ' Each handler from here on that uses ActiveDocument returns quietly when none is open.
        If Not (ActiveDocument Is Nothing) Then CloseActiveDocument()
    End Sub
    ''' <summary>
    ''' The toolbar's save button is wired to this same handler.
    ''' </summary>
    Private Sub menuFileSave_Click(sender As Object, e As RoutedEventArgs) Handles tbBtnSave.Click
        If ActiveDocument Is Nothing = False Then ActiveDocument.SaveDocument(CsSaveType.Save)
    End Sub
    Private Sub menuFileSaveAs_Click(sender As Object, e As RoutedEventArgs)
        If ActiveDocument Is Nothing = False Then ActiveDocument.SaveDocument(CsSaveType.SaveAs)
    End Sub
    Private Sub MenuDrawingBackupExplorer_Click(sender As Object, e As RoutedEventArgs)
        ' Each click creates a fresh backup manager and stores it in DrawingBackupManager. Setting
        ' Owner keeps the dialog tied to this window, and ShowDialog blocks until it closes. No
        ' open drawing is needed.
        DrawingBackupManager = New CsDrawingBackupManager
        DrawingBackupManager.Owner = Me
        DrawingBackupManager.ShowDialog()
    End Sub
    Private Sub menuFileImport_Click(sender As Object, e As RoutedEventArgs)
        If ActiveDocument Is Nothing = False Then ActiveDocument.Import()
    End Sub
    Private Sub menuFileExport_Click(sender As Object, e As RoutedEventArgs)
        If ActiveDocument Is Nothing = False Then ActiveDocument.Export()
    End Sub
    Private Sub menuFilePageSetup_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles tbBtnPageSetup.Click
        ' Shared with the toolbar's page-setup button, and it opens page setup in
        ' CurrentDrawingEdit mode.
        showPageSetup(CsPageSetupForm.CsPageSetupType.CurrentDrawingEdit)
    End Sub
    Private Sub menuFilePrint_Click(sender As Object, e As RoutedEventArgs) Handles tbBtnPrint.Click
        If ActiveDocument Is Nothing = False Then ActiveDocument.Print()
    End Sub
    Private Sub menuFileLastDrawing1_Click(sender As Object, e As RoutedEventArgs)
        Dim tempFileName As String
        ' One handler serves the four recent-drawing items: the late-bound Tag, 1 to 4, picks
        ' which LastDrawing setting to open. Any other Tag leaves tempFileName as Nothing, and
        ' IO.File.Exists returns False for that.
        Select Case CInt(sender.Tag)
            Case 1
                tempFileName = csApp.Settings.LastDrawing1
            Case 2
                tempFileName = csApp.Settings.LastDrawing2
            Case 3
                tempFileName = csApp.Settings.LastDrawing3
            Case 4
                tempFileName = csApp.Settings.LastDrawing4
        End Select

        ' A missing or moved file shows its path in a message box instead of being opened.
        If IO.File.Exists(tempFileName) Then
            OpenDocument(tempFileName, CsDrawingLoadType.Normal)
        Else
            MsgBox("File does not exist:  " & tempFileName)
        End If
    End Sub
    Private Sub menuFileExit_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' Closing the window starts the normal WPF closing sequence, so any Closing handlers still
        ' run.
        Me.Close()
    End Sub
    Private Sub menuEditUndo_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' Undo is handled by the document itself, so each open drawing has its own undo history.
        If ActiveDocument Is Nothing = False Then ActiveDocument.Undo()
    End Sub
End Class
