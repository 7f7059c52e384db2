Imports System.ComponentModel
Imports System.IO
Imports System.Net

Public Class CsDatabaseDriverInstallation
    ''' <summary>
    ''' pWebClient is the single client for the installer download. Its progress and completion
    ''' events are handled by DownloadProgress and DownloadComplete, and both closing paths cancel
    ''' it.
    ''' </summary>
    Private WithEvents pWebClient As New WebClient
    ''' <summary>
    ''' Holds the installer process created by runInstallation, which waits for it to finish.
    ''' </summary>
    Private WithEvents installProcess As Process

    Private dProgress As Double = 0
    Private startTime As Integer
    Private startDownloadTime As DateTime
    ''' <summary>
    ''' Counts progress events from 0 to 4 and wraps, so the rate and time-left labels are
    ''' recalculated only on every fifth event.
    ''' </summary>
    Private progressCounter As Integer
    ''' <summary>
    ''' The previous smoothed seconds-left estimate. Zero means no estimate has been made yet.
    ''' </summary>
    Private lastSecondsLeft As Integer

    Private Sub CsDatabaseDriverInstallation_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' If a download is running, cancelling it reports the download as cancelled to
        ' DownloadComplete, which deletes the partial file.
        pWebClient.CancelAsync()
    End Sub
    Private Sub CsDatabaseDriverInstallation_Loaded(sender As Object, e As Windows.RoutedEventArgs) Handles Me.Loaded
        ' Starts in automatic mode with only the download button visible. The manual panel is the
        ' fallback shown when the download or installation fails.
        panelAuto.Visibility = Windows.Visibility.Visible
        panelManual.Visibility = Windows.Visibility.Collapsed
        stackDownloadButton.Visibility = Windows.Visibility.Visible
        stackDownloadProgress.Visibility = Windows.Visibility.Collapsed
        stackInstalling.Visibility = Windows.Visibility.Collapsed
        stackInstallComplete.Visibility = Windows.Visibility.Collapsed
    End Sub

    Private Sub btnDownload_Click(sender As Object, e As Windows.RoutedEventArgs) Handles btnDownload.Click
        ' The installer is cached in the application's data folder. The same path is the download
        ' target, the file DownloadComplete deletes and the file runInstallation starts.
        Dim cachedInstallerFile As String = My.Application.Info.DirectoryPath & "\data\AccessDatabaseEngine_x64_Setup.exe"
        stackDownloadButton.Visibility = Windows.Visibility.Collapsed
        stackDownloadProgress.Visibility = Windows.Visibility.Visible
        stackInstalling.Visibility = Windows.Visibility.Collapsed
        stackInstallComplete.Visibility = Windows.Visibility.Collapsed
        Dim alreadyDownloaded As Boolean
        ' A cached file counts as complete only if it is at least 82104000 bytes, so a shorter
        ' file is downloaded again instead of being run.
        If IO.File.Exists(cachedInstallerFile) Then
            Dim fi As New FileInfo(cachedInstallerFile)
            If fi.Length >= 82104000 Then alreadyDownloaded = True
        End If

        If alreadyDownloaded Then
            runInstallation()
        Else
            Try
                pbMain.Value = 0
                lblFileName.Content = "AccessDatabaseEngine_x64_Setup.exe"
                ' The start time is kept so DownloadProgress can compute the average rate and the
                ' time left.
                startDownloadTime = DateTime.Now
                ' The download runs asynchronously. Only exceptions raised while starting it reach
                ' the Catch below; later failures arrive in DownloadComplete as e.Error.
                pWebClient.DownloadFileAsync(New Uri("https://www.vendor-downloads.example/downloads/AccessDatabaseEngine_x64_Setup.exe"), My.Application.Info.DirectoryPath & "\data\AccessDatabaseEngine_x64_Setup.exe")
            Catch ex As Exception
                panelAuto.Visibility = Windows.Visibility.Collapsed
                panelManual.Visibility = Windows.Visibility.Visible
            End Try
        End If
    End Sub
    Private Sub btnClose_Click(sender As Object, e As Windows.RoutedEventArgs) Handles btnClose.Click
        pWebClient.CancelAsync()
        Close()
    End Sub

    Private Sub DownloadComplete(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles pWebClient.DownloadFileCompleted
        ' A cancelled download deletes the file and closes the window. A failed download deletes
        ' the partial file and shows the manual panel. A successful download starts the installer.
        If Not e.Cancelled Then
            If e.Error IsNot Nothing Then
                panelAuto.Visibility = Windows.Visibility.Collapsed
                panelManual.Visibility = Windows.Visibility.Visible
                Try
                    File.Delete(My.Application.Info.DirectoryPath & "\data\AccessDatabaseEngine_x64_Setup.exe")
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                Exit Sub
            Else


                runInstallation()
            End If
        Else
            Try
                File.Delete(My.Application.Info.DirectoryPath & "\data\AccessDatabaseEngine_x64_Setup.exe")
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            Close()
        End If
    End Sub
    Private Sub DownloadProgress(sender As Object, e As DownloadProgressChangedEventArgs) Handles pWebClient.DownloadProgressChanged
        ' Bytes are divided by 1000000 and rounded to two places, so 41052000 of 82104000 bytes
        ' shows "41.05MB of 82.1 MB received".
        lblTransfer.Content = CStr(Math.Round(e.BytesReceived / 1000000, 2)) & "MB of " & CStr(Math.Round(e.TotalBytesToReceive / 1000000, 2)) & " MB received"
        pbMain.Value = CInt(e.BytesReceived / e.TotalBytesToReceive * 100)
        ' The labels below update only when the counter is 0, that is once every five progress
        ' events.
        If progressCounter = 0 Then
            Dim nowTime As DateTime = DateTime.Now
            Dim intervalSeconds As Double

            Try

                Dim tspan As TimeSpan = nowTime.Subtract(startDownloadTime)
                intervalSeconds = tspan.TotalSeconds
                ' The rate is the average since the download started, not the current rate. For
                ' example, 20000000 bytes after 10 seconds shows 2000 KB / Sec.
                lblTransferRate.Content = CStr(CInt((e.BytesReceived / 1000) / intervalSeconds)) & " KB / Sec"
            Catch ex As Exception

            End Try

            Dim nSecondsLeft As Long
            Try
                ' The time left is the remaining KB divided by the average KB per second. For
                ' example, 60000 KB remaining at 2000 KB per second gives 30. Any exception here
                ' leaves the time label unchanged.
                nSecondsLeft = (((e.TotalBytesToReceive - e.BytesReceived) / 1000) / ((e.BytesReceived / 1000) / intervalSeconds))
                Dim estimatedCompletionTime As DateTime = DateTime.Now
                ' The first estimate seeds the average, so it is not halved against zero.
                If lastSecondsLeft = 0 Then lastSecondsLeft = nSecondsLeft

                ' Averaging with the previous estimate smooths out jumps. A previous value of 40
                ' and a new value of 30 store and display 35.
                nSecondsLeft = (nSecondsLeft + lastSecondsLeft) / 2
                lastSecondsLeft = nSecondsLeft
                estimatedCompletionTime = estimatedCompletionTime.AddSeconds(nSecondsLeft)

                Dim sessionTime As TimeSpan = estimatedCompletionTime.Subtract(DateTime.Now)
                Dim completionMessage As String
                ' Days and hours appear only when nonzero, while minutes and seconds always
                ' appear. An estimate of 35 seconds shows "0 min 35 sec ".
                If sessionTime.Days > 0 Then completionMessage = CStr(sessionTime.Days) & " days "
                If sessionTime.Hours > 0 Then completionMessage = completionMessage & CStr(sessionTime.Hours) & " hours "
                completionMessage = completionMessage & CStr(sessionTime.Minutes) & " min "
                completionMessage = completionMessage & CStr(sessionTime.Seconds) & " sec "
                lblTimeLeft.Content = completionMessage
            Catch ex As Exception

            End Try
        End If
        progressCounter += 1
        If Not progressCounter < 5 Then progressCounter = 0
    End Sub
    Private Sub runInstallation()
        stackDownloadButton.Visibility = Windows.Visibility.Collapsed
        stackDownloadProgress.Visibility = Windows.Visibility.Collapsed
        stackInstalling.Visibility = Windows.Visibility.Visible
        stackInstallComplete.Visibility = Windows.Visibility.Collapsed
        ' Lets the window repaint the installing panel before WaitForExit blocks the UI thread.
        System.Windows.Forms.Application.DoEvents()

        ' Run the Access database engine driver installer
        installProcess = New Process
        installProcess.StartInfo.FileName = My.Application.Info.DirectoryPath & "\data\AccessDatabaseEngine_x64_Setup.exe"

        Try


            installProcess.Start()
            installProcess.WaitForExit()
            ' A nonzero exit code is treated as failure. The manual panel is shown and the
            ' completion panel is not.
            If installProcess.ExitCode <> 0 Then
                panelAuto.Visibility = Windows.Visibility.Collapsed
                panelManual.Visibility = Windows.Visibility.Visible
                Exit Sub
            End If

        Catch ex As Exception
            MsgBox("Error starting installation program:  " & ex.Message)
            Me.Close()
        End Try

        ' The completion panel is reached after the installer exits with code 0.
        stackDownloadButton.Visibility = Windows.Visibility.Collapsed
        stackDownloadProgress.Visibility = Windows.Visibility.Collapsed
        stackInstalling.Visibility = Windows.Visibility.Collapsed
        stackInstallComplete.Visibility = Windows.Visibility.Visible

    End Sub

    Private Sub installProcess_exited(sender As Object, e As EventArgs) Handles installProcess.Exited

    End Sub
End Class
