''' <summary>
''' Maintains tied assemblies, the supplies they can contain and how many of each supply is assigned
''' to each assembly, all stored in one of four databases chosen by AssemblyType. Setting
''' AssemblyType fills lvTiedAssemblies from TiedAssemblies, and fills both lvTiedAssemblySupplies
''' and lvSupplies from TiedAssemblySupplies; each list item's Tag holds the row's Key. Selecting an
''' assembly rebuilds lvAssignment from TiedAssemblyAssignments, and addAss and delAss raise or
''' lower one quantity before rebuilding it. Selecting a supply records its key in currSupplyKey and
''' loads its pricing fields, which saveSupply writes back whenever one of those text boxes
''' validates. Every database method branches on AssemblyType with cases 1 to 4, so the property
''' must hold one of those values before the form is used.
''' </summary>
Public Class CsTiedAssembliesForm

    ''' <summary>
    ''' Set to True while setTiedAssembly and setSupply fill controls from the database, and back to
    ''' False when they finish.
    ''' </summary>
    Dim cancelEvents As Boolean
    ''' <summary>
    ''' Key of the supply selected in lvSupplies, or empty when none is. saveSupply writes to the
    ''' row with this key rather than reading the current selection.
    ''' </summary>
    Dim currSupplyKey As String

    ''' <summary>
    ''' Backing field for AssemblyType; values 1 to 4 pick the connection that every query uses.
    ''' </summary>
    Private aType As Integer
    ''' <summary>
    ''' Setting this titles the window and loads the assembly and supply lists, but only for 1 to 4.
    ''' Any other value leaves both the lists and the title unchanged.
    ''' </summary>
    Public Property AssemblyType As Integer
        Get
            Return aType
        End Get
        Set(ByVal Value As Integer)
            aType = Value
            Select Case aType
                Case 1
                    Me.Text = "Irrigation Tied Assemblies"
                Case 2
                    Me.Text = "Landscape Tied Assemblies"
                Case 3
                    Me.Text = "Lighting Tied Assemblies"
                Case 4
                    Me.Text = "Drainage Tied Assemblies"
            End Select

            If aType > 0 And aType < 5 Then setAssemblyType()
        End Set
    End Property

    ''' <summary>
    ''' Appends one item per TiedAssemblies row to lvTiedAssemblies, and one item per
    ''' TiedAssemblySupplies row to both supply lists. The lists are not cleared first, so this
    ''' expects to run on empty lists. Any exception is shown in a message box, and the items added
    ''' before it stay in the lists.
    ''' </summary>
    Private Sub setAssemblyType()
        Dim sqlString As String
        Dim TiedAssemblies As New ADODB.Recordset
        Dim tAS As New ADODB.Recordset
        Dim tasSql As String

        Try

            Select Case AssemblyType
                Case 1
                    sqlString = "SELECT * FROM TiedAssemblies"
                    ' Forward-only, read-only cursors are enough because the rows are read once,
                    ' in order, and never edited here.
                    TiedAssemblies.Open(sqlString, iConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                Case 2
                    sqlString = "SELECT * FROM TiedAssemblies"
                    TiedAssemblies.Open(sqlString, lConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                Case 3
                    sqlString = "SELECT * FROM TiedAssemblies"
                    TiedAssemblies.Open(sqlString, liConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                Case 4
                    sqlString = "SELECT * FROM TiedAssemblies"
                    TiedAssemblies.Open(sqlString, dConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            End Select
            Dim temp As ListViewItem
            ' Each row becomes one item, with Description as its text and Key in its Tag.
            While Not TiedAssemblies.EOF

                temp = lvTiedAssemblies.Items.Add(TiedAssemblies.Fields("Description").Value)
                temp.Tag = TiedAssemblies.Fields("Key").Value
                TiedAssemblies.MoveNext()
            End While
            TiedAssemblies.Close()

            Dim tempSupply As ListViewItem

            ' Supplies go to two lists. lvTiedAssemblySupplies is the picker for assignments and
            ' the lookup setTiedAssembly uses for names; lvSupplies is where supplies are edited.
            Select Case AssemblyType
                Case 1
                    tasSql = "SELECT * FROM TiedAssemblySupplies"
                    tAS.Open(tasSql, iConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                Case 2
                    tasSql = "SELECT * FROM TiedAssemblySupplies"
                    tAS.Open(tasSql, lConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                Case 3
                    tasSql = "SELECT * FROM TiedAssemblySupplies"
                    tAS.Open(tasSql, liConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                Case 4
                    tasSql = "SELECT * FROM TiedAssemblySupplies"
                    tAS.Open(tasSql, dConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            End Select

            While Not tAS.EOF
                tempSupply = lvTiedAssemblySupplies.Items.Add(tAS.Fields("Description").Value)
                tempSupply.Tag = tAS.Fields("Key").Value

                tempSupply = lvSupplies.Items.Add(tAS.Fields("Description").Value)
                tempSupply.Tag = tAS.Fields("Key").Value

                tAS.MoveNext()
            End While
            tAS.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Sets up help and restores saved form settings. Both edit areas start disabled until an
    ''' assembly or a supply is selected.
    ''' </summary>
    Private Sub FormTiedAssemblies_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles MyBase.Load

        ixrorioHelp.HelpNamespace = csApp.Path & "\help.chm"
        ixrorioHelp.SetHelpKeyword(Me, "Tied Assemblies")
        ixrorioHelp.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)

        LoadFormSettings(Me)

        enableAssembly(False)
        enableSupply(False)

        ' Each single column fills its list's width minus the value ScrollbarWidth returns,
        ' leaving room for a vertical scrollbar.
        lvTiedAssemblies.Columns(0).Width = lvTiedAssemblies.Width - ScrollbarWidth()
        lvSupplies.Columns(0).Width = lvSupplies.Width - ScrollbarWidth()
        lvTiedAssemblySupplies.Columns(0).Width = lvTiedAssemblySupplies.Width - ScrollbarWidth()

        ' The quantity column is 50 scaled by DpiScaleFactor (75 at a factor of 1.5), and the
        ' supply column takes the rest. For example, a 300-wide list with ScrollbarWidth returning
        ' 17 gives 300 - 75 - 17 = 208.
        lvAssignment.Columns(0).Width = 50 * DpiScaleFactor
        lvAssignment.Columns(1).Width = lvAssignment.Width - lvAssignment.Columns(0).Width - ScrollbarWidth()
    End Sub

    Private Sub RainCADForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
        Handles MyBase.FormClosing
        ' Pairs with the LoadFormSettings call in the Load handler.
        SaveFormSettings(Me)
    End Sub

    Private Sub Panel3_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel3.Resize
        ' Stacks the two buttons in halves of the panel, each one pixel short; a 60-high panel
        ' gives two 29-high buttons. The Double produced by / is converted to the Integer Height
        ' on assignment.
        btnAddAss.Height = (Panel3.Height / 2) - 1
        btnDeleteAss.Height = (Panel3.Height / 2) - 1
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds lvAssignment for the selected assembly, one row per TiedAssemblyAssignments record,
    ''' showing Quantity and the supply's name. With no assembly selected it only disables the
    ''' assignment controls. addAss, delAss and both supply handlers call it to refresh after their
    ''' changes.
    ''' </summary>
    Private Sub setTiedAssembly()
        Dim sqlStr As String
        Dim ta As New ADODB.Recordset
        Dim temp As ListViewItem
        Dim tempSup As ListViewItem

        If lvTiedAssemblies.SelectedItems.Count = 0 Then
            enableAssembly(False)
            Exit Sub
        Else
            enableAssembly(True)
        End If
        cancelEvents = True

        lvAssignment.Items.Clear()

        Select Case AssemblyType
            Case 1
                sqlStr = "SELECT * FROM TiedAssemblyAssignments WHERE " _
                     & "TiedAssemblyKey = '" & lvTiedAssemblies.SelectedItems(0).Tag & "'"
                ta.Open(sqlStr, iConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            Case 2
                sqlStr = "SELECT * FROM TiedAssemblyAssignments WHERE " _
                     & "TiedAssemblyKey = '" & lvTiedAssemblies.SelectedItems(0).Tag & "'"
                ta.Open(sqlStr, lConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            Case 3
                sqlStr = "SELECT * FROM TiedAssemblyAssignments WHERE " _
                     & "TiedAssemblyKey = '" & lvTiedAssemblies.SelectedItems(0).Tag & "'"
                ta.Open(sqlStr, liConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            Case 4
                sqlStr = "SELECT * FROM TiedAssemblyAssignments WHERE " _
                     & "TiedAssemblyKey = '" & lvTiedAssemblies.SelectedItems(0).Tag & "'"
                ta.Open(sqlStr, dConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        End Select

        While Not ta.EOF
            tempSup = Nothing
            ' The supply name comes from lvTiedAssemblySupplies, not the database, so this
            ' searches that list by Tag, compared as strings. An assignment whose supply is not in
            ' that list produces no row.
            For Each temp In lvTiedAssemblySupplies.Items
                If CStr(temp.Tag) = CStr(ta.Fields("SupplyKey").Value) Then
                    tempSup = temp
                    Exit For
                End If
            Next

            If Not tempSup Is Nothing Then
                temp = lvAssignment.Items.Add(ta.Fields("Quantity").Value)
                temp.SubItems.Add(tempSup.Text)
                ' The Tag format is TiedAssemblyKey-SupplyKey. delAss and the supply handlers
                ' split it on the hyphen and take parts 0 and 1, so neither key may contain a
                ' hyphen; for example, "TASa-TASb" splits into "TASa" and "TASb".
                temp.Tag = ta.Fields("TiedAssemblyKey").Value & "-" & ta.Fields("SupplyKey").Value
            End If


            ta.MoveNext()
        End While

        ta.Close()
        cancelEvents = False
    End Sub

    ''' <summary>
    ''' Turns every control in SfPanel2 and SfPanel3 on or off, along with the assembly delete and
    ''' rename buttons.
    ''' </summary>
    Private Sub enableAssembly(ByVal enable As Boolean)
        Dim temp As Control

        For Each temp In SfPanel2.Controls
            temp.Enabled = enable
        Next

        For Each temp In SfPanel3.Controls
            temp.Enabled = enable
        Next

        btnDeleteTiedAssembly.Enabled = enable
        btnRenameTiedAssembly.Enabled = enable

        ' Forced on afterwards so the form can still be closed if btnClose sits inside one of the
        ' toggled panels.
        btnClose.Enabled = True
    End Sub

    Private Sub lvTiedAssemblySupplies_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles lvTiedAssemblySupplies.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Double-clicking a supply adds one of it to the selected assembly, the same as btnAddAss.
    ''' </summary>
    Private Sub lvTiedAssemblySupplies_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles lvTiedAssemblySupplies.DoubleClick
        addAss()
    End Sub

    Private Sub lvAssignment_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles lvAssignment.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Double-clicking an assignment removes one unit of it, the same as btnDeleteAss.
    ''' </summary>
    Private Sub lvAssignment_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles lvAssignment.DoubleClick
        delAss()
    End Sub

    ''' <summary>
    ''' Inserts a TiedAssemblies row with a generated key and a default name, then adds the item to
    ''' the list and selects it. Selecting it raises SelectedIndexChanged, which runs
    ''' setTiedAssembly and enables the assignment controls.
    ''' </summary>
    Private Sub btnAddTiedAssembly_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnAddTiedAssembly.Click

        Dim sqlStr As String
        Dim ta As New ADODB.Recordset


        Select Case AssemblyType
            Case 1
                ' A keyset cursor with optimistic locking makes the recordset updatable for
                ' AddNew; the rows the filter selects are never read.
                sqlStr = "SELECT * FROM TiedAssemblies WHERE Key = ''"
                ta.Open(sqlStr, iConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Case 2
                sqlStr = "SELECT * FROM TiedAssemblies WHERE Key = ''"
                ta.Open(sqlStr, lConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Case 3
                sqlStr = "SELECT * FROM TiedAssemblies WHERE Key = ''"
                ta.Open(sqlStr, liConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Case 4
                sqlStr = "SELECT * FROM TiedAssemblies WHERE Key = ''"
                ta.Open(sqlStr, dConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        End Select

        ta.AddNew()
        ' The key is "TAS" followed by 12 characters from generateRandomString; new supplies use
        ' the same prefix.
        ta.Fields("Key").Value = "TAS" & generateRandomString(12)
        ta.Fields("Description").Value = "New Tied Assembly"
        ta.Update()

        Dim temp As ListViewItem
        temp = lvTiedAssemblies.Items.Add("New Tied Assembly")
        ' The Tag is read back from the recordset after Update, so it matches the stored key.
        temp.Tag = ta.Fields("Key").Value
        temp.Selected = True
        temp.EnsureVisible()

        ta.Close()
    End Sub

    ''' <summary>
    ''' After confirmation, deletes the assembly and every assignment row that references it, then
    ''' removes the list item. The selection change that follows disables the assignment controls
    ''' once nothing is selected.
    ''' </summary>
    Private Sub btnDeleteTiedAssembly_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnDeleteTiedAssembly.Click

        If lvTiedAssemblies.SelectedItems.Count = 0 Then Exit Sub
        If MsgBox("Are you sure you want to delete this assembly?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Select Case AssemblyType
                Case 1
                    iConn.Execute("DELETE FROM TiedAssemblies WHERE Key = '" & lvTiedAssemblies.SelectedItems(0).Tag & "'")
                    ' Assignment rows are removed by this second statement; the first touches only
                    ' TiedAssemblies.
                    iConn.Execute("DELETE FROM TiedAssemblyAssignments WHERE TiedAssemblyKey = '" & lvTiedAssemblies.SelectedItems(0).Tag & "'")
                Case 2
                    lConn.Execute("DELETE FROM TiedAssemblies WHERE Key = '" & lvTiedAssemblies.SelectedItems(0).Tag & "'")
                    lConn.Execute("DELETE FROM TiedAssemblyAssignments WHERE TiedAssemblyKey = '" & lvTiedAssemblies.SelectedItems(0).Tag & "'")
                Case 3
                    liConn.Execute("DELETE FROM TiedAssemblies WHERE Key = '" & lvTiedAssemblies.SelectedItems(0).Tag & "'")
                    liConn.Execute("DELETE FROM TiedAssemblyAssignments WHERE TiedAssemblyKey = '" & lvTiedAssemblies.SelectedItems(0).Tag & "'")
                Case 4
                    dConn.Execute("DELETE FROM TiedAssemblies WHERE Key = '" & lvTiedAssemblies.SelectedItems(0).Tag & "'")
                    dConn.Execute("DELETE FROM TiedAssemblyAssignments WHERE TiedAssemblyKey = '" & lvTiedAssemblies.SelectedItems(0).Tag & "'")
            End Select

            lvTiedAssemblies.Items.Remove(lvTiedAssemblies.SelectedItems(0))
        End If
    End Sub

    Private Sub btnRenameTiedAssembly_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnRenameTiedAssembly.Click
        Try
            ' Starts in-place editing of the selected name, which lvTiedAssemblies_AfterLabelEdit
            ' then saves. Any exception, such as one raised when nothing is selected, is ignored.
            lvTiedAssemblies.SelectedItems(0).BeginEdit()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Saves a renamed assembly. e.Label is Nothing when the edit is cancelled, so nothing is
    ''' written; an empty name is rejected and the old text is restored.
    ''' </summary>
    Private Sub lvTiedAssemblies_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) _
        Handles lvTiedAssemblies.AfterLabelEdit
        Dim newName As String
        newName = e.Label
        If Not newName Is Nothing Then
            If newName = "" Then
                e.CancelEdit = True
                Exit Sub
            Else
                ' Doubling the quotes keeps the name inside the SQL string literal, so Pump's Kit
                ' becomes Pump''s Kit.
                newName = newName.Replace("'", "''")

                Select Case AssemblyType
                    Case 1
                        iConn.Execute("UPDATE TiedAssemblies SET Description = '" & newName & "' WHERE Key = '" & lvTiedAssemblies.Items(e.Item).Tag & "'")
                    Case 2
                        lConn.Execute("UPDATE TiedAssemblies SET Description = '" & newName & "' WHERE Key = '" & lvTiedAssemblies.Items(e.Item).Tag & "'")
                    Case 3
                        liConn.Execute("UPDATE TiedAssemblies SET Description = '" & newName & "' WHERE Key = '" & lvTiedAssemblies.Items(e.Item).Tag & "'")
                    Case 4
                        dConn.Execute("UPDATE TiedAssemblies SET Description = '" & newName & "' WHERE Key = '" & lvTiedAssemblies.Items(e.Item).Tag & "'")
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the assignments on a new selection, or disables the assignment controls when the
    ''' selection is cleared. This event also fires with nothing selected while the selection moves
    ''' between items.
    ''' </summary>
    Private Sub lvTiedAssemblies_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles lvTiedAssemblies.SelectedIndexChanged

        If lvTiedAssemblies.SelectedItems.Count > 0 Then
            setTiedAssembly()
        Else
            enableAssembly(False)
        End If
    End Sub

    Private Sub btnAddAss_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddAss.Click
        addAss()
    End Sub

    Private Sub btnDeleteAss_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteAss.Click
        delAss()
    End Sub

    ''' <summary>
    ''' Adds one unit of the selected supply to the selected assembly, and does nothing unless both
    ''' lists have a selection. An existing assignment row has its Quantity raised by one (2 becomes
    ''' 3); otherwise a new row starts at 1. lvAssignment is then rebuilt.
    ''' </summary>
    Private Sub addAss()
        Dim sqlStr As String
        Dim ta As New ADODB.Recordset

        If lvTiedAssemblies.SelectedItems.Count = 0 Or lvTiedAssemblySupplies.SelectedItems.Count = 0 Then Exit Sub
        Select Case AssemblyType
            Case 1
                sqlStr = "SELECT * FROM TiedAssemblyAssignments WHERE TiedAssemblyKey = '" & lvTiedAssemblies.SelectedItems(0).Tag & "' AND SupplyKey = '" & lvTiedAssemblySupplies.SelectedItems(0).Tag & "'"
                ta.Open(sqlStr, iConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Case 2
                sqlStr = "SELECT * FROM TiedAssemblyAssignments WHERE TiedAssemblyKey = '" & lvTiedAssemblies.SelectedItems(0).Tag & "' AND SupplyKey = '" & lvTiedAssemblySupplies.SelectedItems(0).Tag & "'"
                ta.Open(sqlStr, lConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Case 3
                sqlStr = "SELECT * FROM TiedAssemblyAssignments WHERE TiedAssemblyKey = '" & lvTiedAssemblies.SelectedItems(0).Tag & "' AND SupplyKey = '" & lvTiedAssemblySupplies.SelectedItems(0).Tag & "'"
                ta.Open(sqlStr, liConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Case 4
                sqlStr = "SELECT * FROM TiedAssemblyAssignments WHERE TiedAssemblyKey = '" & lvTiedAssemblies.SelectedItems(0).Tag & "' AND SupplyKey = '" & lvTiedAssemblySupplies.SelectedItems(0).Tag & "'"
                ta.Open(sqlStr, dConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        End Select

        ' An empty recordset has both EOF and BOF True, so this tests whether the assembly-supply
        ' pair already exists.
        If Not ta.EOF And Not ta.BOF Then
            ta.Fields("Quantity").Value = CInt(ta.Fields("Quantity").Value) + 1
        Else
            ta.AddNew()
            ta.Fields("TiedAssemblyKey").Value = lvTiedAssemblies.SelectedItems(0).Tag
            ta.Fields("SupplyKey").Value = lvTiedAssemblySupplies.SelectedItems(0).Tag
            ta.Fields("Quantity").Value = 1

        End If
        ta.Update()

        setTiedAssembly()

        ta.Close()
    End Sub

    ''' <summary>
    ''' Removes one unit of the selected assignment. A Quantity above 1 is lowered by one (3 becomes
    ''' 2), while a quantity of 1 deletes the row. The keys come from the item's Tag, not from the
    ''' selections in the other lists.
    ''' </summary>
    Private Sub delAss()
        Dim sqlStr As String
        Dim ta As New ADODB.Recordset

        If lvAssignment.SelectedItems.Count = 0 Then Exit Sub

        ' The Tag is TiedAssemblyKey-SupplyKey, as built in setTiedAssembly.
        Dim tassKey As String = Split(lvAssignment.SelectedItems(0).Tag, "-")(0)
        Dim sKey As String = Split(lvAssignment.SelectedItems(0).Tag, "-")(1)

        Select Case AssemblyType
            Case 1
                sqlStr = "SELECT * FROM TiedAssemblyAssignments WHERE TiedAssemblyKey = '" & tassKey & "' AND SupplyKey = '" & sKey & "'"
                ta.Open(sqlStr, iConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Case 2
                sqlStr = "SELECT * FROM TiedAssemblyAssignments WHERE TiedAssemblyKey = '" & tassKey & "' AND SupplyKey = '" & sKey & "'"
                ta.Open(sqlStr, lConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Case 3
                sqlStr = "SELECT * FROM TiedAssemblyAssignments WHERE TiedAssemblyKey = '" & tassKey & "' AND SupplyKey = '" & sKey & "'"
                ta.Open(sqlStr, liConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Case 4
                sqlStr = "SELECT * FROM TiedAssemblyAssignments WHERE TiedAssemblyKey = '" & tassKey & "' AND SupplyKey = '" & sKey & "'"
                ta.Open(sqlStr, dConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        End Select

        If Not ta.EOF And Not ta.BOF Then
            If CInt(ta.Fields("Quantity").Value) > 1 Then
                ta.Fields("Quantity").Value = CInt(ta.Fields("Quantity").Value) - 1
            Else
                ta.Delete(ADODB.AffectEnum.adAffectCurrent)
            End If
            ta.Update()
        End If

        ' Rebuilding clears the selection, so the matching item is selected again, letting
        ' repeated clicks keep removing the same supply. After a deletion nothing matches and no
        ' item is selected.
        setTiedAssembly()

        For Each temp As ListViewItem In lvAssignment.Items
            If CStr(temp.Tag) = tassKey & "-" & sKey Then
                temp.Selected = True
                temp.EnsureVisible()
            End If
        Next

        ta.Close()
    End Sub

    ''' <summary>
    ''' Loads the pricing fields of the supply selected in lvSupplies into the text boxes and
    ''' enables them; if no row has that key, the supply controls are disabled. Callers must make
    ''' sure an item is selected, because SelectedItems(0) is read without a check.
    ''' </summary>
    Private Sub setSupply()
        Dim sqlStr As String
        Dim s As New ADODB.Recordset

        Select Case AssemblyType
            Case 1
                sqlStr = "SELECT * FROM TiedAssemblySupplies WHERE Key = '" & lvSupplies.SelectedItems(0).Tag & "'"
                s.Open(sqlStr, iConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            Case 2
                sqlStr = "SELECT * FROM TiedAssemblySupplies WHERE Key = '" & lvSupplies.SelectedItems(0).Tag & "'"
                s.Open(sqlStr, lConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            Case 3
                sqlStr = "SELECT * FROM TiedAssemblySupplies WHERE Key = '" & lvSupplies.SelectedItems(0).Tag & "'"
                s.Open(sqlStr, liConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            Case 4
                sqlStr = "SELECT * FROM TiedAssemblySupplies WHERE Key = '" & lvSupplies.SelectedItems(0).Tag & "'"
                s.Open(sqlStr, dConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        End Select

        If Not s.EOF And Not s.BOF Then
            enableSupply(True)
            cancelEvents = True
            ' The three rates pass through convCurr before display; the two code fields are copied
            ' as stored.
            txtListPrice.Text = convCurr(s.Fields("ListPrice").Value)
            txtDiscountRate.Text = convCurr(s.Fields("DiscountRate").Value)
            txtLaborRate.Text = convCurr(s.Fields("LaborRate").Value)
            txtEquipmentCode.Text = s.Fields("EquipmentCode").Value
            txtPartNumber.Text = s.Fields("PartNumber").Value
            cancelEvents = False
            s.Close()
        Else
            s.Close()
            enableSupply(False)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Writes all five text boxes back to the row keyed by currSupplyKey, whichever box triggered
    ''' the save. A missing row is reported and the supply controls are disabled.
    ''' </summary>
    Private Sub saveSupply()
        Dim sqlStr As String
        Dim s As New ADODB.Recordset

        Select Case AssemblyType
            Case 1
                sqlStr = "SELECT * FROM TiedAssemblySupplies WHERE Key = '" & currSupplyKey & "'"
                s.Open(sqlStr, iConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Case 2
                sqlStr = "SELECT * FROM TiedAssemblySupplies WHERE Key = '" & currSupplyKey & "'"
                s.Open(sqlStr, lConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Case 3
                sqlStr = "SELECT * FROM TiedAssemblySupplies WHERE Key = '" & currSupplyKey & "'"
                s.Open(sqlStr, liConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Case 4
                sqlStr = "SELECT * FROM TiedAssemblySupplies WHERE Key = '" & currSupplyKey & "'"
                s.Open(sqlStr, dConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        End Select

        If Not s.EOF And Not s.BOF Then
            ' Text is assigned as it stands; the numeric boxes reach here only after
            ' validateNumTextBox has accepted them.
            s.Fields("ListPrice").Value = txtListPrice.Text
            s.Fields("DiscountRate").Value = txtDiscountRate.Text
            s.Fields("LaborRate").Value = txtLaborRate.Text
            s.Fields("EquipmentCode").Value = txtEquipmentCode.Text
            s.Fields("PartNumber").Value = txtPartNumber.Text
            s.Update()
        Else
            MsgBox("Error Saving Supply:  Record not found.")
            enableSupply(False)
        End If

        s.Close()
    End Sub

    ''' <summary>
    ''' Turns every control in SfPanel4 and the supply delete and rename buttons on or off, then
    ''' keeps btnClose enabled, as enableAssembly does.
    ''' </summary>
    Private Sub enableSupply(ByVal enable As Boolean)
        Dim temp As Control

        For Each temp In SfPanel4.Controls
            temp.Enabled = enable
        Next

        btnDeleteSupply.Enabled = enable
        btnRenameSupply.Enabled = enable
        btnClose.Enabled = True
    End Sub

    ''' <summary>
    ''' Saves only when validateNumTextBox accepts the text. Otherwise, cancelling keeps focus in
    ''' the box until it holds an accepted value.
    ''' </summary>
    Private Sub txtListPrice_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) _
        Handles txtListPrice.Validating
        If validateNumTextBox(sender) Then
            saveSupply()
        Else
            e.Cancel = True
        End If
    End Sub

    Private Sub txtDiscountRate_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) _
        Handles txtDiscountRate.Validating
        If validateNumTextBox(sender) Then
            saveSupply()
        Else
            e.Cancel = True
        End If
    End Sub

    Private Sub txtLaborRate_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) _
        Handles txtLaborRate.Validating
        If validateNumTextBox(sender) Then
            saveSupply()
        Else
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' The free-text fields save without any check.
    ''' </summary>
    Private Sub txtEquipmentCode_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) _
        Handles txtEquipmentCode.Validating
        saveSupply()
    End Sub

    Private Sub txtPartNumber_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) _
        Handles txtPartNumber.Validating
        saveSupply()
    End Sub

    ''' <summary>
    ''' Inserts a supply with zero rates and empty codes, then adds it to both supply lists. Only
    ''' the lvSupplies item is selected, and through lvSupplies_SelectedIndexChanged that sets
    ''' currSupplyKey and loads the new row for editing.
    ''' </summary>
    Private Sub btnAddSupply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddSupply.Click
        Dim sqlStr As String
        Dim s As New ADODB.Recordset

        Select Case AssemblyType
            Case 1
                sqlStr = "SELECT * FROM TiedAssemblySupplies WHERe Key = ''"
                s.Open(sqlStr, iConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Case 2
                sqlStr = "SELECT * FROM TiedAssemblySupplies WHERe Key = ''"
                s.Open(sqlStr, lConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Case 3
                sqlStr = "SELECT * FROM TiedAssemblySupplies WHERe Key = ''"
                s.Open(sqlStr, liConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Case 4
                sqlStr = "SELECT * FROM TiedAssemblySupplies WHERe Key = ''"
                s.Open(sqlStr, dConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        End Select

        s.AddNew()
        s.Fields("Key").Value = "TAS" & generateRandomString(12)
        s.Fields("Description").Value = "New Supply"
        s.Fields("ListPrice").Value = 0
        s.Fields("DiscountRate").Value = 0
        s.Fields("LaborRate").Value = 0
        s.Fields("EquipmentCode").Value = ""
        s.Fields("PartNumber").Value = ""
        ' SupplierCode is set here, though no text box on this form edits it.
        s.Fields("SupplierCode").Value = ""
        s.Update()

        Dim temp As ListViewItem
        temp = lvSupplies.Items.Add("New Supply")
        temp.Tag = s.Fields("Key").Value
        temp.Selected = True
        temp.EnsureVisible()

        ' Mirrored into the picker list so the new supply can be assigned at once.
        temp = lvTiedAssemblySupplies.Items.Add("New Supply")
        temp.Tag = s.Fields("Key").Value

        s.Close()
    End Sub

    ''' <summary>
    ''' After confirmation, deletes the supply and all its assignment rows, then removes it from
    ''' both supply lists and from lvAssignment. It then rebuilds the assignments and disables the
    ''' supply controls.
    ''' </summary>
    Private Sub btnDeleteSupply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteSupply.Click
        Dim temp As ListViewItem
        Dim sKey As String

        If lvSupplies.SelectedItems.Count = 0 Then Exit Sub
        If MsgBox("Are you sure you want to delete this item?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' The key is kept because the selected item is removed before the other lists are
            ' searched.
            sKey = lvSupplies.SelectedItems(0).Tag
            Select Case AssemblyType
                Case 1
                    iConn.Execute("DELETE FROM TiedAssemblySupplies WHERE Key = '" & lvSupplies.SelectedItems(0).Tag & "'")
                    iConn.Execute("DELETE FROM TiedAssemblyAssignments WHERE SupplyKey = '" & lvSupplies.SelectedItems(0).Tag & "'")
                Case 2
                    lConn.Execute("DELETE FROM TiedAssemblySupplies WHERE Key = '" & lvSupplies.SelectedItems(0).Tag & "'")
                    lConn.Execute("DELETE FROM TiedAssemblyAssignments WHERE SupplyKey = '" & lvSupplies.SelectedItems(0).Tag & "'")
                Case 3
                    liConn.Execute("DELETE FROM TiedAssemblySupplies WHERE Key = '" & lvSupplies.SelectedItems(0).Tag & "'")
                    liConn.Execute("DELETE FROM TiedAssemblyAssignments WHERE SupplyKey = '" & lvSupplies.SelectedItems(0).Tag & "'")
                Case 4
                    dConn.Execute("DELETE FROM TiedAssemblySupplies WHERE Key = '" & lvSupplies.SelectedItems(0).Tag & "'")
                    dConn.Execute("DELETE FROM TiedAssemblyAssignments WHERE SupplyKey = '" & lvSupplies.SelectedItems(0).Tag & "'")
            End Select


            lvSupplies.Items.Remove(lvSupplies.SelectedItems(0))

            For Each temp In lvTiedAssemblySupplies.Items
                If temp.Tag = sKey Then
                    lvTiedAssemblySupplies.Items.Remove(temp)
                End If
            Next

            For Each temp In lvAssignment.Items
                ' Part 1 of the hyphen-split Tag is the supply key.
                If Split(temp.Tag, "-")(1) = sKey Then
                    lvAssignment.Items.Remove(temp)
                End If
            Next

            setTiedAssembly()
            enableSupply(False)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the assembly rename, this checks for an empty selection instead of catching the
    ''' exception.
    ''' </summary>
    Private Sub btnRenameSupply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRenameSupply.Click

        If lvSupplies.SelectedItems.Count = 0 Then Exit Sub
        lvSupplies.SelectedItems(0).BeginEdit()

    End Sub

    ''' <summary>
    ''' Records the key before setSupply so later saves go to this supply. Clearing the selection
    ''' empties the key and disables the controls.
    ''' </summary>
    Private Sub lvSupplies_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles lvSupplies.SelectedIndexChanged

        If lvSupplies.SelectedItems.Count > 0 Then
            currSupplyKey = lvSupplies.SelectedItems(0).Tag
            setSupply()
        Else
            currSupplyKey = ""
            enableSupply(False)
        End If

    End Sub

    ''' <summary>
    ''' Saves a renamed supply and shows the new name everywhere the supply appears. Nothing happens
    ''' for a cancelled edit, and an empty name is rejected.
    ''' </summary>
    Private Sub lvSupplies_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) _
        Handles lvSupplies.AfterLabelEdit
        Dim newName As String
        newName = e.Label
        Dim temp As ListViewItem

        If Not newName Is Nothing Then
            If newName = "" Then
                e.CancelEdit = True
                Exit Sub
            Else
                ' Quotes are doubled only for the SQL; the lists below get e.Label without
                ' escaping.
                newName = newName.Replace("'", "''")

                Select Case AssemblyType
                    Case 1
                        iConn.Execute("UPDATE TiedAssemblySupplies SET Description = '" & newName & "' WHERE Key = '" & lvSupplies.Items(e.Item).Tag & "'")
                    Case 2
                        lConn.Execute("UPDATE TiedAssemblySupplies SET Description = '" & newName & "' WHERE Key = '" & lvSupplies.Items(e.Item).Tag & "'")
                    Case 3
                        liConn.Execute("UPDATE TiedAssemblySupplies SET Description = '" & newName & "' WHERE Key = '" & lvSupplies.Items(e.Item).Tag & "'")
                    Case 4
                        dConn.Execute("UPDATE TiedAssemblySupplies SET Description = '" & newName & "' WHERE Key = '" & lvSupplies.Items(e.Item).Tag & "'")
                End Select

                ' lvTiedAssemblySupplies must be updated before setTiedAssembly runs, because that
                ' rebuild takes supply names from this list.
                For Each temp In lvTiedAssemblySupplies.Items
                    If temp.Tag = lvSupplies.Items(e.Item).Tag Then
                        temp.Text = e.Label
                    End If
                Next

                For Each temp In lvAssignment.Items
                    If Split(temp.Tag, "-")(1) = lvSupplies.Items(e.Item).Tag Then
                        temp.SubItems.Item(1).Text = e.Label
                    End If
                Next

                ' Rebuilds lvAssignment; with no assembly selected it only disables the assignment
                ' controls.
                setTiedAssembly()
            End If
        End If
    End Sub
End Class
