''' <summary>
''' Builds a legend table on the document's "Legend" layer from the items a CsReportWorker gathers.
''' Each row shows quantity, symbol, description and part number, plus extra columns for some item
''' kinds. Calculate gathers the report, then runs the irrigation, landscape, lighting, drainage and
''' general builders in that order. The builders share the y cursor, which only moves downward, so
''' each table starts below the previous one. Every text, line, rectangle and symbol reference made
''' here goes into both Document.Entities and lEnts. Calculate then selects everything in lEnts,
''' rotates it about Point when Rotation is nonzero, and sets the selection's grip state.
''' </summary>
Public Class CsLegend

    ''' <summary>
    ''' The document every legend entity is built against. Each new entity is added to its Entities
    ''' collection, its "Legend" layer is created or unlocked by Calculate, and its Selection is
    ''' replaced by the legend's entities at the end of Calculate.
    ''' </summary>
    Public Document As CsDocument
    ''' <summary>
    ''' Replaced by a new CsReportWorker at the start of each Calculate. All five section builders
    ''' read its item collections, so none of them can run before Calculate has assigned it and
    ''' called GatherItems.
    ''' </summary>
    Private report As CsReportWorker
    Friend PointText As CsText
    ''' <summary>
    ''' Backing field for Point, the table's top-left anchor. X is the left edge of every column, Y
    ''' is the top of the first section's title band, and rows are laid out toward smaller Y values.
    ''' </summary>
    Public pPoint As System.Windows.Point
    ''' <summary>
    ''' Backing field for Rotation. The layout is always computed unrotated, and this value is
    ''' passed to Selection.Rotate only after all entities exist.
    ''' </summary>
    Public pRotation As Double
    Public Bounds As Windows.Rect
    Public Placed As Boolean
    ''' <summary>
    ''' Font name given to each CsText in DrawText and also passed to the modCAD helpers in
    ''' GetTextSize. Measuring and drawing use the same face, so the measured column widths match
    ''' the drawn text.
    ''' </summary>
    Public Font As String = "Arial"
    Public Bold As Boolean
    ''' <summary>
    ''' Base unit for the whole layout: row heights, margins, the minimum symbol column width and
    ''' the scale of most symbols are all multiples of it. With TextSize 2, rows are 3 tall, cell
    ''' text is inset by 1 and the symbol column is at least 10 wide before padding.
    ''' </summary>
    Public TextSize As Double
    Public TextColor As System.Windows.Media.Color
    Public HeaderBackColor As System.Windows.Media.Color
    Public HeaderTextColor As System.Windows.Media.Color
    ''' <summary>
    ''' Checked only by the three-argument DrawLine and the two-argument DrawRectangle, which draw
    ''' nothing unless it is GridOn. Header backgrounds, item line samples and symbol rectangles use
    ''' other overloads and are drawn whatever this is set to.
    ''' </summary>
    Public GridVisibility As CsGridVisibility
    Public GridColor As System.Windows.Media.Color
    ''' <summary>
    ''' When False, every builder sets the quantity column width to zero and skips its header and
    ''' cells. The remaining columns then start at Point.X.
    ''' </summary>
    Public ShowQuantity As Boolean = True
    ''' <summary>
    ''' When False, the part-number column width becomes zero in every builder and its header and
    ''' cells are skipped. The columns after it shift left by that amount.
    ''' </summary>
    Public ShowPartNumber As Boolean = True
    ''' <summary>
    ''' Relative makes each plant symbol's scale follow the plant's own size data. Any other value
    ''' gives every plant symbol the fixed LandscapeSymbolRadius.
    ''' </summary>
    Public LandscapeSymbolSizeType As CsLegendLandscapeSymbolSizeType = CsLegendLandscapeSymbolSizeType.Relative
    ''' <summary>
    ''' Used only when LandscapeSymbolSizeType is not Relative. It becomes the scale r of every
    ''' symbol-type plant, and twice its value is the minimum symbol column width; a radius of 3
    ''' needs a column at least 6 wide before padding.
    ''' </summary>
    Public LandscapeSymbolRadius As Double = 1.0
    ''' <summary>
    ''' Adds a fifth, abbreviation column to the landscape header, the plant tables and the
    ''' fill-material table. The landscape accessory rows keep only the four shared columns.
    ''' </summary>
    Public LandscapeShowAbbreviation As Boolean
    Public SheetNumber As Integer

    ''' <summary>
    ''' Holds every entity created during one Calculate run, in creation order. Calculate recreates
    ''' it before any drawing and selects its contents afterwards. Every Draw helper adds to it, so
    ''' the helpers need it to be non-Nothing.
    ''' </summary>
    Private lEnts As Microsoft.VisualBasic.Collection
    ''' <summary>
    ''' Shared by all section builders. Each title band and row subtracts its height, and each
    ''' builder that draws anything leaves y one row height below its last table. A builder with no
    ''' items exits without moving y.
    ''' </summary>
    Private y As Double '  current y coordinate

    ''' <summary>
    ''' Stores only the parent document. TextSize keeps its default of zero until the caller sets
    ''' it, and with zero every row height, margin and symbol scale derived from it collapses to
    ''' zero.
    ''' </summary>
    Public Sub New(ByRef ParentDocument As CsDocument)
        Document = ParentDocument
    End Sub

    ''' <summary>
    ''' Plain wrapper over pPoint. Calculate reads it as the layout origin, the selection handle
    ''' point and the grip start point.
    ''' </summary>
    Public Property Point() As Windows.Point
        Get
            Return pPoint
        End Get
        Set(ByVal Value As Windows.Point)
            pPoint = Value
        End Set
    End Property

    ''' <summary>
    ''' Plain wrapper over pRotation. Calculate reads it once, after the legend is built, to decide
    ''' whether to rotate the whole selection.
    ''' </summary>
    Public Property Rotation() As Double
        Get
            Return pRotation
        End Get
        Set(ByVal Value As Double)
            pRotation = Value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the legend entities from the document's current contents. The first 60 percent of
    ''' the progress range goes to GatherItems and the rest to the section builders. All entities
    ''' are then selected as a group anchored at Point. Every call adds new entities to the document
    ''' and to a fresh lEnts.
    ''' </summary>
    Public Sub Calculate(ByVal forcePricing As Boolean, Optional progressMinPercent As Integer = 0, Optional progressMaxPercent As Integer = 100)

        Dim lay As CsLayer

        '  获取图层信息
        If Not Document.Layers.Contains("Legend") Then
            ' A missing "Legend" layer is created as a general layer, so every entity below can be
            ' placed on it by name.
            Document.SetLayer("Legend", CsLayer.CsLayerType.General)
        Else
            ' An existing "Legend" layer is made visible and unlocked before the new entities are
            ' placed on it.
            lay = Document.Layers.Item("Legend")
            lay.Visible = True
            lay.Locked = False
        End If

        '  gather all items
        report = New CsReportWorker
        ' The report type is set before GatherItems so the gathering runs in legend mode.
        report.ReportType = CsReportWorker.CsReportType.Legend
        ' GatherItems reports progress from progressMinPercent up to the 60 percent point of the
        ' range. For a range of 10 to 60 that end point is (60 - 10) * 0.6 + 10 = 40.
        report.GatherItems(Document, forcePricing, progressMinPercent, (progressMaxPercent - progressMinPercent) * 0.6 + progressMinPercent)

        ' The shared cursor starts at the anchor's Y, so the first section title hangs directly
        ' below Point.
        y = Point.Y

        '  defined progress variables
        Dim currProgress As Integer = progressMinPercent
        Dim progMaxPercent As Integer = progressMaxPercent
        ' currProgress becomes the 60 percent point, for example 60 for the default 0 to 100. Each
        ' section builder receives this same start and the full maximum, so each one drives the
        ' progress bar from that point to the maximum on its own.
        currProgress = CInt((progMaxPercent - currProgress) * 0.6 + currProgress)

        ' A new collection is needed before any section builder runs, because every Draw helper
        ' and every symbol insertion adds to lEnts.
        lEnts = New Microsoft.VisualBasic.Collection

        ' An exception from any builder skips the builders after it and is shown to the user in a
        ' message box. Entities already created stay in the document and in lEnts, and they are
        ' still selected below.
        Try
            ' The order of these calls is the vertical order of the tables. The first four are
            ' gated by application settings; the general builder always runs and exits by itself
            ' when there are no layer items.
            If csApp.Settings.LegendShowIrrigation Then CalculateIrrigation(currProgress, progMaxPercent)
            If csApp.Settings.LegendShowLandscape Then CalculateLandscape(currProgress, progMaxPercent)
            If csApp.Settings.LegendShowLighting Then CalculateLighting(currProgress, progMaxPercent)
            If csApp.Settings.LegendShowDrainage Then CalculateDrainage(currProgress, progMaxPercent)
            CalculateGeneral(currProgress, progMaxPercent)
        Catch ex As Exception
            MsgBox("Error Calculating Legend:  " & ex.Message)
        End Try

        '  选中所有元素
        Document.Selection.Clear()
        Document.Mode = CsMode.Selection
        ' Each legend entity is marked selected and updated with SelectionWithNoGrips, so the
        ' whole table can be moved and rotated as one selection.
        For Each En As CsEntity In lEnts
            En.Selected = True
            En.Update(CsUpdateType.SelectionWithNoGrips)
        Next
        '  设定图例句柄点
        Document.Selection.HandlePoint = Point
        ' Rotation is applied once to the finished selection, which lets every builder do its
        ' layout in unrotated axes. A zero rotation skips the call.
        If Rotation <> 0 Then Document.Selection.Rotate(Rotation)
        ' The grip fields are set so that grip index 0 of the selection itself sits at the handle
        ' point, with the document's grip start point at Point.
        Document.moveGripStartPoint = Point
        Document.Selection.GripEntity = Document.Selection
        Document.Selection.GripIndex = 0
        Document.Selection.GripPoint = Document.Selection.HandlePoint

    End Sub

    ''' <summary>
    ''' Builds the irrigation table. It counts the irrigation items and exits if there are none,
    ''' then draws a title and one header row with seven columns. Column widths are the widest text
    ''' seen across all item kinds. Subsections follow for sprinklers, water sources, backflows,
    ''' valves, filters, accessories, the three pipe types, drip tubing and wire. Only the sprinkler
    ''' rows fill the pressure, flow and radius columns.
    ''' </summary>
    Private Sub CalculateIrrigation(Optional progressMinPercent As Integer = 0, Optional progressMaxPercent As Integer = 100)

        Dim i As Integer

        Dim spr As CsSprinkler
        Dim ws As CsWaterSource
        Dim b As CsBackflow
        Dim v As CsValve
        Dim fil As CsFilter
        Dim a As CsAccessory
        Dim p As CsPipe
        Dim t As CsDripTubing
        Dim w As CsWire

        Dim maxQuantityWidth As Double
        Dim maxSymbolWidth As Double
        Dim maxDescWidth As Double
        Dim maxPartNumberWidth As Double
        Dim maxPressureWidth As Double
        Dim maxFlowWidth As Double
        Dim maxSprRadiusWidth As Double

        ' Row geometry for this table. With TextSize 2: m = 3 is the title and header row height,
        ' hm = 1.5 is its half, and q and hq are the item row height and its half, also 3 and 1.5.
        Dim m As Double = TextSize * 1.5
        Dim hm As Double = m / 2.0
        Dim q As Double = TextSize * 1.5
        Dim hq As Double = m / 2.0
        ' rowMargin is the left inset of left-aligned cell text and the horizontal end inset of
        ' line samples. Twice its value is also added to every visible column width, so text never
        ' touches a grid line.
        Dim rowMargin As Double = TextSize * 0.5
        ' Inset for the sample rectangles drawn inside the symbol cell, so a filled sample stays
        ' clear of the grid lines around it.
        Dim symbolMargin As Double = TextSize * 0.2
        Dim lineWidth As Double
        Dim sz As System.Windows.Size
        Dim sectionTextSize As Double = TextSize
        Dim sectionRowHeight As Double = TextSize * 1.5
        Dim gridMargin As Double = TextSize * 0.05

        Dim lPen As Windows.Media.Pen
        Dim lStartPoint As System.Windows.Point
        Dim lEndPoint As System.Windows.Point

        Dim lPoint As System.Windows.Point

        Dim sym As CsSymbolReference
        ' i2 ends up holding the number of items across all irrigation kinds. It is the
        ' denominator of the progress fraction, and i1 counts the rows drawn so far.
        Dim i1 As Integer
        Dim i2 As Integer
        Dim progMinPercent As Integer = progressMinPercent
        Dim progMaxPercent As Integer = progressMaxPercent

        ' count irrigation items
        i2 = i2 + report.Sprinklers.Count
        i2 = i2 + report.WaterSources.Count
        i2 = i2 + report.Backflows.Count
        i2 = i2 + report.Valves.Count
        i2 = i2 + report.Filters.Count
        i2 = i2 + report.IrrigationAccessories.Count
        i2 = i2 + report.Pipes.Count
        i2 = i2 + report.Tubings.Count
        i2 = i2 + report.IrrigationWires.Count

        ' quit if no irrigation items
        If i2 = 0 Then Exit Sub

        ' colRight is the left edge of the next cell and advances by each column's width as a row
        ' is laid out left to right. The early exit just above leaves y untouched, so the next
        ' section starts where this one would have.
        Dim colRight As Double = Point.X


        ' draw section header 
        lPoint.X = colRight + rowMargin
        ' The section title is vertically centred in a band two header rows tall and drawn at
        ' sectionRowHeight. With TextSize 2 and y = 100, the title's middle sits at 97 and y then
        ' drops to 94.
        lPoint.Y = y - hm * 2.0
        DrawText(csApp.LanguageSettings.Irrigation, sectionRowHeight, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
        y -= m * 2

        ' calculate column widths
        sz = GetTextSize(csApp.LanguageSettings.LegendQuantity, TextSize, True)
        ' Every column starts at the width of its bold header label, so headers always fit. Each
        ' item's plain text can then widen its column further.
        If sz.Width > maxQuantityWidth Then maxQuantityWidth = sz.Width
        sz = GetTextSize(csApp.LanguageSettings.Symbol, TextSize, True)
        If sz.Width > maxSymbolWidth Then maxSymbolWidth = sz.Width
        ' The symbol column is never narrower than five text heights, so symbols and line samples
        ' have room even when the Symbol label is short.
        If TextSize * 5.0 > maxSymbolWidth Then maxSymbolWidth = TextSize * 5.0
        sz = GetTextSize(csApp.LanguageSettings.LegendDescription, TextSize, True)
        If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
        sz = GetTextSize(csApp.LanguageSettings.LegendPartNumber, TextSize, True)
        If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width
        sz = GetTextSize(csApp.LanguageSettings.Pressure, TextSize, True)
        If sz.Width > maxPressureWidth Then maxPressureWidth = sz.Width
        sz = GetTextSize(csApp.LanguageSettings.Flow, TextSize, True)
        If sz.Width > maxFlowWidth Then maxFlowWidth = sz.Width
        sz = GetTextSize(csApp.LanguageSettings.Radius, TextSize, True)
        If sz.Width > maxSprRadiusWidth Then maxSprRadiusWidth = sz.Width

        For Each spr In report.Sprinklers
            sz = GetTextSize(spr.ReportQuantity, TextSize, False)
            If sz.Width > maxQuantityWidth Then maxQuantityWidth = sz.Width
            sz = GetTextSize(spr.Description, TextSize, False)
            If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
            sz = GetTextSize(spr.PartNumber, TextSize, False)
            If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width
            ' The pressure text is built here exactly as it is drawn in the sprinkler rows: the
            ' converted value rounded to two decimals, a space, then the unit label. Changing the
            ' format in one place without the other would mis-size the column.
            sz = GetTextSize(CStr(Math.Round(convPressure(spr.CurrentPerformance.Pressure), 2)) & " " & getPressureLabel(False), TextSize, False)
            If sz.Width > maxPressureWidth Then maxPressureWidth = sz.Width
            sz = GetTextSize(CStr(Math.Round(convFlow(spr.CurrentPerformance.Flow), 2)) & " " & getFlowLabel(False), TextSize, False)
            If sz.Width > maxFlowWidth Then maxFlowWidth = sz.Width

            ' A numeric arc pattern shows a single radius, such as "12.35" plus the unit label.
            ' Any other pattern shows both radii as "12.35 x 8.5" plus the unit label, which needs
            ' more width. The same test picks the drawn text in the sprinkler rows.
            If IsNumeric(spr.ArcPattern) Then
                sz = GetTextSize(CStr(Math.Round(convFeetToUnits(spr.CurrentPerformance.MaxRadius), 2)) & " " & getUnitLabel(False), TextSize, False)
            Else
                sz = GetTextSize(CStr(Math.Round(convFeetToUnits(spr.CurrentPerformance.MaxRadius), 2)) & " x " & CStr(Math.Round(convFeetToUnits(spr.CurrentPerformance.MaxRadius2), 2)) & " " & getUnitLabel(False), TextSize, False)
            End If
            If sz.Width > maxSprRadiusWidth Then maxSprRadiusWidth = sz.Width

        Next
        For Each ws In report.WaterSources
            sz = GetTextSize(ws.ReportQuantity, TextSize, False)
            If sz.Width > maxQuantityWidth Then maxQuantityWidth = sz.Width
            ' A meter-type water source is measured by its meter's description and part number,
            ' while other types use their own description and PumpPartNumber. A meter source whose
            ' Meter is Nothing contributes only its quantity width.
            If ws.Type = CsWaterSourceType.Meter Then
                If Not ws.Meter Is Nothing Then
                    sz = GetTextSize(ws.Meter.Description, TextSize, False)
                    If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
                    sz = GetTextSize(ws.Meter.PartNumber, TextSize, False)
                    If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width
                End If
            Else
                sz = GetTextSize(ws.Description, TextSize, False)
                If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
                sz = GetTextSize(ws.PumpPartNumber, TextSize, False)
                If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width
            End If
        Next
        For Each b In report.Backflows
            sz = GetTextSize(b.ReportQuantity, TextSize, False)
            If sz.Width > maxQuantityWidth Then maxQuantityWidth = sz.Width
            sz = GetTextSize(b.Description, TextSize, False)
            If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
            sz = GetTextSize(b.PartNumber, TextSize, False)
            If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width
        Next
        For Each v In report.Valves
            sz = GetTextSize(v.ReportQuantity, TextSize, False)
            If sz.Width > maxQuantityWidth Then maxQuantityWidth = sz.Width
            sz = GetTextSize(v.Description, TextSize, False)
            If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
            sz = GetTextSize(v.PartNumber, TextSize, False)
            If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width
        Next
        For Each fil In report.Filters
            sz = GetTextSize(fil.ReportQuantity, TextSize, False)
            If sz.Width > maxQuantityWidth Then maxQuantityWidth = sz.Width
            sz = GetTextSize(fil.Description, TextSize, False)
            If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
            sz = GetTextSize(fil.PartNumber, TextSize, False)
            If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width
        Next
        For Each a In report.IrrigationAccessories
            ' Accessory quantities are measured after rounding to two decimal places.
            sz = GetTextSize(Math.Round(a.ReportQuantity, 2), TextSize, False)
            If sz.Width > maxQuantityWidth Then maxQuantityWidth = sz.Width
            sz = GetTextSize(a.Description, TextSize, False)
            If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
            sz = GetTextSize(a.PartNumber, TextSize, False)
            If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width
        Next
        For Each p In report.Pipes
            ' Pipe, tubing and wire quantities are rounded up to whole units and followed by the
            ' unit label, so 12.2 is measured and later drawn as "13" plus the label.
            sz = GetTextSize(CStr(Math.Ceiling(p.ReportQuantity)) & " " & getUnitLabel(False), TextSize, False)
            If sz.Width > maxQuantityWidth Then maxQuantityWidth = sz.Width
            sz = GetTextSize(p.Description, TextSize, False)
            If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
            sz = GetTextSize(p.PartNumber, TextSize, False)
            If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width
        Next
        For Each t In report.Tubings
            sz = GetTextSize(CStr(Math.Ceiling(t.ReportQuantity)) & " " & getUnitLabel(False), TextSize, False)
            If sz.Width > maxQuantityWidth Then maxQuantityWidth = sz.Width
            sz = GetTextSize(t.Description, TextSize, False)
            If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
            sz = GetTextSize(t.PartNumber, TextSize, False)
            If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width
        Next
        For Each w In report.IrrigationWires
            sz = GetTextSize(CStr(Math.Ceiling(w.ReportQuantity)) & " " & getUnitLabel(False), TextSize, False)
            If sz.Width > maxQuantityWidth Then maxQuantityWidth = sz.Width
            sz = GetTextSize(w.Description, TextSize, False)
            If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
            sz = GetTextSize(w.PartNumber, TextSize, False)
            If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width
        Next


        ' A visible column gets rowMargin added on both sides, and a hidden quantity or
        ' part-number column collapses to zero. With TextSize 2, a widest description of 20
        ' becomes a column 22 wide.
        If ShowQuantity Then
            maxQuantityWidth = maxQuantityWidth + rowMargin * 2.0
        Else
            maxQuantityWidth = 0.0
        End If
        maxSymbolWidth = maxSymbolWidth + rowMargin * 2.0
        maxDescWidth = maxDescWidth + rowMargin * 2.0
        If ShowPartNumber Then
            maxPartNumberWidth = maxPartNumberWidth + rowMargin * 2.0
        Else
            maxPartNumberWidth = 0
        End If
        maxPressureWidth = maxPressureWidth + rowMargin * 2.0
        maxFlowWidth = maxFlowWidth + rowMargin * 2.0
        maxSprRadiusWidth = maxSprRadiusWidth + rowMargin * 2.0

        ' The header row and the sprinkler table span all seven columns. From the water-source
        ' table onward lineWidth is reset to the four shared columns.
        lineWidth = maxQuantityWidth + maxSymbolWidth + maxDescWidth + maxPartNumberWidth + maxPressureWidth + maxFlowWidth + maxSprRadiusWidth

        ' The header background spans from y - m up to y, with a GridColor outline and a
        ' HeaderBackColor fill. This overload draws it whatever GridVisibility is set to.
        DrawRectangle(New Windows.Rect(Point.X, y - m, lineWidth, m), GridColor, HeaderBackColor)

        'draw headers 
        Dim yTemp As Double
        ' yTemp marks the top of the header band, where the header's vertical grid lines start.
        yTemp = y
        colRight = Point.X

        'quantity
        If ShowQuantity Then
            ' Header labels are centred in their columns: the column's left edge plus half its
            ' padded width. Item cells below are left-aligned at the left edge plus rowMargin
            ' instead.
            lPoint.X = colRight + maxQuantityWidth / 2.0
            lPoint.Y = y - hm
            DrawText(csApp.LanguageSettings.LegendQuantity, TextSize, HeaderTextColor, True, lPoint, CsTextAlignment.MiddleCenter)
            colRight = colRight + maxQuantityWidth
        End If
        'symbol
        lPoint.X = colRight + maxSymbolWidth / 2.0
        lPoint.Y = y - hm
        DrawText(csApp.LanguageSettings.Symbol, TextSize, HeaderTextColor, True, lPoint, CsTextAlignment.MiddleCenter)
        colRight = colRight + maxSymbolWidth
        'description
        lPoint.X = colRight + maxDescWidth / 2.0
        lPoint.Y = y - hm
        DrawText(csApp.LanguageSettings.LegendDescription, TextSize, HeaderTextColor, True, lPoint, CsTextAlignment.MiddleCenter)
        colRight = colRight + maxDescWidth
        'part number
        If ShowPartNumber Then
            lPoint.X = colRight + maxPartNumberWidth / 2.0
            lPoint.Y = y - hm
            DrawText(csApp.LanguageSettings.LegendPartNumber, TextSize, HeaderTextColor, True, lPoint, CsTextAlignment.MiddleCenter)
            colRight = colRight + maxPartNumberWidth
        End If
        'pressure
        lPoint.X = colRight + maxPressureWidth / 2.0
        lPoint.Y = y - hm
        DrawText(csApp.LanguageSettings.Pressure, TextSize, HeaderTextColor, True, lPoint, CsTextAlignment.MiddleCenter)
        colRight = colRight + maxPressureWidth
        'flow
        lPoint.X = colRight + maxFlowWidth / 2.0
        lPoint.Y = y - hm
        DrawText(csApp.LanguageSettings.Flow, TextSize, HeaderTextColor, True, lPoint, CsTextAlignment.MiddleCenter)
        colRight = colRight + maxFlowWidth
        'max radius
        lPoint.X = colRight + maxSprRadiusWidth / 2.0
        lPoint.Y = y - hm
        DrawText(csApp.LanguageSettings.Radius, TextSize, HeaderTextColor, True, lPoint, CsTextAlignment.MiddleCenter)
        colRight = colRight + maxSprRadiusWidth


        ' y moves to the bottom of the header band, which is also where the first subsection title
        ' begins.
        y = y - m

        'do grid  y is used because the text needs to be lowered so it looks correct. (We can put txtTop + row margin also)
        colRight = Point.X
        ' Header separators are drawn at each column's right edge, including hidden columns whose
        ' zero width puts their line on top of the previous one. The left and bottom edges come
        ' from the background rectangle's outline.
        colRight = colRight + maxQuantityWidth
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        colRight = colRight + maxSymbolWidth
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        colRight = colRight + maxDescWidth
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        colRight = colRight + maxPartNumberWidth
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        colRight = colRight + maxPressureWidth
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        colRight = colRight + maxFlowWidth
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        colRight = colRight + maxSprRadiusWidth

        'Sprinkler legend
        If report.Sprinklers.Count > 0 Then
            ' Only sprinkler rows fill the pressure, flow and radius columns, and their grid lines
            ' run across the full seven-column lineWidth.
            colRight = Point.X

            'Header 
            lPoint.X = colRight + rowMargin
            ' Subsection titles are centred in a band 1.25 header rows tall. With m = 3, the
            ' title's middle is 1.875 below y and y then drops by 3.75.
            lPoint.Y = y - hm * 1.25
            DrawText(csApp.LanguageSettings.Sprinklers, sectionTextSize, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)

            y = y - m * 1.25

            'grid
            yTemp = y
            ' This is the table's top line. Each row then adds the line along its bottom edge, so
            ' a table with n rows has n + 1 horizontal lines.
            DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)

            '  draw information
            For Each spr In report.Sprinklers

                ' progress and item counts
                i1 = i1 + 1
                ' i1 counts rows across all irrigation subsections, so the progress fraction i1 /
                ' i2 reaches 1 on the last irrigation item.
                colRight = Point.X

                'quantity
                If ShowQuantity Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(spr.ReportQuantity, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxQuantityWidth
                End If
                'symbol
                lPoint.X = colRight + maxSymbolWidth / 2.0
                lPoint.Y = y - hq
                ' The symbol file path joins the application path, a category folder for the item
                ' kind and the item's Symbol name. Each item kind below uses its own folder.
                sym = New CsSymbolReference(Document, csApp.Path & "\Symbols\Sprinklers\" & spr.Symbol & ".ixrorio", False)
                sym.Layer = "Legend"
                sym.Color.Inherited = False
                sym.Color.Color = spr.LegendColor
                sym.LineStyle = spr.LegendLineStyle
                sym.LineThickness.Inherited = False
                sym.LineThickness.Thickness = spr.LegendLineThickness
                ' overrideScale with the item's legend line scale sets the line pattern scale.
                ' Scale, set just below to half the text height (1 for TextSize 2), sizes the
                ' symbol itself against the text.
                sym.overrideScale = True
                sym.overridedScale = spr.LegendLineScale
                sym.Scale = TextSize / 2.0
                ' Sprinkler symbols are inserted at 90 degrees, while every other symbol in this
                ' class uses 0.
                sym.Rotation = 90.0
                sym.InsertionPoint = lPoint
                ' With no data object and isLegendEntity set, the reference is marked as a legend
                ' sample rather than a design item.
                sym.DataObject = Nothing
                sym.isLegendEntity = True
                ' This first redraw is needed so that Bounds describes the symbol at lPoint before
                ' the recentering below reads it.
                sym.Update(CsUpdateType.Redraw)
                addEntityToEntitiesCollection(sym, Document.Entities)
                lEnts.Add(sym)
                ' recenter symbol
                lStartPoint = sym.Bounds.Location
                ' The insertion point is mirrored through the bounds centre: new = insertion +
                ' (insertion - centre). With an insertion X of 10, a bounds left edge of 8 and a
                ' width of 2, the centre is 9 and the new X is 11. If the bounds move with the
                ' insertion point, the symbol's centre lands on the old insertion point, the
                ' middle of the cell.
                lEndPoint.X = sym.InsertionPoint.X + (sym.InsertionPoint.X - (lStartPoint.X + sym.Bounds.Width / 2))
                lEndPoint.Y = sym.InsertionPoint.Y + (sym.InsertionPoint.Y - (lStartPoint.Y + sym.Bounds.Height / 2))
                sym.InsertionPoint = lEndPoint
                ' A second redraw applies the moved insertion point.
                sym.Update(CsUpdateType.Redraw)


                colRight = colRight + maxSymbolWidth
                'description
                lPoint.X = colRight + rowMargin
                lPoint.Y = y - hq
                DrawText(spr.Description, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                colRight = colRight + maxDescWidth
                'part number
                If ShowPartNumber Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(spr.PartNumber, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxPartNumberWidth
                End If
                'pressure
                lPoint.X = colRight + rowMargin
                lPoint.Y = y - hq
                DrawText(CStr(Math.Round(convPressure(spr.CurrentPerformance.Pressure), 2)) & " " & getPressureLabel(False), TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                colRight = colRight + maxPressureWidth
                'flow
                lPoint.X = colRight + rowMargin
                lPoint.Y = y - hq
                DrawText(CStr(Math.Round(convFlow(spr.CurrentPerformance.Flow), 2)) & " " & getFlowLabel(False), TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                colRight = colRight + maxFlowWidth
                'max radius
                lPoint.X = colRight + rowMargin
                lPoint.Y = y - hq
                If IsNumeric(spr.ArcPattern) Then
                    DrawText(CStr(Math.Round(convFeetToUnits(spr.CurrentPerformance.MaxRadius), 2)) & " " & getUnitLabel(False), TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                Else
                    DrawText(CStr(Math.Round(convFeetToUnits(spr.CurrentPerformance.MaxRadius), 2)) & " x " & CStr(Math.Round(convFeetToUnits(spr.CurrentPerformance.MaxRadius2), 2)) & " " & getUnitLabel(False), TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                End If
                colRight = colRight + maxSprRadiusWidth


                ' y moves down one item row, so the bottom grid line below is drawn at the row's
                ' lower edge.
                y = y - q

                'do grid
                DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)
                ' Progress for the row just drawn. With a range of 60 to 100 and 8 irrigation
                ' items, the second row reports 40 * (2 / 8) + 60 = 70.
                SetProgress((progMaxPercent - progMinPercent) * (i1 / i2) + progMinPercent, "")
            Next

            'do grid  y is used because the text needs to be lowered so it looks correct.
            colRight = Point.X
            ' The closing vertical lines run from the table's top line down to its last row and
            ' skip hidden columns, unlike the header separators. The last call draws the right
            ' edge at Point.X plus the sum of the visible widths.
            If ShowQuantity Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxQuantityWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxSymbolWidth
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxDescWidth
            If ShowPartNumber Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxPartNumberWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxPressureWidth
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxFlowWidth
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxSprRadiusWidth
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)

            ' Subtracting zero leaves y on the table's last row line, so the next subsection title
            ' starts directly below it.
            y = y - q * 0.0
        End If

        ' Every irrigation table after the sprinklers spans only quantity, symbol, description and
        ' part number, so its grid lines stop at this narrower width.
        lineWidth = maxQuantityWidth + maxSymbolWidth + maxDescWidth + maxPartNumberWidth

        ' Water Source legend
        If report.WaterSources.Count > 0 Then

            ' Water-source rows follow the standard row pattern, with the symbol inserted
            ' unrotated at the cell centre and no recentering step.
            colRight = Point.X

            'Header 
            lPoint.X = colRight + rowMargin
            lPoint.Y = y - hm * 1.25
            DrawText(csApp.LanguageSettings.WaterSource, sectionTextSize, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
            y = y - m * 1.25

            'grid
            yTemp = y
            DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)

            For Each ws In report.WaterSources

                i1 = i1 + 1

                colRight = Point.X
                'quantity
                If ShowQuantity Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(ws.ReportQuantity, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxQuantityWidth
                End If
                'symbol
                lPoint.X = colRight + maxSymbolWidth / 2.0
                lPoint.Y = y - hq
                sym = New CsSymbolReference(Document, csApp.Path & "\Symbols\Water Sources\" & ws.Symbol & ".ixrorio", False)
                sym.Layer = "Legend"
                sym.Color.Inherited = False
                sym.Color.Color = ws.LegendColor
                sym.LineStyle = ws.LegendLineStyle
                sym.LineThickness.Inherited = False
                sym.LineThickness.Thickness = ws.LegendLineThickness
                sym.overrideScale = True
                sym.overridedScale = ws.LegendLineScale
                sym.Scale = TextSize / 2.0
                sym.Rotation = 0.0
                sym.InsertionPoint = lPoint
                sym.DataObject = Nothing
                sym.isLegendEntity = True
                sym.Update(CsUpdateType.Redraw)
                addEntityToEntitiesCollection(sym, Document.Entities)
                lEnts.Add(sym)
                colRight = colRight + maxSymbolWidth
                ' For meter-type sources with no Meter, the description and part-number cells stay
                ' empty, but colRight still advances by both widths so the columns stay aligned.
                If ws.Type = CsWaterSourceType.Meter Then
                    If Not ws.Meter Is Nothing Then
                        'description
                        lPoint.X = colRight + rowMargin
                        lPoint.Y = y - hq
                        DrawText(ws.Meter.Description, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    End If
                    colRight = colRight + maxDescWidth
                    ' The operator precedence groups this as (Not (ws.Meter Is Nothing)) And
                    ' ShowPartNumber, so the meter's part number is read only when a meter exists
                    ' and the column is shown.
                    If Not ws.Meter Is Nothing And ShowPartNumber Then
                        'part number
                        lPoint.X = colRight + rowMargin
                        lPoint.Y = y - hq
                        DrawText(ws.Meter.PartNumber, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)

                    End If
                    ' The advance happens whatever ShowPartNumber is set to; the hidden column's
                    ' width is zero, so nothing moves.
                    colRight = colRight + maxPartNumberWidth
                Else
                    'description
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(ws.Description, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxDescWidth
                    'part number
                    If ShowPartNumber Then
                        lPoint.X = colRight + rowMargin
                        lPoint.Y = y - hq
                        DrawText(ws.PumpPartNumber, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                        colRight = colRight + maxPartNumberWidth
                    End If
                End If
                y = y - q
                'do grid
                DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)
                SetProgress((progMaxPercent - progMinPercent) * (i1 / i2) + progMinPercent, "")
            Next
            'do grid  y is used because the text needs to be lowered so it looks correct.
            colRight = Point.X
            If ShowQuantity Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxQuantityWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxSymbolWidth
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxDescWidth
            If ShowPartNumber Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxPartNumberWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)


            y = y - q * 0.0
        End If

        ' Backflow legend
        If report.Backflows.Count > 0 Then

            ' Backflow devices use the same four-column row pattern as valves, filters and
            ' irrigation accessories: quantity, an unrotated symbol from its own folder,
            ' description and part number.
            colRight = Point.X

            'Header 
            lPoint.X = colRight + rowMargin
            lPoint.Y = y - hm * 1.25
            DrawText(csApp.LanguageSettings.BackflowDevices, sectionTextSize, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
            y = y - m * 1.25

            'grid
            yTemp = y
            DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)

            For Each b In report.Backflows

                i1 = i1 + 1

                colRight = Point.X
                'quantity
                If ShowQuantity Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(b.ReportQuantity, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxQuantityWidth
                End If
                'symbol
                lPoint.X = colRight + maxSymbolWidth / 2.0
                lPoint.Y = y - hq
                ' The symbol is taken from the backflow folder and scaled to half the text height
                ' like the other non-sprinkler symbols, so its visual size depends only on
                ' TextSize.
                sym = New CsSymbolReference(Document, csApp.Path & "\Symbols\Backflow\" & b.Symbol & ".ixrorio", False)
                sym.Layer = "Legend"
                sym.Color.Inherited = False
                sym.Color.Color = b.LegendColor
                sym.LineStyle = b.LegendLineStyle
                sym.LineThickness.Inherited = False
                sym.LineThickness.Thickness = b.LegendLineThickness
                sym.overrideScale = True
                sym.overridedScale = b.LegendLineScale
                sym.Scale = TextSize / 2.0
                sym.Rotation = 0.0
                sym.InsertionPoint = lPoint
                sym.DataObject = Nothing
                sym.isLegendEntity = True
                sym.Update(CsUpdateType.Redraw)
                addEntityToEntitiesCollection(sym, Document.Entities)
                lEnts.Add(sym)
                colRight = colRight + maxSymbolWidth
                'description
                lPoint.X = colRight + rowMargin
                lPoint.Y = y - hq
                DrawText(b.Description, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                colRight = colRight + maxDescWidth
                'part number
                If ShowPartNumber Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(b.PartNumber, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxPartNumberWidth
                End If
                y = y - q
                'do grid
                DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)
                SetProgress((progMaxPercent - progMinPercent) * (i1 / i2) + progMinPercent, "")
            Next
            'do grid  y is used because the text needs to be lowered so it looks correct.
            colRight = Point.X
            If ShowQuantity Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxQuantityWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxSymbolWidth
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxDescWidth
            If ShowPartNumber Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxPartNumberWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)


            y = y - q * 0.0
        End If


        ' Valve legend
        If report.Valves.Count > 0 Then

            ' Valves follow the standard four-column row pattern, with each row reporting progress
            ' as it is drawn.
            colRight = Point.X

            'Header 
            lPoint.X = colRight + rowMargin
            lPoint.Y = y - hm * 1.25
            DrawText(csApp.LanguageSettings.ControlValves, sectionTextSize, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
            y = y - m * 1.25

            'grid
            yTemp = y
            DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)

            For Each v In report.Valves
                i1 = i1 + 1

                colRight = Point.X
                'quantity
                If ShowQuantity Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(v.ReportQuantity, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxQuantityWidth
                End If
                'symbol
                lPoint.X = colRight + maxSymbolWidth / 2.0
                lPoint.Y = y - hq
                ' The symbol is read from the valve folder, using the valve's legend colour, line
                ' style, thickness and line scale instead of its on-plan appearance.
                sym = New CsSymbolReference(Document, csApp.Path & "\Symbols\Valves\" & v.Symbol & ".ixrorio", False)
                sym.Layer = "Legend"
                sym.Color.Inherited = False
                sym.Color.Color = v.LegendColor
                sym.LineStyle = v.LegendLineStyle
                sym.LineThickness.Inherited = False
                sym.LineThickness.Thickness = v.LegendLineThickness
                sym.overrideScale = True
                sym.overridedScale = v.LegendLineScale
                sym.Scale = TextSize / 2.0
                sym.Rotation = 0.0
                sym.InsertionPoint = lPoint
                sym.DataObject = Nothing
                sym.isLegendEntity = True
                sym.Update(CsUpdateType.Redraw)
                addEntityToEntitiesCollection(sym, Document.Entities)
                lEnts.Add(sym)
                colRight = colRight + maxSymbolWidth
                'description
                lPoint.X = colRight + rowMargin
                lPoint.Y = y - hq
                DrawText(v.Description, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                colRight = colRight + maxDescWidth
                'part number
                If ShowPartNumber Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(v.PartNumber, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxPartNumberWidth
                End If
                y = y - q
                'do grid
                DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)
                SetProgress((progMaxPercent - progMinPercent) * (i1 / i2) + progMinPercent, "")
            Next
            'do grid  y is used because the text needs to be lowered so it looks correct.
            colRight = Point.X
            If ShowQuantity Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxQuantityWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxSymbolWidth
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxDescWidth
            If ShowPartNumber Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxPartNumberWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)

            y = y - q * 0.0
        End If

        ' Filter legend
        If report.Filters.Count > 0 Then

            ' Filters follow the standard four-column row pattern, under their own subsection
            ' title.
            colRight = Point.X

            'Header 
            lPoint.X = colRight + rowMargin
            lPoint.Y = y - hm * 1.25
            DrawText(csApp.LanguageSettings.Filters, sectionTextSize, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
            y = y - m * 1.25

            'grid
            yTemp = y
            DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)

            For Each fil In report.Filters
                i1 = i1 + 1

                colRight = Point.X
                'quantity
                If ShowQuantity Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(fil.ReportQuantity, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxQuantityWidth
                End If
                'symbol
                lPoint.X = colRight + maxSymbolWidth / 2.0
                lPoint.Y = y - hq
                ' The symbol is read from the filter folder and inserted unrotated at the centre
                ' of the symbol cell.
                sym = New CsSymbolReference(Document, csApp.Path & "\Symbols\Filters\" & fil.Symbol & ".ixrorio", False)
                sym.Layer = "Legend"
                sym.Color.Inherited = False
                sym.Color.Color = fil.LegendColor
                sym.LineStyle = fil.LegendLineStyle
                sym.LineThickness.Inherited = False
                sym.LineThickness.Thickness = fil.LegendLineThickness
                sym.overrideScale = True
                sym.overridedScale = fil.LegendLineScale
                sym.Scale = TextSize / 2.0
                sym.Rotation = 0.0
                sym.InsertionPoint = lPoint
                sym.DataObject = Nothing
                sym.isLegendEntity = True
                sym.Update(CsUpdateType.Redraw)
                addEntityToEntitiesCollection(sym, Document.Entities)
                lEnts.Add(sym)
                colRight = colRight + maxSymbolWidth
                'description
                lPoint.X = colRight + rowMargin
                lPoint.Y = y - hq
                DrawText(fil.Description, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                colRight = colRight + maxDescWidth
                'part number
                If ShowPartNumber Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(fil.PartNumber, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxPartNumberWidth
                End If
                y = y - q
                'do grid
                DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)
                SetProgress((progMaxPercent - progMinPercent) * (i1 / i2) + progMinPercent, "")
            Next
            'do grid  y is used because the text needs to be lowered so it looks correct.
            colRight = Point.X
            If ShowQuantity Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxQuantityWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxSymbolWidth
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxDescWidth
            If ShowPartNumber Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxPartNumberWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)

            y = y - q * 0.0
        End If

        ' Irrigation acc legend
        If report.IrrigationAccessories.Count > 0 Then

            ' Irrigation accessories follow the standard four-column row pattern. Unlike the width
            ' pass above, the quantity is drawn without rounding.
            colRight = Point.X

            'Header 
            lPoint.X = colRight + rowMargin
            lPoint.Y = y - hm * 1.25
            DrawText(csApp.LanguageSettings.IrrigationAccessories, sectionTextSize, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
            y = y - m * 1.25

            'grid
            yTemp = y
            DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)

            For Each a In report.IrrigationAccessories
                i1 = i1 + 1

                colRight = Point.X
                'quantity
                If ShowQuantity Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(a.ReportQuantity, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxQuantityWidth
                End If
                'symbol
                lPoint.X = colRight + maxSymbolWidth / 2.0
                lPoint.Y = y - hq
                ' The symbol is read from the irrigation-accessory folder with the accessory's own
                ' legend styling.
                sym = New CsSymbolReference(Document, csApp.Path & "\Symbols\Irrigation Accessories\" & a.Symbol & ".ixrorio", False)
                sym.Layer = "Legend"
                sym.Color.Inherited = False
                sym.Color.Color = a.LegendColor
                sym.LineStyle = a.LegendLineStyle
                sym.LineThickness.Inherited = False
                sym.LineThickness.Thickness = a.LegendLineThickness
                sym.overrideScale = True
                sym.overridedScale = a.LegendLineScale
                sym.Scale = TextSize / 2.0
                sym.Rotation = 0.0
                sym.InsertionPoint = lPoint
                sym.DataObject = Nothing
                sym.isLegendEntity = True
                sym.Update(CsUpdateType.Redraw)
                addEntityToEntitiesCollection(sym, Document.Entities)
                lEnts.Add(sym)
                colRight = colRight + maxSymbolWidth
                'description
                lPoint.X = colRight + rowMargin
                lPoint.Y = y - hq
                DrawText(a.Description, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                colRight = colRight + maxDescWidth
                'part number
                If ShowPartNumber Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(a.PartNumber, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxPartNumberWidth
                End If
                y = y - q
                'do grid
                DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)
                SetProgress((progMaxPercent - progMinPercent) * (i1 / i2) + progMinPercent, "")
            Next
            'do grid  y is used because the text needs to be lowered so it looks correct.
            colRight = Point.X
            If ShowQuantity Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxQuantityWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxSymbolWidth
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxDescWidth
            If ShowPartNumber Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxPartNumberWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)


            y = y - q * 0.0
        End If

        ' draw lines in each section (line, main, sleeve) grouped by type
        If report.Pipes.Count > 0 Then
            ' Pipe rows use the header row height, which here equals the default item row height;
            ' both are 1.5 text heights.
            q = m
            hq = q / 2.0

            Dim hasType As Boolean
            Dim isType As Boolean

            '  groups lines by type
            For i = 0 To 2
                ' Pipes are grouped into up to three subsections, for loop values 0, 1 and 2. The
                ' loop value is compared both to p.Type directly and to the named Lateral,
                ' Mainline and Sleeving types. The grouping therefore relies on those types having
                ' the values 0, 1 and 2 in that order.
                hasType = False
                For Each p In report.Pipes
                    ' A first pass only checks whether any pipe has this type, so a pipe type with
                    ' no pipes gets no title and no empty table.
                    If p.Type = i Then hasType = True
                Next

                If hasType Then
                    colRight = Point.X

                    'Header 
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hm * 1.25
                    ' The subsection title is chosen from the loop value, in the fixed order
                    ' lateral, mainline, sleeving.
                    Select Case i
                        Case CsPipeType.Lateral
                            DrawText(csApp.LanguageSettings.LateralLinePipe, sectionTextSize, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
                        Case CsPipeType.Mainline
                            DrawText(csApp.LanguageSettings.MainlinePipe, sectionTextSize, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
                        Case CsPipeType.Sleeving
                            DrawText(csApp.LanguageSettings.Sleeving, sectionTextSize, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
                    End Select

                    y = y - m * 1.25


                    'grid
                    yTemp = y
                    DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)

                    For Each p In report.Pipes
                        ' isType is set explicitly for every pipe, so a pipe of another type is
                        ' skipped in this pass and drawn in its own type's pass.
                        If i = 0 And p.Type = CsPipeType.Lateral Then
                            isType = True
                        ElseIf i = 1 And p.Type = CsPipeType.Mainline Then
                            isType = True
                        ElseIf i = 2 And p.Type = CsPipeType.Sleeving Then
                            isType = True
                        Else
                            isType = False
                        End If

                        If isType Then
                            i1 = i1 + 1
                            colRight = Point.X
                            'quantity
                            If ShowQuantity Then
                                lPoint.X = colRight + rowMargin
                                lPoint.Y = y - hq

                                DrawText(CStr(Math.Ceiling(p.ReportQuantity)) & " " & getUnitLabel(False), TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                                colRight = colRight + maxQuantityWidth
                            End If
                            'symbol
                            If p.Type <> CsPipeType.Sleeving Then
                                ' Lateral and mainline pipes are shown as a horizontal line sample
                                ' in the pipe's legend style, running from rowMargin inside the
                                ' symbol cell to rowMargin before its right edge.
                                lPen = getPenFromLayer(Document, p.LayerName, False)
                                lPen.Brush = New System.Windows.Media.SolidColorBrush(p.Color)
                                lStartPoint.X = colRight + rowMargin
                                lStartPoint.Y = y - hq
                                lEndPoint.X = colRight + maxSymbolWidth - rowMargin
                                lEndPoint.Y = y - hq
                                DrawLine(lStartPoint, lEndPoint, p.LegendColor, p.LegendLineStyle, p.LegendLineScale, p.LegendLineThickness)
                            Else
                                ' Sleeving is shown as a rectangle inset by symbolMargin and
                                ' filled with SleeveFill. With TextSize 2, colRight 10, a symbol
                                ' width of 12, q 3 and y 50, the rectangle starts at (10.4, 47.4)
                                ' and is 11.2 wide and 2.2 tall.
                                DrawRectangle(New Windows.Rect(colRight + symbolMargin, y - q + symbolMargin, maxSymbolWidth - symbolMargin * 2.0, q - symbolMargin * 2.0), p.LegendColor, p.LegendLineStyle, p.LegendLineScale, p.LegendLineThickness, p.SleeveFill)
                            End If
                            colRight = colRight + maxSymbolWidth
                            'description
                            lPoint.X = colRight + rowMargin
                            lPoint.Y = y - hq
                            DrawText(p.Description, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                            colRight = colRight + maxDescWidth
                            'part number
                            If ShowPartNumber Then
                                lPoint.X = colRight + rowMargin
                                lPoint.Y = y - hq
                                DrawText(p.PartNumber, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                                colRight = colRight + maxPartNumberWidth
                            End If
                            y = y - q
                            'do grid
                            DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)
                            SetProgress((progMaxPercent - progMinPercent) * (i1 / i2) + progMinPercent, "")
                        End If
                    Next
                    'do grid  y is used because the text needs to be lowered so it looks correct.
                    colRight = Point.X
                    If ShowQuantity Then
                        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                        colRight = colRight + maxQuantityWidth
                    End If
                    DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                    colRight = colRight + maxSymbolWidth
                    DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                    colRight = colRight + maxDescWidth
                    If ShowPartNumber Then
                        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                        colRight = colRight + maxPartNumberWidth
                    End If
                    DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)


                    y = y - q * 0.0
                End If
            Next
        End If


        ' Tubing legend
        If report.Tubings.Count > 0 Then
            ' Tubing rows use the header row height, matching the pipe rows.
            q = m
            hq = q / 2.0

            colRight = Point.X

            'Header 
            lPoint.X = colRight + rowMargin
            lPoint.Y = y - hm * 1.25
            DrawText(csApp.LanguageSettings.DripTubing, sectionTextSize, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
            y = y - m * 1.25

            'grid
            yTemp = y
            DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)
            For Each t In report.Tubings
                i1 = i1 + 1

                colRight = Point.X
                'quantity
                If ShowQuantity Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(CStr(Math.Ceiling(t.ReportQuantity)) & " " & getUnitLabel(False), TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxQuantityWidth
                End If
                ' Single-line tubing is shown as a line sample like a pipe. Every other tubing
                ' type is shown as a filled rectangle inset in the symbol cell.
                If t.Type = CsDripTubingType.SingleLine Then
                    'symbol
                    lStartPoint.X = colRight + rowMargin
                    lStartPoint.Y = y - hq
                    lEndPoint.X = colRight + maxSymbolWidth - rowMargin
                    lEndPoint.Y = y - hq
                    DrawLine(lStartPoint, lEndPoint, t.LegendColor, t.LegendLineStyle, t.LegendLineScale, t.LegendLineThickness)
                Else
                    Dim fill As CsFill
                    Dim lRect As Windows.Rect
                    fill = New CsFill
                    ' The same inset rectangle geometry as the sleeving sample: symbolMargin in
                    ' from each side of the symbol cell and row.
                    lRect = New Windows.Rect(colRight + symbolMargin, y - q + symbolMargin, maxSymbolWidth - symbolMargin * 2.0, q - symbolMargin * 2.0)

                    fill.Type = CsFillType.Solid
                    ' Area tubing is filled with its own colour's RGB, other non-line types with
                    ' the configured tubing boundary colour's RGB. In both cases the alpha comes
                    ' from TubingFillAlpha.
                    If t.Type = CsDripTubingType.Area Then
                        fill.SolidColor = Windows.Media.Color.FromArgb(csApp.Settings.TubingFillAlpha, t.Color.R, t.Color.G, t.Color.B)
                    Else
                        fill.SolidColor = Windows.Media.Color.FromArgb(csApp.Settings.TubingFillAlpha, csApp.Settings.TubingBoundaryColor.R, csApp.Settings.TubingBoundaryColor.G, csApp.Settings.TubingBoundaryColor.B)
                    End If
                    DrawRectangle(lRect, t.LegendColor, t.LegendLineStyle, t.LegendLineScale, t.LegendLineThickness, fill)
                End If
                colRight = colRight + maxSymbolWidth
                'description
                lPoint.X = colRight + rowMargin
                lPoint.Y = y - hq
                DrawText(t.Description, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                colRight = colRight + maxDescWidth
                'part number
                If ShowPartNumber Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(t.PartNumber, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxPartNumberWidth
                End If
                y = y - q
                'do grid
                DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)
                SetProgress((progMaxPercent - progMinPercent) * (i1 / i2) + progMinPercent, "")
            Next
            'do grid  y is used because the text needs to be lowered so it looks correct.
            colRight = Point.X
            If ShowQuantity Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxQuantityWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxSymbolWidth
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxDescWidth
            If ShowPartNumber Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxPartNumberWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)


            y = y - q * 0.0
        End If

        ' Wire legend
        If report.IrrigationWires.Count > 0 Then
            q = m
            hq = q / 2.0

            colRight = Point.X

            'Header 
            lPoint.X = colRight + rowMargin
            lPoint.Y = y - hm * 1.25
            DrawText(csApp.LanguageSettings.Wire, sectionTextSize, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
            y = y - m * 1.25

            'grid
            yTemp = y
            DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)
            For Each w In report.IrrigationWires
                i1 = i1 + 1

                colRight = Point.X
                'quantity
                If ShowQuantity Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(CStr(Math.Ceiling(w.ReportQuantity)) & " " & getUnitLabel(False), TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxQuantityWidth
                End If
                ' symbol
                lStartPoint.X = colRight + rowMargin
                lStartPoint.Y = y - hq
                lEndPoint.X = colRight + maxSymbolWidth - rowMargin
                lEndPoint.Y = y - hq
                ' Wire rows are shown as a line sample in the wire's legend colour, style, scale
                ' and thickness.
                DrawLine(lStartPoint, lEndPoint, w.LegendColor, w.LegendLineStyle, w.LegendLineScale, w.LegendLineThickness)
                colRight = colRight + maxSymbolWidth
                'description
                lPoint.X = colRight + rowMargin
                lPoint.Y = y - hq
                DrawText(w.Description, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                colRight = colRight + maxDescWidth
                'part number
                If ShowPartNumber Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(w.PartNumber, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxPartNumberWidth
                End If
                y = y - q
                'do grid
                DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)
                SetProgress((progMaxPercent - progMinPercent) * (i1 / i2) + progMinPercent, "")
            Next
            'do grid  y is used because the text needs to be lowered so it looks correct.
            colRight = Point.X
            If ShowQuantity Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxQuantityWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxSymbolWidth
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxDescWidth
            If ShowPartNumber Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxPartNumberWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)

            y = y - q * 0.0
        End If

        ' A blank band one header row tall separates the irrigation block from the next section.
        y = y - m
    End Sub

    ''' <summary>
    ''' Builds the landscape table: plants grouped by category, then landscape accessories, then
    ''' fill materials. It exits without moving y when none of these exist. Plant rows vary in
    ''' height with the plant symbol's scale. The optional abbreviation column is shown for plants
    ''' and fill materials only.
    ''' </summary>
    Private Sub CalculateLandscape(Optional progressMinPercent As Integer = 0, Optional progressMaxPercent As Integer = 100)


        Dim p As CsPlant
        Dim a As CsAccessory
        Dim m As CsFillMaterial

        Dim currWidth As Double

        Dim maxQuantityWidth As Double
        Dim maxSymbolWidth As Double
        Dim maxDescWidth As Double
        Dim maxPartNumberWidth As Double
        Dim maxAbbreviationWidth As Double

        ' h is the header row height here, because m names the fill-material loop variable in this
        ' method. With TextSize 2, h = 3 and hm = 1.5.
        Dim h As Double = TextSize * 1.5
        Dim hm As Double = h / 2.0
        Dim q As Double = TextSize * 1.5
        Dim hq As Double = h / 2.0
        Dim rowMargin As Double = TextSize * 0.5
        Dim symbolMargin As Double = TextSize * 0.2
        Dim lineWidth As Double
        Dim sz As System.Windows.Size

        ' r is the scale applied to each plant row's symbol, and it sets that row's height.
        Dim r As Double
        Dim grid As New CsLineThickness
        Dim sectionTextSize As Double = TextSize
        Dim sectionRowHeight As Double = TextSize * 1.5
        Dim gridMargin As Double = TextSize * 0.05
        Dim lPoint As System.Windows.Point
        Dim sym As CsSymbolReference
        Dim i1 As Integer
        Dim i2 As Integer
        Dim progMinPercent As Integer = progressMinPercent
        Dim progMaxPercent As Integer = progressMaxPercent

        ' i2 counts plants, landscape accessories and fill materials together for the progress
        ' fraction.
        i2 = i2 + report.Plants.Count
        i2 = i2 + report.LandscapeAccessories.Count
        i2 = i2 + report.FillMaterials.Count

        If i2 = 0 Then Exit Sub

        Dim colRight As Double = Point.X

        ' draw section header 
        lPoint.X = colRight + rowMargin
        lPoint.Y = y - hm * 2.0
        ' The section title uses the same two-row band and larger title text as the other section
        ' builders.
        DrawText(csApp.LanguageSettings.Landscape, sectionRowHeight, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
        y = y - h * 2

        'calculate column widths
        sz = GetTextSize(csApp.LanguageSettings.LegendQuantity, TextSize, True)
        If sz.Width > maxQuantityWidth Then maxQuantityWidth = sz.Width
        sz = GetTextSize(csApp.LanguageSettings.Symbol, TextSize, True)
        If sz.Width > maxSymbolWidth Then maxSymbolWidth = sz.Width
        If TextSize * 5.0 > maxSymbolWidth Then maxSymbolWidth = TextSize * 5.0
        sz = GetTextSize(csApp.LanguageSettings.LegendDescription, TextSize, True)
        If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
        sz = GetTextSize(csApp.LanguageSettings.LegendPartNumber, TextSize, True)
        If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width
        sz = GetTextSize(csApp.LanguageSettings.Abbreviation, TextSize, True)
        If sz.Width > maxAbbreviationWidth Then maxAbbreviationWidth = sz.Width

        For Each p In report.Plants
            sz = GetTextSize(Math.Round(p.ReportQuantity, 2), TextSize, False)
            If sz.Width > maxQuantityWidth Then maxQuantityWidth = sz.Width
            sz = GetTextSize(p.Description, TextSize, False)
            If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
            ' For symbol-type plants the symbol column widens to the drawn diameter. In Relative
            ' mode that is the plant size's Radius * 2, so a radius of 4 needs 8; otherwise it is
            ' LandscapeSymbolRadius * 2.
            If p.CurrentPlantSize.SymbolType = CsPlantSymbolType.Symbol Then
                If LandscapeSymbolSizeType = CsLegendLandscapeSymbolSizeType.Relative Then
                    currWidth = p.CurrentPlantSize.Radius * 2.0
                Else
                    currWidth = LandscapeSymbolRadius * 2.0
                End If
                If currWidth > maxSymbolWidth Then maxSymbolWidth = currWidth
            End If
            sz = GetTextSize(p.CurrentPlantSize.PartNumber, TextSize, False)
            If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width
            sz = GetTextSize(p.Abbreviation, TextSize, False)
            If sz.Width > maxAbbreviationWidth Then maxAbbreviationWidth = sz.Width
        Next
        For Each a In report.LandscapeAccessories
            sz = GetTextSize(Math.Round(a.ReportQuantity, 2), TextSize, False)
            If sz.Width > maxQuantityWidth Then maxQuantityWidth = sz.Width
            sz = GetTextSize(a.Description, TextSize, False)
            If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
            sz = GetTextSize(a.PartNumber, TextSize, False)
            If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width
        Next
        For Each m In report.FillMaterials
            ' Fill-material quantities are rounded to two decimals and followed by an area unit
            ' label chosen from the material's PriceType. The same text is drawn in the fill rows.
            sz = GetTextSize(Math.Round(m.ReportQuantity, 2) & " " & getAreaUnitLabel(m.PriceType, False), TextSize, False)
            If sz.Width > maxQuantityWidth Then maxQuantityWidth = sz.Width
            sz = GetTextSize(m.Description, TextSize, False)
            If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
            sz = GetTextSize(m.PartNumber, TextSize, False)
            If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width

        Next

        If ShowQuantity Then
            maxQuantityWidth = maxQuantityWidth + rowMargin * 2.0
        Else
            maxQuantityWidth = 0.0
        End If
        maxSymbolWidth = maxSymbolWidth + rowMargin * 2.0
        maxDescWidth = maxDescWidth + rowMargin * 2.0
        If ShowPartNumber Then
            maxPartNumberWidth = maxPartNumberWidth + rowMargin * 2.0
        Else
            maxPartNumberWidth = 0.0
        End If
        ' A hidden abbreviation column collapses to zero width, like the quantity and part-number
        ' columns.
        If LandscapeShowAbbreviation Then
            maxAbbreviationWidth = maxAbbreviationWidth + rowMargin * 2.0
        Else
            maxAbbreviationWidth = 0.0
        End If

        ' The header and the plant tables span all five columns, including the abbreviation column
        ' when it is shown.
        lineWidth = maxQuantityWidth + maxSymbolWidth + maxDescWidth + maxPartNumberWidth + maxAbbreviationWidth

        'draw header background
        DrawRectangle(New Windows.Rect(Point.X, y - h, lineWidth, h), GridColor, HeaderBackColor)

        'draw headers 
        Dim yTemp As Double
        yTemp = y
        colRight = Point.X

        'quantity
        If ShowQuantity Then
            lPoint.X = colRight + maxQuantityWidth / 2.0
            lPoint.Y = y - hm
            DrawText(csApp.LanguageSettings.LegendQuantity, TextSize, HeaderTextColor, True, lPoint, CsTextAlignment.MiddleCenter)
            colRight = colRight + maxQuantityWidth
        End If
        'symbol
        lPoint.X = colRight + maxSymbolWidth / 2.0
        lPoint.Y = y - hm
        DrawText(csApp.LanguageSettings.Symbol, TextSize, HeaderTextColor, True, lPoint, CsTextAlignment.MiddleCenter)
        colRight = colRight + maxSymbolWidth
        'description
        lPoint.X = colRight + maxDescWidth / 2.0
        lPoint.Y = y - hm
        DrawText(csApp.LanguageSettings.LegendDescription, TextSize, HeaderTextColor, True, lPoint, CsTextAlignment.MiddleCenter)
        colRight = colRight + maxDescWidth
        'part number
        If ShowPartNumber Then
            lPoint.X = colRight + maxPartNumberWidth / 2.0
            lPoint.Y = y - hm
            DrawText(csApp.LanguageSettings.LegendPartNumber, TextSize, HeaderTextColor, True, lPoint, CsTextAlignment.MiddleCenter)
            colRight = colRight + maxPartNumberWidth
        End If
        'Abbr    
        If LandscapeShowAbbreviation Then
            ' The abbreviation header is centred in its column like the other header labels.
            lPoint.X = colRight + maxAbbreviationWidth / 2.0
            lPoint.Y = y - hm
            DrawText(csApp.LanguageSettings.Abbreviation, TextSize, HeaderTextColor, True, lPoint, CsTextAlignment.MiddleCenter)
            colRight = colRight + maxPartNumberWidth
        End If

        ' y moves below the header band, where the first plant category title begins.
        y = y - h


        'do grid  y is used because the text needs to be lowered so it looks correct.
        colRight = Point.X
        ' Header separators are drawn at every column's right edge, with hidden columns adding
        ' zero.
        colRight = colRight + maxQuantityWidth
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        colRight = colRight + maxSymbolWidth
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        colRight = colRight + maxDescWidth
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        colRight = colRight + maxPartNumberWidth
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        colRight = colRight + maxAbbreviationWidth


        'plant legend
        If report.Plants.Count > 0 Then
            'make a list of plant categories

            Dim ht As New Hashtable
            ' Categories are gathered as keys of a Hashtable and then copied into a SortedList,
            ' which orders them by key.
            Dim sl As System.Collections.SortedList
            For Each p In report.Plants
                ' Adding a category name that is already present throws, and the empty Catch
                ' discards it, so each category is added only once.
                Try
                    ht.Add(p.PlantCategoryName, p.PlantCategoryName)
                Catch ex As Exception

                End Try
            Next
            ' Because each key equals its value, iterating the sorted list's values visits the
            ' category names in the sorted list's default key order.
            sl = New System.Collections.SortedList(ht)

            Dim categoryName As String

            ' For each category, every plant is scanned again and only those in the category are
            ' drawn. Within a category, plants keep the report's order.
            For Each categoryName In sl.Values

                colRight = Point.X

                'Header 
                lPoint.X = colRight + rowMargin
                lPoint.Y = y - hm * 1.25
                DrawText(categoryName, sectionTextSize, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
                y = y - h * 1.25

                'grid
                yTemp = y
                DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)

                For Each p In report.Plants
                    ' The category test compares names as strings, so plants whose names differ
                    ' only in case fall into different categories.
                    If p.PlantCategoryName = categoryName Then
                        i1 = i1 + 1

                        ' In Relative mode a symbol-type plant uses its own symbolScale, otherwise
                        ' LandscapeSymbolRadius. Plants shown as a rectangle use r = TextSize.
                        If p.CurrentPlantSize.SymbolType = CsPlantSymbolType.Symbol Then
                            If LandscapeSymbolSizeType = CsLegendLandscapeSymbolSizeType.Relative Then
                                r = p.symbolScale
                            Else
                                r = LandscapeSymbolRadius
                            End If
                        Else
                            r = TextSize
                        End If
                        ' The row is three times r tall, but never shorter than a header row. With
                        ' r = 3 and TextSize 2, q = 9; with r = 0.5, q = 1.5 is raised to 3.
                        q = r * 2.0 * 1.5
                        If h > q Then q = h
                        hq = q / 2.0

                        colRight = Point.X
                        'quantity
                        If ShowQuantity Then
                            lPoint.X = colRight + rowMargin
                            lPoint.Y = y - hq
                            DrawText(Math.Round(p.ReportQuantity, 2), TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                            colRight = colRight + maxQuantityWidth
                        End If

                        'symbol
                        If p.CurrentPlantSize.SymbolType = CsPlantSymbolType.Symbol Then
                            lPoint.X = colRight + maxSymbolWidth / 2.0
                            lPoint.Y = y - hq
                            ' Plant symbols are loaded from the plant's own symbolName rather than
                            ' from a category folder path.
                            sym = New CsSymbolReference(Document, p.symbolName, False)
                            With sym
                                ' IsLegendPlant and isLegendEntity mark this reference as a plant
                                ' legend sample, and r becomes its scale.
                                .IsLegendPlant = True
                                .isLegendEntity = True
                                .Layer = "Legend"
                                .Scale = r
                                .Rotation = 0.0
                                .InsertionPoint = lPoint
                                .Color.Inherited = False
                                .Color.Color = p.LegendColor
                                .LineStyle = p.LegendLineStyle
                                .LineThickness.Inherited = False
                                ' Line thickness is scaled by r / symbolScale, so lines keep their
                                ' proportion to the symbol. In Relative mode the factor is 1; a
                                ' fixed radius of 2 against a symbolScale of 4 halves the
                                ' thickness.
                                .LineThickness.Thickness = p.LegendLineThickness * (r / p.symbolScale)
                                .overrideScale = True
                                .overridedScale = p.LegendLineScale
                                ' The symbol takes the result of Clone on the plant's fill, and
                                ' the hatch scaling below is applied to that value rather than to
                                ' p.symbolFill itself.
                                .Fill = p.symbolFill.Clone
                                ' Hatch fills get the same r / symbolScale factor, so the hatch
                                ' spacing follows the symbol's size.
                                If .Fill.Type = CsFillType.Hatch Then
                                    .Fill.HatchScale = .Fill.HatchScale * (r / p.symbolScale)
                                End If
                                ' The fill is updated before the symbol redraw so the redraw uses
                                ' the adjusted hatch.
                                .Fill.Update()
                                .Update(CsUpdateType.Redraw)
                            End With
                            addEntityToEntitiesCollection(sym, Document.Entities)
                            lEnts.Add(sym)
                        Else
                            ' Plants without a symbol are shown as a rectangle filled with their
                            ' symbolFill, inset by symbolMargin inside a row three text heights
                            ' tall.
                            DrawRectangle(New Windows.Rect(colRight + symbolMargin, y - q + symbolMargin, maxSymbolWidth - symbolMargin * 2.0, q - symbolMargin * 2.0), p.LegendColor, p.LegendLineStyle, p.LegendLineScale, p.LegendLineThickness, p.symbolFill)
                        End If
                        colRight = colRight + maxSymbolWidth
                        'description
                        lPoint.X = colRight + rowMargin
                        lPoint.Y = y - hq
                        DrawText(p.Description, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                        colRight = colRight + maxDescWidth
                        'part number
                        If ShowPartNumber Then
                            lPoint.X = colRight + rowMargin
                            lPoint.Y = y - hq
                            DrawText(p.CurrentPlantSize.PartNumber, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                            colRight = colRight + maxPartNumberWidth
                        End If
                        'Abbr
                        If LandscapeShowAbbreviation Then
                            lPoint.X = colRight + rowMargin
                            lPoint.Y = y - hq
                            DrawText(p.Abbreviation, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                            colRight = colRight + maxAbbreviationWidth
                        End If

                        ' y drops by this plant's row height, which can differ from row to row.
                        y = y - q
                        'do grid
                        DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)
                        SetProgress((progMaxPercent - progMinPercent) * (i1 / i2) + progMinPercent, "")
                    End If
                Next
                'do grid  y is used because the text needs to be lowered so it looks correct.
                colRight = Point.X
                If ShowQuantity Then
                    DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                    colRight = colRight + maxQuantityWidth
                End If
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxSymbolWidth
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxDescWidth
                If ShowPartNumber Then
                    DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                    colRight = colRight + maxPartNumberWidth
                End If
                If LandscapeShowAbbreviation Then
                    DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                    colRight = colRight + maxAbbreviationWidth
                End If
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)


                ' Subtracting zero leaves y on the last row line, so the next category title
                ' follows it directly.
                y = y - q * 0.0
            Next
        End If

        ' Accessory rows span only the four shared columns.
        lineWidth = maxQuantityWidth + maxSymbolWidth + maxDescWidth + maxPartNumberWidth

        ' Landscape accessories legend
        If report.LandscapeAccessories.Count > 0 Then
            ' q is reset because the plant rows left it at the last plant's height, while
            ' accessory rows use a fixed 1.5 text heights.
            q = TextSize * 1.5
            hq = q / 2.0

            colRight = Point.X

            'Header 
            lPoint.X = colRight + rowMargin
            lPoint.Y = y - hm * 1.25
            DrawText(csApp.LanguageSettings.LandscapeAccessories, sectionTextSize, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
            y = y - h * 1.25

            'grid
            yTemp = y
            DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)

            For Each a In report.LandscapeAccessories
                i1 = i1 + 1

                colRight = Point.X
                'quantity
                If ShowQuantity Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(a.ReportQuantity, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxQuantityWidth
                End If
                'symbol
                lPoint.X = colRight + maxSymbolWidth / 2.0
                lPoint.Y = y - hq
                ' Landscape accessory symbols come from their own folder at half the text height,
                ' like the other non-plant symbols.
                sym = New CsSymbolReference(Document, csApp.Path & "\Symbols\Landscape Accessories\" & a.Symbol & ".ixrorio", False)
                sym.Layer = "Legend"
                sym.Color.Inherited = False
                sym.Color.Color = a.LegendColor
                sym.LineStyle = a.LegendLineStyle
                sym.LineThickness.Inherited = False
                sym.LineThickness.Thickness = a.LegendLineThickness
                sym.overrideScale = True
                sym.overridedScale = a.LegendLineScale
                sym.Scale = TextSize / 2.0
                sym.Rotation = 0.0
                sym.InsertionPoint = lPoint
                sym.DataObject = Nothing
                sym.isLegendEntity = True
                sym.Update(CsUpdateType.Redraw)
                addEntityToEntitiesCollection(sym, Document.Entities)
                lEnts.Add(sym)
                colRight = colRight + maxSymbolWidth
                'description
                lPoint.X = colRight + rowMargin
                lPoint.Y = y - hq
                DrawText(a.Description, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                colRight = colRight + maxDescWidth
                'part number
                If ShowPartNumber Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(a.PartNumber, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxPartNumberWidth
                End If
                y = y - q
                'do grid
                DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)
                SetProgress((progMaxPercent - progMinPercent) * (i1 / i2) + progMinPercent, "")
            Next

            'do grid  y is used because the text needs to be lowered so it looks correct.
            colRight = Point.X
            If ShowQuantity Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxQuantityWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxSymbolWidth
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxDescWidth
            If ShowPartNumber Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxPartNumberWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)


            y = y - q * 0.0
        End If


        ' Fill material legend
        If report.FillMaterials.Count > 0 Then
            ' Fill-material rows return to the five-column width, so their grid includes the
            ' abbreviation column when it is shown.
            lineWidth = maxQuantityWidth + maxSymbolWidth + maxDescWidth + maxPartNumberWidth + maxAbbreviationWidth

            colRight = Point.X

            'Header 
            lPoint.X = colRight + rowMargin
            lPoint.Y = y - hm * 1.25
            DrawText(csApp.LanguageSettings.FillMaterials, sectionTextSize, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
            y = y - h * 1.25

            'grid
            yTemp = y
            DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)

            For Each m In report.FillMaterials
                i1 = i1 + 1

                ' Fill rows are three text heights tall, with a header row height as the minimum.
                ' With TextSize 2, q = 6 and each sample rectangle is 6 - 0.8 = 5.2 tall.
                q = TextSize * 2.0 * 1.5
                If h > q Then q = h
                hq = q / 2.0

                colRight = Point.X
                'quantity
                If ShowQuantity Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    ' The quantity text matches the width-pass format: rounded to two decimals and
                    ' followed by the area unit label for the material's PriceType.
                    DrawText(Math.Round(m.ReportQuantity, 2) & " " & getAreaUnitLabel(m.PriceType, False), TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxQuantityWidth
                End If

                'fill pattern
                DrawRectangle(New Windows.Rect(colRight + symbolMargin, y - q + symbolMargin, maxSymbolWidth - symbolMargin * 2.0, q - symbolMargin * 2.0), m.LegendColor, m.LegendLineStyle, m.LegendLineScale, m.LegendLineThickness, m.Fill)

                colRight = colRight + maxSymbolWidth
                'description
                lPoint.X = colRight + rowMargin
                lPoint.Y = y - hq
                DrawText(m.Description, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                colRight = colRight + maxDescWidth
                'part number
                If ShowPartNumber Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(m.PartNumber, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxPartNumberWidth
                End If

                'Abbr
                If LandscapeShowAbbreviation Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    ' The abbreviation cell receives an empty CsText, while colRight still
                    ' advances by the column width.
                    DrawText("", TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxAbbreviationWidth
                End If

                y = y - q
                'do grid
                DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)
                SetProgress((progMaxPercent - progMinPercent) * (i1 / i2) + progMinPercent, "")
            Next

            'do grid  y is used because the text needs to be lowered so it looks correct.
            colRight = Point.X
            If ShowQuantity Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxQuantityWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxSymbolWidth
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxDescWidth
            If ShowPartNumber Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxPartNumberWidth
            End If
            If LandscapeShowAbbreviation Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxAbbreviationWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)


            y = y - q * 0.0
        End If

        ' A blank band one header row tall separates the landscape block from the next section.
        y = y - h
    End Sub

    ''' <summary>
    ''' Builds the lighting table: fixtures, transformers, lighting accessories and lighting wire,
    ''' each in its own four-column subsection under one shared header. It exits without moving y
    ''' when all four collections are empty. Symbols are inserted from category folders, and wire is
    ''' shown as a styled line sample.
    ''' </summary>
    Private Sub CalculateLighting(Optional progressMinPercent As Integer = 0, Optional progressMaxPercent As Integer = 100)


        Dim f As CsFixture
        Dim a As CsAccessory
        Dim w As CsWire

        Dim maxQuantityWidth As Double
        Dim maxSymbolWidth As Double
        Dim maxDescWidth As Double
        Dim maxPartNumberWidth As Double

        ' h is the header row height and q the item row height, both 1.5 text heights. Each
        ' subsection resets q before drawing its rows.
        Dim h As Double = TextSize * 1.5
        Dim hm As Double = h / 2.0
        Dim q As Double = TextSize * 1.5
        Dim hq As Double = h / 2.0
        Dim rowMargin As Double = TextSize * 0.5
        Dim symbolMargin As Double = TextSize * 0.2
        Dim lineWidth As Double
        Dim sz As System.Windows.Size

        Dim grid As New CsLineThickness
        Dim sectionTextSize As Double = TextSize
        Dim sectionRowHeight As Double = TextSize * 1.5
        Dim gridMargin As Double = TextSize * 0.05
        Dim lStartPoint As System.Windows.Point
        Dim lEndPoint As System.Windows.Point
        Dim lPoint As System.Windows.Point
        Dim sym As CsSymbolReference
        Dim i1 As Integer
        Dim i2 As Integer
        Dim progMinPercent As Integer = progressMinPercent
        Dim progMaxPercent As Integer = progressMaxPercent

        ' i2 counts all four lighting collections together, so progress reaches the top of the
        ' range only on the last lighting row.
        i2 = i2 + report.Fixtures.Count
        i2 = i2 + report.Transformers.Count
        i2 = i2 + report.LightingAccessories.Count
        i2 = i2 + report.LightingWires.Count

        If i2 = 0 Then Exit Sub

        Dim colRight As Double = Point.X

        ' draw section header 
        lPoint.X = colRight + rowMargin
        lPoint.Y = y - hm * 2.0
        DrawText(csApp.LanguageSettings.Lighting, sectionRowHeight, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
        y = y - h * 2

        'calculate column widths
        sz = GetTextSize(csApp.LanguageSettings.LegendQuantity, TextSize, True)
        If sz.Width > maxQuantityWidth Then maxQuantityWidth = sz.Width
        sz = GetTextSize(csApp.LanguageSettings.Symbol, TextSize, True)
        If sz.Width > maxSymbolWidth Then maxSymbolWidth = sz.Width
        ' The symbol column keeps the five-text-height minimum, which leaves room for the
        ' unrotated symbols drawn at half the text height.
        If TextSize * 5.0 > maxSymbolWidth Then maxSymbolWidth = TextSize * 5.0
        sz = GetTextSize(csApp.LanguageSettings.LegendDescription, TextSize, True)
        If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
        sz = GetTextSize(csApp.LanguageSettings.LegendPartNumber, TextSize, True)
        If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width


        For Each f In report.Fixtures
            sz = GetTextSize(Math.Round(f.ReportQuantity, 2), TextSize, False)
            If sz.Width > maxQuantityWidth Then maxQuantityWidth = sz.Width
            sz = GetTextSize(f.Description, TextSize, False)
            If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
            sz = GetTextSize(f.PartNumber, TextSize, False)
            If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width
        Next
        ' Transformers are iterated as Object, so their members are resolved by late binding at
        ' run time. A member that is missing throws, and Calculate's handler reports it and skips
        ' the remaining sections.
        For Each tr As Object In report.Transformers
            sz = GetTextSize(Math.Round(tr.ReportQuantity, 2), TextSize, False)
            If sz.Width > maxQuantityWidth Then maxQuantityWidth = sz.Width
            sz = GetTextSize(tr.Description, TextSize, False)
            If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
            sz = GetTextSize(tr.PartNumber, TextSize, False)
            If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width
        Next
        For Each a In report.LightingAccessories
            sz = GetTextSize(Math.Round(a.ReportQuantity, 2), TextSize, False)
            If sz.Width > maxQuantityWidth Then maxQuantityWidth = sz.Width
            sz = GetTextSize(a.Description, TextSize, False)
            If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
            sz = GetTextSize(a.PartNumber, TextSize, False)
            If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width
        Next
        For Each w In report.LightingWires
            sz = GetTextSize(CStr(Math.Ceiling(w.ReportQuantity)) & " " & getUnitLabel(False), TextSize, False)
            If sz.Width > maxQuantityWidth Then maxQuantityWidth = sz.Width
            sz = GetTextSize(w.Description, TextSize, False)
            If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
            sz = GetTextSize(w.PartNumber, TextSize, False)
            If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width
        Next

        If ShowQuantity Then
            maxQuantityWidth = maxQuantityWidth + rowMargin * 2.0
        Else
            maxQuantityWidth = 0.0
        End If
        maxSymbolWidth = maxSymbolWidth + rowMargin * 2.0
        maxDescWidth = maxDescWidth + rowMargin * 2.0
        If ShowPartNumber Then
            maxPartNumberWidth = maxPartNumberWidth + rowMargin * 2.0
        Else
            maxPartNumberWidth = 0.0
        End If
        ' The header spans the four shared columns, with hidden columns at zero width.
        lineWidth = maxQuantityWidth + maxSymbolWidth + maxDescWidth + maxPartNumberWidth

        'draw header background
        DrawRectangle(New Windows.Rect(Point.X, y - h, lineWidth, h), GridColor, HeaderBackColor)

        'draw headers 
        Dim yTemp As Double
        yTemp = y
        colRight = Point.X

        'quantity
        If ShowQuantity Then
            lPoint.X = colRight + maxQuantityWidth / 2.0
            lPoint.Y = y - hm
            DrawText(csApp.LanguageSettings.LegendQuantity, TextSize, HeaderTextColor, True, lPoint, CsTextAlignment.MiddleCenter)
            colRight = colRight + maxQuantityWidth
        End If
        'symbol
        lPoint.X = colRight + maxSymbolWidth / 2.0
        lPoint.Y = y - hm
        DrawText(csApp.LanguageSettings.Symbol, TextSize, HeaderTextColor, True, lPoint, CsTextAlignment.MiddleCenter)
        colRight = colRight + maxSymbolWidth
        'description
        lPoint.X = colRight + maxDescWidth / 2.0
        lPoint.Y = y - hm
        DrawText(csApp.LanguageSettings.LegendDescription, TextSize, HeaderTextColor, True, lPoint, CsTextAlignment.MiddleCenter)
        colRight = colRight + maxDescWidth
        'part number
        If ShowPartNumber Then
            lPoint.X = colRight + maxPartNumberWidth / 2.0
            lPoint.Y = y - hm
            DrawText(csApp.LanguageSettings.LegendPartNumber, TextSize, HeaderTextColor, True, lPoint, CsTextAlignment.MiddleCenter)
            colRight = colRight + maxPartNumberWidth
        End If


        y = y - h


        'do grid  y is used because the text needs to be lowered so it looks correct.
        colRight = Point.X
        ' Header separators are drawn at each column's right edge. The header background's outline
        ' supplies the left and bottom edges.
        colRight = colRight + maxQuantityWidth
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        colRight = colRight + maxSymbolWidth
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        colRight = colRight + maxDescWidth
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        colRight = colRight + maxPartNumberWidth
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        ' lineWidth is recomputed with the same four widths, so its value is unchanged for the
        ' subsections that follow.
        lineWidth = maxQuantityWidth + maxSymbolWidth + maxDescWidth + maxPartNumberWidth

        'Fixture legend
        If report.Fixtures.Count > 0 Then
            ' q is set to a standard row before the fixtures, since every lighting subsection
            ' sizes its own rows.
            q = TextSize * 1.5
            hq = q / 2.0

            colRight = Point.X

            'Header 
            lPoint.X = colRight + rowMargin
            lPoint.Y = y - hm * 1.25
            DrawText(csApp.LanguageSettings.Fixtures, sectionTextSize, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
            y = y - h * 1.25

            'grid
            yTemp = y
            DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)

            For Each f In report.Fixtures
                i1 = i1 + 1

                colRight = Point.X
                'quantity
                If ShowQuantity Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(f.ReportQuantity, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxQuantityWidth
                End If
                'symbol
                lPoint.X = colRight + maxSymbolWidth / 2.0
                lPoint.Y = y - hq
                ' Fixture symbols come from the fixture folder, with the fixture's legend colour,
                ' style, thickness and scale.
                sym = New CsSymbolReference(Document, csApp.Path & "\Symbols\Fixtures\" & f.Symbol & ".ixrorio", False)
                sym.Layer = "Legend"
                sym.Color.Inherited = False
                sym.Color.Color = f.LegendColor
                sym.LineStyle = f.LegendLineStyle
                sym.LineThickness.Inherited = False
                sym.LineThickness.Thickness = f.LegendLineThickness
                sym.overrideScale = True
                sym.overridedScale = f.LegendLineScale
                sym.Scale = TextSize / 2.0
                sym.Rotation = 0.0
                sym.InsertionPoint = lPoint
                sym.DataObject = Nothing
                sym.isLegendEntity = True
                sym.Update(CsUpdateType.Redraw)
                addEntityToEntitiesCollection(sym, Document.Entities)
                lEnts.Add(sym)
                colRight = colRight + maxSymbolWidth
                'description
                lPoint.X = colRight + rowMargin
                lPoint.Y = y - hq
                DrawText(f.Description, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                colRight = colRight + maxDescWidth
                'part number
                If ShowPartNumber Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(f.PartNumber, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxPartNumberWidth
                End If
                y = y - q
                'do grid
                DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)
                SetProgress((progMaxPercent - progMinPercent) * (i1 / i2) + progMinPercent, "")
            Next

            'do grid  y is used because the text needs to be lowered so it looks correct.
            colRight = Point.X
            If ShowQuantity Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxQuantityWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxSymbolWidth
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxDescWidth
            If ShowPartNumber Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxPartNumberWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)


            y = y - q * 0.0
        End If

        lineWidth = maxQuantityWidth + maxSymbolWidth + maxDescWidth + maxPartNumberWidth

        'transformer legend
        If report.Transformers.Count > 0 Then
            ' Transformers use the same standard row height as the fixtures.
            q = TextSize * 1.5
            hq = q / 2.0

            colRight = Point.X

            'Header 
            lPoint.X = colRight + rowMargin
            lPoint.Y = y - hm * 1.25
            DrawText(csApp.LanguageSettings.Transformers, sectionTextSize, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
            y = y - h * 1.25

            'grid
            yTemp = y
            DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)


            ' This loop is late-bound as well. ReportQuantity, Symbol, the legend styling members,
            ' Description and PartNumber are all looked up at run time.
            For Each tr As Object In report.Transformers
                i1 = i1 + 1
                colRight = Point.X
                'quantity
                If ShowQuantity Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(tr.ReportQuantity, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxQuantityWidth
                End If
                'symbol
                lPoint.X = colRight + maxSymbolWidth / 2.0
                lPoint.Y = y - hq
                sym = New CsSymbolReference(Document, csApp.Path & "\Symbols\Transformers\" & tr.Symbol & ".ixrorio", False)
                sym.Layer = "Legend"
                sym.Color.Inherited = False
                sym.Color.Color = tr.LegendColor
                sym.LineStyle = tr.LegendLineStyle
                sym.LineThickness.Inherited = False
                sym.LineThickness.Thickness = tr.LegendLineThickness
                sym.overrideScale = True
                sym.overridedScale = tr.LegendLineScale
                sym.Scale = TextSize / 2.0
                sym.Rotation = 0.0
                sym.InsertionPoint = lPoint
                sym.DataObject = Nothing
                sym.isLegendEntity = True
                sym.Update(CsUpdateType.Redraw)
                addEntityToEntitiesCollection(sym, Document.Entities)
                lEnts.Add(sym)
                colRight = colRight + maxSymbolWidth
                'description
                lPoint.X = colRight + rowMargin
                lPoint.Y = y - hq
                DrawText(tr.Description, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                colRight = colRight + maxDescWidth
                'part number
                If ShowPartNumber Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(tr.PartNumber, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxPartNumberWidth
                End If
                y = y - q
                'do grid
                DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)
                SetProgress((progMaxPercent - progMinPercent) * (i1 / i2) + progMinPercent, "")
            Next

            'do grid  y is used because the text needs to be lowered so it looks correct.
            colRight = Point.X
            If ShowQuantity Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxQuantityWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxSymbolWidth
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxDescWidth
            If ShowPartNumber Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxPartNumberWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)

            y = y - q * 0.0
        End If

        lineWidth = maxQuantityWidth + maxSymbolWidth + maxDescWidth + maxPartNumberWidth

        ' Lighting accessories legend
        If report.LightingAccessories.Count > 0 Then
            ' Lighting accessory rows use a standard row height and an unrotated symbol from their
            ' own folder.
            q = TextSize * 1.5
            hq = q / 2.0

            colRight = Point.X

            'Header 
            lPoint.X = colRight + rowMargin
            lPoint.Y = y - hm * 1.25
            DrawText(csApp.LanguageSettings.LightingAccessories, sectionTextSize, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
            y = y - h * 1.25

            'grid
            yTemp = y
            DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)


            For Each a In report.LightingAccessories
                i1 = i1 + 1
                colRight = Point.X
                'quantity
                If ShowQuantity Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(a.ReportQuantity, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxQuantityWidth
                End If
                'symbol
                lPoint.X = colRight + maxSymbolWidth / 2.0
                lPoint.Y = y - hq
                sym = New CsSymbolReference(Document, csApp.Path & "\Symbols\Lighting Accessories\" & a.Symbol & ".ixrorio", False)
                sym.Layer = "Legend"
                sym.Color.Inherited = False
                sym.Color.Color = a.LegendColor
                sym.LineStyle = a.LegendLineStyle
                sym.LineThickness.Inherited = False
                sym.LineThickness.Thickness = a.LegendLineThickness
                sym.overrideScale = True
                sym.overridedScale = a.LegendLineScale
                sym.Scale = TextSize / 2.0
                sym.Rotation = 0.0
                sym.InsertionPoint = lPoint
                sym.DataObject = Nothing
                sym.isLegendEntity = True
                sym.Update(CsUpdateType.Redraw)
                addEntityToEntitiesCollection(sym, Document.Entities)
                lEnts.Add(sym)
                colRight = colRight + maxSymbolWidth
                'description
                lPoint.X = colRight + rowMargin
                lPoint.Y = y - hq
                DrawText(a.Description, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                colRight = colRight + maxDescWidth
                'part number
                If ShowPartNumber Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(a.PartNumber, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxPartNumberWidth
                End If
                y = y - q
                'do grid
                DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)
                SetProgress((progMaxPercent - progMinPercent) * (i1 / i2) + progMinPercent, "")
            Next

            'do grid  y is used because the text needs to be lowered so it looks correct.
            colRight = Point.X
            If ShowQuantity Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxQuantityWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxSymbolWidth
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxDescWidth
            If ShowPartNumber Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxPartNumberWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)


            y = y - q * 0.0
        End If

        ' Wire legend
        If report.LightingWires.Count > 0 Then
            ' Wire rows use the header row height for their line samples.
            q = h
            hq = q / 2.0

            colRight = Point.X

            'Header 
            lPoint.X = colRight + rowMargin
            lPoint.Y = y - hm * 1.25
            DrawText(csApp.LanguageSettings.Wire, sectionTextSize, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
            y = y - h * 1.25

            'grid
            yTemp = y
            DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)

            For Each w In report.LightingWires
                i1 = i1 + 1
                colRight = Point.X
                'quantity
                If ShowQuantity Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(CStr(Math.Ceiling(w.ReportQuantity)) & " " & getUnitLabel(False), TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxQuantityWidth
                End If
                'line
                lStartPoint.X = colRight + rowMargin
                lStartPoint.Y = y - hq
                lEndPoint.X = colRight + maxSymbolWidth - rowMargin
                lEndPoint.Y = y - hq
                ' The wire is shown as a horizontal line across the symbol cell, inset by
                ' rowMargin on both ends, in the wire's legend styling.
                DrawLine(lStartPoint, lEndPoint, w.LegendColor, w.LegendLineStyle, w.LegendLineScale, w.LegendLineThickness)
                colRight = colRight + maxSymbolWidth
                'description
                lPoint.X = colRight + rowMargin
                lPoint.Y = y - hq
                DrawText(w.Description, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                colRight = colRight + maxDescWidth
                'part number
                If ShowPartNumber Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(w.PartNumber, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxPartNumberWidth
                End If
                y = y - q
                'do grid
                DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)
                SetProgress((progMaxPercent - progMinPercent) * (i1 / i2) + progMinPercent, "")
            Next

            'do grid  y is used because the text needs to be lowered so it looks correct.
            colRight = Point.X
            If ShowQuantity Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxQuantityWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxSymbolWidth
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxDescWidth
            If ShowPartNumber Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxPartNumberWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)

            y = y - q * 0.0
        End If

        ' A blank band one header row tall ends the lighting block.
        y = y - h
    End Sub

    ''' <summary>
    ''' Builds the drainage table: drainage equipment, drainage accessories, linear drains and
    ''' drainage pipe, in that order, under one four-column header. It exits without moving y when
    ''' none exist. After the last subsection it draws one more set of vertical lines, from the top
    ''' of the last drawn table down to the final row.
    ''' </summary>
    Private Sub CalculateDrainage(Optional progressMinPercent As Integer = 0, Optional progressMaxPercent As Integer = 100)


        Dim d As CsDrainageEquipment
        Dim a As CsAccessory
        Dim l As CsLinearDrain
        Dim p As CsDrainagePipe

        Dim maxQuantityWidth As Double
        Dim maxSymbolWidth As Double
        Dim maxDescWidth As Double
        Dim maxPartNumberWidth As Double
        Dim maxDripToWidth As Double
        Dim maxHeightWidth As Double
        Dim maxCapacityWidth As Double

        ' h, hm, q and hq have the same meaning as in the lighting builder: 1.5 text heights and
        ' its half.
        Dim h As Double = TextSize * 1.5
        Dim hm As Double = h / 2.0
        Dim q As Double = TextSize * 1.5
        Dim hq As Double = h / 2.0
        Dim rowMargin As Double = TextSize * 0.5
        Dim symbolMargin As Double = TextSize * 0.2
        Dim lineWidth As Double
        Dim sz As System.Windows.Size

        Dim sectionTextSize As Double = TextSize
        Dim sectionRowHeight As Double = TextSize * 1.5
        Dim gridMargin As Double = TextSize * 0.05
        Dim lPen As Windows.Media.Pen
        Dim lStartPoint As System.Windows.Point
        Dim lEndPoint As System.Windows.Point
        Dim lPoint As System.Windows.Point
        Dim sym As CsSymbolReference
        Dim i1 As Integer
        Dim i2 As Integer
        Dim progMinPercent As Integer = progressMinPercent
        Dim progMaxPercent As Integer = progressMaxPercent


        ' i2 counts all four drainage collections for the shared progress fraction.
        i2 = i2 + report.DrainageEquipment.Count
        i2 = i2 + report.LinearDrains.Count
        i2 = i2 + report.DrainageAccessories.Count
        i2 = i2 + report.DrainagePipe.Count

        If i2 = 0 Then Exit Sub

        Dim colRight As Double = Point.X

        ' draw section header 
        lPoint.X = colRight + rowMargin
        lPoint.Y = y - hm * 2.0
        DrawText(csApp.LanguageSettings.Drainage, sectionRowHeight, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
        y = y - h * 2

        'calculate column widths
        sz = GetTextSize(csApp.LanguageSettings.LegendQuantity, TextSize, True)
        If sz.Width > maxQuantityWidth Then maxQuantityWidth = sz.Width
        sz = GetTextSize(csApp.LanguageSettings.Symbol, TextSize, True)
        If sz.Width > maxSymbolWidth Then maxSymbolWidth = sz.Width
        If TextSize * 5.0 > maxSymbolWidth Then maxSymbolWidth = TextSize * 5.0
        sz = GetTextSize(csApp.LanguageSettings.LegendDescription, TextSize, True)
        If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
        sz = GetTextSize(csApp.LanguageSettings.LegendPartNumber, TextSize, True)
        If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width

        For Each d In report.DrainageEquipment
            sz = GetTextSize(d.ReportQuantity, TextSize, False)
            If sz.Width > maxQuantityWidth Then maxQuantityWidth = sz.Width
            sz = GetTextSize(d.Description, TextSize, False)
            If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
            sz = GetTextSize(d.PartNumber, TextSize, False)
            If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width
        Next
        For Each l In report.LinearDrains
            ' Linear drain quantities are rounded up and followed by the unit label, matching the
            ' text drawn in their rows.
            sz = GetTextSize(CStr(Math.Ceiling(l.ReportQuantity)) & " " & getUnitLabel(False), TextSize, False)
            If sz.Width > maxQuantityWidth Then maxQuantityWidth = sz.Width
            sz = GetTextSize(l.Description, TextSize, False)
            If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
            sz = GetTextSize(l.PartNumber, TextSize, False)
            If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width
        Next
        For Each a In report.DrainageAccessories
            sz = GetTextSize(Math.Round(a.ReportQuantity, 2), TextSize, False)
            If sz.Width > maxQuantityWidth Then maxQuantityWidth = sz.Width
            sz = GetTextSize(a.Description, TextSize, False)
            If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
            sz = GetTextSize(a.PartNumber, TextSize, False)
            If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width
        Next
        For Each p In report.DrainagePipe
            sz = GetTextSize(CStr(Math.Ceiling(p.ReportQuantity)) & " " & getUnitLabel(False), TextSize, False)
            If sz.Width > maxQuantityWidth Then maxQuantityWidth = sz.Width
            sz = GetTextSize(p.Description, TextSize, False)
            If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
            sz = GetTextSize(p.PartNumber, TextSize, False)
            If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width
        Next


        If ShowQuantity Then
            maxQuantityWidth = maxQuantityWidth + rowMargin * 2.0
        Else
            maxQuantityWidth = 0.0
        End If
        maxSymbolWidth = maxSymbolWidth + rowMargin * 2.0
        maxDescWidth = maxDescWidth + rowMargin * 2.0
        If ShowPartNumber Then
            maxPartNumberWidth = maxPartNumberWidth + rowMargin * 2.0
        Else
            maxPartNumberWidth = 0.0
        End If
        ' All drainage tables span the four shared columns.
        lineWidth = maxQuantityWidth + maxSymbolWidth + maxDescWidth + maxPartNumberWidth

        'draw header background
        DrawRectangle(New Windows.Rect(Point.X, y - h, lineWidth, h), GridColor, HeaderBackColor)

        'draw headers 
        Dim yTemp As Double
        yTemp = y
        colRight = Point.X

        'quantity
        If ShowQuantity Then
            lPoint.X = colRight + maxQuantityWidth / 2.0
            lPoint.Y = y - hm
            DrawText(csApp.LanguageSettings.LegendQuantity, TextSize, HeaderTextColor, True, lPoint, CsTextAlignment.MiddleCenter)
            colRight = colRight + maxQuantityWidth
        End If
        'symbol
        lPoint.X = colRight + maxSymbolWidth / 2.0
        lPoint.Y = y - hm
        DrawText(csApp.LanguageSettings.Symbol, TextSize, HeaderTextColor, True, lPoint, CsTextAlignment.MiddleCenter)
        colRight = colRight + maxSymbolWidth
        'description
        lPoint.X = colRight + maxDescWidth / 2.0
        lPoint.Y = y - hm
        DrawText(csApp.LanguageSettings.LegendDescription, TextSize, HeaderTextColor, True, lPoint, CsTextAlignment.MiddleCenter)
        colRight = colRight + maxDescWidth
        'part number
        If ShowPartNumber Then
            lPoint.X = colRight + maxPartNumberWidth / 2.0
            lPoint.Y = y - hm
            DrawText(csApp.LanguageSettings.LegendPartNumber, TextSize, HeaderTextColor, True, lPoint, CsTextAlignment.MiddleCenter)
            colRight = colRight + maxPartNumberWidth
        End If

        y = y - h


        'do grid  y is used because the text needs to be lowered so it looks correct.
        colRight = Point.X
        colRight = colRight + maxQuantityWidth
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        colRight = colRight + maxSymbolWidth
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        colRight = colRight + maxDescWidth
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        colRight = colRight + maxPartNumberWidth
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        ' maxDripToWidth, maxHeightWidth and maxCapacityWidth are never assigned and stay zero.
        ' These extra separators therefore land on the part-number column's right edge.
        colRight = colRight + maxDripToWidth
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        colRight = colRight + maxHeightWidth
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        colRight = colRight + maxCapacityWidth

        'Drainage Equipment Legend
        If report.DrainageEquipment.Count > 0 Then

            ' Drainage equipment follows the standard four-column row pattern, under its own
            ' subsection title.
            colRight = Point.X

            'Header 
            lPoint.X = colRight + rowMargin
            lPoint.Y = y - hm * 1.25
            DrawText(csApp.LanguageSettings.DrainageEquipment, sectionTextSize, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
            y = y - h * 1.25

            'grid
            yTemp = y
            DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)

            For Each d In report.DrainageEquipment
                i1 = i1 + 1

                colRight = Point.X
                'quantity
                If ShowQuantity Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(d.ReportQuantity, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxQuantityWidth
                End If
                'symbol
                lPoint.X = colRight + maxSymbolWidth / 2.0
                lPoint.Y = y - hq
                ' The equipment symbol is loaded from its folder and scaled to half the text
                ' height, like the other non-plant symbols.
                sym = New CsSymbolReference(Document, csApp.Path & "\Symbols\Drainage Equipment\" & d.Symbol & ".ixrorio", False)
                sym.Layer = "Legend"
                sym.Color.Inherited = False
                sym.Color.Color = d.LegendColor
                sym.LineStyle = d.LegendLineStyle
                sym.LineThickness.Inherited = False
                sym.LineThickness.Thickness = d.LegendLineThickness
                sym.overrideScale = True
                sym.overridedScale = d.LegendLineScale
                sym.Scale = TextSize / 2.0
                sym.Rotation = 0.0
                sym.InsertionPoint = lPoint
                sym.DataObject = Nothing
                sym.isLegendEntity = True
                sym.Update(CsUpdateType.Redraw)
                addEntityToEntitiesCollection(sym, Document.Entities)
                lEnts.Add(sym)
                colRight = colRight + maxSymbolWidth
                'description
                lPoint.X = colRight + rowMargin
                lPoint.Y = y - hq
                DrawText(d.Description, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                colRight = colRight + maxDescWidth
                'part number
                If ShowPartNumber Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(d.PartNumber, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxPartNumberWidth
                End If
                y = y - q
                'do grid
                DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)
                SetProgress((progMaxPercent - progMinPercent) * (i1 / i2) + progMinPercent, "")
            Next

            'do grid  y is used because the text needs to be lowered so it looks correct.
            colRight = Point.X
            If ShowQuantity Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxQuantityWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxSymbolWidth
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxDescWidth
            If ShowPartNumber Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxPartNumberWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)


            y = y - q * 0.0
        End If

        ' Accessories legend
        If report.DrainageAccessories.Count > 0 Then

            colRight = Point.X

            'Header 
            lPoint.X = colRight + rowMargin
            lPoint.Y = y - hm * 1.25
            DrawText(csApp.LanguageSettings.DrainageAccessories, sectionTextSize, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
            y = y - h * 1.25

            'grid
            yTemp = y
            DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)

            For Each a In report.DrainageAccessories
                i1 = i1 + 1

                colRight = Point.X
                'quantity
                If ShowQuantity Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(a.ReportQuantity, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxQuantityWidth
                End If
                'symbol
                lPoint.X = colRight + maxSymbolWidth / 2.0
                lPoint.Y = y - hq
                sym = New CsSymbolReference(Document, csApp.Path & "\Symbols\Drainage Accessories\" & a.Symbol & ".ixrorio", False)
                sym.Layer = "Legend"
                sym.Color.Inherited = False
                sym.Color.Color = a.LegendColor
                sym.LineStyle = a.LegendLineStyle
                sym.LineThickness.Inherited = False
                sym.LineThickness.Thickness = a.LegendLineThickness
                sym.overrideScale = True
                sym.overridedScale = a.LegendLineScale
                sym.Scale = TextSize / 2.0
                sym.Rotation = 0.0
                sym.InsertionPoint = lPoint
                sym.DataObject = Nothing
                sym.isLegendEntity = True
                sym.Update(CsUpdateType.Redraw)
                addEntityToEntitiesCollection(sym, Document.Entities)
                lEnts.Add(sym)
                colRight = colRight + maxSymbolWidth
                'description
                lPoint.X = colRight + rowMargin
                lPoint.Y = y - hq
                DrawText(a.Description, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                colRight = colRight + maxDescWidth
                'part number
                If ShowPartNumber Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(a.PartNumber, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxPartNumberWidth
                End If
                y = y - q
                'do grid
                DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)
                SetProgress((progMaxPercent - progMinPercent) * (i1 / i2) + progMinPercent, "")
            Next

            'do grid  y is used because the text needs to be lowered so it looks correct.
            colRight = Point.X
            If ShowQuantity Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxQuantityWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxSymbolWidth
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxDescWidth
            If ShowPartNumber Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxPartNumberWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)


            y = y - q * 0.0
        End If

        ' Linear drain legend
        If report.LinearDrains.Count > 0 Then
            ' Linear drain rows use the header row height and show a line sample instead of a
            ' symbol.
            q = h
            hq = q / 2.0

            colRight = Point.X

            'Header 
            lPoint.X = colRight + rowMargin
            lPoint.Y = y - hm * 1.25
            DrawText(csApp.LanguageSettings.DrainageLinearDrains, sectionTextSize, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
            y = y - h * 1.25

            'grid
            yTemp = y
            DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)

            For Each l In report.LinearDrains
                i1 = i1 + 1
                colRight = Point.X
                'quantity
                If ShowQuantity Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(CStr(Math.Ceiling(l.ReportQuantity)) & " " & getUnitLabel(False), TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxQuantityWidth
                End If
                'symbol
                lStartPoint.X = colRight + rowMargin
                lStartPoint.Y = y - hq
                lEndPoint.X = colRight + maxSymbolWidth - rowMargin
                lEndPoint.Y = y - hq
                ' The linear drain sample uses its legend colour, style, scale and thickness
                ' across the inset symbol cell.
                DrawLine(lStartPoint, lEndPoint, l.LegendColor, l.LegendLineStyle, l.LegendLineScale, l.LegendLineThickness)
                colRight = colRight + maxSymbolWidth
                'description
                lPoint.X = colRight + rowMargin
                lPoint.Y = y - hq
                DrawText(l.Description, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                colRight = colRight + maxDescWidth
                'part number
                If ShowPartNumber Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(l.PartNumber, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxPartNumberWidth
                End If

                y = y - q
                'do grid
                DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)
                SetProgress((progMaxPercent - progMinPercent) * (i1 / i2) + progMinPercent, "")
            Next
            'do grid  y is used because the text needs to be lowered so it looks correct.
            colRight = Point.X
            If ShowQuantity Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxQuantityWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxSymbolWidth
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxDescWidth
            If ShowPartNumber Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxPartNumberWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)


            y = y - q * 0.0
        End If

        ' Pipe legend
        If report.DrainagePipe.Count > 0 Then
            ' Drainage pipe rows use the header row height, like the linear drains.
            q = h
            hq = q / 2.0

            colRight = Point.X

            'Header 
            lPoint.X = colRight + rowMargin
            lPoint.Y = y - hm * 1.25
            DrawText(csApp.LanguageSettings.DrainagePipe, sectionTextSize, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
            y = y - h * 1.25

            'grid
            yTemp = y
            DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)

            For Each p In report.DrainagePipe
                i1 = i1 + 1

                colRight = Point.X
                'quantity
                If ShowQuantity Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(CStr(Math.Ceiling(p.ReportQuantity)) & " " & getUnitLabel(False), TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxQuantityWidth
                End If
                'symbol
                lPen = getPenFromLayer(Document, "Drainage Pipe", False)
                lPen.Brush = New System.Windows.Media.SolidColorBrush(p.Color)
                lStartPoint.X = colRight + rowMargin
                lStartPoint.Y = y - hq
                lEndPoint.X = colRight + maxSymbolWidth - rowMargin
                lEndPoint.Y = y - hq
                ' Only the pipe's legend styling reaches the drawn sample line.
                DrawLine(lStartPoint, lEndPoint, p.LegendColor, p.LegendLineStyle, p.LegendLineScale, p.LegendLineThickness)

                colRight = colRight + maxSymbolWidth
                'description
                lPoint.X = colRight + rowMargin
                lPoint.Y = y - hq
                DrawText(p.Description, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                colRight = colRight + maxDescWidth
                'part number
                If ShowPartNumber Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(p.PartNumber, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxPartNumberWidth
                End If

                y = y - q
                'do grid
                DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)
                SetProgress((progMaxPercent - progMinPercent) * (i1 / i2) + progMinPercent, "")
            Next
            'do grid  y is used because the text needs to be lowered so it looks correct.
            colRight = Point.X
            If ShowQuantity Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxQuantityWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxSymbolWidth
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxDescWidth
            If ShowPartNumber Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxPartNumberWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)


            y = y - q * 0.0
        End If

        ' These lines run from yTemp, the top of whichever table was drawn last (or the header
        ' band if none was), down to the current y. They repeat that table's closing separators.
        colRight = Point.X
        If ShowQuantity Then
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxQuantityWidth
        End If
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        colRight = colRight + maxSymbolWidth
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        colRight = colRight + maxDescWidth
        If ShowPartNumber Then
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxPartNumberWidth
        End If
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)

        ' A blank band one header row tall ends the drainage block.
        y = y - h
    End Sub

    ''' <summary>
    ''' Builds the "General" table of custom layer items. Each row shows a rounded-up quantity, a
    ''' line sample styled from the document layer with the item's name, the name itself and its
    ''' part number. It exits without moving y when the report has no layer items.
    ''' </summary>
    Private Sub CalculateGeneral(Optional progressMinPercent As Integer = 0, Optional progressMaxPercent As Integer = 100)


        Dim l As CsLayerItem

        Dim maxQuantityWidth As Double
        Dim maxSymbolWidth As Double
        Dim maxDescWidth As Double
        Dim maxPartNumberWidth As Double

        Dim h As Double = TextSize * 1.5
        Dim hm As Double = h / 2.0
        Dim q As Double = TextSize * 1.5
        Dim hq As Double = h / 2.0
        Dim rowMargin As Double = TextSize * 0.5
        Dim symbolMargin As Double = TextSize * 0.2
        Dim lineWidth As Double
        Dim sz As System.Windows.Size

        Dim sectionTextSize As Double = TextSize
        Dim sectionRowHeight As Double = TextSize * 1.5
        Dim gridMargin As Double = TextSize * 0.05
        Dim lPen As Windows.Media.Pen
        Dim lStartPoint As System.Windows.Point
        Dim lEndPoint As System.Windows.Point
        Dim lPoint As System.Windows.Point
        Dim i1 As Integer
        Dim i2 As Integer
        Dim progMinPercent As Integer = progressMinPercent
        Dim progMaxPercent As Integer = progressMaxPercent

        ' Layer items are the only items counted here, so they alone set the progress fraction.
        i2 = i2 + report.LayerItems.Count

        If i2 = 0 Then Exit Sub

        Dim colRight As Double = Point.X

        ' draw section header 
        lPoint.X = colRight + rowMargin
        lPoint.Y = y - hm * 2.0
        DrawText(csApp.LanguageSettings.General, sectionRowHeight, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
        y = y - h * 2

        'calculate column widths
        sz = GetTextSize(csApp.LanguageSettings.LegendQuantity, TextSize, True)
        If sz.Width > maxQuantityWidth Then maxQuantityWidth = sz.Width
        sz = GetTextSize(csApp.LanguageSettings.Symbol, TextSize, True)
        If sz.Width > maxSymbolWidth Then maxSymbolWidth = sz.Width
        ' The symbol column keeps the five-text-height minimum, which sets the length of the layer
        ' line samples.
        If TextSize * 5.0 > maxSymbolWidth Then maxSymbolWidth = TextSize * 5.0
        sz = GetTextSize(csApp.LanguageSettings.LegendDescription, TextSize, True)
        If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
        sz = GetTextSize(csApp.LanguageSettings.LegendPartNumber, TextSize, True)
        If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width

        For Each l In report.LayerItems
            ' Layer item quantities are rounded up and followed by the unit label. The Name is
            ' measured as the description, because the rows show the name in that column.
            sz = GetTextSize(CStr(Math.Ceiling(l.ReportQuantity)) & " " & getUnitLabel(False), TextSize, False)
            If sz.Width > maxQuantityWidth Then maxQuantityWidth = sz.Width
            sz = GetTextSize(l.Name, TextSize, False)
            If sz.Width > maxDescWidth Then maxDescWidth = sz.Width
            sz = GetTextSize(l.PartNumber, TextSize, False)
            If sz.Width > maxPartNumberWidth Then maxPartNumberWidth = sz.Width
        Next

        If ShowQuantity Then
            maxQuantityWidth = maxQuantityWidth + rowMargin * 2.0
        Else
            maxQuantityWidth = 0.0
        End If
        maxSymbolWidth = maxSymbolWidth + rowMargin * 2.0
        maxDescWidth = maxDescWidth + rowMargin * 2.0
        If ShowPartNumber Then
            maxPartNumberWidth = maxPartNumberWidth + rowMargin * 2.0
        Else
            maxPartNumberWidth = 0.0
        End If

        lineWidth = maxQuantityWidth + maxSymbolWidth + maxDescWidth + maxPartNumberWidth

        ' The header background is drawn with the same fill and outline as the other sections'
        ' headers.
        DrawRectangle(New Windows.Rect(Point.X, y - h, lineWidth, h), GridColor, HeaderBackColor)

        'draw headers 
        Dim yTemp As Double
        yTemp = y
        colRight = Point.X

        'quantity
        If ShowQuantity Then
            lPoint.X = colRight + maxQuantityWidth / 2.0
            lPoint.Y = y - hm
            DrawText(csApp.LanguageSettings.LegendQuantity, TextSize, HeaderTextColor, True, lPoint, CsTextAlignment.MiddleCenter)
            colRight = colRight + maxQuantityWidth
        End If
        'symbol
        lPoint.X = colRight + maxSymbolWidth / 2.0
        lPoint.Y = y - hm
        DrawText(csApp.LanguageSettings.Symbol, TextSize, HeaderTextColor, True, lPoint, CsTextAlignment.MiddleCenter)
        colRight = colRight + maxSymbolWidth
        'description
        lPoint.X = colRight + maxDescWidth / 2.0
        lPoint.Y = y - hm
        DrawText(csApp.LanguageSettings.LegendDescription, TextSize, HeaderTextColor, True, lPoint, CsTextAlignment.MiddleCenter)
        colRight = colRight + maxDescWidth
        'part number
        If ShowPartNumber Then
            lPoint.X = colRight + maxPartNumberWidth / 2.0
            lPoint.Y = y - hm
            DrawText(csApp.LanguageSettings.LegendPartNumber, TextSize, HeaderTextColor, True, lPoint, CsTextAlignment.MiddleCenter)
            colRight = colRight + maxPartNumberWidth
        End If
        y = y - h


        'do grid  y is used because the text needs to be lowered so it looks correct.
        colRight = Point.X
        ' This header grid also draws the left edge at Point.X, then a separator after each of the
        ' four columns. A horizontal line follows along the header's bottom.
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        colRight = colRight + maxQuantityWidth
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        colRight = colRight + maxSymbolWidth
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        colRight = colRight + maxDescWidth
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        colRight = colRight + maxPartNumberWidth
        DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
        ' This horizontal line sits at the header's bottom edge. The custom-items subsection below
        ' starts beneath it.
        DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)

        ' This repeats the count test from the early exit above, so it always holds when reached.
        If report.LayerItems.Count > 0 Then
            colRight = Point.X

            'Header 
            lPoint.X = colRight + rowMargin
            lPoint.Y = y - hm * 1.25
            ' The single subsection is titled with the CustomItems label in the standard 1.25-row
            ' band.
            DrawText(csApp.LanguageSettings.CustomItems, sectionTextSize, TextColor, True, lPoint, CsTextAlignment.MiddleLeft)
            y = y - h * 1.25

            'grid
            yTemp = y
            DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)

            For Each l In report.LayerItems

                'item
                i1 = i1 + 1
                colRight = Point.X
                'quantity
                If ShowQuantity Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(CStr(Math.Ceiling(l.ReportQuantity)) & " " & getUnitLabel(False), TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxQuantityWidth
                End If
                'symbol      
                lPen = getPenFromLayer(Document, l.Name, False)
                lStartPoint.X = colRight + rowMargin
                lStartPoint.Y = y - hq
                lEndPoint.X = colRight + maxSymbolWidth - rowMargin
                lEndPoint.Y = y - hq
                ' The sample line copies the colour, line style, line scale and thickness of the
                ' document layer named by the item. This requires Document.Layers to hold a layer
                ' with exactly that name.
                DrawLine(lStartPoint, lEndPoint, Document.Layers(l.Name).Color, Document.Layers(l.Name).LineStyle, Document.Layers(l.Name).LineScale, Document.Layers(l.Name).LineThickness)

                colRight = colRight + maxSymbolWidth
                'description
                lPoint.X = colRight + rowMargin
                lPoint.Y = y - hq
                ' The layer item's Name fills the description column, matching the width pass
                ' above.
                DrawText(l.Name, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                colRight = colRight + maxDescWidth
                'part number
                If ShowPartNumber Then
                    lPoint.X = colRight + rowMargin
                    lPoint.Y = y - hq
                    DrawText(l.PartNumber, TextSize, TextColor, False, lPoint, CsTextAlignment.MiddleLeft)
                    colRight = colRight + maxPartNumberWidth
                End If

                y = y - q
                'do grid
                DrawLine(New Windows.Point(Point.X, y), New Windows.Point(Point.X + lineWidth, y), GridColor)
                SetProgress((progMaxPercent - progMinPercent) * (i1 / i2) + progMinPercent, "")
            Next

            'do grid  y is used because the text needs to be lowered so it looks correct.
            colRight = Point.X
            If ShowQuantity Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxQuantityWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxSymbolWidth
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
            colRight = colRight + maxDescWidth
            If ShowPartNumber Then
                DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)
                colRight = colRight + maxPartNumberWidth
            End If
            DrawLine(New Windows.Point(colRight, yTemp), New Windows.Point(colRight, y), GridColor)

            y = y - q * 0.0
        End If
        ' A blank band one header row tall ends the general block and the whole legend.
        y = y - h
    End Sub

    ''' <summary>
    ''' Creates one text entity on the "Legend" layer in the legend's Font and returns it. The
    ''' caller decides the point, size, colour, boldness and alignment.
    ''' </summary>
    Private Function DrawText(ByVal text As String, ByVal tSize As Double, ByVal tColor As System.Windows.Media.Color, ByVal tBold As Boolean, ByVal tPoint As System.Windows.Point, ByVal tAlignment As CsTextAlignment) As CsText

        ' Every text cell, header label and title is a separate CsText, so long tables create many
        ' entities.
        Dim lText As New CsText(Document)
        With lText
            .Layer = "Legend"
            .Point = tPoint
            .Text = text
            .TextSize = tSize
            .Font = Font
            .Color.Inherited = False
            .Color.Color = tColor
            .Bold = tBold
            .TextAlignment = tAlignment

            ' The text is redrawn before it is added to the document, so it enters the entities
            ' collection with its geometry already built.
            .Update(CsUpdateType.Redraw)
            addEntityToEntitiesCollection(lText, Document.Entities)
            ' Adding to lEnts is what makes Calculate later select this text as part of the
            ' legend.
            lEnts.Add(lText)
        End With
        Return lText

    End Function

    ''' <summary>
    ''' Draws a plain grid line in the given colour, but only when GridVisibility is GridOn;
    ''' otherwise it creates nothing and returns Nothing. Callers ignore the return value.
    ''' </summary>
    Private Function DrawLine(ByVal startPoint As System.Windows.Point, ByVal endPoint As System.Windows.Point, ByVal lColor As System.Windows.Media.Color) As CsPolyline
        ' Only this test controls whether row lines and column separators appear. The header
        ' background rectangles are drawn either way.
        If GridVisibility = CsGridVisibility.GridOn Then
            Dim lPolyline As New CsPolyline(Document)
            With lPolyline
                .Layer = "Legend"
                .Points.Add(startPoint)
                .Points.Add(endPoint)
                .Color.Inherited = False
                .Color.Color = lColor
                .Update(CsUpdateType.Redraw)
                addEntityToEntitiesCollection(lPolyline, Document.Entities)
                lEnts.Add(lPolyline)
            End With
            Return lPolyline
        Else
            'don't show grid
        End If

        ' Reached only when the grid is hidden, so no entity is created and nothing is added to
        ' lEnts.
        Return Nothing

    End Function

    ''' <summary>
    ''' Draws a styled two-point line used as an item sample. It is always drawn whatever
    ''' GridVisibility is set to, and the optional fill is attached when given.
    ''' </summary>
    Private Function DrawLine(ByVal startPoint As System.Windows.Point, ByVal endPoint As System.Windows.Point, ByVal lineColor As System.Windows.Media.Color, ByVal lineStyle As CsLineStyle, ByVal lineScale As Double, ByVal lineThickness As Double, Optional ByVal fill As CsFill = Nothing) As CsPolyline
        Dim lPolyline As New CsPolyline(Document)
        With lPolyline
            .Layer = "Legend"
            .Points.Add(startPoint)
            .Points.Add(endPoint)
            .Color.Inherited = False
            .Color.Color = lineColor
            .LineStyle = lineStyle
            ' A thickness of 0 switches the polyline to the inherited thickness; any other value
            ' sets an explicit thickness. For example, 0 gives the layer's thickness and 0.5 a
            ' fixed 0.5.
            .LineThickness.Inherited = (0.0 = lineThickness)
            .LineThickness.Thickness = lineThickness
            .overrideScale = True
            .overridedScale = lineScale
            ' A fill, when passed, is assigned as given and updated before the redraw below.
            If Not fill Is Nothing Then
                .Fill = fill
                .Fill.Update()
            End If
            .Update(CsUpdateType.Redraw)
            addEntityToEntitiesCollection(lPolyline, Document.Entities)
            lEnts.Add(lPolyline)
        End With
        Return lPolyline
    End Function

    ''' <summary>
    ''' Draws an unfilled outline of rect in the given colour, only when GridVisibility is GridOn.
    ''' Otherwise it returns Nothing without creating an entity.
    ''' </summary>
    Private Function DrawRectangle(ByVal rect As System.Windows.Rect, ByVal lColor As System.Windows.Media.Color) As CsPolyline
        If GridVisibility = CsGridVisibility.GridOn Then
            Dim lPolyline As New CsPolyline(Document)
            With lPolyline
                .Layer = "Legend"
                ' The outline is a closed polyline of five points: the four corners, then the
                ' first corner again.
                .Points.Add(New System.Windows.Point(rect.X, rect.Y))
                .Points.Add(New System.Windows.Point(rect.X + rect.Width, rect.Y))
                .Points.Add(New System.Windows.Point(rect.X + rect.Width, rect.Y + rect.Height))
                .Points.Add(New System.Windows.Point(rect.X, rect.Y + rect.Height))
                .Points.Add(New System.Windows.Point(rect.X, rect.Y))
                .Color.Inherited = False
                .Color.Color = lColor
                .Update(CsUpdateType.Redraw)

                addEntityToEntitiesCollection(lPolyline, Document.Entities)
                lEnts.Add(lPolyline)
            End With
            Return lPolyline
        Else
            'don't show grid
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Draws rect as a closed polyline with a solid fill, used for header backgrounds. It is drawn
    ''' whatever GridVisibility is set to.
    ''' </summary>
    Private Function DrawRectangle(ByVal rect As System.Windows.Rect, ByVal lColor As System.Windows.Media.Color, ByVal fillColor As System.Windows.Media.Color) As CsPolyline
        Dim lPolyline As New CsPolyline(Document)
        With lPolyline
            .Layer = "Legend"
            .Points.Add(New System.Windows.Point(rect.X, rect.Y))
            .Points.Add(New System.Windows.Point(rect.X + rect.Width, rect.Y))
            .Points.Add(New System.Windows.Point(rect.X + rect.Width, rect.Y + rect.Height))
            .Points.Add(New System.Windows.Point(rect.X, rect.Y + rect.Height))
            .Points.Add(New System.Windows.Point(rect.X, rect.Y))
            .Color.Inherited = False
            .Color.Color = lColor
            ' The solid fill type and colour are set, and the fill updated, before the redraw so
            ' the background appears filled on its first draw.
            .Fill.Type = CsFillType.Solid
            .Fill.SolidColor = fillColor
            .Fill.Update()
            .Update(CsUpdateType.Redraw)
            addEntityToEntitiesCollection(lPolyline, Document.Entities)
            lEnts.Add(lPolyline)
        End With
        Return lPolyline
    End Function

    ''' <summary>
    ''' Draws rect as a closed polyline with the given colour, line style, scale and thickness, used
    ''' for item samples. It attaches the fill when one is passed and is drawn whatever
    ''' GridVisibility is set to.
    ''' </summary>
    Private Function DrawRectangle(ByVal rect As System.Windows.Rect, ByVal lineColor As System.Windows.Media.Color, ByVal lineStyle As CsLineStyle, ByVal lineScale As Double, ByVal lineThickness As Double, Optional ByVal fill As CsFill = Nothing) As CsPolyline
        Dim lPolyline As New CsPolyline(Document)
        With lPolyline
            .Layer = "Legend"
            .Points.Add(New System.Windows.Point(rect.X, rect.Y))
            .Points.Add(New System.Windows.Point(rect.X + rect.Width, rect.Y))
            .Points.Add(New System.Windows.Point(rect.X + rect.Width, rect.Y + rect.Height))
            .Points.Add(New System.Windows.Point(rect.X, rect.Y + rect.Height))
            .Points.Add(New System.Windows.Point(rect.X, rect.Y))
            .Color.Inherited = False
            .Color.Color = lineColor
            .LineStyle = lineStyle
            ' As in the styled line, a thickness of 0 falls back to the inherited thickness.
            .LineThickness.Inherited = (0.0 = lineThickness)
            .LineThickness.Thickness = lineThickness
            .overrideScale = True
            .overridedScale = lineScale
            If Not fill Is Nothing Then
                .Fill = fill
                .Fill.Update()
            End If
            .Update(CsUpdateType.Redraw)
            addEntityToEntitiesCollection(lPolyline, Document.Entities)
            lEnts.Add(lPolyline)
        End With
        Return lPolyline
    End Function

    ''' <summary>
    ''' Inserts a symbol reference on the "Legend" layer at insertionPoint in the given colour,
    ''' marks it as a legend entity, and adds it to the document and to lEnts.
    ''' </summary>
    Private Function DrawSymbol(ByVal symbolName As String, ByVal insertionPoint As System.Windows.Point, ByVal sColor As System.Windows.Media.Color, ByVal fill As CsFill, ByVal isPlant As Boolean) As CsSymbolReference
        Dim lSymbol As New CsSymbolReference(Document, symbolName, False)
        With lSymbol
            .Layer = "Legend"
            .Color.Inherited = False
            .Color.Color = sColor
            .InsertionPoint = insertionPoint
            .isLegendEntity = True
            If isPlant Then
                .IsLegendPlant = True
                ' For plants, the result of fill.Clone goes to the symbol's first child entity, so
                ' fill must be non-Nothing and the symbol must have at least one child when
                ' isPlant is True.
                lSymbol.Entities.Item(0).Fill = fill.Clone
            End If
            .Update(CsUpdateType.Redraw)
            addEntityToEntitiesCollection(lSymbol, Document.Entities)
            lEnts.Add(lSymbol)
        End With
        Return lSymbol
    End Function

    ''' <summary>
    ''' Measures text as FormattedText with the legend Font, returning its width and height. Every
    ''' builder uses it to size columns before any cell is drawn.
    ''' </summary>
    Private Function GetTextSize(ByVal text As String, ByVal tSize As Double, ByVal tBold As Boolean) As System.Windows.Size
        Dim ff As System.Windows.Media.FormattedText

        ' The requested size is multiplied by the font's scale factor from modCAD, so the
        ' measurement is made at the scaled size. For example, a factor of 1.2 measures TextSize 2
        ' at 2.4.
        Dim tScale As Double = modCAD.GetTextScaleFactor(Font, tBold, False)
        ' Measurement uses the current culture and left-to-right flow, and the typeface comes from
        ' modCAD for the same font and boldness. The brush does not affect the size.
        ff = New System.Windows.Media.FormattedText(text, System.Globalization.CultureInfo.CurrentCulture, _
                System.Windows.FlowDirection.LeftToRight, _
                modCAD.getTypeFaceFromFont(Font, tBold, False), _
                tSize * tScale, _
                System.Windows.Media.Brushes.Black)
        Dim lSz As System.Windows.Size
        ' Only the formatted text's width and height are kept; the widths feed the column maxima
        ' in each builder.
        lSz.Width = ff.Width
        lSz.Height = ff.Height
        Return lSz

    End Function

End Class
