' A scrollable grid control that draws every record into one bitmap shown in a picture box, draws
' the column captions on a separate header panel, and edits one cell at a time through a floating
' text box. Callers add columns and records through the public methods, and each of them rebuilds
' the whole bitmap. An edit is committed by validateEditBox, which writes the typed value back to
' the record, redraws only that row and raises RecordChanged. Clicks, arrow keys and Tab move the
' selected cell by first validating the open edit and then placing the text box with setTextEdit,
' which raises RowSelected. The drawing, hit-test and editor-placement code all rely on the
' 16-pixel row height and on 1-based Records and Columns indices.
Imports System.Drawing.Drawing2D

Public Class SFDataGrid

    ''' <summary>
    ''' Rendered image of all rows, or Nothing when there are no columns or no records, so
    ''' updateSelectedRow can only run after a build that produced rows.
    ''' </summary>
    Dim dataBitmap As Bitmap

    ''' <summary>
    ''' These are 1-based VB collections: Records(i) is row i, drawn at Y = (i - 1) * 16, and
    ''' Columns(c) pairs with field index c - 1 of each record.
    ''' </summary>
    Public Records As New Collection
    Public Columns As New Collection

    ''' <summary>
    ''' Last horizontal scroll position seen by picMain_Paint, kept so the header is repainted only
    ''' when that position changes.
    ''' </summary>
    Dim oldXOffset As Integer
    ''' <summary>
    ''' 1-based row and column of the cell being edited; clear and removeRecord reset both to 0.
    ''' </summary>
    Public selectedRowIndex As Integer
    Public selectedColumnIndex As Integer

    ''' <summary>
    ''' Both events carry the row index and the record's Tag as its key.
    ''' </summary>
    Public Delegate Sub recordChangedHandler(ByVal sender As Object, ByVal e As RecordEventArgs)
    Public Delegate Sub rowSelectHandler(ByVal sender As Object, ByVal e As RecordEventArgs)

    Public Event RecordChanged As recordChangedHandler
    Public Event RowSelected As rowSelectHandler
    ''' <summary>
    ''' Set while validateEditBox runs, so focus changes caused by its message box or its Focus call
    ''' do not re-enter validation through txtEdit_LostFocus.
    ''' </summary>
    Dim cancelLostFocusEvent As Boolean

    Private Sub panelHeader_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panelHeader.Paint
        Dim colHeaderFont As New Font("Arial", 10, FontStyle.Bold, GraphicsUnit.Pixel)
        Dim tX, i, tPos As Integer
        Dim tSize As SizeF
        Dim tBrush As SolidBrush
        ' AutoScrollPosition.X is zero or negative, so adding it shifts the captions left as the
        ' data panel scrolls right, which keeps them over their columns.
        Dim scrollOffset As Integer = panelData.AutoScrollPosition.X

        If Me.Enabled Then
            tBrush = Brushes.Black
        Else
            tBrush = New SolidBrush(Color.FromArgb(80, 80, 80))
        End If

        For i = 1 To Columns.Count
            tSize = e.Graphics.MeasureString(Columns(i).Text, colHeaderFont)
            ' Centres the caption in its column: with tX = 100, width 80 and text 30 wide, tPos =
            ' 100 + 40 - 15 = 125 before scrolling. The Y of 8 minus half the text height centres
            ' it on a 16-pixel band.
            tPos = tX + ((Columns(i).Width / 2) - (tSize.Width / 2))
            tPos = tPos + scrollOffset
            e.Graphics.DrawString(Columns(i).Text, colHeaderFont, tBrush, tPos, 8 - (tSize.Height / 2))
            tX = tX + Columns(i).Width
            ' A dark line and then a light line one pixel to its right mark the column's right
            ' edge.
            e.Graphics.DrawLine(New Pen(Color.FromArgb(80, 80, 80)), tX + scrollOffset, 0, tX + scrollOffset, panelHeader.Height)
            e.Graphics.DrawLine(New Pen(Color.FromArgb(200, 200, 200)), tX + 1 + scrollOffset, 0, tX + 1 + scrollOffset, panelHeader.Height)
        Next
    End Sub

    Private Sub buildDataBitmap()
        Dim i, rowTop, X, itmp, c As Integer
        Dim dataFont As New Font("Arial", 8.25!, FontStyle.Regular, GraphicsUnit.Point)
        Dim g As Graphics
        Dim isEven As Boolean
        Dim leftPadding As Integer = 5
        Dim altColor As New SolidBrush(Color.FromArgb(230, 235, 245))
        Dim nWidth, nHeight As Integer

        ' With nothing to show, the picture box is hidden and the bitmap is dropped.
        If Columns.Count = 0 Or Records.Count = 0 Then
            dataBitmap = Nothing
            picMain.Visible = False
            Exit Sub
        Else
            picMain.Visible = True
        End If

        ' The bitmap is the sum of the column widths wide and 16 pixels per record high, plus one
        ' pixel each way so the closing right and bottom grid lines fit; widths 100 and 80 with 3
        ' records give 181 by 49.
        For itmp = 1 To Columns.Count
            nWidth = nWidth + Columns(itmp).Width
        Next
        nHeight = Records.Count * 16

        dataBitmap = New Bitmap(nWidth + 1, nHeight + 1, Imaging.PixelFormat.Format32bppRgb)
        g = Graphics.FromImage(dataBitmap)
        g.Clear(Color.White)
        For i = 1 To Records.Count
            rowTop = (i * 16) - 16
            ' isEven starts False, so rows 1, 3 and 5 stay white and rows 2, 4 and 6 get the
            ' shaded band, the same parity that updateSelectedRow and setTextEdit use.
            If isEven = True Then
                g.FillRectangle(altColor, 0, rowTop + 1, nWidth, 14)
            End If
            isEven = Not isEven

            X = 0
            ' X is the left edge of column c, summed from the widths of the earlier columns.
            For c = 1 To Columns.Count
                If c > 1 Then
                    X = X + Columns(c - 1).Width
                End If

                Try
                    ' The clip keeps text 5 pixels inside each column border, so a column at X =
                    ' 100 with width 80 clips its text to X 105 through 175. A drawing error in
                    ' one cell is skipped and the remaining cells still draw.
                    g.SetClip(New Rectangle(X + leftPadding, rowTop, Columns(c).Width - (leftPadding * 2), 16), CombineMode.Replace)
                    If Columns(c).isNumeric = True Then
                        ' Numeric columns show values rounded to 3 decimals, the same form that
                        ' setTextEdit puts in the editor and that validateEditBox compares
                        ' against.
                        g.DrawString(Math.Round(Records(i).Fields(c - 1), 3), dataFont, Brushes.Black, X + leftPadding, rowTop + 2)
                    Else
                        g.DrawString(Records(i).Fields(c - 1), dataFont, Brushes.Black, X + leftPadding, rowTop + 2)
                    End If
                Catch ex As Exception

                End Try
            Next
            g.ResetClip()
            ' Horizontal grid line at the bottom of this row, which is also the top of the next
            ' row.
            g.DrawLine(Pens.Gray, 0, rowTop + 16, nWidth, rowTop + 16)
        Next
        ' The vertical grid lines at the left edge and after each column are drawn last, so they
        ' sit over the row shading.
        X = 0
        g.DrawLine(Pens.Gray, 0, 0, 0, nHeight)
        For i = 1 To Columns.Count
            X = X + Columns(i).width
            If i < Columns.Count Then
                g.DrawLine(Pens.Gray, X, 0, X, nHeight)
            Else
                g.DrawLine(Pens.Gray, X, 0, X, nHeight)
            End If
        Next i

        ' The picture box is sized to the bitmap so the surrounding panel can scroll over it.
        picMain.Image = dataBitmap
        picMain.Width = dataBitmap.Width
        picMain.Height = dataBitmap.Height
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Repaints only the selected row into the existing bitmap after an edit, instead of rebuilding
    ''' every row.
    ''' </summary>
    Private Sub updateSelectedRow()
        Dim c, X As Integer
        Dim dataFont As New Font("Arial", 8.25!, FontStyle.Regular, GraphicsUnit.Point)
        Dim leftPadding As Integer = 5
        Dim altColor As New SolidBrush(Color.FromArgb(230, 235, 245))
        Dim g As Graphics = Graphics.FromImage(dataBitmap)
        Dim rowTop As Integer = ((selectedRowIndex * 16) - 16)

        ' Even rows get the shaded band and odd rows get white: for row 4, 2 - CInt(2) = 0, while
        ' for row 3, 1.5 - CInt(1.5) = 1.5 - 2 gives 0.5. The fill starts one pixel below the row
        ' top and is 15 pixels high, so the grid line at rowTop + 16 stays in place.
        If Math.Abs((selectedRowIndex / 2) - CInt(selectedRowIndex / 2)) = 0 Then
            g.FillRectangle(altColor, 0, rowTop + 1, dataBitmap.Width, 15)
        Else
            g.FillRectangle(Brushes.White, 0, rowTop + 1, dataBitmap.Width, 15)
        End If

        X = 0
        For c = 1 To Columns.Count
            If c > 1 Then
                X = X + Columns(c - 1).Width
            End If

            Try
                g.SetClip(New Rectangle(X + leftPadding, rowTop, Columns(c).Width - (leftPadding * 2), 16), CombineMode.Replace)
                If Columns(c).isNumeric = True Then
                    g.DrawString(Math.Round(Records(selectedRowIndex).Fields(c - 1), 3), dataFont, Brushes.Black, X + leftPadding, rowTop + 3)
                Else
                    g.DrawString(Records(selectedRowIndex).Fields(c - 1), dataFont, Brushes.Black, X + leftPadding, rowTop + 3)
                End If
            Catch ex As Exception

            End Try
        Next
        g.ResetClip()

        X = 0
        ' The fill erased this row's vertical grid lines, so they are drawn again over the row's
        ' span.
        g.DrawLine(Pens.Gray, 0, 0, 0, rowTop + 16)
        For c = 1 To Columns.Count
            X = X + Columns(c).width
            If c < Columns.Count Then
                g.DrawLine(Pens.Gray, X, rowTop, X, rowTop + 16)
            Else
                g.DrawLine(Pens.Gray, X - 1, rowTop, X - 1, rowTop + 16)
            End If
        Next c
        g.Dispose()
    End Sub

    ''' <summary>
    ''' DataType is stored as given; validateEditBox compares it with the SFDataType values to
    ''' decide how typed text is converted.
    ''' </summary>
    Public Sub addColumn(ByVal Text As String, ByVal Width As Integer, ByVal DataType As Integer)
        Dim cCol As New SFColumn
        cCol.Text = Text
        cCol.Width = Width
        cCol.DataType = DataType
        Columns.Add(cCol)
        buildDataBitmap()
    End Sub

    Public Sub addRecord(ByVal dRecord As SFDataRecord)
        Records.Add(dRecord)
        ' Every add rebuilds the whole bitmap, so loading n records redraws the grid n times.
        buildDataBitmap()
    End Sub

    ''' <summary>
    ''' Hides the editor and drops all records but keeps the columns; the rebuild then hides the
    ''' picture box because no records remain.
    ''' </summary>
    Public Sub clear()
        txtEdit.Visible = False
        Records = New Collection
        selectedRowIndex = 0
        selectedColumnIndex = 0
        buildDataBitmap()
    End Sub

    Public Sub removeRecord(ByVal index As Integer)
        If txtEdit.Visible = True Then txtEdit.Visible = False
        selectedRowIndex = 0
        selectedColumnIndex = 0
        ' An index outside the collection throws, and that error is ignored without a rebuild, so
        ' only the selection is reset.
        Try
            Records.Remove(index)
            buildDataBitmap()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SFDataGrid_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        picMain.Image = dataBitmap
    End Sub

    ''' <summary>
    ''' Commits any open edit first; if the typed value is rejected, the click is ignored and the
    ''' editor stays on its cell.
    ''' </summary>
    Private Sub picMain_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMain.MouseUp
        If txtEdit.Visible = True Then
            If validateEditBox() = False Then
                Exit Sub
            End If
        End If

        ' Rows are 16 pixels high, so a click at Y = 20 selects row 2. The closing line at the right
        ' edge belongs to the last column.
        selectedRowIndex = Math.Ceiling(e.Y / 16)
        selectedColumnIndex = -1
        Dim columnRight, itmp, columnLeft As Integer

        ' Column bounds include both ends, so a click exactly on a shared border matches both
        ' columns and the later, right-hand column wins.
        For itmp = 1 To Columns.Count
            columnRight = columnLeft + Columns(itmp).Width
            If e.X >= columnLeft And e.X <= columnRight Then
                selectedColumnIndex = itmp
            End If
            columnLeft = columnRight
        Next

        setTextEdit()
    End Sub

    Private Sub picMain_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picMain.Paint
        ' When the control is disabled, a translucent black layer dims the image.
        If Me.Enabled = False Then
            e.Graphics.FillRectangle(New SolidBrush(Color.FromArgb(30, 0, 0, 0)), 0, 0, picMain.Width, picMain.Height)
        End If

        ' Horizontal scrolling repaints the data but not the header, so the header is refreshed
        ' here whenever the scroll offset differs from the one last drawn.
        If panelData.AutoScrollPosition.X <> oldXOffset Then
            panelHeader.Refresh()
            oldXOffset = panelData.AutoScrollPosition.X
        End If

    End Sub

    ''' <summary>
    ''' Returns True when the text is unchanged or was stored, and False when it is rejected, in
    ''' which case the editor keeps focus with its text selected. A column whose DataType matches
    ''' none of the branches also returns False.
    ''' </summary>
    Private Function validateEditBox() As Boolean
        Dim rArgs As RecordEventArgs
        Dim tB As Boolean
        cancelLostFocusEvent = True
        ' Text unchanged from what setTextEdit shows (numbers rounded to 3 places) returns True at
        ' once, with no write and no RecordChanged event.
        If CStr(If(Columns(selectedColumnIndex).isNumeric, Math.Round(Records(selectedRowIndex).Fields(selectedColumnIndex - 1), 3), Records(selectedRowIndex).Fields(selectedColumnIndex - 1))) = txtEdit.Text Then
            tB = True
        Else
            ' String and object columns store the text as typed; each successful branch redraws
            ' the row and raises RecordChanged with the record's Tag and row index.
            If Columns(selectedColumnIndex).DataType = SFDataType.DataString Then
                Records(selectedRowIndex).Fields(selectedColumnIndex - 1) = txtEdit.Text
                updateSelectedRow()
                rArgs = New RecordEventArgs
                rArgs.RecordKey = Records(selectedRowIndex).Tag
                rArgs.RecordIndex = selectedRowIndex
                RaiseEvent RecordChanged(Me, rArgs)
                tB = True
            ElseIf Columns(selectedColumnIndex).DataType = SFDataType.DataObject Then
                Records(selectedRowIndex).Fields(selectedColumnIndex - 1) = txtEdit.Text
                updateSelectedRow()
                rArgs = New RecordEventArgs
                rArgs.RecordKey = Records(selectedRowIndex).Tag
                rArgs.RecordIndex = selectedRowIndex
                RaiseEvent RecordChanged(Me, rArgs)
                tB = True
            ElseIf Columns(selectedColumnIndex).DataType = SFDataType.DataDouble Then
                If IsNumeric(txtEdit.Text) Then
                    Records(selectedRowIndex).Fields(selectedColumnIndex - 1) = CDbl(txtEdit.Text)
                    updateSelectedRow()
                    rArgs = New RecordEventArgs
                    rArgs.RecordKey = Records(selectedRowIndex).Tag
                    rArgs.RecordIndex = selectedRowIndex
                    RaiseEvent RecordChanged(Me, rArgs)
                    tB = True
                Else
                    MsgBox("Invalid numeric value entered.")
                    txtEdit.SelectAll()
                    txtEdit.Focus()
                End If
            ElseIf Columns(selectedColumnIndex).DataType = SFDataType.DataInteger Then
                ' The range check runs on the rounded double before CInt, so text such as
                ' 3000000000 gets a message instead of an overflow.
                If IsNumeric(txtEdit.Text) AndAlso Math.Round(CDbl(txtEdit.Text)) >= Integer.MinValue AndAlso Math.Round(CDbl(txtEdit.Text)) <= Integer.MaxValue Then
                    Records(selectedRowIndex).Fields(selectedColumnIndex - 1) = CInt(txtEdit.Text)
                    updateSelectedRow()
                    rArgs = New RecordEventArgs
                    rArgs.RecordKey = Records(selectedRowIndex).Tag
                    rArgs.RecordIndex = selectedRowIndex
                    RaiseEvent RecordChanged(Me, rArgs)
                    tB = True
                Else
                    MsgBox("Invalid numeric value entered.")
                    txtEdit.SelectAll()
                    txtEdit.Focus()
                End If
            ElseIf Columns(selectedColumnIndex).DataType = SFDataType.DataSingle Then
                ' Values beyond the Single range are rejected before CSng; values inside the range
                ' can still lose precision when stored as Single.
                If IsNumeric(txtEdit.Text) AndAlso Math.Abs(CDbl(txtEdit.Text)) <= Single.MaxValue Then
                    Records(selectedRowIndex).Fields(selectedColumnIndex - 1) = CSng(txtEdit.Text)
                    updateSelectedRow()
                    rArgs = New RecordEventArgs
                    rArgs.RecordKey = Records(selectedRowIndex).Tag
                    rArgs.RecordIndex = selectedRowIndex
                    RaiseEvent RecordChanged(Me, rArgs)
                    tB = True
                Else
                    MsgBox("Invalid numeric value entered.")
                    txtEdit.SelectAll()
                    txtEdit.Focus()
                End If
            End If
        End If

        cancelLostFocusEvent = False
        Return tB
    End Function

    ''' <summary>
    ''' Leaving the editor commits and hides it, unless validation is already running or the editor
    ''' is already hidden.
    ''' </summary>
    Private Sub txtEdit_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEdit.LostFocus
        If cancelLostFocusEvent = False And txtEdit.Visible = True Then
            If validateEditBox() = True Then
                txtEdit.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Public, so a caller can set selectedRowIndex and selectedColumnIndex and then open the
    ''' editor on that cell.
    ''' </summary>
    Public Sub setTextEdit()
        Dim i, iX As Integer
        ' Left is the sum of the earlier column widths plus 6 and the scroll offset, so with
        ' widths 100 and 80, column 3 with no scroll gets 186. Top for row 2 is 2 * 16 - 14 = 18,
        ' two pixels below the row top.
        For i = 1 To selectedColumnIndex - 1
            iX = iX + Columns(i).Width
        Next
        Try
            txtEdit.Left = iX + 6 + panelData.AutoScrollPosition.X
            txtEdit.Top = selectedRowIndex * 16 - 14 + panelData.AutoScrollPosition.Y
            txtEdit.Width = Columns(selectedColumnIndex).Width - 7
            If Columns(selectedColumnIndex).isNumeric = True Then
                txtEdit.Text = Math.Round(Records(selectedRowIndex).Fields(selectedColumnIndex - 1), 3)
            Else
                txtEdit.Text = Records(selectedRowIndex).Fields(selectedColumnIndex - 1)
            End If
            ' The editor background matches the row's band, using the same even/odd test as the
            ' drawing code.
            If Math.Abs((selectedRowIndex / 2) - CInt(selectedRowIndex / 2)) = 0 Then
                txtEdit.BackColor = Color.FromArgb(230, 235, 245)
            Else
                txtEdit.BackColor = Color.White
            End If
            txtEdit.Visible = True
            panelData.ScrollControlIntoView(txtEdit)
            txtEdit.Focus()
            txtEdit.SelectAll()
            ' RowSelected is raised only after the editor is shown; any failure above, such as an
            ' index outside Records or Columns, shows the message and hides the editor.
            Dim rArgs As New RecordEventArgs
            rArgs.RecordIndex = selectedRowIndex
            rArgs.RecordKey = Records(selectedRowIndex).Tag
            RaiseEvent RowSelected(Me, rArgs)
        Catch ex As Exception
            MsgBox("Error Getting Record Data:  " & ex.Message)
            txtEdit.Visible = False
        End Try

    End Sub

    ''' <summary>
    ''' Arrow keys and Tab only choose the target cell; the shared block at the end validates the
    ''' open edit and moves only if it passes.
    ''' </summary>
    Private Sub txtEdit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEdit.KeyDown
        Dim doNext As Boolean
        Dim newX, newY As Integer
        If e.KeyCode = Keys.Up Then
            e.Handled = True
            If selectedRowIndex > 1 Then
                newY = (selectedRowIndex - 1)
                newX = selectedColumnIndex
                doNext = True
            End If

        ElseIf e.KeyCode = Keys.Down Then
            e.Handled = True
            If selectedRowIndex < Records.Count Then
                newY = (selectedRowIndex + 1)
                newX = selectedColumnIndex
                doNext = True
            End If
        ElseIf e.KeyCode = Keys.Left And txtEdit.SelectedText = txtEdit.Text Then
            e.Handled = True
            If selectedColumnIndex > 1 Then
                newY = selectedRowIndex
                newX = (selectedColumnIndex - 1)
                doNext = True
            End If
        ElseIf e.KeyCode = Keys.Right And txtEdit.SelectedText = txtEdit.Text Then
            e.Handled = True
            If selectedColumnIndex < Columns.Count Then
                newY = selectedRowIndex
                newX = (selectedColumnIndex + 1)
                doNext = True
            End If
        ElseIf e.KeyCode = Keys.Tab Then
            If selectedColumnIndex < Columns.Count Then
                newY = selectedRowIndex
                newX = (selectedColumnIndex + 1)
                doNext = True
            ElseIf selectedRowIndex < Records.Count Then
                newY = (selectedRowIndex + 1)
                newX = 1
                doNext = True
            End If
        ElseIf e.KeyCode = Keys.Escape Then
            txtEdit.Visible = False
        End If

        If doNext = True Then
            If txtEdit.Visible = True Then
                If validateEditBox() = False Then
                    Exit Sub
                End If
            End If
            selectedRowIndex = newY
            selectedColumnIndex = newX
            setTextEdit()
        End If
    End Sub

    ''' <summary>
    ''' Disabling hides the data image and greys the background; the header is refreshed so its
    ''' captions switch between black and grey.
    ''' </summary>
    Private Sub SFDataGrid_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        If Me.Enabled = True Then
            picMain.Visible = True
            Me.BackColor = Color.White
        Else
            picMain.Visible = False
            Me.BackColor = Color.FromArgb(200, 200, 200)
        End If
        panelHeader.Refresh()
        picMain.Refresh()
    End Sub

    Private Sub picMain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picMain.Click

    End Sub
End Class
