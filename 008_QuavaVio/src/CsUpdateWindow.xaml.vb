Imports System.ComponentModel
Imports System.Net
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Threading

''' <summary>
''' Update dialog with two stages. It first downloads a patch zip into a patch folder under a
''' ".part" name and renames the file when the download finishes; the same button then shuts the
''' application down and starts an external updater.
''' </summary>
Public Class CsUpdateWindow

    ' Declarations
    Private WithEvents client As WebClient = New WebClient
    ''' <summary>
    ''' Selects what btnDownloadInstall does; it becomes True once the finished patch file is in
    ''' place, whether just downloaded or already on disk.
    ''' </summary>
    Private needsRestart As Boolean = False
    Private UpdateVersion As Version
    Private AppVersion As Version = My.Application.Info.Version
    ''' <summary>
    ''' Set by downloadUpdate and read again by client_DownloadFileCompleted to rename or delete the
    ''' file, so they must be assigned before the download starts.
    ''' </summary>
    Private downloadFolder As String
    Private downloadFileName As String

    ' Construct
    Public Sub New(_updateVersion As Version)
        InitializeComponent()

        UpdateVersion = _updateVersion

        panelDownloadProgress.Visibility = Visibility.Collapsed
        panelRestart.Visibility = Visibility.Collapsed
        panelError.Visibility = Visibility.Collapsed

        lblCurrentVersion.Content = AppVersion.ToString()
        lblUpdateVersion.Content = UpdateVersion.ToString()

    End Sub

    Private Sub btnDownloadInstall_Click(sender As Object, e As RoutedEventArgs)

        ' Are we restarting or downloading?
        If Not needsRestart Then
            downloadUpdate()
        Else
            ' The updater is launched only when performClosingProcess returns False; a True result
            ' leaves the window open and does nothing else.
            If Not csApp.performClosingProcess(Nothing) Then

                Try

                    ' Prevent closing events
                    csApp.cancelCloseEvents = True

                    ' Pass it off to the update app and shut down IXRORIO
                    Dim updateApp As Process
                    ' Expects the updater executable next to the application under csApp.Path; if
                    ' it is missing, Process.Start throws into the Catch below, and the
                    ' application keeps running.
                    updateApp = Process.Start(csApp.Path & "\IXRORIO Update.exe")

                    Application.Current.Shutdown()

                Catch ex As Exception
                    MsgBox("Update Error:  " & ex.Message & vbCrLf & vbCrLf & "Please contact PridaTor support for assistance.", vbOKOnly, "Update Error")
                End Try
            End If
        End If

    End Sub

    Private Sub btnClose_Click(sender As Object, e As RoutedEventArgs)
        Me.Close()
    End Sub

    Private Sub client_DownloadProgressChanged(sender As Object, e As System.Net.DownloadProgressChangedEventArgs) Handles client.DownloadProgressChanged
        ' Dividing by 1000 makes "KB" mean thousands of bytes, so 1,536,000 bytes received shows
        ' as "1536 KB".
        lblProgress.Content = Math.Round(e.BytesReceived / 1000, 2) & " KB / " & Math.Round(e.TotalBytesToReceive / 1000, 2) & " KB"
        pbMain.Value = e.ProgressPercentage
    End Sub

    Private Sub client_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles client.DownloadFileCompleted
        If Not e.Cancelled Then
            If e.Error Is Nothing Then
                ' The file gets its final name only after a complete, error-free download, so
                ' downloadUpdate can treat that name as a finished patch and skip downloading it
                ' again.
                IO.File.Move(downloadFolder & "\" & downloadFileName & ".part", downloadFolder & "\" & downloadFileName)
                panelDownloadProgress.Visibility = Visibility.Collapsed
                panelRestart.Visibility = Visibility.Visible
                needsRestart = True
                btnDownloadInstall.Content = "Shutdown"
            Else
                panelDownloadProgress.Visibility = Visibility.Collapsed
                panelError.Visibility = Visibility.Visible
                txtError.Text = "Error downloading patch file:  " & e.Error.Message
                ' Hiding the button stops this window from retrying; the user has to reopen the
                ' dialog.
                btnDownloadInstall.Visibility = Visibility.Collapsed

                Try
                    ' A failed delete is ignored, so a leftover ".part" file can remain; a later
                    ' download writes to that same path.
                    IO.File.Delete(downloadFolder & "\" & downloadFileName & ".part")
                Catch ex As Exception
                End Try
            End If
        Else
            ' Cancellation arrives here through the CancelAsync call in Window_Closed; the window
            ' is already closing, so these controls are not seen.
            panelError.Visibility = Visibility.Visible
            txtError.Text = "Canceled"
        End If
    End Sub

    Private Sub Window_KeyUp(sender As Object, e As KeyEventArgs)
        If e.Key = Key.Escape Then Me.Close()
    End Sub

    Private Sub Window_Closed(sender As Object, e As EventArgs)
        ' Stops any download in progress before the client is disposed, which raises the completed
        ' event with Cancelled set.
        client.CancelAsync()
        client.Dispose()
        ' Clears the UpdateWindow reference held outside this class.
        UpdateWindow = Nothing
    End Sub

    ''' <summary>
    ''' Contains no Await, so it runs straight through on the UI thread; the download itself runs in
    ''' the background and reports only through the client event handlers.
    ''' </summary>
    Private Async Sub downloadUpdate()

        ' Get the download URL
        Dim downloadURL As String = My.Settings.ServerAddress & "updates/IXRORIO" & CStr(UpdateVersion.Major) & "/IXRORIOPatch_" & UpdateVersion.ToString().Replace(".", "_") & ".zip"

        ' Set download path and file name
        downloadFolder = csApp.Path & "\patch"
        ' Matches the last segment of downloadURL, so the local file name mirrors the server's
        ' file name.
        downloadFileName = "IXRORIOPatch_" & UpdateVersion.ToString().Replace(".", "_") & ".zip"

        ' Show progress panel
        panelDownloadProgress.Visibility = Visibility.Visible

        ' Does the patch folder exist?
        If Not IO.Directory.Exists(downloadFolder) Then
            Try
                IO.Directory.CreateDirectory(downloadFolder)
            Catch ex As Exception
                MessageBox.Show("Error creating patch folder.  " & ex.Message, "Directory Creation Error", MessageBoxButton.OK, MessageBoxImage.Error)
                ' Leaving here keeps the progress panel visible, with no download running.
                Exit Sub
            End Try
        End If

        ' Does the patch file already exist?
        If IO.File.Exists(downloadFolder & "\" & downloadFileName) Then
            panelDownloadProgress.Visibility = Visibility.Collapsed
            panelRestart.Visibility = Visibility.Visible
            needsRestart = True
            btnDownloadInstall.Content = "Shutdown IXRORIO and Install Update"
        Else
            ' Start the download and save to path
            client.DownloadFileAsync(New Uri(downloadURL), downloadFolder & "\" & downloadFileName & ".part")
        End If

    End Sub

End Class
