Imports System.Reflection
Imports SFDataGrid
Imports Grid = SFDataGrid.SFDataGrid

Public Class GridTests

    ' Raises a control's event the way Windows Forms does, through its protected On... method.
    Private Shared Sub Raise(target As Control, name As String, args As EventArgs)
        target.GetType().GetMethod("On" & name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {args})
    End Sub

    Private Shared Function Find(Of T As Control)(c As Control) As T
        ' Searches depth first: the control's own children of type T come first, then each child's
        ' subtree in order. A subtree with no match yields Nothing, which FirstOrDefault skips,
        ' and Nothing comes back when the whole tree has none.
        Return c.Controls.OfType(Of T)().Concat(c.Controls.Cast(Of Control)().Select(Function(x) Find(Of T)(x))).FirstOrDefault(Function(x) x IsNot Nothing)
    End Function

    ' Columns Name (text, 60 px) and Qty (80 px); records keyed k1 and k2 hold item1/1 and item2/2.
    Private Shared Function NewGrid(qtyType As Integer) As Grid
        ' qtyType is the SFDataType given to the Qty column, so each test can run the same two
        ' records under a different column type.
        Dim g As New Grid
        g.addColumn("Name", 60, SFDataType.DataString)
        g.addColumn("Qty", 80, qtyType)
        For i = 1 To 2
            Dim r As New SFDataRecord(2) With {.Tag = "k" & i}
            r.Fields(0) = "item" & i
            r.Fields(1) = i
            g.addRecord(r)
        Next
        Return g
    End Function

    ' A message box that the click brings up is closed as soon as it shows.
    Private Shared Sub Click(g As Grid, x As Integer, y As Integer)
        ' A Windows Forms timer ticks only while messages are pumped, as a modal loop does; each
        ' tick closes every form in Application.OpenForms, and Using disposes the timer once the
        ' raise returns.
        Using t As New Timer With {.Interval = 50, .Enabled = True}
            AddHandler t.Tick, Sub() Application.OpenForms.Cast(Of Form)().ToList().ForEach(Sub(f) f.Close())
            Raise(Find(Of PictureBox)(g), "MouseUp", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
        End Using
    End Sub

    <Fact>
    Public Sub ColumnsAndRecordsAreDrawn()
        Dim g = NewGrid(SFDataType.DataInteger)
        Dim data = CType(Find(Of PictureBox)(g).Image, Bitmap)
        ' The width covers the 60 and 80 pixel columns. Clicks from x 60 to 140 land in Qty, and
        ' the pixel at x 60, where Qty starts, is expected to be gray.
        Assert.Equal(New Size(141, 33), data.Size)
        Assert.Equal(Color.Gray.ToArgb(), data.GetPixel(60, 8).ToArgb())
        Assert.Equal(Color.FromArgb(230, 235, 245).ToArgb(), data.GetPixel(130, 28).ToArgb())
        Dim header As New Bitmap(141, 16)
        Using gr = Graphics.FromImage(header)
            gr.Clear(Color.White)
            ' The header is the panel docked at the top; its Paint is raised into a white 141 by
            ' 16 bitmap so dark caption pixels can be found.
            Raise(g.Controls.OfType(Of Panel)().First(Function(p) p.Dock = DockStyle.Top), "Paint", New PaintEventArgs(gr, New Rectangle(0, 0, 141, 16)))
        End Using
        ' The caption "Name" in the header and the text "item1" in the first cell are dark.
        For Each image In {header, data}
            ' Scans x 5 to 54 and y 0 to 15 of each image for any pixel whose red part is below
            ' 100.
            Assert.Contains(Enumerable.Range(5, 50).SelectMany(Function(x) Enumerable.Range(0, 16).Select(Function(y) image.GetPixel(x, y))), Function(c) c.R < 100)
        Next
    End Sub

    <Theory>
    <InlineData(SFDataType.DataInteger, "12", 12, "k1@1")>
    <InlineData(SFDataType.DataSingle, "2.5", 2.5F, "k1@1")>
    <InlineData(SFDataType.DataDouble, "2.5", 2.5R, "k1@1")>
    <InlineData(SFDataType.DataString, "abc", "abc", "k1@1")>
    <InlineData(SFDataType.DataObject, "abc", "abc", "k1@1")>
    <InlineData(SFDataType.DataInteger, "1", 1, "")>
    <InlineData(SFDataType.DataInteger, "3000000000", 1, "")>
    <InlineData(SFDataType.DataSingle, "1e39", 1, "")>
    Public Sub EditingACellStoresTheTypedValueAndRaisesRecordChanged(dataType As Integer, typed As String, expected As Object, raised As String)
        Dim g = NewGrid(dataType)
        Dim events As New List(Of String)
        AddHandler g.RecordChanged, Sub(s, e) events.Add(e.RecordKey & "@" & e.RecordIndex)
        ' (65, 5) opens the box on row 1's Qty cell, and the click at (5, 20) on row 2's Name cell
        ' leaves it, which commits the typed text.
        Click(g, 65, 5)
        Find(Of TextBox)(g).Text = typed
        Click(g, 5, 20)
        ' In the last three cases Qty stays at 1 and no event is raised. Typing the value already
        ' held changes nothing, and 3000000000 beyond Integer or 1e39 beyond Single is refused.
        Assert.Equal(expected, g.Records(1).Fields(1))
        Assert.Equal(raised, String.Join(",", events))
        ' Escape closes a box that refused its text, so no later focus change validates it again.
        Raise(Find(Of TextBox)(g), "KeyDown", New KeyEventArgs(Keys.Escape))
    End Sub

    <Fact>
    Public Sub LeavingANumberShownRoundedUntypedKeepsItAndRaisesNothing()
        Dim g = NewGrid(SFDataType.DataDouble)
        ' The box shows this number rounded, and leaving without typing must keep all its digits.
        g.Records(1).Fields(1) = 1.23456
        Dim events As New List(Of String)
        AddHandler g.RecordChanged, Sub(s, e) events.Add(e.RecordKey)
        Click(g, 65, 5)
        Click(g, 5, 20)
        Assert.Equal(1.23456, CDbl(g.Records(1).Fields(1)))
        Assert.Empty(events)
    End Sub

    ' A button held down from a cell and let go right of the last column opens no box.
    <Theory>
    <InlineData(5, 20, 2, 1)>
    <InlineData(60, 5, 1, 2)>
    <InlineData(140, 5, 1, 2)>
    <InlineData(141, 5, 1, -1)>
    Public Sub ClickOpensTheEditBoxOnTheCellUnderThePointer(x As Integer, y As Integer, row As Integer, column As Integer)
        Dim g = NewGrid(SFDataType.DataInteger)
        ' x 60 and x 140 still hit Qty. x 141 lies past the last column, giving column -1 on row 1
        ' with the box hidden, and y 20 falls in row 2.
        Click(g, x, y)
        Assert.Equal({row, column}, {g.selectedRowIndex, g.selectedColumnIndex})
        Assert.Equal(column > 0, Find(Of TextBox)(g).Visible)
    End Sub

    <Fact>
    Public Sub TabAtTheLastColumnCommitsThereAndWrapsToTheNextRow()
        Dim g = NewGrid(SFDataType.DataInteger)
        Click(g, 65, 5)
        Dim box = Find(Of TextBox)(g)
        box.Text = "99"
        ' Tab from Qty, the last column, commits 99 into record k1, moves to row 2's first column
        ' and loads item2 into the box.
        Raise(box, "KeyDown", New KeyEventArgs(Keys.Tab))
        Assert.Equal({"item1", "99"}, CType(g.Records(1), SFDataRecord).Fields.Select(Function(f) CStr(f)))
        Assert.Equal({2, 1}, {g.selectedRowIndex, g.selectedColumnIndex})
        Assert.Equal("item2", box.Text)
    End Sub

    <Fact>
    Public Sub ClearKeepsTheColumnsAndClosesTheEditBox()
        Dim g = NewGrid(SFDataType.DataInteger)
        Click(g, 65, 5)
        g.clear()
        Assert.Equal({2, 0}, {g.Columns.Count, g.Records.Count})
        Assert.False(Find(Of TextBox)(g).Visible)
        ' LostFocus on the hidden box after the clear must not throw, even though no record
        ' remains for the box to write to.
        Raise(Find(Of TextBox)(g), "LostFocus", EventArgs.Empty)
    End Sub

    <Theory>
    <InlineData(1, "k2")>
    <InlineData(3, "k1,k2")>
    Public Sub RemoveRecordShiftsLaterRecordsAndIgnoresABadIndex(index As Integer, left As String)
        Dim g = NewGrid(SFDataType.DataInteger)
        ' Index 1 removes k1, so k2 moves up; index 3 is past the two records and changes nothing.
        g.removeRecord(index)
        Assert.Equal(left, String.Join(",", g.Records.Cast(Of SFDataRecord)().Select(Function(r) r.Tag)))
    End Sub

End Class
