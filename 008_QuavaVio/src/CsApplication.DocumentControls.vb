' Adapts the main window to whether a drawing document is open and routes window and canvas input
' to that document. SetDocumentControls enables or dims the menus, toolbars and status bars from
' ActiveDocument, and it runs after every header switch or close, so ActiveDocument must be set
' before it is called. Keyboard, mouse, sheet-tab and file-drop events are forwarded to
' ActiveDocument and ignored while it is Nothing. updateActiveLayerControl redraws the layer strip
' from the current selection or active layer, and a separate routine passes company and project
' data into an IcProject form. Option Strict Off allows the late-bound toolbar loop and the
' implicit number-to-text conversions used below.
Option Strict Off
Option Explicit On

Imports System.Globalization
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Shapes
Imports Irricalc_4

Partial Public Class CsApplication
    Inherits Window

    ''' <summary>
    ''' Receives the layer strip drawing on each call to updateActiveLayerControl; RenderOpen
    ''' replaces its previous content.
    ''' </summary>
    Private alDrawingVisual As DrawingVisual
    ''' <summary>
    ''' Background fill of the document canvas, created once by SetCanvasBackground as the canvas's
    ''' first child and resized on each later call.
    ''' </summary>
    Friend canvasBackgroundRect As Rectangle
    ''' <summary>
    ''' While True, tab selection changes on tabSheets leave the document's active sheet unchanged.
    ''' </summary>
    Friend CancelSheetEvents As Boolean

    ''' <summary>
    ''' With no document, controls are disabled and drawn at opacity 0.3, and the document-only
    ''' menus and the sheet tabs are collapsed; with a document, everything is enabled at full
    ''' opacity.
    ''' </summary>
    Public Sub SetDocumentControls()
        Dim ControlOpacity As Double = 1.0
        Dim ControlEnabled As Boolean
        Dim ShowControls As Visibility
        If Not (ActiveDocument Is Nothing) Then
            ControlEnabled = True
            ShowControls = Visibility.Visible
            ControlOpacity = 1.0
        Else
            ControlEnabled = False
            ShowControls = Visibility.Collapsed
            ControlOpacity = 0.3
        End If
        ' File menu items named below stay enabled so a document can still be created, opened,
        ' reopened from the recent list, or the program exited; their opacity is not touched.
        For Each c As Control In menuFile.Items
            If TypeOf c Is MenuItem Then
                With DirectCast(c, MenuItem)
                    Select Case .Name
                        Case "menuFileNew", "menuFileOpen", "menuFileStartup", "menuFileExit",
                        "menuFileLastDrawing1", "menuFileLastDrawing2", "menuFileLastDrawing3", "menuFileLastDrawing4"
                            .IsEnabled = True
                        Case Else
                            .IsEnabled = ControlEnabled
                            c.Opacity = ControlOpacity
                    End Select
                End With
            End If
        Next
        ' Items are typed as Object, so Name, IsEnabled and Opacity are resolved at run time; only
        ' the New and Open buttons stay enabled.
        For Each c As Object In tbMain.Items
            Select Case c.Name
                Case "tbBtnNew", "tbBtnOpen"
                    c.IsEnabled = True
                Case Else
                    c.IsEnabled = ControlEnabled
                    c.Opacity = ControlOpacity
            End Select
        Next
        tabSheets.Visibility = ShowControls
        menuEdit.Visibility = ShowControls
        menuView.Visibility = ShowControls
        menuDraw.Visibility = ShowControls
        menuIrrigation.Visibility = ShowControls
        menuLandscape.Visibility = ShowControls
        menuLighting.Visibility = ShowControls
        menuDrainage.Visibility = ShowControls
        menuTools.Visibility = ShowControls
        tbTools.IsEnabled = ControlEnabled
        tbModify.IsEnabled = ControlEnabled
        tbDimensions.IsEnabled = ControlEnabled
        tbProperties.IsEnabled = ControlEnabled
        tbIrrigation.IsEnabled = ControlEnabled
        tbLandscape.IsEnabled = ControlEnabled
        tbLighting.IsEnabled = ControlEnabled
        tbDrainage.IsEnabled = ControlEnabled
        tbReports.IsEnabled = ControlEnabled
        statusInfo.IsEnabled = ControlEnabled
        statusMain.IsEnabled = ControlEnabled
        tbTools.Opacity = ControlOpacity
        tbModify.Opacity = ControlOpacity
        tbDimensions.Opacity = ControlOpacity
        tbProperties.Opacity = ControlOpacity
        tbIrrigation.Opacity = ControlOpacity
        tbLandscape.Opacity = ControlOpacity
        tbLighting.Opacity = ControlOpacity
        tbDrainage.Opacity = ControlOpacity
        tbReports.Opacity = ControlOpacity
        statusInfo.Opacity = ControlOpacity
        statusMain.Opacity = ControlOpacity
        Snap = Snap
    End Sub

    ''' <summary>
    ''' Invalidating the text block asks for a new render pass so the status text is redrawn.
    ''' </summary>
    Public Sub SetStatus(statusText As String)
        txtStatusInfo.Text = statusText
        txtStatusInfo.InvalidateVisual()
    End Sub

    ''' <summary>
    ''' Only the horizontal scale is kept; at 144 DPI DpiScaleX is 1.5.
    ''' </summary>
    Private Sub Window_DpiChanged(sender As Object, e As DpiChangedEventArgs)
        DpiScaleFactor = e.NewDpi.DpiScaleX
    End Sub

    ''' <summary>
    ''' WPF raises this tunneling event before KeyDown, so the document sees each key in its preview
    ''' stage first. Handled is reset to False so the key continues to route unless the document
    ''' marks it.
    ''' </summary>
    Private Sub CsApplication_PreviewKeyDown(sender As Object, e As KeyEventArgs)
        e.Handled = False
        If ActiveDocument IsNot Nothing Then
            ActiveDocument.processPreviewKeyDown(e)
        End If
    End Sub

    ''' <summary>
    ''' SpacePressed is only set while a document is open; a Space pressed with no document leaves
    ''' it unchanged.
    ''' </summary>
    Private Sub CsApplication_KeyDown(sender As Object, e As KeyEventArgs)
        e.Handled = False
        If ActiveDocument IsNot Nothing Then
            Select Case e.Key
                Case Key.Space
                    SpacePressed = True
            End Select
            ActiveDocument.processKeyDown(e)
        End If
    End Sub

    Private Sub CsApplication_PreviewKeyUp(sender As Object, e As KeyEventArgs)
        e.Handled = False
        If ActiveDocument IsNot Nothing Then
            ActiveDocument.processPreviewKeyUp(e)
        End If
    End Sub

    ''' <summary>
    ''' Clears SpacePressed on release of Space, mirroring KeyDown, before passing the key to the
    ''' document.
    ''' </summary>
    Private Sub CsApplication_KeyUp(sender As Object, e As KeyEventArgs)
        e.Handled = False
        If ActiveDocument IsNot Nothing Then
            Select Case e.Key
                Case Key.Space
                    SpacePressed = False
            End Select
            ActiveDocument.processKeyUp(e)
        End If
    End Sub

    ''' <summary>
    ''' Reuses one page setup form across calls. If showing the stored form throws, a new form is
    ''' created and opened. Either way the requested setup type is applied after the form is shown.
    ''' Nothing happens when no document is open.
    ''' </summary>
    Friend Sub showPageSetup(pageSetupType As CsPageSetupForm.CsPageSetupType)
        If ActiveDocument IsNot Nothing Then
            If Not PageSetupForm Is Nothing Then
                'prevents error if form has been closed
                Try
                    'form has already been opened.
                    PageSetupForm.Visible = True
                    PageSetupForm.Focus()
                Catch ex As Exception
                    PageSetupForm = New CsPageSetupForm
                    OpenForm(PageSetupForm)
                End Try
            Else
                'first time form is being opened
                PageSetupForm = New CsPageSetupForm
                OpenForm(PageSetupForm)
            End If
            PageSetupForm.PageSetupType = pageSetupType
        End If
    End Sub
    ''' <summary>
    ''' Builds a fresh page setup form on each call and shows it, without reusing the shared
    ''' PageSetupForm.
    ''' </summary>
    Private Sub showPageSetupBackup(pageSetupType As CsPageSetupForm.CsPageSetupType)
        Dim pageSetup As New CsPageSetupForm
        Dim doc As CsDocument = ActiveDocument
        With pageSetup
            .PageSetupType = pageSetupType
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Mouse handlers on the document canvas forward the sender and event data unchanged to the
    ''' active document and do nothing without one.
    ''' </summary>
    Private Sub canvasActiveDocument_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles canvasActiveDocument.MouseDown
        If ActiveDocument IsNot Nothing Then
            ActiveDocument.processMouseDown(sender, e)
        End If
    End Sub

    Private Sub canvasActiveDocument_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles canvasActiveDocument.MouseUp
        If ActiveDocument IsNot Nothing Then
            ActiveDocument.processMouseUp(sender, e)
        End If
    End Sub

    Private Sub canvasActiveDocument_MouseMove(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles canvasActiveDocument.MouseMove
        If ActiveDocument IsNot Nothing Then
            ActiveDocument.processMouseMove(sender, e)
        End If
    End Sub

    Private Sub canvasActiveDocument_MouseWheel(sender As Object, e As System.Windows.Input.MouseWheelEventArgs) Handles canvasActiveDocument.MouseWheel
        If ActiveDocument IsNot Nothing Then
            ActiveDocument.processMouseWheel(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the background rectangle matching the canvas each time the canvas changes size.
    ''' </summary>
    Private Sub canvasActiveDocument_SizeChanged(sender As Object, e As SizeChangedEventArgs) Handles canvasActiveDocument.SizeChanged
        SetCanvasBackground()
    End Sub

    Private Sub canvasActiveDocument_DragEnter(sender As Object, e As DragEventArgs) Handles canvasActiveDocument.DragEnter
        If e.Data.GetDataPresent(System.Windows.Forms.DataFormats.FileDrop) Then
            Dim files$() = DirectCast(e.Data.GetData(System.Windows.Forms.DataFormats.FileDrop), String())
            Dim cnt = files.Length
        End If
    End Sub

    Private Sub canvasActiveDocument_DragOver(sender As Object, e As DragEventArgs) Handles canvasActiveDocument.DragOver
        If e.Data.GetDataPresent(System.Windows.Forms.DataFormats.FileDrop) Then
            Dim files$() = DirectCast(e.Data.GetData(System.Windows.Forms.DataFormats.FileDrop), String())
            Dim cnt = files.Length
        End If
    End Sub

    ''' <summary>
    ''' Collects the dropped image files and inserts them at the drop point, measured against the
    ''' active document's DrawingHost.
    ''' </summary>
    Private Sub canvasActiveDocument_Drop(sender As Object, e As DragEventArgs) Handles canvasActiveDocument.Drop
        If e.Data.GetDataPresent(System.Windows.Forms.DataFormats.FileDrop) Then
            Dim files$() = DirectCast(e.Data.GetData(System.Windows.Forms.DataFormats.FileDrop), String())
            Dim file$
            Dim sFiles As New Collections.ObjectModel.Collection(Of String)
            For Each file In files
                ' The extension test ignores case, so a file ending in ".PNG" is kept;
                ' files of other types are dropped without notice.
                If file.EndsWith(".bmp", StringComparison.OrdinalIgnoreCase) Or file.EndsWith(".png", StringComparison.OrdinalIgnoreCase) Or file.EndsWith(".jpg", StringComparison.OrdinalIgnoreCase) Or file.EndsWith(".jpeg", StringComparison.OrdinalIgnoreCase) Or file.EndsWith(".tif", StringComparison.OrdinalIgnoreCase) Or file.EndsWith(".tiff", StringComparison.OrdinalIgnoreCase) Then
                    sFiles.Add(file)
                End If
            Next
            ' For example, dropping plan.PNG and notes.txt inserts one image; dropping only
            ' notes.txt inserts nothing.
            If sFiles.Count > 0 Then
                csApp.ActiveDocument.InsertImagesFromFiles(sFiles, e.GetPosition(csApp.ActiveDocument.DrawingHost))
            End If
        End If
    End Sub

    ''' <summary>
    ''' The rectangle is only created when the canvas is empty, so it is the first child and sits
    ''' under elements added later. Its size follows the canvas's ActualWidth and ActualHeight.
    ''' </summary>
    Public Sub SetCanvasBackground()
        If Me.canvasActiveDocument.Children.Count = 0 Then
            canvasBackgroundRect = New Rectangle()
            canvasBackgroundRect.Fill = Brushes.SteelBlue
            Me.canvasActiveDocument.Children.Add(canvasBackgroundRect)
        End If
        canvasBackgroundRect.Width = Me.canvasActiveDocument.ActualWidth
        canvasBackgroundRect.Height = Me.canvasActiveDocument.ActualHeight
    End Sub

    Private Sub Button_Click(sender As Object, e As RoutedEventArgs)
        drawTest()
    End Sub

    ''' <summary>
    ''' Company details from the application settings are stored first. The project form is then
    ''' opened, loaded from or seeded for a file named after the document.
    ''' </summary>
    Private Sub loadIrricalcProject()
        If ActiveDocument IsNot Nothing Then
            'set company information
            SaveIrricalcSetting("CompanyName", csApp.Settings.CompanyName)
            SaveIrricalcSetting("CompanyAddress", csApp.Settings.CompanyAddress)
            SaveIrricalcSetting("CompanyAddress1", csApp.Settings.CompanyAddress)
            SaveIrricalcSetting("CompanyCity", csApp.Settings.CompanyCity)
            SaveIrricalcSetting("CompanyState", csApp.Settings.CompanyState)
            SaveIrricalcSetting("CompanyZip", csApp.Settings.CompanyZip)
            SaveIrricalcSetting("CompanyPhone", csApp.Settings.CompanyPhone)
            SaveIrricalcSetting("CompanyFax", csApp.Settings.CompanyFax)
            SaveIrricalcSetting("CompanyEmail", csApp.Settings.CompanyEmail)
            SaveIrricalcSetting("CompanyLogo", csApp.Settings.CompanyLogo)
            'set project information
            Dim ic4 As New IcProject
            ' With no document path the IcProject is opened without a file name or seeded fields.
            If Not ActiveDocument.Path = "" Then
                ' The file sits beside the drawing: Path "D:\Jobs" with Name "Park" gives
                ' "D:\Jobs\Park.ic4".
                Dim fileName$ = ActiveDocument.Path & "\" & ActiveDocument.Name & ".ic4"
                ic4.ProjectFileName = fileName
                ' An existing file is loaded as is; otherwise the site and contact fields are
                ' copied from the document's project information.
                If IO.File.Exists(fileName) Then
                    'project has been opened in Irricalc before;
                    'program should open and set settings if the file
                    'has been opened in the past
                    ic4.LoadProject(fileName)
                Else
                    'first time project is being opened in Irricalc
                    ic4.ProjectFileName = fileName
                    ic4.JobNumber = ActiveDocument.ProjectInformation.JobNumber
                    ic4.SiteName = ActiveDocument.ProjectInformation.SiteName
                    ic4.SiteAddress = ActiveDocument.ProjectInformation.SiteAddress
                    ic4.SiteCity = ActiveDocument.ProjectInformation.SiteCity
                    ic4.SiteState = ActiveDocument.ProjectInformation.SiteState
                    ic4.SiteZip = ActiveDocument.ProjectInformation.SiteZip
                    ic4.ContactName = ActiveDocument.ProjectInformation.ContactName
                    ic4.ContactAddress = ActiveDocument.ProjectInformation.ContactAddress
                    ic4.ContactCity = ActiveDocument.ProjectInformation.ContactCity
                    ic4.ContactState = ActiveDocument.ProjectInformation.ContactState
                    ic4.ContactZip = ActiveDocument.ProjectInformation.ContactZip
                    ic4.ContactPhone = ActiveDocument.ProjectInformation.ContactPhone
                    ic4.ContactEmail = ActiveDocument.ProjectInformation.ContactEmail
                End If
            End If
            OpenForm(ic4)
        End If
    End Sub

    ''' <summary>
    ''' Marks only the given header as selected. A Startup header shows the startup panel and clears
    ''' ActiveDocument; any other header shows the canvas and makes its document active. Controls
    ''' are then refreshed to match.
    ''' </summary>
    Friend Sub setActiveDocumentHeader(docHeader As CsDocumentHeader)
        For Each d As CsDocumentHeader In panelDocuments.Children
            If Not d Is docHeader Then
                d.IsSelected = False
            Else
                d.IsSelected = True
            End If
        Next
        If docHeader.HeaderType = CsDocumentHeader.HeaderTypeEnum.Startup Then
            canvasActiveDocument.Visibility = Visibility.Hidden
            panelStartup.Visibility = Visibility.Visible
            ActiveDocument = Nothing
        Else
            canvasActiveDocument.Visibility = Visibility.Visible
            panelStartup.Visibility = Visibility.Hidden
            ActiveDocument = docHeader.Document
            ActiveDocument.SetActiveDocumentSettings()
        End If
        SetDocumentControls()
    End Sub

    ''' <summary>
    ''' The header is removed only if its document's Close returns True. The neighbouring header is
    ''' then activated: with three headers, closing index 2 leaves two, so index 2 is past the end
    ''' and index 1 is chosen; closing index 0 selects the new index 0.
    ''' </summary>
    Friend Sub closeDocumentHeader(docHeader As CsDocumentHeader)
        Dim index As Integer
        If docHeader.Document.Close() = True Then
            For i As Integer = 0 To panelDocuments.Children.Count - 1
                If panelDocuments.Children(i) Is docHeader Then
                    index = i
                    Exit For
                End If
            Next
            panelDocuments.Children.Remove(docHeader)
            Documents.Remove(docHeader.Document)
            If index > (panelDocuments.Children.Count - 1) Then
                setActiveDocumentHeader(DirectCast(panelDocuments.Children(index - 1), CsDocumentHeader))
            Else
                setActiveDocumentHeader(DirectCast(panelDocuments.Children(index), CsDocumentHeader))
            End If
            SetDocumentControls()
        End If
    End Sub

    ''' <summary>
    ''' The tab index is used directly as the sheet number, so tab order must match the document's
    ''' sheet order.
    ''' </summary>
    Private Sub tabSheets_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles tabSheets.SelectionChanged
        If ActiveDocument IsNot Nothing And tabSheets.SelectedItem IsNot Nothing And CancelSheetEvents = False Then
            ActiveDocument.ActiveSheetNumber = tabSheets.SelectedIndex
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the layer, color, line style and line thickness controls in that order.
    ''' </summary>
    Friend Sub updateActivePropertiesControls()
        updateActiveLayerControl()
        updateActiveColorControl()
        updateActiveLineStyleControl()
        updateActiveLineThicknessControl()
    End Sub

    ''' <summary>
    ''' Draws a one-row layer strip: on/off, visible, editable icons, name, color swatch, line
    ''' style, thickness, line scale and a dropdown arrow, split by separators at x = 22, 43, 64,
    ''' 219, 240, 393 and 438.
    ''' </summary>
    Friend Sub updateActiveLayerControl()
        Dim newLayer As CsLayer
        Dim lineColor As Brush
        Dim selectedEntity As Boolean
        ' The context is opened before the document check and closed at the end, so with no
        ' document or layer the visual ends up empty.
        Dim dcLayer As DrawingContext = alDrawingVisual.RenderOpen
        ' With a selection, the first selected entity's layer is shown in magenta; otherwise the
        ' active layer is shown in black.
        If Not ActiveDocument Is Nothing Then
            'draw layer of selected object, if one is selected, otherwise draw active layer
            If ActiveDocument.Selection.Count > 0 Then
                newLayer = ActiveDocument.Layers(CType(ActiveDocument.Selection.Items, Collections.ObjectModel.Collection(Of CsEntity))(0).Layer)
                selectedEntity = True
                lineColor = Brushes.Magenta
            Else
                newLayer = ActiveDocument.ActiveLayer
                selectedEntity = False
                lineColor = Brushes.Black
            End If
            If newLayer IsNot Nothing Then
                'create icons
                Dim bmiDownArrow As New Imaging.BitmapImage(New Uri("pack://application:,,/resources/layer/DownArrow32.png"))
                'create font
                Dim newFont As New System.Drawing.Font("Arial", 9, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
                Dim x As Integer
                Dim r As Rect
                Dim ft As FormattedText
                ' Font size is 7 times the text scale factor; a factor of 1.2 gives 8.4.
                Dim scl As Double = GetTextScaleFactor("Arial", False, False)
                Dim y!
                Dim fg As Media.Geometry
                Dim textSize As System.Drawing.SizeF
                y = 7
                'draw background
                r.Width = 16
                r.Height = 16
                dcLayer.DrawRectangle(Nothing, New Media.Pen(Brushes.Black, 1), New Rect(0, 0, canvasActiveLayer.Width, canvasActiveLayer.Height))
                x = 1
                'draw on/off
                Dim bmiOnOff As Imaging.BitmapImage
                ' The on icon marks the displayed layer as the active one; a selected entity on
                ' another layer shows off.
                If newLayer.Name = ActiveDocument.ActiveLayer.Name Then
                    bmiOnOff = New Imaging.BitmapImage(New Uri("pack://application:,,/resources/layer/Layer-On.png"))
                Else
                    bmiOnOff = New Imaging.BitmapImage(New Uri("pack://application:,,/resources/layer/Layer-Off.png"))
                End If
                r.X = x + 3
                ' Each 16-pixel icon is centred vertically: a strip 22 high gives Y = 3.
                r.Y = (canvasActiveLayer.Height - r.Height) / 2
                dcLayer.DrawImage(bmiOnOff, r)
                'draw visible/invisible
                x = 22
                Dim bmiVisible As Imaging.BitmapImage
                If newLayer.Visible = True Then
                    bmiVisible = New Imaging.BitmapImage(New Uri("pack://application:,,/resources/layer/Visible-On.png"))
                Else
                    bmiVisible = New Imaging.BitmapImage(New Uri("pack://application:,,/resources/layer/Visible-Off.png"))
                End If
                r.X = x + 3
                r.Y = (canvasActiveLayer.Height - r.Height) / 2
                dcLayer.DrawImage(bmiVisible, r)
                'draw editable/non-editable
                x = 43
                Dim bmiEditable As Imaging.BitmapImage
                ' Locked layers show the Editable-Off icon, unlocked layers Editable-On.
                If newLayer.Locked = True Then
                    bmiEditable = New Imaging.BitmapImage(New Uri("pack://application:,,/resources/layer/Editable-Off.png"))
                Else
                    bmiEditable = New Imaging.BitmapImage(New Uri("pack://application:,,/resources/layer/Editable-On.png"))
                End If
                r.X = x + 3
                r.Y = (canvasActiveLayer.Height - r.Height) / 2
                dcLayer.DrawImage(bmiEditable, r)
                'draw name
                x = 64
                ' The text is built as geometry at the origin so its bounding box gives the height
                ' used for vertical centring.
                ft = New FormattedText(newLayer.Name, CultureInfo.CurrentCulture, FlowDirection.LeftToRight, getTypeFaceFromFont("Arial", False, False), y * scl, lineColor)
                fg = ft.BuildGeometry(New Point(0, 0))
                textSize.Width = fg.Bounds.Width
                textSize.Height = fg.Bounds.Height
                ' Clips the name to 150 pixels from x = 64, ending at 214, so long names stop
                ' before the separator at 219.
                dcLayer.PushClip(New RectangleGeometry(New Rect(x, 3, 150, canvasActiveLayer.Height - 5)))
                ' Text top is rounded: strip height 22 with text height 8 gives Y = 7.
                dcLayer.DrawText(ft, New Point(x + 1, CInt((canvasActiveLayer.Height - textSize.Height) / 2)))
                dcLayer.Pop()
                'draw layer color
                x = 219
                Dim rectColor As New Rect(x + 3, 3, 15, 15)
                dcLayer.DrawRectangle(New Media.SolidColorBrush(newLayer.Color), New Media.Pen(Brushes.Black, 1), rectColor)
                'draw linetype
                x = 240
                ft = New FormattedText(GetLineStyleName(newLayer.LineStyle), CultureInfo.CurrentCulture, FlowDirection.LeftToRight, getTypeFaceFromFont("Arial", False, False), y * scl, lineColor)
                fg = ft.BuildGeometry(New Point(0, 0))
                textSize.Width = fg.Bounds.Width
                textSize.Height = fg.Bounds.Height
                canvasActiveLayer.Clip = New RectangleGeometry(New Rect(x, 3, 150, canvasActiveLayer.Height - 5))
                dcLayer.DrawText(ft, New Point(x + 1, CInt((canvasActiveLayer.Height - textSize.Height) / 2)))
                canvasActiveLayer.Clip = Nothing
                'draw line thickness
                x = 393
                ' The rounded Double is passed where text is expected and converted implicitly; a
                ' thickness of 0.12345 shows as 0.123.
                ft = New FormattedText(Math.Round(newLayer.LineThickness, 3), CultureInfo.CurrentCulture, FlowDirection.LeftToRight, getTypeFaceFromFont("Arial", False, False), y * scl, lineColor)
                fg = ft.BuildGeometry(New Point(0, 0))
                textSize.Width = fg.Bounds.Width
                textSize.Height = fg.Bounds.Height
                canvasActiveLayer.Clip = New RectangleGeometry(New Rect(x, 3, 150, canvasActiveLayer.Height - 5))
                dcLayer.DrawText(ft, New Point(x + 1, CInt((canvasActiveLayer.Height - textSize.Height) / 2)))
                canvasActiveLayer.Clip = Nothing
                'draw linetype scale
                x = 438
                ft = New FormattedText(Math.Round(newLayer.LineScale, 3), CultureInfo.CurrentCulture, FlowDirection.LeftToRight, getTypeFaceFromFont("Arial", False, False), y * scl, lineColor)
                fg = ft.BuildGeometry(New Point(0, 0))
                textSize.Width = fg.Bounds.Width
                textSize.Height = fg.Bounds.Height
                canvasActiveLayer.Clip = New RectangleGeometry(New Rect(x, 3, 150, canvasActiveLayer.Height - 5))
                dcLayer.DrawText(ft, New Point(x + 1, CInt((canvasActiveLayer.Height - textSize.Height) / 2)))
                canvasActiveLayer.Clip = Nothing
                'draw dropdown icon
                x = 480
                r.X = x + 3
                ' The arrow image is 15 by 18 and centred: a strip 22 high gives Y = 2.
                r.Y = CInt((canvasActiveLayer.Height - 18) / 2)
                r.Width = 15
                r.Height = 18
                dcLayer.DrawImage(bmiDownArrow, r)
                'vertical separators
                dcLayer.DrawLine(New Media.Pen(Brushes.SteelBlue, 1), New Point(22, 0), New Point(22, canvasActiveLayer.Height))
                dcLayer.DrawLine(New Media.Pen(Brushes.SteelBlue, 1), New Point(43, 0), New Point(43, canvasActiveLayer.Height))
                dcLayer.DrawLine(New Media.Pen(Brushes.SteelBlue, 1), New Point(64, 0), New Point(64, canvasActiveLayer.Height))
                dcLayer.DrawLine(New Media.Pen(Brushes.SteelBlue, 1), New Point(219, 0), New Point(219, canvasActiveLayer.Height))
                dcLayer.DrawLine(New Media.Pen(Brushes.SteelBlue, 1), New Point(240, 0), New Point(240, canvasActiveLayer.Height))
                dcLayer.DrawLine(New Media.Pen(Brushes.SteelBlue, 1), New Point(393, 0), New Point(393, canvasActiveLayer.Height))
                dcLayer.DrawLine(New Media.Pen(Brushes.SteelBlue, 1), New Point(438, 0), New Point(438, canvasActiveLayer.Height))
                newFont.Dispose()
            End If
        End If
        dcLayer.Close()
    End Sub
End Class
