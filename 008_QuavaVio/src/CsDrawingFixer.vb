''' <summary>
''' Lists the entity areas in the public Areas collection, which must be filled before the form
''' loads, showing each area's entity count, centre point and size. Selecting a row zooms the active
''' document's view to that area's rectangle. Window settings are restored on load and saved on
''' close.
''' </summary>
Public Class CsDrawingFixer

    Public Areas As New Collection

    Private Sub CsDrawingFixer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)

    End Sub

    Private Sub CsDrawingFixer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadFormSettings(Me)

        Call loadAreas()

        lvAreas.Columns(0).Width = 60 * DpiScaleFactor
        ' The first column keeps a fixed DPI-scaled width, and the rest of the width, minus the
        ' scrollbar, is split evenly between the other two columns.
        lvAreas.Columns(1).Width = (lvAreas.Width - lvAreas.Columns(0).Width - ScrollbarWidth()) / 2
        lvAreas.Columns(2).Width = (lvAreas.Width - lvAreas.Columns(0).Width - ScrollbarWidth()) / 2

    End Sub

    Private Sub loadAreas()

        Dim area As CsEntityArea
        Dim lvItem As ListViewItem

        For Each area In Areas

            lvItem = lvAreas.Items.Add(CStr(area.NumberOfEntities))
            ' The centre is the origin plus half the size, so X 100 with width 50 shows 125.
            lvItem.SubItems.Add(CInt(area.AreaRect.X + area.AreaRect.Width / 2) & ", " & CInt(area.AreaRect.Y + area.AreaRect.Height / 2))
            lvItem.SubItems.Add(CInt(area.AreaRect.Width) & " x " & CInt(area.AreaRect.Height))

        Next

    End Sub

    Private Sub lvAreas_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvAreas.SelectedIndexChanged

        Dim iIndex As Integer
        Dim csArea As CsEntityArea

        If lvAreas.SelectedItems.Count > 0 Then
            ' Collection items start at 1 while list view indexes start at 0, so row 0 maps to
            ' item 1; this relies on rows being added in Areas order.
            iIndex = lvAreas.SelectedItems.Item(0).Index + 1
            csArea = Areas.Item(iIndex)

            csApp.ActiveDocument.ZoomWindow(csArea.AreaRect)
        End If

    End Sub

End Class
