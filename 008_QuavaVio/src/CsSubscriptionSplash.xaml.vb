Partial Public Class CsApplication
	Inherits System.Windows.Window

	''' <summary>
	''' Returns False only when the server cannot be reached or sends an unparsable version,
	''' otherwise True even when no update exists. Error messages appear only when userInitiated.
	''' </summary>
	Friend Async Function CheckForUpdates(ByVal userInitiated As Boolean) As Task(Of Boolean)
		Using hc As New Net.Http.HttpClient()
			Dim currentVersion As Version = My.Application.Info.Version

			Dim updateValue = ""
			Try
				updateValue = Await hc.GetStringAsync(My.Settings.ServerAddress & "updates/ixrorio" & CStr(currentVersion.Major) & "/current_version.aspx")
			Catch ex As Exception
				If userInitiated Then
					Dim networkErrorWindow As New CsNetworkErrorWindow
					networkErrorWindow.Owner = csApp
					networkErrorWindow.IsUpdateConnectionError = True
					networkErrorWindow.ShowDialog()
				End If
				Return False
			End Try

			' Only the exact text "No update" counts as current. Any other reply must parse as a
			' Version.
			If updateValue = "No update" Then
				If userInitiated Then
					CsMessageBox.Show("QuavaVio is up to date.", "Check for Updates")
				End If
			Else
				Dim values = updateValue.Split(".")
				Dim serverVersion As Version = Nothing

				Try
					serverVersion = New Version(updateValue)
				Catch ex As Exception
					If userInitiated Then
						CsMessageBox.Show("Server update version is invalid.", "Check for Updates", CsMessageBox.CsMessageBoxTypeEnum.Err)
					End If
					Return False
				End Try
				' Version compares component by component, so 4.10 is newer than 4.9.
				If serverVersion.CompareTo(currentVersion) > 0 Then
					UpdateWindow = New CsUpdateWindow(serverVersion)
					UpdateWindow.ShowDialog()
				Else
					If userInitiated Then
						CsMessageBox.Show("QuavaVio is up to date.", "Check for Updates")
					End If
				End If
			End If
			Return True
		End Using
	End Function


	''' <summary>
	''' The purpose of this routine is to simply check the connection and installation date. The results from the check should be stored at startup in some variables
	''' to be used if the user performs commands that might require a check. This prevents performing these checks continuously. The checks will be done again if
	''' the app is closed and restarted.
	''' </summary>
	Friend Async Sub performInitialSubscriptionAndUpdatesCheck()
		Dim serverResponse As CsSubscriptionApiResponse = Await Subscription.CheckSubscriptionDates(CsSubscriptionCheckTypeEnum.ApplicationLoad)
		If serverResponse.IsNetworkError = False Then
			'Server was reached, so rely on the server's evaluation of the subscription status.
			Subscription.EvaluateServerResponse(CsSubscriptionCheckTypeEnum.ApplicationLoad, serverResponse, False)
		Else
			'Application working offline, so evaluate the subscription status on the client dates.
			Subscription.EvaluateClientDates(CsSubscriptionCheckTypeEnum.ApplicationLoad)
		End If

		' While the subscription window is open, this flag hands the update check to it instead of
		' running it now.
		If SubscriptionWindow IsNot Nothing Then
			SubscriptionWindow.CheckForUpdatesOnClose = True
		Else
			' This call is not awaited and its result is ignored. With userInitiated False,
			' failures stay silent.
			CheckForUpdates(False)
		End If
	End Sub


End Class
