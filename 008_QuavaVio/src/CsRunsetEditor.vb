''' <summary>
''' Form that lists zones with checkboxes, showing each zone's flow and the total flow of the
''' checked zones. Assigning Zones rebuilds the list with check events muted, then computes the
''' total once. Each later check change recomputes the total, and only the OK button copies check
''' states back onto the zone objects.
''' </summary>
Friend Class CsRunsetEditor
    Inherits System.Windows.Forms.Form

    Private pZones As New Collection
    Private cancelEvents As Boolean

    Public Property Zones() As Collection
        Get
            Return pZones
        End Get
        Set(ByVal value As Collection)
            pZones = value
            ' Setting li.Checked during the rebuild raises ItemChecked, so the flag stops a total
            ' recalculation for every added item.
            cancelEvents = True
            setRunset()
            cancelEvents = False
        End Set
    End Property

    Private Sub setRunset()

        lvZones.Items.Clear()

        Dim zn As CsZone
        Dim li As ListViewItem

        For Each zn In Zones
            li = lvZones.Items.Add(CStr(zn.ZoneId))
            ' The tag keeps the ZoneId, which is later passed through CStr as the key for looking
            ' the zone up in Zones.
            li.Tag = zn.ZoneId
            li.Checked = zn.Checked
            li.SubItems.Add(CStr(Math.Round(convFlow(zn.Flow), 2)) & " " & getFlowLabel(False))
        Next

        setRunsetTotalFlow()

    End Sub

    Private Sub setRunsetTotalFlow()

        Dim tflow As Double
        Dim li As ListViewItem
        For Each li In lvZones.Items
            If li.Checked Then
                Try

                    ' Raw flows are summed and converted once below. For example, 1.234 plus 2.5
                    ' gives 3.734 before conversion and rounding to two decimals.
                    tflow += Zones.Item(CStr(li.Tag)).Flow
                Catch e As Exception
                End Try
            End If
        Next

        txtRunsetFlow.Text = CStr(Math.Round(convFlow(tflow), 2))

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim li As ListViewItem
        For Each li In lvZones.Items
            ' Check states reach the zones only here, so closing the form any other way leaves
            ' them unchanged.
            Zones.Item(CStr(li.Tag)).Checked = li.Checked
        Next
    End Sub

    Private Sub lvZones_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvZones.ItemCheck
    End Sub

    Private Sub lvZones_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvZones.ItemChecked
        If Not cancelEvents Then setRunsetTotalFlow()
    End Sub

    Private Sub CsRunsetEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ixrorioHelp.HelpNamespace = csApp.Path & "\help.chm"
        ixrorioHelp.SetHelpKeyword(Me, "Mainline Pipe Sizing")
        ixrorioHelp.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)

        ' Each column gets half the width left after the scrollbar. A width of 400 and a scrollbar
        ' of 17 gives 191.5, which CInt rounds to 192.
        lvZones.Columns(0).Width = CInt((lvZones.Width - ScrollbarWidth()) / 2)
        lvZones.Columns(1).Width = CInt((lvZones.Width - ScrollbarWidth()) / 2)

    End Sub

End Class
