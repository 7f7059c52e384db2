' Lists the fixture wattage on the active sheet of the active document, summed by manufacturer and
' category, with a grand total. Loading restores saved form settings, scales the list columns for
' DPI, then fills the list through setLighting. Closing saves the settings back. setLighting
' collects the fixtures, builds sorted unique group keys, then totals each group by rescanning the
' fixtures.
Imports System.ComponentModel
Public Class CsTotalWattage

    Private Sub CsTotalWattage_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        'save the properties
        SaveFormSettings(Me)

    End Sub

    Private Sub CsTotalWattage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim idx As Integer

        'loads the position settings from the database
        LoadFormSettings(Me)

        For idx = 0 To lvMain.Columns.Count - 1
            ' Width is an Integer, so the scaled Double is rounded back; for example, 100 at a
            ' factor of 1.25 becomes 125.
            lvMain.Columns(idx).Width = lvMain.Columns(idx).Width * DpiScaleFactor

        Next

        setLighting()

    End Sub

    Private Function setLighting() As Boolean
        Dim itm As String
        Dim docObjCol As New Collection
        Dim csDoc As CsDocument
        Dim csEntity As CsEntity
        Dim fix As CsFixture

        Dim manuf As String

        Dim cat As String

        Dim coll As New Collection

        Dim objShell() As String

        Dim lvItem As ListViewItem

        Dim wattSum As Double
        Dim totalWattage As Double

        csDoc = csApp.ActiveDocument

        ' Only symbol references on the active sheet that carry a fixture data object are kept.
        ' Because they are keyed by entity handle, a repeated handle would make Add throw.
        For Each csEntity In csApp.ActiveDocument.Entities
            If csEntity.SheetNumber = csDoc.ActiveSheetNumber And csEntity.DataObject IsNot Nothing Then

                Select Case csEntity.EntityType
                    Case "CsSymbolReference"
                        Select Case csEntity.DataObject.ObjectType
                            Case CsDataObjectType.CsFixture
                                coll.Add(csEntity.DataObject, csEntity.Handle)
                        End Select
                End Select

            End If
        Next

        For Each fix In coll
            ' The Contains check leaves one key per manufacturer and category pair.
            If (docObjCol.Contains(fix.ManufacturerName & "||" & fix.CategoryName) = False) Then
                Try
                    docObjCol.Add(fix.ManufacturerName & "||" & fix.CategoryName, fix.ManufacturerName & "||" & fix.CategoryName)
                Catch ex As Exception
                End Try
            End If
        Next

        Dim fixCol As New Collection

        'now sort the collection
        Dim nc As New Hashtable
        Dim sl As SortedList

        Dim itm2 As String

        fixCol = New Collection

        For Each itm In docObjCol
            Try
                nc.Add(itm, itm)
            Catch ex As Exception

            End Try

        Next

        ' The SortedList orders the keys, so rows come out sorted by manufacturer, then by
        ' category.
        sl = New SortedList(nc)

        For Each itm2 In sl.Values
            fixCol.Add(itm2, itm2)
        Next

        docObjCol = fixCol
        For Each itm In docObjCol
            ' Splitting on a single pipe gives three parts; for example, "Acme||Spot" becomes
            ' Acme, an empty string and Spot, which is why the first and last parts are used.
            objShell = itm.Split("|"c)

            manuf = objShell(0)
            cat = objShell(objShell.Length - 1)
            lvItem = New ListViewItem(manuf)
            lvItem.SubItems.Add(cat)
            wattSum = 0

            ' Each group rescans every collected fixture, so the work grows with groups times
            ' fixtures.
            For Each fix In coll
                If fix.ManufacturerName = manuf And fix.CategoryName = cat Then
                    wattSum = wattSum + fix.Wattage
                End If
            Next

            lvItem.SubItems.Add(CStr(Math.Round(wattSum, 2)))
            ' The grand total is built from unrounded group sums, so it can differ slightly from
            ' the sum of the displayed rounded values.
            totalWattage = totalWattage + wattSum
            lvMain.Items.Add(lvItem)
        Next

        txtTotalWattage.Text = CStr(Math.Round(totalWattage, 2))

    End Function

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()

    End Sub

End Class
