Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports Cur = QuavaVio.My.Resources.IXRORIO_Cursors

Partial Public Class CsApplication

    ''' <summary>
    ''' Creates the main window and the objects it owns. The databases are opened later, in
    ''' Loaded, so nothing here reads a setting from them.
    ''' </summary>
    Public Sub New()
        csApp = Me
        InitializeComponent()

        csSec = New CsSecurity
        Subscription = New CsSubscription(csSec.MachineId)
        pSettings = New CsSettings
        pLanguageSettings = New CsLanguageSettings
        pCursors = New CsCursors With {
            .Selection = CsCursors.FromResource(Cur.Selection), .SelectionAdd = CsCursors.FromResource(Cur.Selection_Add),
            .SelectionHandle = CsCursors.FromResource(Cur.Selection_Handle), .CrosshairSmall = CsCursors.FromResource(Cur.Crosshair_Small),
            .CrosshairMedSmall = CsCursors.FromResource(Cur.Crosshair_Medium_Small), .CrosshairMed = CsCursors.FromResource(Cur.Crosshair_Medium),
            .CrosshairMedLarge = CsCursors.FromResource(Cur.Crosshair_Medium_Large), .CrosshairLarge = CsCursors.FromResource(Cur.Crosshair_Large),
            .AddPoint = CsCursors.FromResource(Cur.Crosshair_Add_Point), .DelPoint = CsCursors.FromResource(Cur.Crosshair_Del_Point),
            .Wait = CsCursors.FromResource(Cur.IXRORIO_Busy), .FormWait = CsCursors.FromResource(Cur.IXRORIO_Busy)}
        Documents = New CsDocuments
        FillTemplates = New Collection(Of CsFill)
        CommandLineUtility = New CsCommandLineUtility(txtCommandLine)

        ' The active layer strip is drawn into this visual by updateActiveLayerControl.
        alDrawingVisual = New DrawingVisual
        alDrawingHost = New CsDrawingHost
        alDrawingHost.Children.Add(alDrawingVisual)
        canvasActiveLayer.Children.Add(alDrawingHost)

        movementTimer = New System.Windows.Forms.Timer
        sessionTimer = New System.Windows.Forms.Timer With {.Interval = 1000}
        startupTimer = New System.Windows.Forms.Timer With {.Interval = 500}
        AddHandler movementTimer.Tick, AddressOf movementTimer_Tick
        AddHandler sessionTimer.Tick, AddressOf sessionTimer_Tick

        DpiScaleFactor = VisualTreeHelper.GetDpi(Me).DpiScaleX
    End Sub

    ''' <summary>
    ''' The start-up order: log, database driver and files, connections, the hosted calculator,
    ''' settings, folders, fill templates, shortcuts, the Start tab, the drawings named on the
    ''' command line, then the timers; the subscription check runs from startupTimer once the
    ''' window is up. A step that fails closes the program.
    ''' </summary>
    Private Sub CsApplication_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If Not setLog("QuavaVio " & My.Application.Info.Version.ToString(), True) Then Close() : Return
        If Not Is64bitDatabaseDriverInstalled() Then
            Call New CsDatabaseDriverInstallation().ShowDialog()
            If Not Is64bitDatabaseDriverInstalled() Then Close() : Return
        End If
        If Not CheckDatabase() OrElse Not InitDatabaseConnections() Then Close() : Return
        ' Irrigation > Irricalc: the calculator reads its database (built by CheckDatabase) and
        ' writes its reports under the program folder.
        With icApp
            .ApplicationPath = Path
            .TempFilePath = Path & "\temp"
            .DatabaseConnection = New ADODB.Connection
            .DatabaseConnection.Open("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & Path & "\data\Irricalc.mdb; User Id=Admin; Password=")
        End With

        Settings.Load()
        LanguageSettings.Load()
        Units = Settings.DefaultUnits
        LoadFormSettings(Me)
        setChangedVersion5to6Folders()
        ' Folders the program reads: reports and images, backups, and the plants dialog's interior
        ' symbols (none ship).
        IO.Directory.CreateDirectory(Path & "\temp")
        IO.Directory.CreateDirectory(Path & "\Drawing Backup")
        IO.Directory.CreateDirectory(Path & "\Symbols\Plant Interiors")
        cleanTemp()
        ' Deletes the backups older than the Keep Backups setting (DrawingBackupDays).
        Call New CsBackup().CleanDrawingBackups()
        checkUpdateExe()
        loadFillTemplates()
        setCommandAndInputBindings()
        showRecentDrawings()
        templateDrawings = New ObservableCollection(Of CsListViewItem) From {New CsListViewItem(Nothing, "New Drawing", Nothing, False)}
        lvStartupNewDrawing.ItemsSource = templateDrawings
        lvStartupOpenDrawing.DisplayMemberPath = "Text"
        lvStartupNewDrawing.DisplayMemberPath = "Text"

        Dim startHeader As New CsDocumentHeader
        startHeader.HeaderType = CsDocumentHeader.HeaderTypeEnum.Startup
        startHeader.Header = "Start"
        startHeader.IsClosable = False
        panelDocuments.Children.Add(startHeader)
        setActiveDocumentHeader(startHeader)

        For Each arg As String In ApplicationCommandLineArgs
            If IO.File.Exists(arg) Then OpenDocument(arg, CsDrawingLoadType.Normal)
        Next

        continueLoading = True
        UpdateSubscriptionStatus()
        sessionTimer.Start()
        startupTimer.Start()
    End Sub

    Private Sub startupTimer_Tick(sender As Object, e As EventArgs) Handles startupTimer.Tick
        startupTimer.Stop()
        performInitialSubscriptionAndUpdatesCheck()
    End Sub

    Private Sub subscriptionTimer_Tick(sender As Object, e As EventArgs) Handles sessionTimer.Tick
        Subscription.performTimerCheck(False, False)
    End Sub

    Private Sub CsApplication_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        If continueLoading And Not cancelCloseEvents Then performClosingProcess(e)
    End Sub

    ''' <summary>
    ''' Closes every drawing (each may ask to save) and stores the settings. Returns True when a
    ''' drawing stayed open, and then cancels e when one is given.
    ''' </summary>
    Friend Function performClosingProcess(e As CancelEventArgs) As Boolean
        For Each doc As CsDocument In Documents.ToArray()
            closeDocumentHeader(doc.DocumentHeader)
            If Documents.Contains(doc) Then
                If e IsNot Nothing Then e.Cancel = True
                Return True
            End If
        Next
        sessionTimer.Stop()
        SaveFormSettings(Me)
        Settings.Save()
        Return False
    End Function

    ''' <summary>Puts fileName first in the four recent drawings, without repeats.</summary>
    Friend Sub updateRecentDrawing(fileName As String)
        Dim files As New List(Of String) From {fileName}
        files.AddRange({Settings.LastDrawing1, Settings.LastDrawing2, Settings.LastDrawing3, Settings.LastDrawing4}.Where(Function(f) f <> "" AndAlso Not String.Equals(f, fileName, StringComparison.OrdinalIgnoreCase)))
        Do While files.Count < 4 : files.Add("") : Loop
        Settings.LastDrawing1 = files(0)
        Settings.LastDrawing2 = files(1)
        Settings.LastDrawing3 = files(2)
        Settings.LastDrawing4 = files(3)
        showRecentDrawings()
    End Sub

    ''' <summary>
    ''' The recent drawings in the File menu and the Start tab's open-drawing list; Tag is the slot
    ''' menuFileLastDrawing1_Click reads.
    ''' </summary>
    Private Sub showRecentDrawings()
        Dim items As MenuItem() = {menuFileLastDrawing1, menuFileLastDrawing2, menuFileLastDrawing3, menuFileLastDrawing4}
        Dim files As String() = {Settings.LastDrawing1, Settings.LastDrawing2, Settings.LastDrawing3, Settings.LastDrawing4}
        recentDrawings = New ObservableCollection(Of CsListViewItem)
        For i As Integer = 0 To 3
            items(i).Header = files(i)
            items(i).Tag = i + 1
            items(i).Visibility = If(files(i) = "", Visibility.Collapsed, Visibility.Visible)
            If files(i) <> "" Then recentDrawings.Add(New CsListViewItem(Nothing, files(i), i + 1, False))
        Next
        lvStartupOpenDrawing.ItemsSource = recentDrawings
    End Sub

End Class
