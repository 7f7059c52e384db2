' A subscription status window shows the stored user ID, subscription key, machine ID and the
' subscription's dates, and colours each field and a status border by the subscription's current
' state. It also presents the outcome of a validation request in a response panel whose content
' depends on the response's status and error type and code. ShowResponse is the shared entry
' point: it reuses the single open window kept in SubscriptionWindow or creates one, and
' Window_Closed clears that reference again. A 100 ms timer fades the response panel in and makes
' the save-drawing warning text flash. A debugMode flag shows admin controls whose handlers write
' edited subscription values straight back to csApp.Subscription.
Imports System.Net.Http
Imports System.Timers
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media

''' <summary>
''' Most handlers either reread state into the controls through SetSubscriptionControls or persist
''' edits through My.Settings or csApp.Subscription.saveSubscriptionValues, then refresh the
''' controls.
''' </summary>
Public Class CsSubscriptionWindow

    ''' <summary>
    ''' Timer used to control the fade in of the panelResponse, and to modify the saveDrawingWarning text
    ''' </summary>
    Dim WithEvents subTimer As New System.Timers.Timer


    ''' <summary>
    ''' If Check For Updates should be chained to the closing of this window.
    ''' </summary>
    Property CheckForUpdatesOnClose As Boolean

    ''' <summary>
    ''' Captured in Window_Loaded before SetResponse recolours the header, so that the first-run
    ''' response can restore the header's original brush.
    ''' </summary>
    Public headerDefaultBackground As Media.Brush
    ''' <summary>
    ''' Counter for the swi
    ''' </summary>
    Dim swi As Integer
    ''' <summary>
    ''' If the save warning should be shown with the full red label
    ''' </summary>
    Dim saveDrawingWarningFullRed As Boolean


    ''' <summary>
    ''' Setting Owner to csApp ties this window to the main application window, which must therefore
    ''' already exist when the window is constructed.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Me.Owner = csApp

    End Sub

    ''' <summary>
    ''' If the admin panel should be shown
    ''' </summary>
    Dim debugMode As Boolean = False
    ''' <summary>
    ''' With debugMode False, both the admin panel and the machine ID panel are collapsed, so the
    ''' debug-only handlers below cannot be reached through the UI.
    ''' </summary>
    Private Sub Window_Initialized(sender As Object, e As EventArgs)
        If debugMode Then
            panelAdmin.Visibility = Visibility.Visible
            panelMachineId.Visibility = Visibility.Visible
        Else
            panelAdmin.Visibility = Visibility.Collapsed
            panelMachineId.Visibility = Visibility.Collapsed
        End If
    End Sub

    ''' <summary>
    ''' Order matters: the timer interval and the default header brush are set up before setForm,
    ''' and the response panel stays collapsed until SetResponse makes it visible.
    ''' </summary>
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs)




        ' HelpProvider is a Windows Forms component; here it only records the path of the help
        ' file in the application folder.
        ixrorioHelp.HelpNamespace = csApp.Path() & "\help.chm"

        panelResponse.Visibility = Visibility.Collapsed

        ' 100 ms ticks drive both effects in subTimer_Elapsed: 0.1 opacity per tick fades the
        ' panel in over roughly ten ticks (about one second), and five ticks make up the 500 ms
        ' warning flash period.
        subTimer.Interval = 100

        ' Read after InitializeComponent, so this is the brush the XAML gave the header.
        headerDefaultBackground = Me.lblResponseHeader.Background

        ' Set current IXRORIO settings
        setForm()


    End Sub

    ''' <summary>
    ''' Help provider for the form
    ''' </summary>
    Dim ixrorioHelp As New System.Windows.Forms.HelpProvider

    ''' <summary>
    ''' Closing optionally chains an update check, then clears the shared reference, so the next
    ''' ShowResponse builds a fresh window instead of using a closed one.
    ''' </summary>
    Private Sub Window_Closed(sender As Object, e As EventArgs)

        If CheckForUpdatesOnClose Then
            csApp.CheckForUpdates(False)
        End If

        SubscriptionWindow = Nothing

    End Sub

    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread, so every control access goes
    ''' through the panel's Dispatcher. Any exception, for example one raised once the window is
    ''' closing, is swallowed, so a tick is simply skipped.
    ''' </summary>
    Private Sub subTimer_Elapsed(sender As Object, e As ElapsedEventArgs) Handles subTimer.Elapsed
        Try

            ' The opacity rises by 0.1 per tick until it reaches 1.0. Once a tick lifts it past
            ' that value, the next tick pins it at exactly 1.0.
            Me.panelResponse.Dispatcher.Invoke(Sub()
                                                   If (Me.panelResponse.Opacity < 1.0) Then
                                                       Me.panelResponse.Opacity += 0.1
                                                   Else
                                                       Me.panelResponse.Opacity = 1.0
                                                   End If
                                               End Sub)


            ' Increment the swi counter (how many ms elapsed since the swi was changed - Used to make the save warning warning)
            swi += subTimer.Interval

            ' swi accumulates elapsed milliseconds. Example: after five ticks of 100 ms it reaches
            ' 500, the red flag flips and the counter restarts, so each colour holds for about
            ' half a second.
            If swi >= 500 Then
                saveDrawingWarningFullRed = Not saveDrawingWarningFullRed
                swi = 0
            End If

            ' Alternates the warning text between Brushes.Red and the #ff6060 brush according to
            ' the flag flipped above.
            Me.panelResponse.Dispatcher.Invoke(Sub()

                                                   If saveDrawingWarningFullRed Then

                                                       Me.txtSaveDrawingWarning.Foreground = Media.Brushes.Red
                                                   Else

                                                       Me.txtSaveDrawingWarning.Foreground = New SolidColorBrush(ColorConverter.ConvertFromString("#ff6060"))
                                                   End If
                                               End Sub)


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads the saved user ID and key from My.Settings. The same machine ID fills both the admin
    ''' field and the text shown in the machine-access error panel.
    ''' </summary>
    Private Sub setForm()

        Me.txtUserID.Text = My.Settings.SubscriptionUserID
        Me.txtSubscriptionKey.Text = My.Settings.SubscriptionKey

        txtMachineId.Text = csSec.MachineId
        txtMachineIdError.Text = csSec.MachineId

        ' Pull in current subscription info
        SetSubscriptionControls()

    End Sub

    ''' <summary>
    ''' Rebuilds every status control from csApp.Subscription and from the text currently in the
    ''' user ID and key boxes. It is called on load, on key edits, after every admin change and
    ''' before or after each response is shown.
    ''' </summary>
    Public Sub SetSubscriptionControls()


        ' The validate button starts enabled. Each failed input check below disables it, so it
        ' stays enabled only when both the email address and the key pass.
        btnValidateSubscription.IsEnabled = True


        ' Make sure the User ID is set
        If IsValidEmailAddress(Me.txtUserID.Text) Then
            Me.txtUserID.Foreground = Brushes.Black
            Me.txtUserID.Background = Brushes.White
        Else
            Me.txtUserID.Foreground = Brushes.White
            Me.txtUserID.Background = Brushes.Red
            btnValidateSubscription.IsEnabled = False
        End If

        ' Key validity is decided by the subscription object, not by this window. An invalid key
        ' gets the same white-on-red style as an invalid user ID.
        If csApp.Subscription.IsValidSubscriptionKey(Me.txtSubscriptionKey.Text) Then
            Me.txtSubscriptionKey.Foreground = Brushes.Black
            Me.txtSubscriptionKey.Background = Brushes.White
        Else
            Me.txtSubscriptionKey.Foreground = Brushes.White
            Me.txtSubscriptionKey.Background = Brushes.Red
            btnValidateSubscription.IsEnabled = False
        End If


        ' Server last check date
        If csApp.Subscription.LastServerCheckDate IsNot Nothing Then

            ' In offline mode the label reports the remaining offline time. Otherwise it shows the
            ' last server validation date. In both branches, running out of offline time replaces
            ' the value with an exceeded message.
            If csApp.Subscription.Offline Then
                lblOfflineLabel.Content = "Offline Time Left:"

                If csApp.Subscription.HasOfflineTimeLeft Then
                    lblStatusOfflineStatus.Content = csApp.Subscription.TimeLeftOfflineFullString
                Else
                    lblStatusOfflineStatus.Content = "Time Exeeded"
                End If


            Else

                lblOfflineLabel.Content = "Last Validation Date:"

                If csApp.Subscription.HasOfflineTimeLeft Then
                    lblStatusOfflineStatus.Content = csApp.Subscription.LastServerCheckDate.Value.ToString
                Else
                    lblStatusOfflineStatus.Content = "Time Exeeded"
                End If



            End If

            dtpLastServerCheckDate.Value = csApp.Subscription.LastServerCheckDate


            txtServerCheckTimespan.Visibility = Windows.Visibility.Visible
            ' The elapsed time is measured against UtcNow, so the stored check date is treated as
            ' UTC. Example: last check 10:00 UTC, now 13:30 UTC gives a 3 h 30 min span passed to
            ' FormatTimeSpan.
            Dim ts As TimeSpan = DateTime.UtcNow.Subtract(csApp.Subscription.LastServerCheckDate.Value)
            txtServerCheckTimespan.Text = CsSubscription.FormatTimeSpan(ts)
        Else

            lblStatusOfflineStatus.Content = ""

            dtpLastServerCheckDate.Value = Nothing

            txtServerCheckTimespan.Visibility = Windows.Visibility.Hidden
        End If

        ' Client last check date
        If csApp.Subscription.LastClientCheckDate IsNot Nothing Then

            dtpLastClientCheckDate.Value = csApp.Subscription.LastClientCheckDate
        Else

            dtpLastClientCheckDate.Value = Nothing
        End If


        ' Subscription expiration date
        If csApp.Subscription.ExpirationDate IsNot Nothing Then

            Me.lblStatusSubscriptionExpirationDate.Content = csApp.Subscription.ExpirationDate.Value.ToString


            dtpSubscriptionExpirationDate.Value = csApp.Subscription.ExpirationDate

            ' The same time-left string is copied into txtSubscriptionTimeLeft. That box is
            ' refreshed only while an expiration date exists; with no date it keeps its previous
            ' text.
            If csApp.Subscription.HasTimeLeft Then
                lblStatusSubscriptionTimeLeft.Content = csApp.Subscription.TimeLeftFullString
            Else
                lblStatusSubscriptionTimeLeft.Content = "Subscription Expired"
            End If

            txtSubscriptionTimeLeft.Text = lblStatusSubscriptionTimeLeft.Content

        Else

            Me.lblStatusSubscriptionExpirationDate.Content = ""

            dtpSubscriptionExpirationDate.Value = Nothing

        End If

        ' Setting IsChecked fires the Checked or Unchecked handlers. Those handlers run their
        ' update only once the window is loaded.
        chkSubscriptionDisabled.IsChecked = csApp.Subscription.Disabled


        ' The border is green only when all three conditions hold: subscription time left, offline
        ' time left, and not disabled. Any single failure turns it red.
        Dim greenBrush As New SolidColorBrush(ColorConverter.ConvertFromString("#00e000")),
            greenBrushWhite As New SolidColorBrush(ColorConverter.ConvertFromString("#f9fff9")),
            redBrush As New SolidColorBrush(ColorConverter.ConvertFromString("#ff0000")),
            redBrushWhite As New SolidColorBrush(ColorConverter.ConvertFromString("#ffe9e9"))

        Dim setStatusToOk As Boolean = False


        ' Now, based on the variables, set the display status
        If (csApp.Subscription.HasTimeLeft And csApp.Subscription.HasOfflineTimeLeft And Not csApp.Subscription.Disabled) Then
            borderStatus.BorderBrush = greenBrush
            borderStatus.Background = greenBrushWhite
        Else
            borderStatus.BorderBrush = redBrush
            borderStatus.Background = redBrushWhite
        End If

    End Sub

    ''' <summary>
    ''' Shows exactly one outcome panel for the response. It first collapses them all and resets the
    ''' user ID and machine ID colours, then reveals the matching panel and starts the fade-in from
    ''' opacity 0.
    ''' </summary>
    Public Sub SetResponse(response As CsSubscriptionApiResponse)


        panelResponse.Visibility = Windows.Visibility.Visible

        ' Set everything to invisible
        panelResponseFirstRun.Visibility = Windows.Visibility.Collapsed
        panelResponseOk.Visibility = Windows.Visibility.Collapsed
        panelResponseErrorSubscription.Visibility = Windows.Visibility.Collapsed
        panelOfflineTimeoutWarning.Visibility = Windows.Visibility.Collapsed
        panelMachineIdError.Visibility = Windows.Visibility.Collapsed
        panelResponseErrorOther.Visibility = Windows.Visibility.Collapsed
        panelResponseHttpError.Visibility = Windows.Visibility.Collapsed

        Me.txtUserID.Background = Brushes.White
        Me.txtUserID.Foreground = Brushes.Black
        Me.txtMachineId.Background = Brushes.White
        Me.txtMachineId.Foreground = Brushes.Black

        ' A ResponseError is split three ways: the Request-type code 300 is the first-run case,
        ' Subscription-type errors pick a message by code, and every other error type falls to the
        ' generic error panel.
        Select Case response.Status

            Case CsResponseStatusEnum.ResponseError
                If response.ErrorType = CsSubscriptionErrorTypeEnum.Request And response.ErrorCode = 300 Then

                    ' First run - user has not yet obtained a valid access code
                    Me.lblResponseHeader.Background = headerDefaultBackground

                    panelResponseFirstRun.Visibility = Windows.Visibility.Visible

                    Me.txtUserID.Background = Brushes.Red
                    Me.txtUserID.Foreground = Brushes.White

                    Me.txtMachineId.Background = Brushes.Red
                    Me.txtMachineId.Foreground = Brushes.White

                    Me.lblResponseHeader.Content = "About QuavaVio Subscriptions"
                ElseIf response.ErrorType = CsSubscriptionErrorTypeEnum.Subscription Then

                    ' This red header is the default for every subscription error code. Only codes
                    ' 211 and 212 replace it with the #ffa000 brush.
                    Me.lblResponseHeader.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#ff0000"))

                    panelResponseErrorSubscription.Visibility = Windows.Visibility.Visible

                    ' Codes 200 to 204 report that validation failed, 210 and 213 ask for a new
                    ' validation, and 211 and 212 warn about the remaining offline time. Only 204
                    ' shows the machine ID panel, and only 212 adds the offline timeout warning
                    ' panel. Unknown codes get the generic validation-required text.
                    Select Case response.ErrorCode

                        Case 200

                            Me.lblResponseHeader.Content = "IXRORIO Subscription Could Not Be Validated"

                            Me.txtSubscriptionErrorHeader.Text = "Account Not Found"
                            Me.txtSubscriptionErrorMessage.Text = "A QuavaVio subscription account could not be found under the Account User ID specified in the IXRORIO Account Subscription Access section below." & vbNewLine & vbNewLine & "Please check with the account administrator for the correct User ID used to access the account."

                        Case 201
                            Me.lblResponseHeader.Content = "IXRORIO Subscription Could Not Be Validated"

                            Me.txtSubscriptionErrorHeader.Text = "Subscription Not Found"
                            Me.txtSubscriptionErrorMessage.Text = "A subscription could not be found matching the Subscription Key specified in the IXRORIO Account Subscription Access section below." & vbNewLine & vbNewLine & "Please check with the account administrator for the correct subscription key."

                        Case 202
                            Me.lblResponseHeader.Content = "IXRORIO Subscription Could Not Be Validated"

                            Me.txtSubscriptionErrorHeader.Text = "Subscription Has Expired"
                            Me.txtSubscriptionErrorMessage.Text = "Your subscription has expired. Login to your IXRORIO Account using your Account Managers’ User ID and renew the subscription for this machine."

                        Case 203
                            Me.lblResponseHeader.Content = "IXRORIO Subscription Could Not Be Validated"

                            Me.txtSubscriptionErrorHeader.Text = "Subscription Disabled"
                            Me.txtSubscriptionErrorMessage.Text = "This subscription has been disabled.  Please contact Brightline Systems support for assistance."

                        Case 204
                            Me.lblResponseHeader.Content = "IXRORIO Subscription Could Not Be Validated"

                            Me.txtSubscriptionErrorHeader.Text = "Machine Access Disabled"
                            Me.txtSubscriptionErrorMessage.Text = "This machine is no longer valid for use with the subscription. Only one machine can have access to a subscription at a time and another machine has more recently used this subscription, which has disabled access for this machine." & vbNewLine & vbNewLine & "Please contact the account administrator for assistance.  Your account administrator will need your Machine ID to determine why your machine no longer has access to the subscription.  Your Machine ID is:"

                            panelMachineIdError.Visibility = Windows.Visibility.Visible


                        Case 210
                            Me.lblResponseHeader.Content = "IXRORIO Subscription Validation"

                            Me.txtSubscriptionErrorHeader.Text = "A Subscription Validation is Required"
                            Me.txtSubscriptionErrorMessage.Text = "Your QuavaVio subscription needs to be validated with the Brightline Systems servers. QuavaVio automatically validates your subscription when internet access is available. The program has not been able to perform the subscription validation due to lack of internet access, and you have exceeded the maximum time allowed before an online validation is required. Your software will now revert to trial mode and you will be unable to save or print your drawings." & vbNewLine & vbNewLine & "To reactivate your subscription please make sure your computer is connected to the internet and click the Validate Subscription button below."

                        Case 211
                            Me.lblResponseHeader.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#ffa000"))

                            Me.lblResponseHeader.Content = "IXRORIO Subscription Validation"

                            Me.txtSubscriptionErrorHeader.Text = "A Subscription Validation Will be Required in " & csApp.Subscription.TimeLeftOfflineFullString
                            Me.txtSubscriptionErrorMessage.Text = "QuavaVio automatically validates your subscription when internet access is available. The program has not been able to perform the subscription validation due to lack of internet access, and you are nearing the maximum time allowed before an online validation is required. Without an online validation the program will revert to trial mode and you will be unable to print or save your drawings." & vbNewLine & vbNewLine & "Please make sure your computer is connected to the internet and click the Validate Subscription button below."

                        Case 212

                            Me.lblResponseHeader.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#ffa000"))

                            Me.lblResponseHeader.Content = "IXRORIO Subscription Validation"

                            Me.txtSubscriptionErrorHeader.Text = "A Subscription Validation Will be Required in " & csApp.Subscription.TimeLeftOfflineFullString
                            Me.txtSubscriptionErrorMessage.Text = "QuavaVio automatically validates your subscription when internet access is available. The program has not been able to perform the subscription validation due to lack of internet access, and you are nearing the maximum time allowed before an online validation is required. Without an online validation the program will revert to trial mode and you will be unable to print or save your drawings." & vbNewLine & vbNewLine & "Please make sure your computer is connected to the internet and click the Validate Subscription button below."

                            panelOfflineTimeoutWarning.Visibility = Windows.Visibility.Visible
                        Case 213
                            Me.lblResponseHeader.Content = "IXRORIO Subscription Validation"

                            Me.txtSubscriptionErrorHeader.Text = "A Subscription Validation is Required"
                            Me.txtSubscriptionErrorMessage.Text = "Your QuavaVio subscription needs to be validated with the Brightline Systems servers.  Please make sure your computer is connected to the internet and click the Validate Subscription button below."
                        Case Else

                            Me.lblResponseHeader.Content = "IXRORIO Subscription Validation"

                            Me.txtSubscriptionErrorHeader.Text = "A Subscription Validation is Required"
                            Me.txtSubscriptionErrorMessage.Text = "Your QuavaVio subscription needs to be validated with the Brightline Systems servers.  Please make sure your computer is connected to the internet and click the Validate Subscription button below."

                    End Select
                Else

                    ' For any other error type, the raw type description, code and message are
                    ' shown as received. Code 500 additionally reveals the HTTP error panel, which
                    ' holds the network error information button.
                    Me.lblResponseHeader.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#ff0000"))

                    panelResponseErrorOther.Visibility = Windows.Visibility.Visible

                    Me.lblResponseHeader.Content = "IXRORIO Subscription Validation Error"

                    Me.txtOtherErrorType.Content = response.ErrorTypeDescription
                    Me.txtOtherErrorCode.Content = response.ErrorCode
                    Me.txtOtherErrorMessage.Text = response.ErrorMessage

                    If response.ErrorCode = 500 Then
                        panelResponseHttpError.Visibility = Windows.Visibility.Visible
                    End If

                End If

            Case CsResponseStatusEnum.ResponseOk

                ' The expiration date is converted from UTC to local time for display, and its
                ' remaining time is formatted with the same helper as the status area.
                Me.lblResponseHeader.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#008000"))

                Me.lblResponseHeader.Content = "Subscription Validated Sucessfully"

                panelResponseOk.Visibility = Windows.Visibility.Visible

                Me.lblResponseSubscriptionExpirationDate.Content = csApp.Subscription.ExpirationDate.Value.ToLocalTime().ToString

                Me.lblResponseSubscriptionExpirationTimeSpan.Content = CsSubscription.FormatTimeSpan(csApp.Subscription.TimeLeft)

        End Select

        ' Resets the fade even if the timer is already running, so each new response fades in
        ' again from fully transparent.
        Me.panelResponse.Opacity = 0
        subTimer.Start()


    End Sub

    ''' <summary>
    ''' The window is created and shown only when no instance is open. Later calls reuse the open
    ''' instance, refresh it and replace its response.
    ''' </summary>
    Public Shared Sub [ShowResponse](ByVal response As CsSubscriptionApiResponse)

        If SubscriptionWindow Is Nothing Then
            SubscriptionWindow = New CsSubscriptionWindow
            SubscriptionWindow.Show()

        End If

        ' The update is run through the window's Dispatcher because callers may not be on the
        ' window's thread. The controls are refreshed first and the response applied last, so
        ' SetResponse's first-run red highlighting of the User ID box is kept.
        SubscriptionWindow.Dispatcher.Invoke(Sub()

                                                 SubscriptionWindow.SetSubscriptionControls()
                                                 SubscriptionWindow.SetResponse(response)

                                                 ' Only error responses update lastShownErrorCode. A
                                                 ' successful response leaves the previous code in
                                                 ' place.
                                                 If response.Status = CsResponseStatusEnum.ResponseError Then
                                                     csApp.Subscription.lastShownErrorCode = response.ErrorCode
                                                 End If

                                             End Sub)

    End Sub

    ''' <summary>
    ''' Saves only when the text differs from the stored value, so moving focus without editing does
    ''' not write the settings file.
    ''' </summary>
    Private Sub txtUserID_LostFocus(sender As Object, e As RoutedEventArgs)

        If My.Settings.SubscriptionUserID <> txtUserID.Text Then
            My.Settings.SubscriptionUserID = txtUserID.Text
            My.Settings.Save()
        End If

    End Sub

    ''' <summary>
    ''' Spaces are stripped before comparing with the stored value, so pasted keys containing spaces
    ''' are saved without them.
    ''' </summary>
    Private Sub txtSubscriptionKey_LostFocus(sender As Object, e As RoutedEventArgs)

        ' Remove any occurances of a space from the key
        txtSubscriptionKey.Text = txtSubscriptionKey.Text.Replace(" ", "")

        If My.Settings.SubscriptionKey <> txtSubscriptionKey.Text Then
            My.Settings.SubscriptionKey = txtSubscriptionKey.Text
            My.Settings.Save()
        End If

    End Sub

    ''' <summary>
    ''' Changes made before the window has loaded are ignored. setForm runs SetSubscriptionControls
    ''' itself after filling the boxes.
    ''' </summary>
    Private Sub txtSubscriptionKey_TextChanged(sender As Object, e As TextChangedEventArgs)

        If Me.IsLoaded Then
            SetSubscriptionControls()
        End If

    End Sub

    ''' <summary>
    ''' Blocks typed spaces at the key press. Pasted spaces are removed later on LostFocus.
    ''' </summary>
    Private Sub txtSubscriptionKey_PreviewKeyDown(sender As Object, e As Input.KeyEventArgs)
        If e.Key = Key.Space Then
            e.Handled = True
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As RoutedEventArgs)

        Close()

    End Sub

    Private Sub txtMachineId_LostFocus(sender As Object, e As RoutedEventArgs)
        If debugMode Then

        End If
    End Sub


    ''' <summary>
    ''' Both account pages are opened in the default browser, built by appending a relative page
    ''' path to the ServerAddress setting.
    ''' </summary>
    Private Sub btnAccountLogin_Click(sender As Object, e As RoutedEventArgs)

        Process.Start(My.Settings.ServerAddress & "ixrorio/account_login.aspx?qs=1")

    End Sub

    Private Sub btnCreateAccount_Click(sender As Object, e As RoutedEventArgs)

        Process.Start(My.Settings.ServerAddress & "ixrorio/account_create.aspx")

    End Sub

    ''' <summary>
    ''' In debug mode, editing a date picker writes the value straight into the subscription,
    ''' persists it, redraws the window and lets the application update its own status. While the
    ''' window is loading, setForm's own assignments to the pickers do not trigger this update.
    ''' </summary>
    Private Sub dtpLastServerCheckDate_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Object))
        If debugMode And Me.IsLoaded() Then
            csApp.Subscription.LastServerCheckDate = sender.Value
            csApp.Subscription.saveSubscriptionValues()
            SetSubscriptionControls()
            csApp.UpdateSubscriptionStatus()
        End If
    End Sub

    Private Sub dtpLastClientCheckDate_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Object))
        If debugMode And Me.IsLoaded() Then
            csApp.Subscription.LastClientCheckDate = sender.Value
            csApp.Subscription.saveSubscriptionValues()
            SetSubscriptionControls()
            csApp.UpdateSubscriptionStatus()
        End If
    End Sub

    Private Sub dtpSubscriptionExpirationDate_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Object))
        If debugMode And Me.IsLoaded() Then
            csApp.Subscription.ExpirationDate = sender.Value
            csApp.Subscription.saveSubscriptionValues()
            SetSubscriptionControls()
            csApp.UpdateSubscriptionStatus()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the date pickers, the disable checkbox is not gated by debugMode, only by IsLoaded.
    ''' That gate keeps SetSubscriptionControls' assignment during loading from writing the value
    ''' back.
    ''' </summary>
    Private Sub chkSubscriptionDisabled_Checked(sender As Object, e As RoutedEventArgs)

        If Me.IsLoaded() Then
            csApp.Subscription.Disabled = True
            csApp.Subscription.saveSubscriptionValues()
            SetSubscriptionControls()
            csApp.UpdateSubscriptionStatus()
        End If
    End Sub

    Private Sub chkSubscriptionDisabled_Unchecked(sender As Object, e As RoutedEventArgs)
        If Me.IsLoaded() Then
            csApp.Subscription.Disabled = False
            csApp.Subscription.saveSubscriptionValues()
            SetSubscriptionControls()
            csApp.UpdateSubscriptionStatus()
        End If
    End Sub

    ''' <summary>
    ''' This handler and its Unchecked twin change no setting themselves. They only write the
    ''' current My.Settings to disk once the window has loaded.
    ''' </summary>
    Private Sub chkBypassServerCheck_Checked(sender As Object, e As RoutedEventArgs)
        If Me.IsLoaded() Then
            My.Settings.Save()
        End If
    End Sub

    Private Sub chkBypassServerCheck_Unchecked(sender As Object, e As RoutedEventArgs)
        If Me.IsLoaded() Then
            My.Settings.Save()
        End If
    End Sub

    ''' <summary>
    ''' Awaits a server check tagged as coming from this window. Execution then resumes on the UI
    ''' thread, so the controls can be updated directly.
    ''' </summary>
    Private Async Sub btnValidateSubscription_Click(sender As Object, e As RoutedEventArgs)

        ' Force a subscription check, with the server
        Dim response As CsSubscriptionApiResponse = Await csApp.Subscription.CheckSubscriptionDates(CsSubscriptionCheckTypeEnum.SubscriptionWindow)

        ' Set the subscription controls
        Me.SetResponse(response)
        ' Here the response is applied before the controls are refreshed, so
        ' SetSubscriptionControls' validity colouring of the User ID box overrides any
        ' highlighting SetResponse applied. ShowResponse uses the opposite order.
        Me.SetSubscriptionControls()

        csApp.UpdateSubscriptionStatus()


    End Sub


    ''' <summary>
    ''' This admin button and the timer-check button below re-run the application's startup and
    ''' periodic checks on demand. Any resulting response reaches this window through whatever those
    ''' checks call.
    ''' </summary>
    Private Sub btnStartupCheck_Click(sender As Object, e As RoutedEventArgs)

        csApp.performInitialSubscriptionAndUpdatesCheck()

    End Sub

    Private Sub btnTimerCheck_Click(sender As Object, e As RoutedEventArgs)

        csApp.Subscription.performTimerCheck(False, True)

    End Sub

    ''' <summary>
    ''' Opens the network error details as a modal dialog owned by the main application window
    ''' rather than by this one.
    ''' </summary>
    Private Sub btnViewNetworkErrorInformation_Click(sender As Object, e As RoutedEventArgs)

        Dim nw As New CsNetworkErrorWindow()
        nw.Owner = csApp
        nw.ShowDialog()

    End Sub
End Class
