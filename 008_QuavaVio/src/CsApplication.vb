' Main window class that holds application-wide state (active document, units, grid and polar
' snap, settings, cursors, entity clipboard, last repeatable drawing mode, fill templates and the
' open documents) and keeps menu captions and the title bar in step with it. Assigning the Units,
' Snap, PolarSnap, LastRepeatableMode and ActiveDocument properties is what refreshes the matching
' captions, the canvas and the title. Creating or opening a drawing follows one sequence: build a
' CsDocument, make it active, initialise it, add it to Documents, then add a CsDocumentHeader to
' panelDocuments and mark it active. Startup helpers move an older folder layout into the data
' folder, refresh the update executable from the data folder, load fill templates from the
' database and register the keyboard commands.
Imports System.Collections.ObjectModel
Imports System.Environment
Imports System.Net.Http
Imports System.Management
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Interop
Imports System.ComponentModel

Imports Microsoft.Win32
Imports ADODB
Imports Spire.Pdf
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities

Imports System.IO

Partial Public Class CsApplication
    Inherits Window

    ''' <summary>
    ''' Backing field for ActiveDocument; assign through the property so the canvas and title bar
    ''' are rebuilt.
    ''' </summary>
    Private pActiveDocument As CsDocument
    ''' <summary>
    ''' Friend so other code can read or write the units directly, but a direct write skips the
    ''' caption, snap and document updates done by the Units setter.
    ''' </summary>
    Friend pUnits As CsUnits
    Private pSnap As CsGridSnapType
    Private pPolarSnap As CsPolarSnap
    Private pSettings As CsSettings
    Private pLanguageSettings As CsLanguageSettings
    Private pCursors As CsCursors
    Private pEntityClipboard As CsClipboard
    Private pLastRepeatableMode As CsLastRepeatableMode
    ''' <summary>
    ''' Filled by loadFillTemplates in template-name order and written back by saveFillTemplates. It
    ''' must exist before loading: a Nothing collection makes each Add throw inside the inner Try,
    ''' so no templates load and no error is shown.
    ''' </summary>
    Public FillTemplates As Collection(Of CsFill)
    Friend Subscription As CsSubscription
    Public Documents As CsDocuments

    ''' <summary>
    ''' Moves the older folder layout into the data folder: hatch\hatch.dat goes to data,
    ''' images\cursors is deleted, images\render and images\fills replace any data\render and
    ''' data\fills, and images is deleted. Returns False right after showing a message at the first
    ''' failure in the render, fills or images steps. Failures when moving hatch.dat or deleting
    ''' cursors are ignored.
    ''' </summary>
    Private Function setChangedVersion5to6Folders() As Boolean

        'REMOVE HATCH FOLDER
        If IO.File.Exists(csApp.Path & "\hatch\hatch.dat") Then
            ' An existing data\hatch.dat is kept and not overwritten; the old hatch folder is
            ' still deleted by the check below because data\hatch.dat is present.
            If Not IO.File.Exists(csApp.Path & "\data\hatch.dat") Then
                Try
                    ' A failed move is ignored; the following existence check then leaves the
                    ' hatch folder in place.
                    IO.File.Move(csApp.Path & "\hatch\hatch.dat", csApp.Path & "\data\hatch.dat")
                Catch ex As Exception

                End Try
            End If
            ' Runs only once data\hatch.dat is in place, and sits outside any Try, so an error here
            ' propagates to the caller.
            If IO.File.Exists(csApp.Path & "\data\hatch.dat") Then IO.Directory.Delete(csApp.Path & "\hatch", True)
        End If

        'REMOVE IMAGE CONTENTS
        If IO.Directory.Exists(csApp.Path & "\images") Then

            'REMOVE CURSOR FOLDER
            If IO.Directory.Exists(csApp.Path & "\images\cursors") Then
                ' Failure to delete the cursor folder is ignored and does not stop the rest of the
                ' migration.
                Try : IO.Directory.Delete(csApp.Path & "\images\cursors", True) : Catch ex As Exception : End Try
            End If

            'COPY RENDER FOLDER TO DATA
            If IO.Directory.Exists(csApp.Path & "\images\render") Then
                ' Directory.Move fails if the target exists, so any existing data\render is
                ' deleted first and its contents are replaced by images\render.
                If IO.Directory.Exists(csApp.Path & "\data\render") Then
                    Try : IO.Directory.Delete(csApp.Path & "\data\render", True) : Catch ex As Exception : MsgBox("Error removing ""\data\render"" folder:  " & ex.Message) : Return False : End Try
                End If
                ' Returning False here leaves images\render in place and skips fills and the
                ' images delete.
                Try : IO.Directory.Move(csApp.Path & "\images\render", csApp.Path & "\data\render") : Catch ex As Exception : MsgBox("Error creating ""\data\render"" folder:  " & ex.Message) : Return False : End Try
            End If

            'COPY FILLS FOLDER TO DATA
            If IO.Directory.Exists(csApp.Path & "\images\fills") Then
                ' Same replace-then-move order as for render: Directory.Move needs data\fills to
                ' be absent.
                If IO.Directory.Exists(csApp.Path & "\data\fills") Then
                    Try : IO.Directory.Delete(csApp.Path & "\data\fills", True) : Catch ex As Exception : MsgBox("Error removing ""\data\fills"" folder:  " & ex.Message) : Return False : End Try
                End If
                Try : IO.Directory.Move(csApp.Path & "\images\fills", csApp.Path & "\data\fills") : Catch ex As Exception : MsgBox("Error creating ""\data\fills"" folder:  " & ex.Message) : Return False : End Try
            End If

            'DEL ENTIRE IMAGES FOLDER
            Try : IO.Directory.Delete(csApp.Path & "\images", True) : Catch ex As Exception : MsgBox("Error removing ""\images"" folder:  " & ex.Message) : Return False : End Try

        End If

        ' Reached when no images folder exists or every step succeeded.
        Return True

    End Function

    ''' <summary>
    ''' Reads every template id from FillTemplates in name order, loads each into a new CsFill and
    ''' appends those whose LoadTemplate returns True. Errors on a row are skipped so one bad
    ''' template does not stop the rest. The collection is not cleared first, so a second call
    ''' appends the templates again.
    ''' </summary>
    Friend Sub loadFillTemplates()

        Dim rs As New ADODB.Recordset
        Dim sql As String
        Dim fill As CsFill
        Dim s As String
        Dim c As New Microsoft.VisualBasic.Collection

        'LOAD ALL FILL TEMPLATES
        sql = "SELECT TemplateId, TemplateName FROM FillTemplates ORDER BY TemplateName ASC"
        ' Forward-only, read-only cursor: a single pass over the rows is all the loop needs.
        ' modMain.mConn must be open; an error from Open is outside any Try and reaches the
        ' caller.
        rs.Open(sql, modMain.mConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        While Not rs.EOF
            Try
                fill = New CsFill
                If fill.LoadTemplate(rs.Fields("TemplateId").Value) Then
                    Try : FillTemplates.Add(fill) : Catch ex As Exception : End Try
                End If
            Catch ex As Exception
            End Try
            ' Kept outside the per-row Try so a failing row still advances; otherwise the loop
            ' would repeat the same row forever.
            rs.MoveNext()
        End While
        ' Not reached if Open or MoveNext throws.
        rs.Close()

    End Sub

    ''' <summary>
    ''' Saves templates in collection order with no error handling, so an exception from one
    ''' SaveTemplate stops the remaining saves and reaches the caller.
    ''' </summary>
    Friend Sub saveFillTemplates()

        For Each fill As CsFill In FillTemplates
            fill.SaveTemplate()
        Next

    End Sub

#Region " Command Bindings "

    ''' <summary>
    ''' Each CommandBinding routes a command to its shared Executed handler in
    ''' CsApplicationCommands, and each KeyBinding maps a key gesture to the same command. A gesture
    ''' only acts if a binding for its command is reached. With no CanExecute handler given, WPF
    ''' treats each bound command as enabled.
    ''' </summary>
    Private Sub setCommandAndInputBindings()

        CommandBindings.Add(New CommandBinding(CsApplicationCommands.NewDrawing, AddressOf CsApplicationCommands.New_Executed))
        CommandBindings.Add(New CommandBinding(CsApplicationCommands.Open, AddressOf CsApplicationCommands.Open_Executed))
        CommandBindings.Add(New CommandBinding(CsApplicationCommands.Save, AddressOf CsApplicationCommands.Save_Executed))
        CommandBindings.Add(New CommandBinding(CsApplicationCommands.Print, AddressOf CsApplicationCommands.Print_Executed))
        CommandBindings.Add(New CommandBinding(CsApplicationCommands.Undo, AddressOf CsApplicationCommands.Undo_Executed))
        CommandBindings.Add(New CommandBinding(CsApplicationCommands.Redo, AddressOf CsApplicationCommands.Redo_Executed))
        CommandBindings.Add(New CommandBinding(CsApplicationCommands.Cut, AddressOf CsApplicationCommands.Cut_Executed))
        CommandBindings.Add(New CommandBinding(CsApplicationCommands.Copy, AddressOf CsApplicationCommands.Copy_Executed))
        CommandBindings.Add(New CommandBinding(CsApplicationCommands.Paste, AddressOf CsApplicationCommands.Paste_Executed))
        CommandBindings.Add(New CommandBinding(CsApplicationCommands.PasteContinuous, AddressOf CsApplicationCommands.PasteContinuous_Executed))
        CommandBindings.Add(New CommandBinding(CsApplicationCommands.SelectAll, AddressOf CsApplicationCommands.SelectAll_Executed))
        CommandBindings.Add(New CommandBinding(CsApplicationCommands.QuickSelect, AddressOf CsApplicationCommands.QuickSelect_Executed))
        CommandBindings.Add(New CommandBinding(CsApplicationCommands.MoveToFront, AddressOf CsApplicationCommands.MoveToFront_Executed))
        CommandBindings.Add(New CommandBinding(CsApplicationCommands.MoveToBack, AddressOf CsApplicationCommands.MoveToBack_Executed))

        InputBindings.Add(New KeyBinding(CsApplicationCommands.NewDrawing, New KeyGesture(Key.N, ModifierKeys.Control)))
        InputBindings.Add(New KeyBinding(CsApplicationCommands.Open, New KeyGesture(Key.O, ModifierKeys.Control)))
        InputBindings.Add(New KeyBinding(CsApplicationCommands.Save, New KeyGesture(Key.S, ModifierKeys.Control)))
        InputBindings.Add(New KeyBinding(CsApplicationCommands.Print, New KeyGesture(Key.P, ModifierKeys.Control)))
        InputBindings.Add(New KeyBinding(CsApplicationCommands.Undo, New KeyGesture(Key.Z, ModifierKeys.Control)))
        ' Gesture matching compares the modifiers exactly, so Ctrl+Shift+Z raises Redo and not
        ' Undo. Ctrl+Shift+V works the same way for PasteContinuous below.
        InputBindings.Add(New KeyBinding(CsApplicationCommands.Redo, New KeyGesture(Key.Z, ModifierKeys.Control Or ModifierKeys.Shift)))
        InputBindings.Add(New KeyBinding(CsApplicationCommands.Cut, New KeyGesture(Key.X, ModifierKeys.Control)))
        InputBindings.Add(New KeyBinding(CsApplicationCommands.Copy, New KeyGesture(Key.C, ModifierKeys.Control)))
        InputBindings.Add(New KeyBinding(CsApplicationCommands.Paste, New KeyGesture(Key.V, ModifierKeys.Control)))
        InputBindings.Add(New KeyBinding(CsApplicationCommands.PasteContinuous, New KeyGesture(Key.V, ModifierKeys.Control Or ModifierKeys.Shift)))
        InputBindings.Add(New KeyBinding(CsApplicationCommands.SelectAll, New KeyGesture(Key.A, ModifierKeys.Control)))
        InputBindings.Add(New KeyBinding(CsApplicationCommands.QuickSelect, New KeyGesture(Key.Q, ModifierKeys.Control)))
        ' Ctrl+PageUp and Ctrl+PageDown change draw order.
        InputBindings.Add(New KeyBinding(CsApplicationCommands.MoveToFront, New KeyGesture(Key.PageUp, ModifierKeys.Control)))
        InputBindings.Add(New KeyBinding(CsApplicationCommands.MoveToBack, New KeyGesture(Key.PageDown, ModifierKeys.Control)))

    End Sub

#End Region

    ''' <summary>
    ''' Keeps the update executable in the application folder current with the copy in the data
    ''' folder. It copies the file when the application folder has none, or overwrites it when the
    ''' data copy's file version is higher. An unreadable or missing FileVersion makes New Version
    ''' throw, and the outer Try then ends the method silently. Only a failed overwrite shows a
    ''' message.
    ''' </summary>
    Private Sub checkUpdateExe()

        Dim fviData As FileVersionInfo, fviApp As FileVersionInfo
        Dim verData As Version, verApp As Version
        Dim copied As Boolean

        Try

            If IO.File.Exists(csApp.Path & "\data\IXRORIO Update.exe") Then
                fviData = FileVersionInfo.GetVersionInfo(csApp.Path & "\data\IXRORIO Update.exe")
                verData = New Version(fviData.FileVersion)
            Else
                ' Without a data-folder copy there is nothing to update from.
                Exit Sub
            End If

            If IO.File.Exists(csApp.Path & "\IXRORIO Update.exe") Then
                fviApp = FileVersionInfo.GetVersionInfo(csApp.Path & "\IXRORIO Update.exe")
                verApp = New Version(fviApp.FileVersion)
            Else
                ' First-time copy with no overwrite and no version check.
                IO.File.Copy(csApp.Path & "\data\IXRORIO Update.exe", csApp.Path & "\IXRORIO Update.exe")
                Exit Sub
            End If

            Dim res As Integer = verData.CompareTo(verApp)

            If verData.CompareTo(verApp) > 0 Then
                Try
                    IO.File.Copy(csApp.Path & "\data\IXRORIO Update.exe", csApp.Path & "\IXRORIO Update.exe", True)
                Catch ex As Exception
                    MsgBox(ex.Message, , "Error Copying Update Executable")
                End Try
            End If

        Catch ex As Exception
        End Try

    End Sub

#Region " Properties "

    ''' <summary>
    ''' Folder of the running application as reported by My.Application.Info; the migration and
    ''' updater paths build on csApp.Path.
    ''' </summary>
    Public ReadOnly Property Path() As String
        Get
            Return My.Application.Info.DirectoryPath
        End Get
    End Property

    ''' <summary>
    ''' Per-user local application data folder with a fixed data subfolder appended; the folder is
    ''' not created here.
    ''' </summary>
    Public ReadOnly Property AppDataPath() As String
        Get
            Return Environment.GetFolderPath(SpecialFolder.LocalApplicationData) & "\PridaTor\data"
        End Get
    End Property

    ''' <summary>
    ''' The setter rebuilds the canvas. Clearing it also removes txtCommandLine, so the command line
    ''' is added back every time and, being added last, draws above the document's DrawingHost. With
    ''' Nothing, the canvas holds only the command line.
    ''' </summary>
    Public Property ActiveDocument() As CsDocument
        Get
            Return pActiveDocument
        End Get
        Set(ByVal value As CsDocument)
            pActiveDocument = value
            canvasActiveDocument.Children.Clear()

            SetCanvasBackground()

            If pActiveDocument IsNot Nothing Then
                canvasActiveDocument.Children.Add(pActiveDocument.DrawingHost)
                canvasActiveDocument.Focus()
            End If

            canvasActiveDocument.Children.Add(txtCommandLine)

            SetTitleBar()

        End Set

    End Property

    ''' <summary>
    ''' Updates the unit and snap menu captions, then passes the units to the active document.
    ''' </summary>
    Public Property Units() As CsUnits
        Get
            Return pUnits
        End Get
        Set(ByVal value As CsUnits)

            pUnits = value

            If pUnits = CsUnits.English Then
                txtMenuUnits.Text = "Units: FT"
                menuGridSnapOff.Header = "Off"
                menuGridSnapSmall.Header = "Inches"
                menuGridSnapLarge.Header = "Feet"
            Else
                txtMenuUnits.Text = "Units: M"
                menuGridSnapOff.Header = "Off"
                menuGridSnapSmall.Header = "Centimeters"
                menuGridSnapLarge.Header = "Meters"
            End If

            ' Re-assigning Snap to itself re-runs the Snap setter so its caption follows the new
            ' units. For example, FootMeter reads "Snap: FT" under English and "Snap: M"
            ' otherwise.
            csApp.Snap = csApp.Snap

            If ActiveDocument IsNot Nothing Then
                ActiveDocument.Units = pUnits
            End If

            Dim f As System.Windows.Forms.Form
            Dim doc As CsDocument
            Dim c As System.Windows.Forms.Control

        End Set
    End Property

    ''' <summary>
    ''' The value is always stored, but the caption only shows it while a document is active;
    ''' otherwise it reads "Snap: " with no value.
    ''' </summary>
    Public Property Snap() As CsGridSnapType
        Get
            Return pSnap
        End Get
        Set(ByVal value As CsGridSnapType)

            pSnap = value

            If ActiveDocument IsNot Nothing Then

                Select Case pSnap

                    Case CsGridSnapType.Off
                        txtMenuGridSnap.Text = "Snap: OFF"
                    Case CsGridSnapType.InchCentimeter
                        If Units = CsUnits.English Then
                            txtMenuGridSnap.Text = "Snap: IN"
                        Else
                            txtMenuGridSnap.Text = "Snap: CM"
                        End If

                    Case CsGridSnapType.FootMeter
                        If Units = CsUnits.English Then
                            txtMenuGridSnap.Text = "Snap: FT"
                        Else
                            txtMenuGridSnap.Text = "Snap: M"
                        End If

                End Select

            Else
                txtMenuGridSnap.Text = "Snap: "
            End If

        End Set
    End Property

    ''' <summary>
    ''' Each non-off angle is also stored in Settings.LastPolarSnap, so turning snap off keeps the
    ''' last angle used. A value outside these four cases leaves the caption unchanged.
    ''' </summary>
    Public Property PolarSnap() As CsPolarSnap
        Get
            Return pPolarSnap
        End Get
        Set(ByVal value As CsPolarSnap)

            pPolarSnap = value

            Select Case pPolarSnap

                Case CsPolarSnap.Off
                    txtMenuPolarSnap.Text = "Polar: OFF"
                Case CsPolarSnap.Degree15
                    txtMenuPolarSnap.Text = "Polar: 15"
                    csApp.Settings.LastPolarSnap = CsPolarSnap.Degree15
                Case CsPolarSnap.Degree30
                    txtMenuPolarSnap.Text = "Polar: 30"
                    csApp.Settings.LastPolarSnap = CsPolarSnap.Degree30
                Case CsPolarSnap.Degree45
                    txtMenuPolarSnap.Text = "Polar: 45"
                    csApp.Settings.LastPolarSnap = CsPolarSnap.Degree45
            End Select

        End Set
    End Property

    Public ReadOnly Property Settings() As CsSettings
        Get
            Return pSettings
        End Get
    End Property

    Public ReadOnly Property LanguageSettings() As CsLanguageSettings
        Get
            Return pLanguageSettings
        End Get
    End Property

    Friend Property EntityClipboard() As CsClipboard
        Get
            Return pEntityClipboard
        End Get
        Set(ByVal value As CsClipboard)
            pEntityClipboard = value
        End Set
    End Property

    ''' <summary>
    ''' NotSet hides the repeat menu item and its separator; any other mode shows them with a
    ''' caption naming the mode. Polyline is captioned as a line and Ellipse as a circle, and a mode
    ''' without a case gets the generic caption.
    ''' </summary>
    Friend Property LastRepeatableMode() As CsLastRepeatableMode
        Get
            Return pLastRepeatableMode
        End Get
        Set(ByVal value As CsLastRepeatableMode)

            pLastRepeatableMode = value

            If pLastRepeatableMode = CsLastRepeatableMode.NotSet Then
                menuDrawRepeatLastCommand.Visibility = Visibility.Hidden
                menuDrawRepeatLastCommandSeparator.Visibility = Visibility.Hidden
            Else
                menuDrawRepeatLastCommand.Visibility = Visibility.Visible
                menuDrawRepeatLastCommandSeparator.Visibility = Visibility.Visible
            End If

            Select Case pLastRepeatableMode
                Case CsLastRepeatableMode.NotSet
                    menuDrawRepeatLastCommand.Header = "N/A"
                Case CsLastRepeatableMode.Polyline
                    menuDrawRepeatLastCommand.Header = "Repeat Line "
                Case CsLastRepeatableMode.Arc
                    menuDrawRepeatLastCommand.Header = "Repeat Arc"
                Case CsLastRepeatableMode.Curve
                    menuDrawRepeatLastCommand.Header = "Repeat Curve"
                Case CsLastRepeatableMode.Ellipse
                    menuDrawRepeatLastCommand.Header = "Repeat Circle"
                Case CsLastRepeatableMode.Text
                    menuDrawRepeatLastCommand.Header = "Repeat Text"
                Case CsLastRepeatableMode.Image
                    menuDrawRepeatLastCommand.Header = "Repeat Insert Image"
                Case CsLastRepeatableMode.BreakLine
                    menuDrawRepeatLastCommand.Header = "Repeat Break Line"
                Case CsLastRepeatableMode.Combine
                    menuDrawRepeatLastCommand.Header = "Repeat Combine"
                Case CsLastRepeatableMode.Trim
                    menuDrawRepeatLastCommand.Header = "Repeat Trim"
                Case CsLastRepeatableMode.Symbol
                    menuDrawRepeatLastCommand.Header = "Repeat Symbol"
                Case CsLastRepeatableMode.PipeHop
                    menuDrawRepeatLastCommand.Header = "Repeat Pipe Hop"
                Case CsLastRepeatableMode.FilletChamfer
                    menuDrawRepeatLastCommand.Header = "Repeat Fillet/Chamfer"
                Case CsLastRepeatableMode.Mirror
                    menuDrawRepeatLastCommand.Header = "Repeat Mirror"
                Case CsLastRepeatableMode.Boundary
                    menuDrawRepeatLastCommand.Header = "Repeat Boundary"
                Case CsLastRepeatableMode.DoorsWindows
                    menuDrawRepeatLastCommand.Header = "Repeat Doors and Windows"
                Case Else
                    menuDrawRepeatLastCommand.Header = "Repeat Last Command"
            End Select

        End Set
    End Property

    Public ReadOnly Property OperationInProgress() As Boolean
        Get
            'REMOVED FOR NOW, HAVING PROBLEMS WITH MESSAGE 'BACKEDUP'
        End Get
    End Property

    Public ReadOnly Property Cursors() As CsCursors
        Get
            Return pCursors
        End Get
    End Property

#End Region

#Region " Properties : Private "

    Friend Sub SetTitleBar()

        Dim str As String
        Dim bit As String

        If Environment.Is64BitProcess Then
            bit = "64-bit"
        Else
            bit = "32-bit"
        End If

        str = "QuavaVio " & bit & "    Version: " & My.Application.Info.Version.ToString()

        ' The time left is shown only while time remains and the subscription is not disabled;
        ' otherwise only the spacing is appended.
        If Subscription.HasTimeLeft And Subscription.Disabled = False Then
            str &= "    " & Subscription.TimeLeftString
        Else
            str &= "    "
        End If

        If ActiveDocument IsNot Nothing Then
            ' An empty Path marks a document never saved, so its Name is shown instead of a full
            ' path.
            If ActiveDocument.Path <> "" Then
                str &= " - [" & ActiveDocument.FullPath & "]"
            Else
                str &= " - [" & ActiveDocument.Name & "]"
            End If
        End If

        Title = str

    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' The document becomes active before initDocument so its DrawingHost is already on the canvas.
    ''' Its active sheet then takes the paper settings last stored in Settings before the paper,
    ''' document, clipping, grid and zoom updates run. After that its header is added and made
    ''' active, and the page setup dialog opens.
    ''' </summary>
    Public Sub NewDocument()

        Dim doc As CsDocument
        Dim dh As CsDocumentHeader

        doc = New CsDocument
        ActiveDocument = doc

        doc.initDocument()

        Documents.Add(doc)

        doc.IsNewDocument = True
        doc.initNewDocument()
        ' Paper orientation, units, size, margin and output scale are reused from the last values
        ' kept in Settings.
        doc.ActiveSheet.Paper.PaperOrientation = csApp.Settings.LastPaperOrientation
        doc.ActiveSheet.Paper.PaperUnits = csApp.Settings.LastPaperUnits
        doc.ActiveSheet.Paper.PaperSize = New Size(csApp.Settings.LastPaperWidth, csApp.Settings.LastPaperHeight)
        doc.ActiveSheet.Paper.BorderMargin = csApp.Settings.LastPaperMargin
        doc.ActiveSheet.Paper.PaperScaleOutput = csApp.Settings.LastPaperScaleOutput
        doc.ActiveSheet.Paper.PaperScaleUnits = csApp.Settings.LastPaperScaleUnits
        ' Runs after all paper values are set so the document, clipping, grid and zoom use the new
        ' paper.
        doc.ActiveSheet.Paper.Update()
        doc.ActiveSheet.UpdateDocument()
        doc.ActiveSheet.UpdateClipping()
        doc.Grid.Update(False)
        doc.ZoomPaper()

        dh = New CsDocumentHeader
        dh.Document = doc
        panelDocuments.Children.Add(dh)

        setActiveDocumentHeader(dh)
        SetDocumentControls()
        doc.SetActiveDocumentSettings()

        ' Layer "0" is looked up by name after initNewDocument. The default thickness kept in
        ' Settings is in feet and is converted to drawing units.
        Dim defaultLayer = doc.Layers("0")
        defaultLayer.LineThickness = convFeetToUnits(csApp.Settings.DefaultLayerThickness)

        ' automatically show the page setup dialog whenever opening a new drawing
        showPageSetup(CsPageSetupForm.CsPageSetupType.NewDrawing)
    End Sub

    ''' <summary>
    ''' Returns True once a file is chosen and passed to OpenDocument, even if that call then
    ''' declines or fails to load it. Returns False on cancel or when a backup file is not
    ''' confirmed.
    ''' </summary>
    Friend Function OpenDocumentDialog() As Boolean

        Dim ofdDrawing As New System.Windows.Forms.OpenFileDialog
        Dim res As MsgBoxResult

        'GET INTIAL FOLDER
        ofdDrawing.InitialDirectory = csApp.Settings.LastDrawingPath

        ' The All files entry lets a backup file be picked, which the check below handles.
        ofdDrawing.Filter = "QuavaVio Drawing (*.ixrorio)|*.ixrorio|All files (*.*)|*.*"
        ofdDrawing.FileName = ""

        If ofdDrawing.ShowDialog = System.Windows.Forms.DialogResult.OK Then

            ' The extension test ignores case, so ".BAK" and ".bak" both match.
            If ofdDrawing.FileName.ToLower.EndsWith(".bak") Then
                res = MsgBox("The file you selected to open has a .BAK file extension which is a backup copy of a QuavaVio drawing." & vbNewLine & vbNewLine & "File Name:  " & ofdDrawing.FileName & vbNewLine & vbNewLine & "A backup file (.BAK) is created everytime you save your original IXRORIO drawing.  It is a copy of the drawing previous to the last save.  The .IXRORIO drawing file is the drawing from your last save." & vbNewLine & vbNewLine & "Do you want to continue loading the backup (.BAK) file?", MsgBoxStyle.YesNoCancel, "Confirm Opening Drawing Backup")
                ' No and Cancel both abandon the open.
                If res <> MsgBoxResult.Yes Then
                    Return False
                End If
            End If

            OpenDocument(ofdDrawing.FileName, CsDrawingLoadType.Normal)
            Return True

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Refuses a file whose path matches an open document, ignoring case. On a successful load the
    ''' document is initialised, added to Documents and given an active header. On a failed load or
    ''' an exception it is closed and Documents and the header panel stay unchanged. Template loads
    ''' then zoom to paper, while normal loads update the recent list and the last drawing folder;
    ''' other load types do neither.
    ''' </summary>
    Public Sub OpenDocument(ByVal fileName As String, ByVal LoadType As CsDrawingLoadType)

        Dim doc As CsDocument
        Dim dh As CsDocumentHeader
        Dim i As Integer

        For Each doc In Documents
            If doc.FullPath.ToLower = fileName.ToLower Then
                MsgBox("An existing copy of the drawing is already open.")
                Exit Sub
            End If
        Next doc

        Try

            doc = New CsDocument
            ' Made active before LoadDocument, so the canvas holds this document's DrawingHost
            ' during loading.
            ActiveDocument = doc

            If doc.LoadDocument(fileName, LoadType) Then

                doc.initDocument()
                Documents.Add(doc)

                dh = New CsDocumentHeader
                dh.Document = doc
                panelDocuments.Children.Add(dh)

                setActiveDocumentHeader(dh)
                doc.ActiveSheet.UpdateDocument()

                doc.SetActiveDocumentSettings()

            Else
                doc.Close()
                Exit Sub
            End If

            'Clean up scales and add defaults if not in settings
            csApp.Settings.SetScaleSettings()

            If LoadType = CsDrawingLoadType.Template Then
                ' Processes pending window messages before zooming the template to its paper.
                System.Windows.Forms.Application.DoEvents()
                doc.ZoomPaper()
            End If

            If LoadType = CsDrawingLoadType.Normal Then
                updateRecentDrawing(fileName)
                csApp.Settings.LastDrawingPath = getPathFromFullFileName(fileName)
            End If

        Catch ex As Exception
            Try
                ' Errors from Close are ignored so the original failure ends the call quietly.
                doc.Close()
            Catch
            End Try
        End Try

    End Sub


    ''' <summary>
    ''' Closes through the document's header, the same path used when closing from the header panel.
    ''' </summary>
    Public Sub CloseActiveDocument()
        If ActiveDocument IsNot Nothing Then
            closeDocumentHeader(ActiveDocument.DocumentHeader)
        End If
    End Sub


#End Region

#Region " Testing "

    Private Sub drawTest()

        Dim dv2 As New CsDrawingHost
        Dim dv As New DrawingVisual, dv3 As New DrawingVisual, dv4 As New DrawingVisual

        ActiveDocument.ActiveSheet.Paper.Update()

        Dim dc As DrawingContext

    End Sub


#End Region


End Class
