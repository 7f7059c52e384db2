' Lays out one or more CsTable objects as a stacked block of text and polyline entities in a
' CsDocument, starting at Point and growing downward. DrawTable and GetSize both reload the table
' settings and derive Padding and a row height from the text size. Both also compute one shared
' width per column index, the widest measured header or cell across all tables, so stacked tables
' line up on the same column boundaries. DrawTable then walks the tables top to bottom, emitting a
' title, an optional header band, cell text and grid lines through drawText and drawLine, which
' add each entity to doc.Entities on Layer. GetSize repeats the measuring to report the block's
' width and height without drawing.
Option Explicit On

Imports Microsoft.VisualBasic
Imports System.Math
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Animation
Imports System.Runtime.InteropServices


Public Class CsTableBuilder
    Public SourceForm As System.Windows.Forms.Form
    Public Layer As String = "Text Tables"
    Public Point As Point
    Public Tables As New System.Collections.ObjectModel.Collection(Of CsTable)

    Private Font As String = "Arial"
    Private TextSize As Double = 1
    Private TablePadding As Integer = 0
    Private TextColor As System.Windows.Media.Color
    Private HeaderBackColor As Color
    Private HeaderTextColor As Color
    Private Padding As Double = 1
    Private GridVisibility As CsGridVisibility
    Private GridColor As System.Windows.Media.Color

    ''' <summary>
    ''' Loads the table settings so the fields are usable before any draw. Padding here is TextSize
    ''' / 2, the same value DrawTable and GetSize derive for a TablePadding setting of 0.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Font = modMain.csApp.Settings.TableFont
        TextSize = modMain.csApp.Settings.TableTextSize
        TextColor = modMain.csApp.Settings.TableTextColor
        HeaderBackColor = modMain.csApp.Settings.TableHeaderBackColor
        HeaderTextColor = modMain.csApp.Settings.TableHeaderTextColor
        Padding = TextSize / 2
        GridVisibility = modMain.csApp.Settings.TableGrid
        GridColor = modMain.csApp.Settings.TableGridColor
    End Sub
    ''' <summary>
    ''' Settings are reread on every call, so changes made since construction take effect. y carries
    ''' the running top edge downward from Point.Y, so each table is placed below the previous one.
    ''' </summary>
    Public Function DrawTable(ByRef doc As CsDocument)
        Font = modMain.csApp.Settings.TableFont
        TextSize = modMain.csApp.Settings.TableTextSize
        TablePadding = modMain.csApp.Settings.TablePadding
        TextColor = modMain.csApp.Settings.TableTextColor
        HeaderBackColor = modMain.csApp.Settings.TableHeaderBackColor
        HeaderTextColor = modMain.csApp.Settings.TableHeaderTextColor
        GridVisibility = modMain.csApp.Settings.TableGrid
        GridColor = modMain.csApp.Settings.TableGridColor
        Dim pl As CsPolyline
        Dim t As CsTable
        Dim c As CsTableColumn
        Dim row As Collection
        Dim rowCount As Integer
        Dim x As Double
        Dim y As Double
        Dim z As Double
        Dim widest As Double
        Dim widths() As Double
        Dim a As Double
        Dim topY As Double
        ' Padding grows linearly with the TablePadding setting: 0 gives 0.5 times the text size
        ' and 100 gives 2.0. Example: TextSize 2 and TablePadding 20 give a factor of 0.8, so
        ' Padding is 1.6, titleHeight is 3.6 and the half-row step a is 1.8.
        Dim paddingFactor As Double = 0.5 + modMain.csApp.Settings.TablePadding / 100 * 1.5
        Dim titleHeight As Double

        Padding = TextSize * paddingFactor
        titleHeight = TextSize + Padding
        a = titleHeight / 2
        x = Point.X
        y = Point.Y

        ' Selects the target layer in the document before any entity is created. Each entity also
        ' sets its own Layer to the same name.
        doc.SetLayer(Layer, CsLayer.CsLayerType.General)

        'loop through the table to get the column widths
        For Each t In Tables
            ' The first pass finds the largest column count among the tables, so one widths array
            ' can hold a shared width per column index. With no tables the count stays 0 and
            ' widths becomes an empty array.
            If t.Columns.Count > rowCount Then
                rowCount = t.Columns.Count
            End If
        Next
        ReDim widths(rowCount - 1)
        For Each t In Tables
            ' Each title is measured bold plus one Padding, and the largest becomes widest so the
            ' block can be stretched to fit the longest title.
            x = GetTextSize(t.Title, TextSize, True).Width
            x += Padding
            If x > widest Then
                widest = x
            End If
            rowCount = 0
            For Each c In t.Columns
                ' rowCount is reused here as the column index. Each column index keeps the maximum
                ' GetColumnWidth result over all tables that have that column.
                x = GetColumnWidth(t, rowCount)
                If x > widths(rowCount) Then
                    widths(rowCount) = x
                End If
                rowCount += 1
            Next
        Next

        For rowCount = 0 To widths.Length - 1
            z += widths(rowCount)
        Next

        ' When the longest title is wider than the summed columns, the extra width is split evenly
        ' over all columns. Example: widths 4 and 6 (z = 10) with widest 14 add 2 to each, giving
        ' 6 and 8 and z = 14.
        If widest > z Then
            Dim l As Double = (widest - z) / widths.Length
            For rowCount = 0 To widths.Length - 1
                widths(rowCount) += l
            Next
            z = widest
        End If

        For Each t In Tables
            x = Point.X
            ' Without a header band, a non-empty title gets its own filled bar in the header
            ' colours, using the table's own colours when OverrideHeaderColor is set. Otherwise
            ' the title is written in the plain text colour with no box.
            If t.ShowHeader = False And t.Title <> "" Then
                'draw table title
                pl = New CsPolyline(doc)
                With pl
                    .Layer = Layer
                    .Points.Add(New Point(x, y))
                    .Points.Add(New Point(x + z, y))
                    .Points.Add(New Point(x + z, y - titleHeight))
                    .Points.Add(New Point(x, y - titleHeight))
                    .Points.Add(New Point(x, y))
                    .Color.Inherited = False
                    .Color.Color = GridColor
                    .Fill.Type = CsFillType.Solid
                    If t.OverrideHeaderColor Then
                        .Fill.SolidColor = t.HeaderBackColor
                    Else
                        .Fill.SolidColor = HeaderBackColor
                    End If
                    ' With the grid off, the bar is still filled; only its outline is hidden.
                    If GridVisibility = CsGridVisibility.GridOn Then
                        .Fill.HideEntityOutline = False
                    Else
                        .Fill.HideEntityOutline = True
                    End If
                    .Fill.Update()
                    .Update(CsUpdateType.Redraw)
                    addEntityToEntitiesCollection(pl, doc.Entities)
                End With
                ' y steps down half a row height to the title's vertical centre, where the
                ' MiddleLeft text is anchored, then another half to the bar's bottom edge.
                y -= a
                If t.OverrideHeaderColor Then
                    drawText(doc, New Point(x + Padding / 2, y), t.Title, CsTextAlignment.MiddleLeft, t.HeaderTextColor)
                Else
                    drawText(doc, New Point(x + Padding / 2, y), t.Title, CsTextAlignment.MiddleLeft, HeaderTextColor)
                End If
                y -= a
            Else
                y -= a
                drawText(doc, New Point(x + Padding / 2, y), t.Title, CsTextAlignment.MiddleLeft, TextColor)
                y -= a
            End If
            ' The header, cells and grid are drawn only when the table has both columns and rows.
            ' Otherwise only the title is emitted and no gap follows it.
            If t.Columns.Count > 0 And t.Rows.Count > 0 Then
                ' topY records the top edge of the grid, so the vertical lines drawn after the
                ' rows span the header and all rows.
                topY = y
                If t.ShowHeader Then
                    'draw a table header box
                    pl = New CsPolyline(doc)
                    With pl
                        .Layer = Layer
                        .Points.Add(New Point(x, y))
                        .Points.Add(New Point(x + z, y))
                        .Points.Add(New Point(x + z, y - titleHeight))
                        .Points.Add(New Point(x, y - titleHeight))
                        .Points.Add(New Point(x, y))
                        .Color.Inherited = False
                        .Color.Color = GridColor
                        .Fill.Type = CsFillType.Solid
                        .Fill.SolidColor = HeaderBackColor
                        If GridVisibility = CsGridVisibility.GridOn Then
                            .Fill.HideEntityOutline = False
                        Else
                            .Fill.HideEntityOutline = True
                        End If
                        .Fill.Update()
                        .Update(CsUpdateType.Redraw)
                        addEntityToEntitiesCollection(pl, doc.Entities)
                    End With
                    y -= a
                    'draw headers in the table
                    rowCount = 0
                    For Each c In t.Columns
                        ' Each header name is centred by advancing x half a column width, drawing,
                        ' then advancing the other half to the next column's left edge.
                        x += widths(rowCount) / 2
                        drawText(doc, New Point(x, y), c.Name, CsTextAlignment.MiddleCenter, HeaderTextColor)
                        x += widths(rowCount) / 2
                        rowCount += 1
                    Next
                    y -= a
                Else
                    ' Without a header, a single grid-coloured line marks the top of the cell
                    ' area, and it is drawn even when the grid is off.
                    drawLine(doc, New Point(Point.X, y), New Point(Point.X + z, y))
                End If
                'fill in the table
                For Each row In t.Rows
                    x = Point.X
                    y -= a
                    x = Point.X
                    rowCount = 0
                    ' Cells in a row Collection are 1-based while Columns and widths are 0-based,
                    ' hence the rowCount - 1 offsets. A row with fewer items than columns leaves
                    ' the trailing cells blank, but x still advances across them.
                    For rowCount = 1 To t.Columns.Count
                        If rowCount <= row.Count Then
                            c = t.Columns(rowCount - 1) 'get the column
                            ' Left- and right-aligned cells sit one Padding inside the column
                            ' edge; centred cells sit at the column midpoint. Cell text passes
                            ' bold 0, while titles and headers keep drawText's default, matching
                            ' GetTextSize measuring headings bold and cells not bold.
                            Select Case c.Alignment
                                Case CsTableAlignment.Left
                                    drawText(doc, New Point(x + Padding, y), row(rowCount), CsTextAlignment.MiddleLeft, TextColor, 0)
                                Case CsTableAlignment.Center
                                    drawText(doc, New Point(x + widths(rowCount - 1) / 2, y), row(rowCount), CsTextAlignment.MiddleCenter, TextColor, 0)
                                Case CsTableAlignment.Right
                                    drawText(doc, New Point(x + widths(rowCount - 1) - Padding, y), row(rowCount), CsTextAlignment.MiddleRight, TextColor, 0)
                            End Select
                        End If
                        x += widths(rowCount - 1)
                    Next
                    y -= a
                    ' Horizontal grid lines go under each row only when the grid is on.
                    If GridVisibility = CsGridVisibility.GridOn Then
                        drawLine(doc, New Point(Point.X, y), New Point(Point.X + z, y))
                    End If
                Next
                'draw the table grid
                If GridVisibility = CsGridVisibility.GridOn Then
                    x = Point.X
                    ' Vertical lines run from topY to the bottom of the last row: one at the left
                    ' edge and one at the right edge of each of this table's columns.
                    drawLine(doc, New Point(Point.X, topY), New Point(Point.X, y))
                    rowCount = 0
                    For Each c In t.Columns
                        x += widths(rowCount)
                        drawLine(doc, New Point(x, topY), New Point(x, y))
                        rowCount += 1
                    Next
                End If
                ' Leaves a half-row gap before the next table's title.
                y -= a
            End If
        Next
    End Function

    ''' <summary>
    ''' Measures the header name bold and each cell not bold, adds two Padding to each, and returns
    ''' the largest. It uses the current Padding and TextSize fields, so the result reflects
    ''' whatever DrawTable or GetSize last loaded. It returns 0 when columnIndex has no column. A
    ''' row lacking that cell, or whose cell cannot be measured, counts as 0 width.
    ''' </summary>
    Public Function GetColumnWidth(ByRef table As CsTable, ByVal columnIndex As Integer) As Double
        'Calculate the maximum width of a column
        Dim max As Double
        Dim w As Double = 0
        Dim row As Collection
        Try
            w = 0
            w = GetTextSize(table.Columns(columnIndex).Name, Me.TextSize, True).Width
            w += Padding * 2
            max = w
        Catch ex As Exception
            Return 0
        End Try

        'Find the longest text in the column rows
        For Each row In table.Rows
            Try
                ' Rows are 1-based Collections, so the 0-based columnIndex is shifted by one.
                w = GetTextSize(row(columnIndex + 1), Me.TextSize, False).Width
                w += Padding * 2
            Catch ex As Exception
                w = 0
            End Try
            If w > max Then
                max = w
            End If
        Next

        'Return the widest row
        Return max
    End Function

    ''' <summary>
    ''' Repeats DrawTable's measuring without drawing. Width is the sum of the shared column widths.
    ''' Height adds one titleHeight for each title, header and row, plus a half-row gap after each
    ''' non-empty table except the last. Example: titleHeight 3.6 and two tables, each with a header
    ''' and three rows, give 18 + 1.8 + 18 = 37.8.
    ''' </summary>
    Public Function GetSize() As Size
        Font = modMain.csApp.Settings.TableFont
        TextSize = modMain.csApp.Settings.TableTextSize
        TextColor = modMain.csApp.Settings.TableTextColor
        HeaderBackColor = modMain.csApp.Settings.TableHeaderBackColor
        HeaderTextColor = modMain.csApp.Settings.TableHeaderTextColor
        GridVisibility = modMain.csApp.Settings.TableGrid
        GridColor = modMain.csApp.Settings.TableGridColor
        Dim t As CsTable
        Dim c As CsTableColumn
        Dim row As Collection
        Dim rowCount As Integer
        Dim y As Double
        Dim z As Double
        Dim sz As New Size
        Dim widths() As Double
        Dim a As Double
        Dim paddingFactor As Double = 0.5 + modMain.csApp.Settings.TablePadding / 100 * 1.5
        Dim titleHeight As Double

        Padding = TextSize * paddingFactor
        titleHeight = TextSize + Padding
        a = titleHeight / 2

        'loop through the table to get the column widths
        'this is required to size the title height correctly
        For Each t In Tables
            If t.Columns.Count > rowCount Then
                rowCount = t.Columns.Count
            End If
        Next
        ReDim widths(rowCount - 1)
        For Each t In Tables
            rowCount = 0
            For Each c In t.Columns
                y = GetColumnWidth(t, rowCount)
                If y > widths(rowCount) Then
                    widths(rowCount) = y
                End If
                rowCount += 1
            Next
        Next

        For rowCount = 0 To widths.Length - 1
            sz.Width += widths(rowCount)
        Next
        z = 0
        rowCount = 0
        For Each t In Tables
            z += titleHeight
            rowCount += 1
            'title
            If t.Columns.Count > 0 And t.Rows.Count > 0 Then
                If t.ShowHeader Then
                    'header 
                    z += titleHeight
                End If
                For Each row In t.Rows
                    'rows
                    z += titleHeight
                Next
                If rowCount <> Tables.Count Then
                    z += a
                End If
            End If
        Next
        sz.Height = z
        Return sz
    End Function
    ''' <summary>
    ''' Measures text with WPF FormattedText in the builder's current Font, with tSize scaled by
    ''' GetTextScaleFactor for that font. tBold selects the bold typeface for both the scale factor
    ''' and the measurement.
    ''' </summary>
    Private Function GetTextSize(ByVal text As String, ByVal tSize As Double, ByVal tBold As Boolean) As Size
        Dim t As FormattedText
        Dim tm As Double
        Dim s As New Size
        tm = GetTextScaleFactor(Font, tBold, False)
        t = New FormattedText(text, _
             System.Globalization.CultureInfo.CurrentCulture, _
             System.Windows.FlowDirection.LeftToRight, _
             getTypeFaceFromFont(Font, tBold, False), _
             tSize * tm, _
             Brushes.Black)
        s.Width = t.Width
        s.Height = t.Height
        Return s
    End Function
    ''' <summary>
    ''' Adds a two-point polyline in the grid colour on the builder's layer. Its colour is set
    ''' explicitly rather than inherited.
    ''' </summary>
    Private Sub drawLine(ByRef doc As CsDocument, ByVal startPoint As Point, ByVal endPoint As Point)

        Dim pl As CsPolyline
        pl = New CsPolyline(doc)
        With pl
            .Layer = Me.Layer
            .Color.Inherited = False
            .Color.Color = GridColor
            .Points.Add(startPoint)
            .Points.Add(endPoint)
            .Update(CsUpdateType.Redraw)
            addEntityToEntitiesCollection(pl, doc.Entities)
        End With
    End Sub
    ''' <summary>
    ''' Creates a CsText at startPoint using the builder's Font, TextSize and Layer and the given
    ''' colour. The alignment decides which part of the text sits on startPoint.
    ''' </summary>
    Private Sub drawText(ByRef doc As CsDocument, ByVal startPoint As Point, ByVal textString As String, ByVal alignment As CsTextAlignment, ByVal textColor As Color, Optional ByVal bold As Integer = -1)
        Dim t As CsText
        t = New CsText(doc)
        With t
            .Text = textString
            .Point = startPoint
            .Font = Font
            .TextSize = Me.TextSize
            .Color.Inherited = False
            .Color.Color = textColor
            .Bold = bold
            .Layer = Me.Layer
            .TextAlignment = alignment
            .Update(CsUpdateType.Redraw)
            addEntityToEntitiesCollection(t, doc.Entities)
        End With
    End Sub
End Class
