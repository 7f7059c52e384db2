Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Media

''' <summary>
''' One open drawing: its entities, layers, sheets, symbols, groups, run sets, project information
''' and settings; the undo and redo lists; the WPF visual layers on its DrawingHost with the zoom;
''' the drawing mode that takes the main window's mouse and key input (CsDocument.Input.vb); file
''' load, save, import, export and print (CsDocument.File.vb); and the drawing session time.
''' </summary>
Partial Public Class CsDocument

#Region "Model"
    Public Entities As New CsEntities
    Public Layers As New CsLayers
    Public Sheets As New Collection(Of CsSheet)
    Public Symbols As New CsSymbols
    Public Groups As New CsGroups
    Friend Runsets As New Collection(Of CsRunset)
    ''' <summary>Deleted entities kept so an undo can put them back.</summary>
    Public DeleteHold As New CsEntities
    Public ProjectInformation As New CsProjectInformation
    Public DocumentSettings As New CsDocumentSettings
    ''' <summary>Paper read from files older than per-sheet paper (revision 56 and below).</summary>
    Public PaperHold As New CsPaper
    Public Undos As New Collection(Of CsUndoData)
    Public Redos As New Collection(Of CsUndoData)

    Public ActiveColor As New CsColor
    Public ActiveLineStyle As CsLineStyle = CsLineStyle.Inherited
    Public ActiveLineThickness As New CsLineThickness
    Public Units As CsUnits
    Public HopType As CsHopType = CsHopType.Pipe
    Public MultiValveOperation As Boolean

    Public ShowFills As Boolean = True
    Public ShowRender As Boolean = True
    Public ShowPipeLeaders As Boolean = True
    Public ShowWireLeaders As Boolean = True
    Public ShowValveZoneLabels As Boolean = True
    Public ShowSprinklerZoneLabels As Boolean = True
    Public ShowSprinklerArcs As Boolean = True
#End Region

#Region "Helpers of the drawing"
    Public Selection As CsSelection
    Public Grid As CsGrid
    Public Anchor As CsAnchor
    Public polarLine As CsPolarLine
    Public filletChamfer As CsFilletChamfer
    Public SleevePlacement As CsSleevePlacement
    ''' <summary>The door or window the next DoorWindow click puts on a line.</summary>
    Public doorWindow As CsDoorWindow
    ''' <summary>The drainage area that the next drawn, picked or bounded entity receives.</summary>
    Public DrainageAreaToDraw As CsDrainageArea
    ''' <summary>Where the grip being carried started, for the undo of the move.</summary>
    Public moveGripStartPoint As Point
    ''' <summary>Shown again (and told the offset) once a MovePaper pick is done.</summary>
    Public FormToOpenAfterMovePaper As System.Windows.Forms.Form
    Public MoverPaperType As CsMovePaperType = CsMovePaperType.Sheet
#End Region

#Region "Visuals"
    ''' <summary>
    ''' The element on the main window's canvas. Its RenderTransform holds the zoom (Scale) and the
    ''' pan, so positions taken relative to it are drawing coordinates; the canvas flips Y.
    ''' </summary>
    Public DrawingHost As New CsDrawingHost
    ''' <summary>Everything that prints, in drawing order; the utility visual sits above it.</summary>
    Public DocumentVisual As New DrawingVisual
    Public BackgroundTransVisual As New DrawingVisual
    Public PaperVisual As New DrawingVisual
    Public BackgroundVisual As New DrawingVisual
    Public GridVisual As New DrawingVisual
    Public MasterDrawing As New DrawingVisual
    Public Drawing As New DrawingVisual
    Public DistributionVisual As New DrawingVisual
    Public LightingVisual As New DrawingVisual
    Public LightingDataVisual As New DrawingVisual
    Public PaperBorderVisual As New DrawingVisual
    Public evalVisual As New DrawingVisual
    Public DebugVisual As New DrawingVisual
    Public clippingRegionVisual As New DrawingVisual
    ''' <summary>Selection handles, snaps, rubber bands and previews; not printed.</summary>
    Public UtilityVisual As New DrawingVisual
#End Region

#Region "Session"
    ''' <summary>Seconds spent drawing, kept with the file.</summary>
    Public SessionTime As Integer
    Public SessionLive As Boolean
    ''' <summary>True while the session was stopped by the idle timeout or by another document.</summary>
    Public SessionAutoStopped As Boolean
    ''' <summary>Seconds since the last save or auto-save.</summary>
    Public AutoSaveTime As Integer
    Private lastActivity As Date = Date.Now
#End Region

#Region "File"
    Public Name As String = ""
    ''' <summary>The folder of the drawing file; empty until it is saved or loaded.</summary>
    Public Path As String = ""
    Public IsNewDocument As Boolean
    Public DocumentHeader As CsDocumentHeader
    ''' <summary>A document made only to read a symbol file: it is never shown.</summary>
    Private isSymbolSource As Boolean

    ''' <summary>The file name without folder or extension.</summary>
    Public ReadOnly Property FileName As String
        Get
            Return Name
        End Get
    End Property

    Public ReadOnly Property FullPath As String
        Get
            If Path = "" Then Return Name & DrawingExtension
            Return Path & "\" & Name & DrawingExtension
        End Get
    End Property
#End Region

    Private pScale As Double = 1
    Private pOffset As New Point(0, 0)
    Private pActiveLayer As CsLayer
    Private pActiveSheetNumber As Integer

    Public Sub New()
        Me.New(False)
    End Sub

    ''' <summary>
    ''' SymbolSource True makes a hidden document used only to read a symbol file
    ''' (LoadDocumentWorker with CsDrawingLoadType.LoadSymbol).
    ''' </summary>
    Public Sub New(ByVal SymbolSource As Boolean)
        isSymbolSource = SymbolSource
        For Each v As DrawingVisual In {BackgroundTransVisual, PaperVisual, BackgroundVisual, GridVisual, MasterDrawing, Drawing, DistributionVisual, LightingVisual, LightingDataVisual, PaperBorderVisual, evalVisual, DebugVisual, clippingRegionVisual}
            DocumentVisual.Children.Add(v)
        Next
        ' Images outside the clipped paper still show, faintly; master-sheet entities are drawn
        ' translucent on the other sheets.
        BackgroundTransVisual.Opacity = 0.3
        DrawingHost.Children.Add(DocumentVisual)
        DrawingHost.Children.Add(UtilityVisual)

        Selection = New CsSelection(Me)
        Grid = New CsGrid(Me)
        Anchor = New CsAnchor(Me)
        polarLine = New CsPolarLine(Me)
        filletChamfer = New CsFilletChamfer(Me)
        SleevePlacement = New CsSleevePlacement(Me)
        initModeHelpers()

        If csApp IsNot Nothing Then Units = csApp.Units
        applyTransform()
    End Sub

#Region "Layers and sheets"
    Public Property ActiveLayer As CsLayer
        Get
            Return pActiveLayer
        End Get
        Set(value As CsLayer)
            pActiveLayer = value
            If csApp IsNot Nothing AndAlso csApp.ActiveDocument Is Me Then csApp.updateActiveLayerControl()
        End Set
    End Property

    ''' <summary>
    ''' Makes sure a layer of this name exists, adding it with the given type when it does not. The
    ''' active layer is left as it is.
    ''' </summary>
    Public Function SetLayer(ByVal layerName As String, ByVal layerType As CsLayer.CsLayerType) As CsLayer
        If Layers.Contains(layerName) Then Return Layers(layerName)
        Dim lyr As New CsLayer(Me)
        lyr.Name = layerName
        lyr.Type = layerType
        Layers.Add(lyr)
        Return lyr
    End Function

    Public ReadOnly Property ActiveSheet As CsSheet
        Get
            Return Sheets(pActiveSheetNumber)
        End Get
    End Property

    ''' <summary>
    ''' Switching sheets moves the paper, clip and grid to the new sheet and redraws the entities,
    ''' which show only on their own sheet (and master sheets where the sheet shows them).
    ''' </summary>
    Public Property ActiveSheetNumber As Integer
        Get
            Return pActiveSheetNumber
        End Get
        Set(value As Integer)
            If value < 0 OrElse value > Sheets.Count - 1 OrElse value = pActiveSheetNumber Then
                pActiveSheetNumber = Math.Max(0, Math.Min(value, Sheets.Count - 1))
                Exit Property
            End If
            If pMode <> CsMode.Selection Then Mode = CsMode.Selection
            Selection.Clear()
            pActiveSheetNumber = value
            ActiveSheet.EraseClippingRegion()
            ActiveSheet.Paper.Update()
            ActiveSheet.UpdateDocument()
            MasterDrawing.Opacity = If(ActiveSheet.IsMasterSheet, 1, 0.5)
            Grid.Update(False)
            Regen(CsRegenType.All)
            If csApp IsNot Nothing AndAlso csApp.ActiveDocument Is Me Then selectSheetTab()
        End Set
    End Property

    ''' <summary>
    ''' Adds a sheet with the paper of the active one (or the defaults for the first sheet).
    ''' </summary>
    Friend Function addSheet(ByVal sheetName As String) As CsSheet
        Dim sh As New CsSheet(Me)
        sh.Name = sheetName
        If Sheets.Count > 0 Then copyPaper(ActiveSheet.Paper, sh.Paper)
        sh.ResetClippingRegionToPaper()
        Sheets.Add(sh)
        Return sh
    End Function

    ''' <summary>Gives one paper the size, orientation, units, scale and border of another.</summary>
    Private Shared Sub copyPaper(ByVal source As CsPaper, ByVal target As CsPaper)
        target.PaperSize = source.PaperSize
        target.PaperOrientation = source.PaperOrientation
        target.PaperUnits = source.PaperUnits
        target.PaperScaleOutput = source.PaperScaleOutput
        target.PaperScaleUnits = source.PaperScaleUnits
        target.BorderMargin = source.BorderMargin
    End Sub

    ''' <summary>
    ''' After a load: each entity's visual goes to the drawing of its own sheet (master sheets
    ''' draw translucent), the saved sheet becomes active and everything is drawn.
    ''' </summary>
    Friend Sub setLoadedSheet(ByVal sheetNumber As Integer)
        For Each ent As CsEntity In Entities
            Dim img As CsImage = TryCast(ent, CsImage)
            If img IsNot Nothing AndAlso img.Type = CsImageType.Background Then Continue For
            Try
                Drawing.Children.Remove(ent.EntityVisual)
                MasterDrawing.Children.Remove(ent.EntityVisual)
                If ent.SheetNumber < Sheets.Count AndAlso Sheets(ent.SheetNumber).IsMasterSheet Then MasterDrawing.Children.Add(ent.EntityVisual) Else Drawing.Children.Add(ent.EntityVisual)
            Catch ex As Exception
            End Try
        Next
        pActiveSheetNumber = Math.Max(0, Math.Min(sheetNumber, Sheets.Count - 1))
        MasterDrawing.Opacity = If(ActiveSheet.IsMasterSheet, 1, 0.5)
        Regen(CsRegenType.All)
    End Sub

    Private Sub selectSheetTab()
        csApp.CancelSheetEvents = True
        csApp.tabSheets.SelectedIndex = pActiveSheetNumber
        csApp.CancelSheetEvents = False
    End Sub
#End Region

#Region "Zoom"
    ''' <summary>
    ''' Screen pixels per drawing unit. Line widths of grips, snaps and the grid are divided by it
    ''' so they keep their size on screen.
    ''' </summary>
    Public Property Scale As Double
        Get
            Return pScale
        End Get
        Set(value As Double)
            If value <= 0 OrElse Double.IsInfinity(value) OrElse Double.IsNaN(value) Then Exit Property
            pScale = value
            applyTransform()
            refreshScaledVisuals()
        End Set
    End Property

    Private Sub applyTransform()
        Dim tg As New TransformGroup
        tg.Children.Add(New ScaleTransform(pScale, pScale))
        tg.Children.Add(New TranslateTransform(pOffset.X, pOffset.Y))
        DrawingHost.RenderTransform = tg
    End Sub

    ''' <summary>Redraws what is sized in screen units after a zoom.</summary>
    Private Sub refreshScaledVisuals()
        If Sheets.Count = 0 Then Exit Sub
        Grid.Update(False)
        Anchor.Update()
        For Each ent As CsEntity In Selection.Items
            ent.Update(CsUpdateType.SelectionWithGrips)
        Next
        Selection.Update()
    End Sub

    Friend ReadOnly Property viewSize As Size
        Get
            If csApp Is Nothing Then Return New Size(800, 600)
            Dim w As Double = csApp.canvasActiveDocument.ActualWidth
            Dim h As Double = csApp.canvasActiveDocument.ActualHeight
            If w <= 0 Or h <= 0 Then Return New Size(800, 600)
            Return New Size(w, h)
        End Get
    End Property

    ''' <summary>Drawing point to a point on the main window's canvas (Y up, as the canvas flips it).</summary>
    Public Function GetClientPoint(ByVal drawingPoint As Point) As Point
        Return New Point(drawingPoint.X * pScale + pOffset.X, drawingPoint.Y * pScale + pOffset.Y)
    End Function

    ''' <summary>Canvas point back to a drawing point.</summary>
    Friend Function GetDrawingPoint(ByVal clientPoint As Point) As Point
        Return New Point((clientPoint.X - pOffset.X) / pScale, (clientPoint.Y - pOffset.Y) / pScale)
    End Function

    ''' <summary>Fits the rectangle (drawing units) into the view with a small margin.</summary>
    Public Sub ZoomWindow(ByVal rect As Rect)
        If rect.IsEmpty OrElse rect.Width <= 0 OrElse rect.Height <= 0 Then
            If Not rect.IsEmpty Then ZoomToPoint(New Point(rect.X + rect.Width / 2, rect.Y + rect.Height / 2))
            Exit Sub
        End If
        Dim vs As Size = viewSize
        Dim s As Double = Math.Min(vs.Width / rect.Width, vs.Height / rect.Height) * 0.95
        pOffset = New Point(vs.Width / 2 - (rect.X + rect.Width / 2) * s, vs.Height / 2 - (rect.Y + rect.Height / 2) * s)
        Scale = s
    End Sub

    ''' <summary>Fits the active sheet's paper into the view.</summary>
    Public Sub ZoomPaper()
        Dim pb As Rect = ActiveSheet.Paper.PaperBounds
        pb.Offset(ActiveSheet.Offset.X, ActiveSheet.Offset.Y)
        ZoomWindow(pb)
    End Sub

    ''' <summary>Centres the view on the point, keeping the zoom.</summary>
    Public Sub ZoomToPoint(ByVal centerPoint As Point)
        Dim vs As Size = viewSize
        pOffset = New Point(vs.Width / 2 - centerPoint.X * pScale, vs.Height / 2 - centerPoint.Y * pScale)
        applyTransform()
    End Sub

    ''' <summary>Zooms by the factor keeping the drawing point under the canvas point.</summary>
    Friend Sub ZoomAt(ByVal factor As Double, ByVal clientPoint As Point)
        Dim wp As Point = GetDrawingPoint(clientPoint)
        Dim s As Double = pScale * factor
        pOffset = New Point(clientPoint.X - wp.X * s, clientPoint.Y - wp.Y * s)
        Scale = s
    End Sub

    Friend Sub Pan(ByVal dx As Double, ByVal dy As Double)
        pOffset = New Point(pOffset.X + dx, pOffset.Y + dy)
        applyTransform()
    End Sub
#End Region

    ''' <summary>
    ''' Redraws the entities. IrrigationOnly redraws only those holding irrigation data.
    ''' </summary>
    Public Sub Regen(ByVal regenType As CsRegenType)
        OpenProgress()
        For Each ent As CsEntity In Entities
            If regenType = CsRegenType.All OrElse isIrrigationEntity(ent) Then
                Try
                    If ent.Selected Then ent.Update(CsUpdateType.SelectionWithGrips) Else ent.Update(CsUpdateType.Redraw)
                Catch ex As Exception
                End Try
            End If
        Next
        CloseProgress()
    End Sub

    Private Shared Function isIrrigationEntity(ByVal ent As CsEntity) As Boolean
        If ent.DataObject Is Nothing Then Return False
        Select Case ent.DataObject.ObjectType
            Case CsDataObjectType.CsSprinkler, CsDataObjectType.CsWaterSource, CsDataObjectType.CsBackflow, CsDataObjectType.CsValve,
                 CsDataObjectType.CsFilter, CsDataObjectType.CsPipe, CsDataObjectType.CsDripTubing, CsDataObjectType.CsWire, CsDataObjectType.CsAccessory
                Return True
        End Select
        Return False
    End Function

#Region "Undo"
    ''' <summary>Undoes the newest step; it moves to the redo list.</summary>
    Public Sub Undo()
        ClearCurrentEntity()
        If Undos.Count > 0 Then Undos(Undos.Count - 1).Undo()
        Selection.UpdateSelectionDependencies()
    End Sub

    ''' <summary>Redoes the newest undone step; it moves back to the undo list.</summary>
    Public Sub Redo()
        ClearCurrentEntity()
        If Redos.Count > 0 Then Redos(Redos.Count - 1).Redo()
        Selection.UpdateSelectionDependencies()
    End Sub

    ''' <summary>Records entities just added to the drawing as one undo step.</summary>
    Friend Sub addUndoAdd(ByVal ParamArray added() As CsEntity)
        Dim u As New CsUndoAdd(Me)
        For Each ent As CsEntity In added
            If ent IsNot Nothing Then u.AddEntity(ent)
        Next
        If u.Entities.Count > 0 Then u.EndUndo()
    End Sub
#End Region

#Region "Session"
    ''' <summary>
    ''' Called every second by the main window for the active document. A live session counts
    ''' time until the input has been idle for the settings' timeout; then it stops as
    ''' auto-stopped and the next input starts it again. The auto-save runs when its interval is
    ''' reached.
    ''' </summary>
    Public Sub PerformSessionTick()
        If SessionLive Then
            Dim timeout As Integer = csApp.Settings.SessionAutoTimeout
            If timeout > 0 AndAlso Date.Now.Subtract(lastActivity).TotalSeconds > timeout Then
                SessionLive = False
                SessionAutoStopped = True
            Else
                SessionTime += 1
            End If
        End If
        AutoSaveTime += 1
        Dim interval As Integer = GetAutoSaveSeconds()
        If interval > 0 AndAlso AutoSaveTime >= interval Then
            AutoSaveTime = 0
            ' A changed drawing with no file yet is not written unasked: the status bar asks to save it.
            If Path = "" AndAlso Not isSymbolSource AndAlso IsModified Then csApp.statusAutoSaveDrawing.Visibility = Visibility.Visible Else autoSave()
        End If
    End Sub

    ''' <summary>Input on the drawing: restarts a session the timeout or another document stopped.</summary>
    Private Sub noteActivity()
        lastActivity = Date.Now
        If SessionAutoStopped And Not SessionLive Then
            SessionLive = True
            SessionAutoStopped = False
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Shows this document's state in the main window: units, sheet tabs, active properties, mode
    ''' controls, session and title. Called whenever the document becomes the active one.
    ''' </summary>
    Public Sub SetActiveDocumentSettings()
        If csApp Is Nothing OrElse Sheets.Count = 0 Then Exit Sub
        csApp.Units = Units
        csApp.CancelSheetEvents = True
        csApp.tabSheets.Items.Clear()
        For Each sh As CsSheet In Sheets
            Dim ti As New System.Windows.Controls.TabItem
            ti.Header = sh.Name
            csApp.tabSheets.Items.Add(ti)
        Next
        csApp.tabSheets.SelectedIndex = pActiveSheetNumber
        csApp.CancelSheetEvents = False
        csApp.updateActivePropertiesControls()
        setModeControls()
        csApp.UpdateSessionStatus()
        csApp.SetTitleBar()
    End Sub

    ''' <summary>
    ''' Asks to save unsaved changes, then releases the drawing. Returns False when the user
    ''' cancels, and the document stays open.
    ''' </summary>
    Public Function Close() As Boolean
        If Not isSymbolSource AndAlso IsModified Then
            Select Case MsgBox("Save changes to " & Name & "?", MsgBoxStyle.YesNoCancel, "Close Drawing")
                Case MsgBoxResult.Cancel
                    Return False
                Case MsgBoxResult.Yes
                    If Not SaveDocument(CsSaveType.Save) Then Return False
            End Select
        End If
        ClearCurrentEntity()
        SessionLive = False
        If csApp IsNot Nothing AndAlso csApp.ActiveDocument Is Me Then csApp.canvasActiveDocument.Children.Remove(DrawingHost)
        DrawingHost.Children.Clear()
        Return True
    End Function

End Class
