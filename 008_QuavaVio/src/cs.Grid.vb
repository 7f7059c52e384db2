' Draws a grid of major and minor lines over the active sheet's paper into one DrawingVisual that
' the constructor attaches to the document's grid visual. Update rebuilds that visual on each
' call: it clips to the paper, chooses the line spacing from the zoom scale or, when printing,
' from the paper scale and a minimum print distance, then draws vertical and horizontal lines,
' with coordinates that are multiples of ten drawn as major lines. When the grid is hidden, or the
' sheet exceeds the size limit, the visual is opened and closed with nothing drawn, which clears
' it. Update_Backup follows the same steps with a Double loop counter.
Imports System.Windows
Imports System.Windows.Media

Public Class CsGrid

    ''' <summary>
    ''' Owning document, set once in the constructor; every size and offset is read from its active
    ''' sheet.
    ''' </summary>
    Private pDoc As CsDocument
    Private pVisible As Boolean = False
    ''' <summary>
    ''' Set True after lines are drawn and reset to False when the grid is switched on.
    ''' </summary>
    Private drawn As Boolean
    ''' <summary>
    ''' One visual is reused; each RenderOpen replaces whatever it drew before.
    ''' </summary>
    Private dv As New DrawingVisual
    ''' <summary>
    ''' Records whether the last update chose the one-unit spacing that shows minor lines.
    ''' </summary>
    Private minorOn As Boolean = False

    Public Sub New(ParentDocument As CsDocument)
        pDoc = ParentDocument

        ' Document.GridVisual must already exist when the grid is constructed, since the visual is
        ' attached here once.
        Document.GridVisual.Children.Add(dv)
    End Sub

    Public ReadOnly Property Document As CsDocument
        Get
            Return pDoc
        End Get
    End Property

    Public Property Visible As Boolean
        Get
            Return pVisible
        End Get
        Set(value As Boolean)
            ' Only a switch from hidden to visible clears drawn; setting the same value again
            ' leaves it as it was.
            If pVisible = False And value = True Then drawn = False
            pVisible = value
        End Set
    End Property

    ''' <summary>
    ''' Setting Visible draws nothing by itself, so this must be called after the grid, zoom or
    ''' sheet changes.
    ''' </summary>
    Public Sub Update(Optional updateForPrinting As Boolean = False)

        Dim gridStroke, gridMinorStroke As New Media.Pen
        Dim x As Integer

        Dim paperX As CsPaper
        Dim sheetRect As Rect
        Dim scaleMultiple As Integer
        Dim drawGridMinor As Boolean

        Dim majorMultiple As Double

        Dim strokeToUse As System.Windows.Media.Pen

        Dim centerPt As Double
        Dim docPath As String = Document.FullPath

        Dim g As DrawingContext

        paperX = Document.ActiveSheet.Paper

        If Visible = True Then

            'Construct Rectangle to use as Clipping region
            'Clipping region Code--------------
            'Get dimensions of paper as displayed on screen.

            'get outside rectangle of paper's printable area
            sheetRect = Document.ActiveSheet.Paper.BorderBounds

            'Create rectangle to fit inside rectangle drawn above
            Dim clipRect As New Rect(Document.ActiveSheet.Offset.X, Document.ActiveSheet.Offset.Y, _
                                     Document.ActiveSheet.Paper.BorderBounds.Width + (Document.ActiveSheet.Paper.PaperBounds.Width - Document.ActiveSheet.Paper.BorderBounds.Width) / 2, _
                                     Document.ActiveSheet.Paper.BorderBounds.Height + (Document.ActiveSheet.Paper.PaperBounds.Height - Document.ActiveSheet.Paper.BorderBounds.Height) / 2)

            ' The clip starts at the sheet offset and extends through the border plus half the
            ' margin to the paper edge, e.g. border width 100 inside paper width 110 gives a clip
            ' width of 105.
            Document.GridVisual.Clip = New RectangleGeometry(clipRect)

            'must set clipping region before drawingvisual is opened
            g = dv.RenderOpen()

            ' Brushes are built from the settings on every call, so a colour change shows on the
            ' next update.
            gridStroke.Brush = New Media.SolidColorBrush(csApp.Settings.GridMajorLineColor)
            gridMinorStroke.Brush = New Media.SolidColorBrush(csApp.Settings.GridMinorLineColor)

            If updateForPrinting = False Then

                ' On screen, a scale below 15 gives lines only every 10 units, and 15 or more
                ' gives a line every unit.
                If Document.Scale < 15 Then
                    drawGridMinor = False
                Else
                    drawGridMinor = True
                End If
            Else
                Dim prMajorDist As Double
                Dim prMinorDistance As Double

                ' Converts the minimum print distance into the paper's own unit system when the
                ' setting uses the other system; otherwise the value is used as is.
                If Document.ActiveSheet.Paper.PaperUnits = CsPaperUnits.Inches And csApp.Settings.PrintGridLinesMinumumDistanceUnits = CsUnits.Metric Then
                    prMajorDist = convMmToInches(csApp.Settings.PrintGridLinesMinumumDistance)
                ElseIf Document.ActiveSheet.Paper.PaperUnits = CsPaperUnits.MM And csApp.Settings.PrintGridLinesMinumumDistanceUnits = CsUnits.English Then
                    prMajorDist = convInchesToMm(csApp.Settings.PrintGridLinesMinumumDistance)
                Else
                    prMajorDist = csApp.Settings.PrintGridLinesMinumumDistance
                End If

                Dim temp, ppScaleUnits, ppScaleOutput As Double

                ppScaleUnits = Document.ActiveSheet.Paper.PaperScaleUnits
                ppScaleOutput = Document.ActiveSheet.Paper.PaperScaleOutput
                temp = ppScaleUnits / ppScaleOutput

                ' One unit of spacing on paper is the reciprocal of units per output, e.g. scale
                ' units 20 and output 1 give 0.05; with a minimum of 0.1 the minor lines are left
                ' out.
                prMinorDistance = 1 / temp

                If prMinorDistance >= prMajorDist Then
                    drawGridMinor = True
                Else
                    drawGridMinor = False
                End If

            End If
            If drawGridMinor = True Then
                scaleMultiple = 1
                gridStroke.Thickness = 2 / Document.Scale
                gridMinorStroke.Thickness = 1 / Document.Scale
                minorOn = True
            Else
                scaleMultiple = 10

                gridStroke.Thickness = 1 / Document.Scale
                gridMinorStroke.Thickness = 0.5 / Document.Scale
                minorOn = False
            End If

            majorMultiple = 10

            ' Lines are drawn only when both sheet sides are under 1000 in English units or under
            ' 300 in metric units; larger sheets get an empty grid.
            If (csApp.Units = CsUnits.English And (sheetRect.Width < 1000 And sheetRect.Height < 1000)) _
           Or (csApp.Units = CsUnits.Metric And (sheetRect.Width < 300 And sheetRect.Height < 300)) Then

                'Before program gets to this point, it should set the centerPt value if it is positive
                'to something near the beginning of the sheets paper. This way it will not show an extra gridline past the paper's border

                centerPt = System.Math.Round(Math.Floor(Document.ActiveSheet.Offset.X) * 10, 0) / 10

                ' Because x is an Integer, the start, limit and step are converted to whole
                ' numbers, so the last line falls at the limit rounded to an integer.
                For x = centerPt To Document.ActiveSheet.Offset.X + sheetRect.Width Step scaleMultiple
                    ' A line is major when its coordinate is a multiple of 10, e.g. from offset 20
                    ' with step 1 the lines at 20, 30 and 40 are major and the rest minor.
                    If Convert.ToDouble(Math.Round(x, 2)) Mod majorMultiple = 0 Then strokeToUse = gridStroke Else strokeToUse = gridMinorStroke
                    g.DrawLine(strokeToUse, New Point(x, Document.ActiveSheet.Offset.Y), New Point(x, Document.ActiveSheet.Offset.Y + sheetRect.Height))
                Next

                centerPt = System.Math.Round(Math.Floor(Document.ActiveSheet.Offset.Y) * 10, 0) / 10

                ' Same pass for horizontal lines, each spanning the full sheet width.
                For x = centerPt To Document.ActiveSheet.Offset.Y + sheetRect.Height Step scaleMultiple
                    If Convert.ToDouble(Math.Round(x, 2)) Mod majorMultiple = 0 Then strokeToUse = gridStroke Else strokeToUse = gridMinorStroke
                    g.DrawLine(strokeToUse, New Point(Document.ActiveSheet.Offset.X, x), New Point(Document.ActiveSheet.Offset.X + sheetRect.Width, x))
                Next
                drawn = True
            End If

            ' Closing the context commits the lines to the visual.
            g.Close()

        Else

            ' Opening and closing with nothing drawn clears any earlier grid.
            g = dv.RenderOpen()

            g.Close()

        End If

    End Sub

    ''' <summary>
    ''' Same grid drawing as Update, but the loop counter is a Double and the spacing and major
    ''' interval are set separately for each unit system, with equal values for both.
    ''' </summary>
    Public Sub Update_Backup(Optional updateForPrinting As Boolean = False)

        Dim gridStroke, gridMinorStroke As New Media.Pen
        Dim x As Double

        Dim paperY As Double
        Dim paperX As CsPaper
        Dim scale As Double
        Dim sheetRect As Rect
        Dim sf As Double

        Dim strokeToUse As System.Windows.Media.Pen

        Dim centerPt As Double
        Dim docPath As String = Document.FullPath

        Dim g As DrawingContext

        paperY = Document.Sheets.Count

        paperX = Document.ActiveSheet.Paper

        If Visible = True Then

            'Construct Rectangle to use as Clipping region
            'Clipping region Code--------------
            'Get dimensions of paper as displayed on screen.

            'get outside rectangle of paper's printable area
            sheetRect = Document.ActiveSheet.Paper.BorderBounds

            'Create rectangle to fit inside rectangle drawn above
            Dim clipRect As New Rect(Document.ActiveSheet.Offset.X, Document.ActiveSheet.Offset.Y, _
                                     Document.ActiveSheet.Paper.BorderBounds.Width + (Document.ActiveSheet.Paper.PaperBounds.Width - Document.ActiveSheet.Paper.BorderBounds.Width) / 2, _
                                     Document.ActiveSheet.Paper.BorderBounds.Height + (Document.ActiveSheet.Paper.PaperBounds.Height - Document.ActiveSheet.Paper.BorderBounds.Height) / 2)

            Document.GridVisual.Clip = New RectangleGeometry(clipRect)

            'must set clipping region before drawingvisual is opened
            Dim gridLimit As Integer
            ' The zoom limit for minor lines is 15 in either unit system.
            If csApp.Units = CsUnits.English Then
                gridLimit = 15
            Else
                gridLimit = 15
            End If

            Dim drawGrid As Boolean
            drawGrid = True

            If drawGrid = True Then

                g = dv.RenderOpen()

                gridStroke.Brush = New Media.SolidColorBrush(csApp.Settings.GridMajorLineColor)
                gridMinorStroke.Brush = New Media.SolidColorBrush(csApp.Settings.GridMinorLineColor)

                ' Below the limit the step is 10 with thinner pens; at or above it the step is 1
                ' with thicker pens, matching Update.
                If Document.Scale < gridLimit Then
                    If csApp.Units = CsUnits.English Then
                        scale = 10
                    Else
                        scale = 10
                    End If
                    gridStroke.Thickness = 1 / Document.Scale
                    gridMinorStroke.Thickness = 0.5 / Document.Scale
                    minorOn = False
                Else
                    If csApp.Units = CsUnits.English Then
                        scale = 1
                    Else
                        scale = 1
                    End If
                    gridStroke.Thickness = 2 / Document.Scale
                    gridMinorStroke.Thickness = 1 / Document.Scale
                    minorOn = True
                End If

                If csApp.Units = CsUnits.English Then
                    sf = 10
                Else
                    sf = 10
                End If

                If (csApp.Units = CsUnits.English And (sheetRect.Width < 1000 And sheetRect.Height < 1000)) _
               Or (csApp.Units = CsUnits.Metric And (sheetRect.Width < 300 And sheetRect.Height < 300)) Then

                    'Before program gets to this point, it should set the centerPt value if it is positive
                    'to something near the beginning of the sheets paper. This way it will not show an extra gridline past the paper's border

                    If sf = 10 Then
                        ' Because sf is 10, this branch sets the start to the whole number at or
                        ' below the offset, e.g. 12.7 gives 12.
                        centerPt = System.Math.Round(Math.Floor(Document.ActiveSheet.Offset.X) * 10, 0) / 10
                    Else
                        centerPt = Math.Floor(Document.ActiveSheet.Offset.X)
                    End If

                    ' With a Double counter, the start and limit keep their fractional values and
                    ' no integer conversion happens.
                    For x = centerPt To Document.ActiveSheet.Offset.X + sheetRect.Width Step scale
                        ' Rounding to two decimals before Mod limits floating drift, so a value
                        ' such as 29.999999 counts as 30 and is drawn as a major line.
                        If Math.Round(x, 2) Mod sf = 0 Then strokeToUse = gridStroke Else strokeToUse = gridMinorStroke
                        g.DrawLine(strokeToUse, New Point(x, Document.ActiveSheet.Offset.Y), New Point(x, Document.ActiveSheet.Offset.Y + sheetRect.Height))
                    Next

                    If sf = 10 Then
                        centerPt = System.Math.Round(Math.Floor(Document.ActiveSheet.Offset.Y) * 10, 0) / 10
                    Else
                        centerPt = Math.Floor(Document.ActiveSheet.Offset.Y)
                    End If

                    For x = centerPt To Document.ActiveSheet.Offset.Y + sheetRect.Height Step scale
                        If Math.Round(x, 2) Mod sf = 0 Then strokeToUse = gridStroke Else strokeToUse = gridMinorStroke
                        g.DrawLine(strokeToUse, New Point(Document.ActiveSheet.Offset.X, x), New Point(Document.ActiveSheet.Offset.X + sheetRect.Width, x))
                    Next
                    drawn = True

                End If

                g.Close()

            End If

        Else

            ' Clears the visual when the grid is hidden.
            g = dv.RenderOpen()

            g.Close()

        End If

    End Sub

End Class
