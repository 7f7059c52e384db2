' Lets the user browse, open and delete drawing backups kept in the "Drawing Backup" folder under
' the application path, and set the auto-save and backup-retention options. On load, every file in
' that folder is grouped by its name before the last dash into the upper grid. Selecting a group
' lists its individual files in the lower grid. Deletes, refreshes and opening a file all act on
' these two observable collections, and each change of folder contents ends by recomputing the
' disk-usage label. The cancelEvents flag mutes selection handlers while code changes selections
' or combo values itself.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.IO
Imports System.Linq.Enumerable
Imports System.Windows
Imports System.Windows.Controls
Imports QuavaVio.modDatabaseFunctions
Imports QuavaVio.modMain

Public Class CsDrawingBackupManager

    Friend WithEvents drawingsCollection As New ObservableCollection(Of CsDrawingBackupItem)
    Friend WithEvents filesCollection As New ObservableCollection(Of CsDrawingBackupItem)
    Private backupFolder As String = csApp.Path & "\Drawing Backup"
    ''' <summary>
    ''' While True, the combo handlers skip writing settings, and the drawing-grid handler skips
    ''' reloading the file list.
    ''' </summary>
    Private cancelEvents As Boolean

    Private Sub DrawingBackupExplorer_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        LoadFormSettings(Me)

        ' The flag is set around the two SelectedIndex assignments so the values just read from
        ' settings are not written straight back.
        cancelEvents = True
        cmbAutoSaveDrawing.SelectedIndex = csApp.Settings.AutoSaveDrawing
        cmbDrawingBackupDays.SelectedIndex = csApp.Settings.DrawingBackupDays
        cancelEvents = False

        dgDrawings.ItemsSource = drawingsCollection
        dgFiles.ItemsSource = filesCollection

        loadDrawings()

    End Sub

    Private Sub DrawingBackupExplorer_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        SaveFormSettings(Me)
        ' Clears the DrawingBackupManager reference so a later request creates a new window rather
        ' than reusing this closed one.
        DrawingBackupManager = Nothing
    End Sub

    Private Sub loadDrawings()

        ' Groups are keyed by name, so later files in the loop find and add to the item made for
        ' their group.
        Dim drawingGroups As New Collection
        Dim drawingDirectory As New DirectoryInfo(backupFolder)
        Dim drawingGroup As String
        Dim newDrawingItem As CsDrawingBackupItem

        drawingsCollection.Clear()

        ' Files are walked newest first, so the item made for a group takes its date from that
        ' group's newest backup.
        For Each drawingFile In drawingDirectory.GetFiles.OrderByDescending(Function(f) f.LastWriteTime)

            drawingGroup = Path.GetFileName(Path.GetFileName(drawingFile.FullName))
            ' The group name is everything before the last dash, so "House-Plan-3.ixrorio" groups
            ' under "House-Plan". Every file in the folder needs at least one dash.
            drawingGroup = drawingGroup.Substring(0, drawingGroup.LastIndexOf("-"))
            If drawingGroups.Contains(drawingGroup) Then
                newDrawingItem = drawingGroups(drawingGroup)
                ' Older files of an existing group only add their length, so Size ends as the
                ' group's total bytes.
                newDrawingItem.Size += drawingFile.Length
            Else
                newDrawingItem = New CsDrawingBackupItem(drawingGroup, drawingFile.LastWriteTime, drawingFile.Length)
                drawingGroups.Add(newDrawingItem, drawingGroup)
            End If

        Next

        For Each drawingItem As CsDrawingBackupItem In drawingGroups
            drawingsCollection.Add(drawingItem)
        Next

        setBackupTotalSize()

    End Sub

    Private Sub loadDrawingFiles(drawingName As String)

        Dim drawingsDirectory As New DirectoryInfo(backupFolder)
        Dim newItem As CsDrawingBackupItem

        filesCollection.Clear()

        ' The group name is copied because drawingName is reassigned inside the loop, and the
        ' lazily run Where filter would otherwise compare later files against the wrong name.
        Dim groupName As String = drawingName

        ' The wildcard for group "House" also matches "House-Plan-3.ixrorio", whose group is
        ' "House-Plan"; the Where filter keeps only exact members of the group.
        For Each drawingFile In drawingsDirectory.GetFiles(drawingName & "-*.ixrorio").
                    Where(Function(f) isInDrawingGroup(f.Name, groupName)).
                    OrderByDescending(Function(f) f.LastWriteTime)

            drawingName = Path.GetFileName(Path.GetFileName(drawingFile.FullName))

            newItem = New CsDrawingBackupItem(drawingName, drawingFile.LastWriteTime, drawingFile.Length)

            filesCollection.Add(newItem)

        Next

    End Sub

    Private Function isInDrawingGroup(fileName As String, drawingName As String) As Boolean
        ' Directory.GetFiles in the delete path passes full paths, so the directory is stripped
        ' before taking the part ahead of the last dash. The comparison ignores case.
        fileName = Path.GetFileName(fileName)
        Return fileName.Substring(0, fileName.LastIndexOf("-")).Equals(drawingName, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Sub setBackupTotalSize()

        Dim ci As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture
        Dim totalSize As Long

        totalSize = modMain.GetDirectorySize(backupFolder, False)

        ' Bytes are divided by a decimal million, and CLng rounds half to even. For example,
        ' 2,500,000 bytes becomes 2.5 and shows as "2 MB".
        lblTotalDiskUsage.Content = CStr(CLng(totalSize / 1000000)) & " MB"

    End Sub

#Region "Controls"

    Private Sub dgDrawings_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) _
            Handles dgDrawings.SelectionChanged
        Dim drawingItem As CsDrawingBackupItem

        ' With several groups selected, only the first one's files are listed. The else branch
        ' also runs while cancelEvents is set, so the button is disabled during a delete.
        If dgDrawings.SelectedItems.Count > 0 And Not cancelEvents Then

            btnDeleteDrawingSet.IsEnabled = True
            drawingItem = dgDrawings.SelectedItems(0)
            loadDrawingFiles(drawingItem.FileName)

            lblBackupFiles.Content = drawingItem.FileName & " Backup Files"

        Else

            btnDeleteDrawingSet.IsEnabled = False
            lblBackupFiles.Content = "Backup Files"

        End If

    End Sub

    Private Sub BtnDeleteDrawingSet_Click(sender As Object, e As RoutedEventArgs) Handles btnDeleteDrawingSet.Click
        deleteSelectedDrawingBackups()
    End Sub

    Private Sub dgDrawings_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles dgDrawings.PreviewKeyDown

        If e.Key = Input.Key.Delete Then deleteSelectedDrawingBackups()

    End Sub

    Private Sub deleteSelectedDrawingBackups()

        Dim confirmationMessage As String
        Dim backupFiles() As String
        Dim drawingItem As CsDrawingBackupItem
        Dim drawingItems As New Collection

        If dgDrawings.SelectedItems.Count > 0 Then

            confirmationMessage = ""

            ' The selection is copied first because removing rows from drawingsCollection changes
            ' SelectedItems, which cannot be enumerated while it changes.
            For Each drawingItem In dgDrawings.SelectedItems
                drawingItems.Add(drawingItem)
                confirmationMessage &= vbNewLine & drawingItem.FileName
            Next

            If MsgBox("Are you sure you want to delete ALL of the backup files for:" & vbNewLine &
                    confirmationMessage, MsgBoxStyle.YesNoCancel, "Confirm Deletion") = MsgBoxResult.Yes Then

                ' Muting events keeps the row removals and the selection clear below from
                ' reloading the file list for a group being deleted.
                cancelEvents = True

                For Each drawingItem In drawingItems

                    backupFiles = Directory.GetFiles(backupFolder & "\", drawingItem.FileName & "-*.ixrorio")
                    Dim groupName As String = drawingItem.FileName
                    ' The same exact-group filter as loadDrawingFiles stops a group "House" from
                    ' also deleting the "House-Plan" backups.
                    backupFiles = backupFiles.Where(Function(f) isInDrawingGroup(f, groupName)).ToArray()

                    For i = 0 To backupFiles.Length - 1
                        Try
                            ' A file that cannot be deleted is skipped without a message. Its
                            ' group row is still removed below, and any remaining files reappear
                            ' on Refresh.
                            File.Delete(backupFiles(i))
                        Catch ex As Exception
                        End Try
                    Next

                Next

                For Each drawingItem In drawingItems
                    drawingsCollection.Remove(drawingItem)
                Next

                drawingItems = Nothing

                dgDrawings.SelectedItems.Clear()

                filesCollection.Clear()

                cancelEvents = False

                setBackupTotalSize()

            Else

                'User clicked No or Cancel.

            End If

        End If

    End Sub

    Private Sub dgFiles_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles dgFiles.SelectionChanged

        If dgFiles.SelectedItems.Count > 0 Then
            btnOpenFile.IsEnabled = True
            btnDeleteFile.IsEnabled = True
        Else
            btnOpenFile.IsEnabled = False
            btnDeleteFile.IsEnabled = False
        End If

    End Sub

    Private Sub BtnDeleteFile_Click(sender As Object, e As RoutedEventArgs) Handles btnDeleteFile.Click
        deleteSelectedFiles()
    End Sub

    Private Sub dgFiles_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles dgFiles.PreviewKeyDown
        If e.Key = Input.Key.Delete Then deleteSelectedFiles()
    End Sub

    Private Sub deleteSelectedFiles()

        Dim backupFileItems As New Collection
        Dim filename As String
        Dim errorFlag As Boolean

        If dgFiles.SelectedItems.Count > 0 Then

            If MsgBox("Are you sure you want to delete the selected backup files?", MsgBoxStyle.YesNoCancel,
                      "Confirm Deletion") = MsgBoxResult.Yes Then

                ' The selection is copied for the same reason as in deleteSelectedDrawingBackups:
                ' rows are removed from the bound collection during the loop.
                For Each backupFileItem As CsDrawingBackupItem In dgFiles.SelectedItems
                    backupFileItems.Add(backupFileItem)
                Next

                For Each backupFileItem As CsDrawingBackupItem In backupFileItems

                    filename = backupFolder & "\" & backupFileItem.FileName
                    Try
                        File.Delete(filename)
                        ' A row leaves the list only when its file was deleted, so files that
                        ' failed to delete stay visible.
                        filesCollection.Remove(backupFileItem)
                    Catch ex As Exception
                        ' Only the first failure is reported, so a multi-file delete shows at most
                        ' one error box.
                        If Not errorFlag Then MsgBox("Error deleting backup file:  " & ex.Message)
                        errorFlag = True
                    End Try

                Next

                backupFileItems = Nothing

                setBackupTotalSize()

            End If

        End If

    End Sub

    Private Sub BtnOpen_Click(sender As Object, e As RoutedEventArgs) Handles btnOpenFile.Click

        Dim backupFileItem As CsDrawingBackupItem

        If dgFiles.SelectedItems.Count > 0 Then

            backupFileItem = dgFiles.SelectedItems(0)

            ' Closing first runs the Closing handler, which saves form settings and clears the
            ' DrawingBackupManager reference before the backup is opened.
            Close()

            csApp.OpenDocument(backupFolder & "\" & backupFileItem.FileName, CsDrawingLoadType.Backup)

        End If

    End Sub

    Private Sub BtnClose_Click(sender As Object, e As RoutedEventArgs) Handles btnClose.Click
        Close()
    End Sub

    Private Sub BtnRefresh_Click(sender As Object, e As RoutedEventArgs) Handles btnRefresh.Click

        Dim currentSelectedDrawingName As String

        filesCollection.Clear()

        ' If nothing is selected, the name stays Nothing, which VB treats as equal to "", so the
        ' reselect step below is skipped.
        If dgDrawings.SelectedItems.Count > 0 Then currentSelectedDrawingName = dgDrawings.SelectedItems(0).FileName

        loadDrawings()

        If currentSelectedDrawingName <> "" Then

            For Each previouslySelectedDrawing As CsDrawingBackupItem In dgDrawings.Items

                If previouslySelectedDrawing.FileName = currentSelectedDrawingName Then
                    ' Setting SelectedItem raises dgDrawings_SelectionChanged, which reloads the
                    ' file list that was cleared above.
                    dgDrawings.SelectedItem = previouslySelectedDrawing
                    dgDrawings.Focus()
                End If

            Next

        End If

    End Sub

    Private Sub CmbAutoSaveDrawing_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) _
            Handles cmbAutoSaveDrawing.SelectionChanged
        ' The combo index itself is stored as the setting, so the order of combo entries must
        ' match the setting's values.
        If Not cancelEvents Then csApp.Settings.AutoSaveDrawing = cmbAutoSaveDrawing.SelectedIndex
    End Sub

    Private Sub CmbDrawingBackupDays_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) _
            Handles cmbDrawingBackupDays.SelectionChanged
        If Not cancelEvents Then csApp.Settings.DrawingBackupDays = cmbDrawingBackupDays.SelectedIndex
    End Sub

#End Region

End Class

''' <summary>
''' Holds one grid row. It represents either a whole backup group, with Size being the sum of its
''' files, or a single backup file.
''' </summary>
Public Class CsDrawingBackupItem

    Public Property FileName As String
    Public Property DateModified As String
    Public Property LastModified As Date
    Public Property Size As Long

    Public Sub New(fileName As String, lastModified As Date, size As Long)
        Me.FileName = fileName
        ' DateModified is a display string in 12-hour format with AM/PM. LastModified keeps the
        ' raw Date alongside it.
        Me.DateModified = lastModified.ToString("dd MMM yyyy hh:mm tt")
        Me.LastModified = lastModified
        Me.Size = size
    End Sub

End Class
