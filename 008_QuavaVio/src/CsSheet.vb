''' <summary>
''' One drawing sheet of a document. It owns its paper, offset, clipping region and title blocks.
''' </summary>
Public Class CsSheet

    'pDocument

    'sets or returns the document
    'Note:  setting the document property does not update the print and clipping regions, use the update region method
    Private pDocument As CsDocument
    Public Property Document() As CsDocument
        Get
            Return pDocument
        End Get
        Set(value As CsDocument)
            pDocument = value
        End Set
    End Property

    'pName

    Private pName As String
    'sets or returns this sheet's name
    Property Name() As String
        Get
            Return pName
        End Get
        Set(value As String)
            pName = value
        End Set
    End Property

    'this boolean flag determines wether this sheet is situated on the master sheet or the non-master sheet
    'The master sheet is not allowed to rotate or pan
    'Entities that are situated on the master sheet will be drawn in all other sheets but will not print or cause conflict flags
    'Where the same entity is found in the same location on multiple sheets, one entity is sitting on the master sheet and the others are not
    'This allows the entity to be drawn in all sheets simultaneously, but not cause or report conflict flags, bfps or accept remark tags
    'A user who needs to remove an entity from the master sheet should toggle that sheet out of 'master mode' via the Master checkbox on the sheet manager
    'A user who wishes to arrange entites on a sheet such that they will be drawn on every sheet can simply toggle on the Master checkbox for that sheet
    Private pIsMasterSheet As Boolean
    Public Property IsMasterSheet() As Boolean
        Get
            Return pIsMasterSheet
        End Get
        Set(value As Boolean)
            Dim isChanged As Boolean
            ' Entity visuals move only on an actual change. Setting the same value again leaves
            ' the visual trees untouched.
            If pIsMasterSheet <> value Then isChanged = True
            pIsMasterSheet = value
            If isChanged Then UpdateMasterSheetEntityVisuals()
        End Set
    End Property

    'this boolean flag determines wether non-master sheet entities are visible on the master sheet
    'if false, the master sheet would only show those entities on the master sheet
    Private pShowMasterSheet As Boolean
    ''' <summary>
    ''' Setting this only stores the flag and redraws nothing.
    ''' </summary>
    Property ShowMasterSheet() As Boolean
        Get
            Return pShowMasterSheet
        End Get
        Set(value As Boolean)
            pShowMasterSheet = value
        End Set
    End Property

    'sets or returns weather to display this sheet's clipping area on the paper or canvas
    Private pUseClippingArea As Boolean
    Property UseClippingArea() As Boolean
        Get
            Return pUseClippingArea
        End Get
        Set(value As Boolean)
            pUseClippingArea = value
        End Set
    End Property

    'pPaper

    Private pPaper As CsPaper
    'paper instance for this sheet
    Property Paper() As CsPaper
        Get
            Return pPaper
        End Get
        Set(value As CsPaper)
            pPaper = value
        End Set
    End Property

    Public Sub New()
        Document = Nothing
        ' Each sheet owns a paper that holds a reference back to this sheet.
        Paper = New CsPaper(Me)
    End Sub

    Public Sub New(ByVal doc As CsDocument)
        Document = doc
        Paper = New CsPaper(Me)
    End Sub

    Private pOffset As New Windows.Point
    Property Offset() As Windows.Point
        Get
            Return pOffset
        End Get
        Set(value As Windows.Point)
            ' Everything is shifted by the change in offset, so pOffset must be assigned after the shifts. For
            ' example, old (10,0) and new (25,5) move the region and each title block by (15,5).
            pClippingRegion.X += (value.X - pOffset.X)
            pClippingRegion.Y += (value.Y - pOffset.Y)
            ' Without a document, only the clipping region is shifted.
            If Document IsNot Nothing Then
                For Each tb In TitleBlocks
                    ' A title block that fails to move is skipped so the remaining ones still
                    ' move.
                    Try
                        Dim v = tb.InsertionPoint
                        tb.InsertionPoint = New Windows.Point(v.X + (value.X - pOffset.X), v.Y + (value.Y - pOffset.Y))
                        tb.Update(CsUpdateType.Redraw)
                    Catch ex As Exception
                    End Try
                Next
                pOffset = value
                UpdateDocument()
            End If
            pOffset = value
        End Set
    End Property

    Private pClippingRegion As Windows.Rect
    ''' <summary>
    ''' Setting this only stores the rectangle. Clip masks and the drawn outline change only through
    ''' UpdateClipping or DrawClippingRegion.
    ''' </summary>
    Property ClippingRegion() As Windows.Rect
        Get
            Return pClippingRegion
        End Get
        Set(value As Windows.Rect)
            pClippingRegion = value
        End Set
    End Property

    ''' <summary>
    ''' Requires Document. The grip's half-size is gripSize divided by Document.Scale so it keeps a
    ''' fixed screen size. For example, gripSize 5 at scale 2 gives a square 5 drawing units wide,
    ''' centred on the edge at ClippingRegion.Y.
    ''' </summary>
    ReadOnly Property ClipRegionBottomGrip As Windows.Rect
        Get
            ClipRegionBottomGrip = New Windows.Rect
            With ClipRegionBottomGrip
                Dim gripSize = modMain.gripSize / Document.Scale
                .X = ClippingRegion.X + ClippingRegion.Width / 2 - gripSize
                .Y = ClippingRegion.Y - gripSize
                .Width = gripSize * 2
                .Height = gripSize * 2
            End With
        End Get
    End Property

    ''' <summary>
    ''' Centred on the edge at ClippingRegion.Y + Height.
    ''' </summary>
    ReadOnly Property ClipRegionTopGrip As Windows.Rect
        Get
            ClipRegionTopGrip = New Windows.Rect
            With ClipRegionTopGrip
                Dim gripSize = modMain.gripSize / Document.Scale
                .X = ClippingRegion.X + ClippingRegion.Width / 2 - gripSize
                .Y = ClippingRegion.Y + ClippingRegion.Height - gripSize
                .Width = gripSize * 2
                .Height = gripSize * 2
            End With
        End Get
    End Property

    ''' <summary>
    ''' Centred on the edge at ClippingRegion.X, halfway up.
    ''' </summary>
    ReadOnly Property ClipRegionLeftGrip As Windows.Rect
        Get
            ClipRegionLeftGrip = New Windows.Rect
            With ClipRegionLeftGrip
                Dim gripSize = modMain.gripSize / Document.Scale
                .X = ClippingRegion.X - gripSize
                .Y = ClippingRegion.Y + ClippingRegion.Height / 2 - gripSize
                .Width = gripSize * 2
                .Height = gripSize * 2
            End With
        End Get
    End Property

    ''' <summary>
    ''' Centred on the edge at ClippingRegion.X + Width, halfway up.
    ''' </summary>
    ReadOnly Property ClipRegionRightGrip As Windows.Rect
        Get
            ClipRegionRightGrip = New Windows.Rect
            With ClipRegionRightGrip
                Dim gripSize = modMain.gripSize / Document.Scale
                .X = ClippingRegion.X + ClippingRegion.Width - gripSize
                .Y = ClippingRegion.Y + ClippingRegion.Height / 2 - gripSize
                .Width = gripSize * 2
                .Height = gripSize * 2
            End With
        End Get
    End Property

    Public TitleBlocks As New ObjectModel.Collection(Of CsSymbolReference)

    ''' <summary>
    ''' Index of this sheet in Document.Sheets, matched by reference. Returns 0 when the sheet is
    ''' not in the list, which cannot be told apart from the first sheet.
    ''' </summary>
    Public ReadOnly Property SheetNumber As Integer
        Get
            For i = 0 To Document.Sheets.Count - 1
                If Document.Sheets(i) Is Me Then Return i
            Next
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Any exception, such as a missing document or an out-of-range ActiveSheetNumber, yields
    ''' False.
    ''' </summary>
    Public ReadOnly Property IsActiveSheet As Boolean
        Get
            Try
                If Document.Sheets(Document.ActiveSheetNumber) Is Me Then Return True Else Return False
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' The write order must match the read order in Load. Orientation and units are written as
    ''' Int32, and every field is always written.
    ''' </summary>
    Sub Save(ByRef bw As System.IO.BinaryWriter)
        bw.Write(IsMasterSheet)
        bw.Write(ShowMasterSheet)
        bw.Write(Name)
        bw.Write(Paper.PaperSize.Width)
        bw.Write(Paper.PaperSize.Height)
        bw.Write(CInt(Paper.PaperOrientation))
        bw.Write(CInt(Paper.PaperUnits))
        bw.Write(Paper.PaperScaleOutput)
        bw.Write(Paper.PaperScaleUnits)
        bw.Write(Paper.BorderMargin)
        bw.Write(Offset.X)
        bw.Write(Offset.Y)
        bw.Write(ClippingRegion.X)
        bw.Write(ClippingRegion.Y)
        bw.Write(ClippingRegion.Width)
        bw.Write(ClippingRegion.Height)
        bw.Write(UseClippingArea)
    End Sub

    ''' <summary>
    ''' rev is the file revision. Fields added in later revisions are read only when rev is past
    ''' their threshold, and older files fall back as below. Private fields are set directly, so no
    ''' entity visuals, title blocks or clip masks are updated here.
    ''' </summary>
    Sub Load(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)
        If rev > 49 Then
            pIsMasterSheet = br.ReadBoolean
            pShowMasterSheet = br.ReadBoolean
        End If
        pName = br.ReadString
        If rev > 56 Then
            ' Arguments are evaluated left to right, so width is read before height, matching
            ' Save.
            Paper.PaperSize = New Windows.Size(br.ReadDouble, br.ReadDouble)
            Paper.PaperOrientation = br.ReadInt32
            Paper.PaperUnits = br.ReadInt32
            Paper.PaperScaleOutput = br.ReadDouble
            Paper.PaperScaleUnits = br.ReadDouble
            Paper.BorderMargin = br.ReadDouble
        Else
            ' Files at revision 56 or older take the paper from Document.PaperHold, so Document
            ' must be set.
            Paper.PaperSize = New Windows.Size(Document.PaperHold.PaperSize.Width, Document.PaperHold.PaperSize.Height)
            Paper.PaperOrientation = Document.PaperHold.PaperOrientation
            Paper.PaperUnits = Document.PaperHold.PaperUnits
            Paper.PaperScaleOutput = Document.PaperHold.PaperScaleOutput
            Paper.PaperScaleUnits = Document.PaperHold.PaperScaleUnits
            Paper.BorderMargin = Document.PaperHold.BorderMargin
        End If
        If rev > 57 Then
            ' For older files the offset keeps its current value.
            pOffset.X = br.ReadDouble
            pOffset.Y = br.ReadDouble
        End If
        If rev > 58 Then
            ' Reads X, Y, Width, Height in the order Save wrote them.
            ClippingRegion = New Windows.Rect(br.ReadDouble, br.ReadDouble, br.ReadDouble, br.ReadDouble)
        Else
            ' Uses Paper and Offset, so both must be loaded before this line.
            ResetClippingRegionToPaper()
        End If
        If rev > 59 Then
            UseClippingArea = br.ReadBoolean
        Else
            UseClippingArea = False
        End If
    End Sub

    'resets the clipping region to the paper size
    Sub ResetClippingRegionToPaper()
        ' The border bounds are shifted by the sheet offset. For example, a border at (0,0) with
        ' offset (100,50) gives a region starting at (100,50).
        ClippingRegion = New Windows.Rect(Paper.BorderBounds.X + Offset.X, Paper.BorderBounds.Y + Offset.Y, Paper.BorderBounds.Width, Paper.BorderBounds.Height)
    End Sub

    'draws the clipping region with resize grips on the clipping region layer, this is how the inactive sheets and selected sheet show their clipping region
    Sub DrawClippingRegion()
        ' All sheets share Document.clippingRegionVisual. RenderOpen replaces its content, so only
        ' the last sheet drawn shows its region.
        Dim dc As Windows.Media.DrawingContext

        Dim fillBrush As New Windows.Media.SolidColorBrush(Windows.Media.Colors.Magenta)
        ' Widths divided by Document.Scale stay at a constant screen thickness.
        Dim gripBrush As New Windows.Media.Pen(Windows.Media.Brushes.Magenta, 2 / Document.Scale)

        Dim r As New Windows.Rect
        Dim gripSize = modMain.gripSize / Document.Scale
        dc = Document.clippingRegionVisual.RenderOpen

        gripBrush.DashStyle = New Windows.Media.DashStyle(modCAD.GetStrokeDashArray(2 / Document.Scale, 1, CsLineStyle.Dash), 0)

        dc.DrawRectangle(Nothing, gripBrush, ClippingRegion)


        ' The top and bottom grips get up/down arrows, and the left and right grips get sideways
        ' arrows.
        drawResizeGrip(dc, ClipRegionTopGrip, True)
        drawResizeGrip(dc, ClipRegionBottomGrip, True)
        drawResizeGrip(dc, ClipRegionLeftGrip, False)
        drawResizeGrip(dc, ClipRegionRightGrip, False)

        dc.Close()

    End Sub

    ''' <summary>
    ''' Draws the grip square plus two triangles, set 3 screen units beyond opposite sides and
    ''' pointing away from the grip. Each triangle's base and height match the grip's size.
    ''' </summary>
    Private Sub drawResizeGrip(ByRef dc As Windows.Media.DrawingContext, gripRect As Windows.Rect, isVerticle As Boolean)
        Dim fillBrush As New Windows.Media.SolidColorBrush(Windows.Media.Colors.Magenta)
        Dim gripBrush As New Windows.Media.Pen(Windows.Media.Brushes.Magenta, 2 / Document.Scale)
        Dim r As New Windows.Rect

        dc.DrawRectangle(modMain.selGripFillColor, New Windows.Media.Pen(modMain.selGripStrokeColor, modMain.selGripStrokeThickness / Document.Scale), gripRect)

        If isVerticle Then

            Dim flecheGeom = New Windows.Media.PathGeometry()
            Dim myPathFigure = New Windows.Media.PathFigure()
            Dim myLineSegment As New Windows.Media.PolyLineSegment()
            myPathFigure.StartPoint = New Windows.Point(gripRect.Left, gripRect.Bottom + 3 / Document.Scale)
            myLineSegment.Points.Add(New Windows.Point(gripRect.Right, gripRect.Bottom + 3 / Document.Scale))
            myLineSegment.Points.Add(New Windows.Point(gripRect.Left + gripRect.Width / 2, gripRect.Bottom + 3 / Document.Scale + gripRect.Height))
            myPathFigure.Segments.Add(myLineSegment)
            flecheGeom.Figures.Add(myPathFigure)
            dc.DrawGeometry(modMain.selGripStrokeColor, New Windows.Media.Pen(modMain.selGripStrokeColor, modMain.selGripStrokeThickness / Document.Scale), flecheGeom)


            flecheGeom = New Windows.Media.PathGeometry()
            myPathFigure = New Windows.Media.PathFigure()
            myLineSegment = New Windows.Media.PolyLineSegment()
            myPathFigure.StartPoint = New Windows.Point(gripRect.Left, gripRect.Top - 3 / Document.Scale)
            myLineSegment.Points.Add(New Windows.Point(gripRect.Right, gripRect.Top - 3 / Document.Scale))
            myLineSegment.Points.Add(New Windows.Point(gripRect.Left + gripRect.Width / 2, gripRect.Top - 3 / Document.Scale - gripRect.Height))
            myPathFigure.Segments.Add(myLineSegment)
            flecheGeom.Figures.Add(myPathFigure)
            dc.DrawGeometry(modMain.selGripStrokeColor, New Windows.Media.Pen(modMain.selGripStrokeColor, modMain.selGripStrokeThickness / Document.Scale), flecheGeom)

        Else

            Dim flecheGeom = New Windows.Media.PathGeometry()
            Dim myPathFigure = New Windows.Media.PathFigure()
            Dim myLineSegment As New Windows.Media.PolyLineSegment()
            myPathFigure.StartPoint = New Windows.Point(gripRect.Right + 3 / Document.Scale, gripRect.Top)
            myLineSegment.Points.Add(New Windows.Point(gripRect.Right + 3 / Document.Scale, gripRect.Bottom))
            myLineSegment.Points.Add(New Windows.Point(gripRect.Right + 3 / Document.Scale + gripRect.Width, gripRect.Top + gripRect.Height / 2))
            myPathFigure.Segments.Add(myLineSegment)
            flecheGeom.Figures.Add(myPathFigure)
            dc.DrawGeometry(modMain.selGripStrokeColor, New Windows.Media.Pen(modMain.selGripStrokeColor, modMain.selGripStrokeThickness / Document.Scale), flecheGeom)


            flecheGeom = New Windows.Media.PathGeometry()
            myPathFigure = New Windows.Media.PathFigure()
            myLineSegment = New Windows.Media.PolyLineSegment()
            myPathFigure.StartPoint = New Windows.Point(gripRect.Left - 3 / Document.Scale, gripRect.Top)
            myLineSegment.Points.Add(New Windows.Point(gripRect.Left - 3 / Document.Scale, gripRect.Bottom))
            myLineSegment.Points.Add(New Windows.Point(gripRect.Left - 3 / Document.Scale - gripRect.Width, gripRect.Top + gripRect.Height / 2))
            myPathFigure.Segments.Add(myLineSegment)
            flecheGeom.Figures.Add(myPathFigure)
            dc.DrawGeometry(modMain.selGripStrokeColor, New Windows.Media.Pen(modMain.selGripStrokeColor, modMain.selGripStrokeThickness / Document.Scale), flecheGeom)
        End If

    End Sub

    'clears the clipping region visual in the translucent renderer, this is called when a sheet becomes active
    Sub EraseClippingRegion()
        ' Opening and closing with nothing drawn empties the shared visual.
        Dim dc As Windows.Media.DrawingContext
        dc = Document.clippingRegionVisual.RenderOpen
        dc.Close()
    End Sub

    'updates this sheet's master-mode settings, (.IsMasterSheet), these settings control how the entities will draw, print and check for conflicts with the bottom surface
    Friend Sub UpdateMasterSheetEntityVisuals()
        ' This sheet must be in Document.Sheets. Otherwise SheetNumber is 0, and the entities of
        ' sheet 0 are moved instead.
        Dim sheetNumber As Integer
        Dim e As CsEntity

        sheetNumber = Me.SheetNumber

        If pIsMasterSheet Then
            'set all entities of this sheet to draw in the translucent renderer (master drawing)
            For Each e In Document.Entities
                If e.SheetNumber = sheetNumber Then
                    Try
                        ' Remove runs before Add because a WPF visual can have only one parent.
                        ' Failures are ignored so the loop still covers every entity.
                        Document.Drawing.Children.Remove(e.EntityVisual)
                    Catch ex As Exception
                    End Try
                    Try
                        Document.MasterDrawing.Children.Add(e.EntityVisual)
                    Catch ex As Exception
                    End Try
                    e.Update(CsUpdateType.Redraw)
                End If
            Next
        Else
            'set all entities of this sheet to draw in the actual renderer (main drawing)
            For Each e In Document.Entities
                If e.SheetNumber = sheetNumber Then
                    Try
                        Document.MasterDrawing.Children.Remove(e.EntityVisual)
                    Catch ex As Exception
                    End Try
                    Try
                        Document.Drawing.Children.Add(e.EntityVisual)
                    Catch ex As Exception
                    End Try
                    e.Update(CsUpdateType.Redraw)
                End If
            Next
        End If

    End Sub

    Public Sub UpdateDocument()
        'update the paper and border visuals of the current document so they are where they need to be, based on this sheet's paper settings
        Document.PaperVisual.Children.Clear()
        Document.PaperVisual.Children.Add(Paper.dv)
        Document.PaperBorderVisual.Children.Clear()
        Document.PaperBorderVisual.Children.Add(Paper.bdv)
        Document.PaperVisual.Transform = New Windows.Media.TranslateTransform(Offset.X, Offset.Y)
        Document.PaperBorderVisual.Transform = New Windows.Media.TranslateTransform(Offset.X, Offset.Y)

        'update clipping region masks and sheet bottom
        UpdateClipping()

        'update some other stuff in the doc, for good measure
        Document.ActiveSheet.Paper.Update()

    End Sub

    ''' <summary>
    ''' Rect is a value type, so the clip holds a copy. After ClippingRegion changes, this must run
    ''' again.
    ''' </summary>
    Public Sub UpdateClipping()
        'update the clipping for the master sheet
        If UseClippingArea Then
            ' use a clipping area
            Document.MasterDrawing.Clip = New Windows.Media.RectangleGeometry(New Windows.Rect(ClippingRegion.X, ClippingRegion.Y, ClippingRegion.Width, ClippingRegion.Height))
            ' The master drawing and both background visuals share one geometry instance.
            Document.BackgroundVisual.Clip = Document.MasterDrawing.Clip
            Document.BackgroundTransVisual.Clip = Document.MasterDrawing.Clip
        Else
            ' no clipping area
            Document.MasterDrawing.Clip = Nothing
            ' The background is clipped to a rectangle of the border's size placed at Offset. The
            ' border's own X and Y are not added here, unlike in ResetClippingRegionToPaper.
            Document.BackgroundVisual.Clip = New Windows.Media.RectangleGeometry(New Windows.Rect(Offset.X, Offset.Y, Paper.BorderBounds.Width, Paper.BorderBounds.Height))

            Document.BackgroundTransVisual.Clip = Nothing
        End If
    End Sub


End Class
