' Edits the ETo areas and locations held in the EtoAreas and EtoLocations tables through a
' two-level tree, with areas as root nodes and locations as their children, each node tagged with
' its row Id. LoadLocations fills the tree, and selecting a location node loads an IcEtoData whose
' twelve rates setLocation shows. Leaving a rate box writes the value back and saves the record at
' once. Label edits and the add and delete buttons change the database and the tree together;
' locations belong to an area by its name rather than its Id, so renames and deletes match
' EtoLocations.Area by name. Button1 exports every area and location to a binary file.
Imports System.IO
Public Class IcEtoDatabase
    Private selEto As IcEtoData
    ''' <summary>
    ''' rArea keeps an area node's text from before a label edit, so AfterLabelEdit can still find
    ''' the location rows that carry the old name.
    ''' </summary>
    Private rArea As String, rLocation As String

    Public Property SelectedEto As IcEtoData
        Set(value As IcEtoData)
            selEto = value
            Try
                ' Find with searchAllChildren False searches only the root nodes by key, and it
                ' returns an empty array when nothing matches, so the (0) index throws and the
                ' outer Catch handles a missing area.
                Dim nodarea As TreeNode = tvMain.Nodes.Find(selEto.Area, False)(0)
                Try
                    Dim nodloc As TreeNode = nodarea.Nodes.Find(selEto.Location, False)(0)
                    ' Setting SelectedNode raises AfterSelect when the selection changes, and that
                    ' handler replaces selEto with a freshly loaded IcEtoData.
                    tvMain.SelectedNode = nodloc
                Catch ex As Exception   'location not found
                    tvMain.SelectedNode = nodarea
                    ' The location is cleared so the held record names only the area that was
                    ' found.
                    selEto.Location = ""
                End Try
            Catch ex2 As Exception  'area not found, disable data panel
                tvMain.SelectedNode = Nothing
                Call enableData(False)
            End Try
        End Set
        Get
            Return selEto
        End Get
    End Property

    ''' <summary>
    ''' Shows the held record in the data panel, converting each stored rate to the display units
    ''' and rounding it to two decimals. It does nothing when no record is held.
    ''' </summary>
    Public Sub setLocation()
        If SelectedEto IsNot Nothing Then
            Call enableData(True)

            Dim txt As Control
            'Data rates
            For i = 0 To 11
                ' Boxes are found by name among the panel's direct children, so each of txtEto0 to
                ' txtEto11 must sit in sfPanelData, or txt is Nothing and the next line throws.
                txt = sfPanelData.Controls.Item("txtEto" & CStr(i))
                txt.Text = Math.Round(convIcInMmToUnits(SelectedEto.Rate(i)), 2)
            Next

            Me.lblAnnualEto.Text = Math.Round(convIcInMmToUnits(SelectedEto.AnnualRate), 2)
        End If
    End Sub

    Private Sub IcEtoDatabase_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    Private Sub IcEtoDatabase_Load(sender As Object, e As EventArgs) Handles Me.Load
        'setup helpprovider for dialog
        HelpProvider.HelpNamespace = appPath & "\Irricalc.chm"
        HelpProvider.SetHelpKeyword(Me, "")
        HelpProvider.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)

        TopMost = App.TopMost

        ' The label's unit text follows the unit system in unitM.
        If unitM = IcUnitType.English Then
            Label76.Text = "Annual ETo Rate (in/hr):"
        Else
            Label76.Text = "Annual ETo Rate (mm/hr):"
        End If
    End Sub

    ''' <summary>
    ''' Adds one root node per area, sorted by name, and under each one a child node per matching
    ''' location. Each node uses the name as both key and text, which the Find calls in SelectedEto
    ''' rely on. rs2 is opened and closed once per area. The method only adds nodes, so calling it
    ''' on a tree that is already filled adds duplicates.
    ''' </summary>
    Public Sub LoadLocations()
        Dim rs As New ADODB.Recordset, rs2 As New ADODB.Recordset, sql As String
        Dim nodarea As TreeNode, nodloc As TreeNode

        sql = "SELECT * FROM EtoAreas ORDER BY Name ASC"
        rs.Open(sql, conn)
        While Not rs.EOF
            nodarea = tvMain.Nodes.Add(rs("Name").Value, rs("Name").Value)
            nodarea.Tag = rs("Id").Value
            ' Rows whose Area starts with this name, and names no other area, are set to exactly
            ' this name, because the query below matches locations to the area by equality.
            conn.Execute("UPDATE EtoLocations SET Area = '" & sqlText(rs("Name").Value) & "' WHERE Area LIKE '" & sqlText(rs("Name").Value) & "%' AND Area NOT IN (SELECT Name FROM EtoAreas)")
            sql = "SELECT * FROM EtoLocations WHERE Area = '" & sqlText(rs("Name").Value) & "' ORDER BY Location ASC"
            rs2.Open(sql, conn)

            'add treenode for each location
            While Not rs2.EOF
                nodloc = nodarea.Nodes.Add(rs2("Location").Value, rs2("Location").Value)
                nodloc.Tag = rs2("Id").Value

                rs2.MoveNext()
            End While
            rs2.Close()

            rs.MoveNext()
        End While
        rs.Close()
    End Sub

    'double single quotes so a value can be placed in an SQL string literal
    Private Function sqlText(value As Object) As String
        ' Concatenating with "" turns Nothing into an empty string before quoting, so O'Brien
        ' becomes O''Brien.
        Return Replace(CStr(value & ""), "'", "''")
    End Function

    Private Sub enableData(enabled As Boolean)
        sfPanelData.Enabled = enabled
    End Sub

    Private Sub tvMain_BeforeLabelEdit(sender As Object, e As NodeLabelEditEventArgs) Handles tvMain.BeforeLabelEdit
        ' Root nodes are areas, and child nodes are locations.
        If e.Node.Parent Is Nothing Then
            rArea = e.Node.Text
        Else
            rLocation = e.Node.Text
        End If
    End Sub

    Private Sub tvMain_AfterLabelEdit(sender As Object, e As NodeLabelEditEventArgs) Handles tvMain.AfterLabelEdit
        ' Label is Nothing when the edit is cancelled or the text is left unchanged. An empty
        ' label also cancels, so the node keeps its old text and no row is changed.
        If e.Label IsNot Nothing Then
            If e.Label <> "" Then
                If e.Node.Parent Is Nothing Then 'area
                    ' Locations are matched by the old area name saved in BeforeLabelEdit, because
                    ' they hold the name and not the area Id.
                    conn.Execute("UPDATE EtoLocations SET Area = '" & sqlText(e.Label) & "' WHERE Area = '" & sqlText(rArea) & "'")
                    conn.Execute("UPDATE EtoAreas SET Name = '" & sqlText(e.Label) & "' WHERE Id = " & e.Node.Tag)
                Else 'location
                    ' A location is renamed by its row Id from the node's Tag, so its area link is
                    ' not touched.
                    conn.Execute("UPDATE EtoLocations SET Location = '" & sqlText(e.Label) & "' WHERE Id = " & e.Node.Tag)
                End If
            Else
                e.CancelEdit = True
            End If
        Else
            e.CancelEdit = True
        End If
    End Sub

    Private Sub tvMain_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvMain.AfterSelect
        If tvMain.SelectedNode IsNot Nothing Then
            If tvMain.SelectedNode.Parent IsNot Nothing Then
                btnDeleteArea.Enabled = False
                btnAddLocation.Enabled = True
                btnDeleteLocation.Enabled = True

                ' The record is looked up by the parent area's text and the node's own text, not
                ' by the Tag Id.
                selEto = New IcEtoData

                selEto.Area = tvMain.SelectedNode.Parent.Text
                selEto.Location = tvMain.SelectedNode.Text

                If selEto.Load(conn) Then   'successful load
                    Call setLocation()
                Else    'load failure, most probably no location record
                    MsgBox("Location record not found.")
                    selEto = New IcEtoData
                    Call enableData(False)
                End If
            Else
                btnDeleteArea.Enabled = True
                btnAddLocation.Enabled = True
                btnDeleteLocation.Enabled = False

                ' Selecting an area clears the held record and locks the panel, because only
                ' locations have rates.
                selEto = New IcEtoData

                Call enableData(False)
            End If
        Else
            selEto = New IcEtoData
            Call enableData(False)
        End If
    End Sub

    Private Sub txtEto_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtEto0.Validating, txtEto1.Validating, txtEto2.Validating, txtEto3.Validating, txtEto4.Validating, txtEto5.Validating, txtEto6.Validating, txtEto7.Validating, txtEto8.Validating, txtEto9.Validating, txtEto10.Validating, txtEto11.Validating
        If validateNumTextBox(sender, False) Then
            ' Tag is used as the month index, so each box's Tag must hold its number from 0 to 11.
            ' The value is converted from display units back to the stored units, and the whole
            ' record is saved on every valid edit.
            selEto.Rate(sender.Tag) = convIcUnitsToInMm(CDbl(sender.Text))
            SelectedEto.Save(conn)
        End If
    End Sub

    Private Sub btnAddArea_Click(sender As Object, e As EventArgs) Handles btnAddArea.Click
        Dim rs As New ADODB.Recordset
        Dim sql As String, node As TreeNode

        ' This is meant to return no rows, so the keyset, optimistic-lock recordset serves only as
        ' a place to insert the new row.
        sql = "SELECT * FROM EtoAreas WHERE Id = 0"
        rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        rs.AddNew()
        rs("Name").Value = "New Area"
        rs.Update()

        node = tvMain.Nodes.Add("New Area")
        Select Case DatabaseType
            Case IcDatabaseType.MSSQL, IcDatabaseType.Access    'return last inserted record identity
                node.Tag = rs("Id").Value
                rs.Close()
            Case IcDatabaseType.Sqlite  'do additional query to get last id
                rs.Close()
                ' On Sqlite, the highest Id is taken as the new row's Id.
                node.Tag = conn.Execute("SELECT Id from EtoAreas ORDER BY Id DESC LIMIT 1")(0).Value
        End Select

        node.EnsureVisible()
        tvMain.SelectedNode = node
        ' The label edit starts with the Tag already set, because AfterLabelEdit renames the row
        ' by that Id.
        node.BeginEdit()
    End Sub

    Private Sub btnDeleteArea_Click(sender As Object, e As EventArgs) Handles btnDeleteArea.Click
        If tvMain.SelectedNode IsNot Nothing Then
            If tvMain.SelectedNode.Parent Is Nothing Then   'selected node is an area
                If MsgBox("Are you sure you want to delete this area and its locations?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then    'delete area and locations
                    ' The area row is deleted by Id, and its locations are deleted by the area
                    ' name shown on the node.
                    conn.Execute("DELETE FROM EtoAreas WHERE Id = " & tvMain.SelectedNode.Tag)
                    conn.Execute("DELETE FROM EtoLocations WHERE Area = '" & sqlText(tvMain.SelectedNode.Text) & "'")

                    tvMain.Nodes.Remove(tvMain.SelectedNode)    'remove from treeview
                End If
            End If
        End If
    End Sub

    Private Sub btnAddLocation_Click(sender As Object, e As EventArgs) Handles btnAddLocation.Click
        Dim parentarea As TreeNode
        Dim rs As New ADODB.Recordset
        Dim sql As String, node As TreeNode

        'determine if node selected is area or location
        If tvMain.SelectedNode IsNot Nothing Then
            ' An area node is used as the parent directly, while a location node gives its parent
            ' area.
            If tvMain.SelectedNode.Parent Is Nothing Then
                parentarea = tvMain.SelectedNode
            Else
                parentarea = tvMain.SelectedNode.Parent
            End If
        End If

        sql = "SELECT * FROM EtoLocations WHERE Id = 0"
        rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        rs.AddNew()
        rs("Area").Value = parentarea.Text
        rs("Location").Value = "New Location"
        ' A new location starts with all twelve monthly rates set to zero.
        For i = 0 To 11
            rs("Rate" & CStr(i)).Value = 0
        Next
        rs.Update()

        node = parentarea.Nodes.Add("New Location")
        Select Case DatabaseType
            Case IcDatabaseType.MSSQL, IcDatabaseType.Access    'return last inserted record identity
                node.Tag = rs("Id").Value
                rs.Close()
            Case IcDatabaseType.Sqlite  'do additional query to get last id
                rs.Close()
                node.Tag = conn.Execute("SELECT Id FROM EtoLocations ORDER BY Id DESC LIMIT 1")(0).Value
        End Select

        node.EnsureVisible()
        tvMain.SelectedNode = node
        node.BeginEdit()
    End Sub

    Private Sub btnDeleteLocation_Click(sender As Object, e As EventArgs) Handles btnDeleteLocation.Click
        If tvMain.SelectedNode IsNot Nothing Then
            If tvMain.SelectedNode.Parent IsNot Nothing Then    'selected node is a location
                If MsgBox("Are you sure you want to delete this location?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then    'delete location
                    ' Only the location row with this node's Id is deleted, and its area is kept.
                    conn.Execute("DELETE FROM EtoLocations WHERE Id = " & tvMain.SelectedNode.Tag)

                    tvMain.Nodes.Remove(tvMain.SelectedNode)    'remove from treeview
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes EtoData.dat, replacing any file already there. The file holds an Int32 area count and
    ''' the area names sorted by name, then an Int32 location count and, for each location in Id
    ''' order, its area, its location and its twelve rates. BinaryWriter writes each string with a
    ''' length prefix.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As System.EventArgs) Handles Button1.Click
        Dim rs As New ADODB.Recordset, sql As String
        Dim areas As New Collection, locations As New Collection
        Dim ln As IcEtoData
        Dim bin As BinaryWriter = New BinaryWriter(File.Open(appPath & "\data\EtoData.dat", FileMode.Create))

        sql = "SELECT * FROM EtoAreas ORDER BY Name ASC"
        rs.Open(sql, conn)
        While Not rs.EOF
            areas.Add(CStr(rs("Name").Value))
            rs.MoveNext()
        End While
        rs.Close()

        sql = "SELECT * FROM EtoLocations ORDER BY Id ASC"
        rs.Open(sql, conn)
        While Not rs.EOF
            ln = New IcEtoData

            ln.Area = rs("Area").Value
            ln.Location = rs("Location").Value

            For i = 0 To 11
                ln.Rate(i) = rs("Rate" & CStr(i)).Value
            Next

            locations.Add(ln)

            rs.MoveNext()
        End While
        rs.Close()

        'write area count and names
        bin.Write(areas.Count)
        ' VB Collection indexes start at 1, so the loops run from 1 to Count.
        For i = 1 To areas.Count
            bin.Write(CStr(areas(i)))
        Next

        'write locations
        bin.Write(locations.Count)
        For i = 1 To locations.Count
            ln = locations(i)
            bin.Write(ln.Area)
            bin.Write(ln.Location)
            For j = 0 To 11
                ' Each rate is written in whatever numeric type Rate holds, so a reader must use
                ' that same type.
                bin.Write(ln.Rate(j))
            Next
        Next

        bin.Close()
    End Sub
End Class
