' Groups the active document's entities into clusters of nearby geometry, lists each cluster with
' its entity count, centre and size, and lets the user zoom to chosen clusters or delete them. The
' Load handler builds the clusters through checkDrawing, which stores each CsEntityArea both in
' the areas collection and in the Tag of its list row. The selection, delete and offset handlers
' read the areas back from those tags. The origin button hands control to the document's
' move-paper mode and registers this form to be reopened afterwards, and OffsetAreas shifts the
' stored rectangles and the centre column by a given amount.
Imports System.Windows

Public Class CsEntityLocator

    ''' <summary>
    ''' One-based VB Collection of CsEntityArea clusters, cleared and rebuilt by checkDrawing.
    ''' </summary>
    Public areas As New Collection
    ''' <summary>
    ''' Document captured at load; checkDrawing and the origin button use it, while zooming goes
    ''' through csApp.ActiveDocument directly.
    ''' </summary>
    Dim doc As CsDocument

    '----------------------------
    Private Sub CsDrawingFixer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
    End Sub

    '----------------------------
    Private Sub CsDrawingFixer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The document must be set before checkDrawing, which reads its entities and paper.
        doc = csApp.ActiveDocument
        LoadFormSettings(Me)
        Call checkDrawing()
        With lvAreas
            .Columns.Item(0).Width = 60 * modMain.DpiScaleFactor
            ' Columns 1 and 2 share what is left after column 0 and the scrollbar; a 400-wide list
            ' at scale 1 with a 17 scrollbar leaves 323, about 161 each.
            .Columns.Item(1).Width = (lvAreas.Width - .Columns.Item(0).Width - ScrollbarWidth()) / 2
            .Columns.Item(2).Width = (lvAreas.Width - .Columns.Item(0).Width - ScrollbarWidth()) / 2
        End With
    End Sub

    '----------------------------
    Private Sub checkDrawing()
        Dim ent As CsEntity
        Dim area As CsEntityArea
        Dim area2 As CsEntityArea
        Dim added As Boolean
        Dim entrectEx As Rect
        Dim itm As ListViewItem
        Dim i As Integer
        Dim intersection As Rect
        Dim junkArea As Double
        Dim totalArea As Double

        Me.areas.clear()
        For Each ent In doc.Entities
            added = False
            entrectEx = ent.Bounds
            'inflate the rectangle in case our shape
            'if it's bigger than 2 meters we've got probs
            If entrectEx.Width > 2000 Then
            End If
            If Not entrectEx.IsEmpty Then
                ' Each side grows by 20, so entities up to 40 apart touch; bounds of 100 x 50 at
                ' (0,0) become 140 x 90 at (-20,-20). Entities with empty bounds join no area.
                entrectEx.Inflate(20, 20)
                ' The entity joins only the first area it intersects, and that area's rectangle
                ' grows to include it; other areas it also touches are combined in the merge pass
                ' below.
                For Each area In areas
                    If entrectEx.IntersectsWith(area.AreaRect) Then
                        added = True
                        area.Entities.Add(ent)
                        area.AreaRect.Union(entrectEx)
                        Exit For
                    End If
                Next

                'not in any area 'noticed' let's make a new one
                If Not added Then
                    area = New CsEntityArea
                    area.Key = generateHandle()
                    ' Only the first entity is stored under the area's generated key; entities
                    ' added later carry no key.
                    area.Entities.Add(ent, area.Key)
                    area.AreaRect = entrectEx
                    Me.areas.Add(area)
                End If
            End If
        Next

        'check to see if there's crossover
        For Each area In Me.areas
            If Not area.AreaRect.IsEmpty Then
                For Each area2 In areas
                    If Not area2.AreaRect.IsEmpty Then
                        If Not area Is area2 Then
                            If area.AreaRect.Contains(area2.AreaRect) Or area.AreaRect.IntersectsWith(area2.AreaRect) Then
                                For Each ent In area2.Entities
                                    area.Entities.Add(ent)
                                Next
                                area.AreaRect.Union(area2.AreaRect)
                                area2.AreaRect = Rect.Empty
                                area2.Entities.Clear()
                                Exit For
                            End If
                        End If
                    End If
                Next
            End If
        Next

        'ok do our final check for area
        For i = areas.Count To 1 Step -1
            area = areas(i)
            If area.AreaRect.IsEmpty Then
                areas.Remove(i)
            Else
                If area.AreaRect.Width = 0 And area.AreaRect.Height = 0 Then
                    areas.Remove(i)
                End If
            End If
        Next

        'so now we've got an 'array' of areas which in theory are
        'areas of joined up geometry. Lets add them to the listview
        totalArea = 0
        junkArea = 0
        Dim pageArea As System.Windows.Rect = doc.ActiveSheet.Paper.PaperBounds
        For Each area In Me.areas
            'are there bits of the area that arnt on the paper
            If pageArea.Contains(area.AreaRect) Then
                totalArea += area.AreaRect.Width * area.AreaRect.Height
            Else
                If pageArea.IntersectsWith(area.AreaRect) Then
                    Dim int As System.Windows.Rect = pageArea
                    int.Intersect(area.AreaRect)
                    totalArea += int.Width * int.Height
                End If
            End If

            junkArea += area.AreaRect.Width * area.AreaRect.Height
        Next


        For Each area In Me.areas
            Try
                ' Each row shows the entity count, the centre rounded to integers and the size; a
                ' row whose filling throws is removed again.
                itm = lvAreas.Items.Add(area.NumberOfEntities)
                itm.Tag = area
                ' The centre is X plus half the width, so X 10 with width 30 gives 25.
                itm.SubItems.Add(CStr(CInt(area.AreaRect.X + area.AreaRect.Width / 2)) & ", " & CStr(CInt(area.AreaRect.Y + area.AreaRect.Height / 2)))
                itm.SubItems.Add(CStr(CInt(area.AreaRect.Width)) & " x " & CStr(CInt(area.AreaRect.Height)))
            Catch ex As Exception
                lvAreas.Items.Remove(itm)
            End Try
        Next
    End Sub

    '----------------------------
    Private Sub lvAreas_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvAreas.SelectedIndexChanged
        Dim area As CsEntityArea
        Dim i As Integer
        Dim outRect As Rect
        Dim gotOne As Boolean
        Dim tl As System.Windows.Point
        Dim br As System.Windows.Point


        ' Zooms to the smallest rectangle enclosing every selected area; areas at (0,0) 10 x 10
        ' and (20,5) 10 x 10 give corners (0,0) and (30,15), a 30 x 15 window.
        If lvAreas.SelectedItems.Count > 0 Then
            gotOne = False
            For i = 0 To lvAreas.SelectedItems.Count - 1
                area = lvAreas.SelectedItems(i).Tag
                If gotOne = False Then
                    tl.X = area.AreaRect.X
                    tl.Y = area.AreaRect.Y
                    br.X = area.AreaRect.X + area.AreaRect.Width
                    br.Y = area.AreaRect.Y + area.AreaRect.Height
                    gotOne = True
                Else
                    If area.AreaRect.X < tl.X Then
                        tl.X = area.AreaRect.X
                    End If
                    If area.AreaRect.Y < tl.Y Then
                        tl.Y = area.AreaRect.Y
                    End If
                    If area.AreaRect.X + area.AreaRect.Width > br.X Then
                        br.X = area.AreaRect.X + area.AreaRect.Width
                    End If
                    If area.AreaRect.Y + area.AreaRect.Height > br.Y Then
                        br.Y = area.AreaRect.Y + area.AreaRect.Height
                    End If
                End If
            Next
            outRect.X = tl.X
            outRect.Y = tl.Y
            outRect.Width = br.X - tl.X
            outRect.Height = br.Y - tl.Y
            csApp.ActiveDocument.ZoomWindow(outRect)
        End If
    End Sub

    '----------------------------
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim area As CsEntityArea
        Dim i, D, tot As Integer
        Dim ent As CsEntity
        Dim failed As New System.Collections.Generic.List(Of CsEntityArea)

        If lvAreas.SelectedItems.Count > 0 Then
            OpenProgress()
            'rough calc number of entities
            For i = 0 To lvAreas.SelectedItems.Count - 1
                area = lvAreas.SelectedItems(i).Tag
                tot += area.NumberOfEntities
            Next
            For i = 0 To lvAreas.SelectedItems.Count - 1
                area = lvAreas.SelectedItems(i).Tag
                For Each ent In area.Entities
                    D += 1
                    Try
                        ' A failed delete does not stop the rest, and the progress still advances.
                        ' The row of its area is kept.
                        ent.Delete(False)
                    Catch ex As Exception
                        ' An area is added once for each entity that fails; the Contains check
                        ' below needs only one entry.
                        failed.Add(area)
                    End Try

                    SetProgress(D / tot * 100, "")
                Next
            Next
            ' Runs backward so that removing a selected row does not shift the indices still to
            ' visit.
            For i = lvAreas.SelectedItems.Count - 1 To 0 Step -1
                If Not failed.Contains(lvAreas.SelectedItems(i).Tag) Then
                    lvAreas.Items.Remove(lvAreas.SelectedItems(i))
                End If
            Next
            CloseProgress()
        End If
    End Sub

    '----------------------------
    Private Sub btnOrigin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOrigin.Click
        ' The form hides and is recorded on the document so it can be shown again after the paper
        ' move; Entity selects the move type.
        Hide()
        doc.FormToOpenAfterMovePaper = Me
        doc.Mode = CsMode.MovePaper
        doc.MoverPaperType = CsMovePaperType.Entity
    End Sub

    '----------------------------
    Public Sub OffsetAreas(ByVal offset As System.Windows.Point)
        Dim area As CsEntityArea
        Dim itm As ListViewItem

        ' Moves each listed area's rectangle by offset and rewrites the centre column, here
        ' without integer rounding; the size column stays as it was.
        For Each itm In lvAreas.Items
            area = itm.Tag
            area.AreaRect.X += offset.X
            area.AreaRect.Y += offset.Y

            itm.SubItems(1).Text = CStr(area.AreaRect.X + area.AreaRect.Width / 2) & ", " & CStr(area.AreaRect.Y + area.AreaRect.Height / 2)
        Next
    End Sub

End Class
