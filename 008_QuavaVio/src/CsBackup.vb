' Keeps timestamped copies of drawing files in a "Drawing Backup" folder under the application
' path and prunes them. CreateDrawingBackup copies a file into that folder and then thins that
' drawing's own backups by age and hour slot. CleanDrawingBackups runs a broader sweep on a
' BackgroundWorker that removes any file in the folder older than the retention period. Both paths
' map the DrawingBackupDays setting to the same day counts. Each path reports at most one error
' per run through a message box.
Imports System.ComponentModel
Imports System.IO

Public Class CsBackup

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Created anew by each CleanDrawingBackups call. Because it is declared WithEvents, assigning
    ''' a new instance rebinds the Handles methods below to it.
    ''' </summary>
    Private WithEvents bw As BackgroundWorker

#Region "----- Drawing Backup ---------------------------------------------------------"
    ''' <summary>
    ''' Deletes every file in the backup folder whose last write is older than the retention period,
    ''' whichever drawing it belongs to, and creates the folder first if it is missing. Only the
    ''' first failure is kept, whether from folder creation or a delete. It is shown once after the
    ''' loop, so one locked file doesn't stop the rest from being tried.
    ''' </summary>
    Private Sub performOldBackupCleanup()

        Dim backupFolder As String = csApp.Path & "\Drawing Backup"

        Dim backupFiles() As String
        Dim daysOld As Integer

        ' Setting values 0 to 3 map to 7, 14, 21 or 30 days; any other value falls back to 30.
        Select Case csApp.Settings.DrawingBackupDays
            Case 0 : daysOld = 7
            Case 1 : daysOld = 14
            Case 2 : daysOld = 21
            Case 3 : daysOld = 30
            Case Else : daysOld = 30
        End Select

        Dim ex As Exception = Nothing

        'Validate or create the backup folder
        If System.IO.Directory.Exists(backupFolder) = False Then
            Try
                System.IO.Directory.CreateDirectory(backupFolder)
            Catch em As Exception
                ex = New Exception("Error creating drawing backup folder: " & em.Message)
            End Try
        End If

        ' Skipped when folder creation failed or the folder still isn't there, which leaves ex to
        ' report why.
        If ex Is Nothing And System.IO.Directory.Exists(backupFolder) = True Then

            'Get all of the backups
            backupFiles = System.IO.Directory.GetFiles(backupFolder)

            'Loop through each backup
            For i As Integer = 0 To backupFiles.Count - 1

                'Get a file info object
                Dim fi As IO.FileInfo = New IO.FileInfo(backupFiles(i))

                ' Age is measured from the last write. For example, with daysOld 7 a file 7.5 days
                ' old is removed, while one exactly 7.0 days old stays because the test is
                ' strictly greater.
                Dim span As TimeSpan = DateTime.Now.Subtract(fi.LastWriteTime)
                If span.TotalDays > daysOld Then
                    Try
                        IO.File.Delete(backupFiles(i))
                    Catch em As Exception
                        If ex Is Nothing Then ex = em
                    End Try
                End If

            Next

        End If

        If ex IsNot Nothing Then
            MsgBox("Error cleaning drawing backup files:  " & ex.Message)
        End If

    End Sub
    ''' <summary>
    ''' Returns immediately and the sweep runs on a thread-pool thread via DoWork. The completion
    ''' handler is empty, so callers get no result or notification.
    ''' </summary>
    Public Sub CleanDrawingBackups()
        bw = New BackgroundWorker
        bw.RunWorkerAsync()
    End Sub

    Private Sub bw_Run(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        performOldBackupCleanup()
    End Sub

    Private Sub bw_Completed(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted

    End Sub

    Private Sub bw_progressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bw.ProgressChanged

    End Sub

    ''' <summary>
    ''' Returns the full path of the backup copy, or an empty string when the folder can't be made,
    ''' the source file is missing or the copy fails. It is Shared and relies only on csApp state,
    ''' so no instance is needed.
    ''' </summary>
    Public Shared Function CreateDrawingBackup(fullFileName As String) As String

        Dim returnValue As String = ""

        Dim backupFolder As String = csApp.Path & "\Drawing Backup"

        'Create a backup name using datetime value (eg. BackupFileName-YearMonthDayHourMinuteSecond.ixrorio)
        With Date.Now
            ' Date parts are concatenated without zero padding, so the stamp's length varies. Two
            ' backups in the same second get the same name, and the Copy below, with overwrite
            ' enabled, replaces the earlier one.
            Dim fileNameDateStamp As String = .Year & .Month & .Day & .Hour & .Minute & .Second

            If System.IO.Directory.Exists(backupFolder) = False Then
                Try
                    System.IO.Directory.CreateDirectory(backupFolder)
                Catch ex As Exception
                    MsgBox("Error creating drawing backup folder: " & ex.Message & vbCrLf & vbCrLf)
                End Try
            End If

            'Create a backup only if the backup folder is now present
            If System.IO.Directory.Exists(backupFolder) = True Then

                'Make sure the file to be saved exists; this should be the case
                If System.IO.File.Exists(fullFileName) = True Then

                    Dim justFileName As String = System.IO.Path.GetFileName(fullFileName)
                    ' The extension is always .ixrorio whatever the source has. Cleanup finds backups
                    ' by the "<name>-*.ixrorio" pattern, so the two must match.
                    returnValue = backupFolder & "\" & System.IO.Path.GetFileNameWithoutExtension(fullFileName) _
                       & "-" & fileNameDateStamp _
                       & ".ixrorio"

                    Try
                        System.IO.File.Copy(fullFileName, returnValue, True)
                    Catch ex As Exception
                        MsgBox("Error creating the backup file:  " & ex.Message & vbCrLf & vbCrLf & "The document will continue to save, however, a backup of the existing file will not be made.")
                        ' Clearing the path tells the caller no backup exists; the cleanup below
                        ' still runs afterwards.
                        returnValue = ""
                    End Try

                    'Run drawing backup cleanup
                    performDrawingBackupCleanup(System.IO.Path.GetFileNameWithoutExtension(fullFileName))

                End If
            End If
        End With

        Return returnValue

    End Function
    ''' <summary>
    ''' Thins the backups of a single drawing, newest first. Files up to 12 hours old are always
    ''' kept. Older files within the retention period are deleted when their hour key equals that of
    ''' the previously examined file, and files past the retention period are deleted outright.
    ''' Nothing happens while AutoSaveDrawing is 0 or less.
    ''' </summary>
    Private Shared Sub performDrawingBackupCleanup(drawingFileName As String)

        'Drawing backup times are based on the autosave setting only
        Dim backupFolder As String = csApp.Path & "\Drawing Backup"

        Dim asMinutes As TimeSpan = GetAutoSaveTimeSpan()
        Dim backupHours As Double = 12

        Dim deleteBackup As Boolean
        Dim daysOld As Integer
        Select Case csApp.Settings.DrawingBackupDays
            Case 0 : daysOld = 7
            Case 1 : daysOld = 14
            Case 2 : daysOld = 21
            Case 3 : daysOld = 30
            Case Else : daysOld = 30
        End Select
        Dim span As TimeSpan


        Dim dayKey As Integer = -1
        Dim fileKey As Integer
        Dim ex As Exception = Nothing

        'Don't run if auto-save backups are disabled
        If csApp.Settings.AutoSaveDrawing > 0 Then

            'Get directory object
            Dim di As IO.DirectoryInfo = New IO.DirectoryInfo(backupFolder)

            'Get all of the backup files
            Dim backupFileList = From f In di.GetFiles(drawingFileName & "-*.ixrorio", System.IO.SearchOption.TopDirectoryOnly)
                                 Where f.Name.Substring(0, f.Name.LastIndexOf("-")).Equals(drawingFileName, StringComparison.OrdinalIgnoreCase)
                                 Order By f.LastWriteTime Descending

            For Each f As IO.FileInfo In backupFileList
                ' The key is month, day and hour joined as text and then parsed; for example,
                ' month 11, day 2 and hour 7 give 1127. Files are sorted by time, so equal keys
                ' sit next to each other, and comparing against dayKey keeps the newest file of
                ' each run.
                fileKey = CInt(f.LastWriteTime.Month.ToString & f.LastWriteTime.Day.ToString & f.LastWriteTime.Hour.ToString)

                deleteBackup = False
                span = DateTime.Now.Subtract(f.LastWriteTime)

                ' Files 12 hours old or newer match neither branch, so deleteBackup stays False
                ' and they are kept.
                If span.TotalHours > backupHours And span.TotalDays <= daysOld Then
                    'After 12 hours, but within the days to keep backups, at most save one file for the time slot
                    If fileKey <> dayKey Then
                        fileKey = fileKey
                    Else
                        'File will be deleted
                        deleteBackup = True
                    End If
                    dayKey = fileKey
                ElseIf span.TotalHours > backupHours And span.TotalDays > daysOld Then
                    'Older than the days to keep backups
                    deleteBackup = True
                End If

                If deleteBackup Then
                    Try
                        IO.File.Delete(f.FullName)
                    Catch ex2 As Exception
                        ' Each failure overwrites the previous one, so only the latest error is
                        ' shown after the loop.
                        ex = ex2
                    End Try
                End If
            Next

        End If

        If ex IsNot Nothing Then
            MsgBox("Error cleaning drawing backup files:  " & ex.Message)
        End If

    End Sub

#End Region

End Class
