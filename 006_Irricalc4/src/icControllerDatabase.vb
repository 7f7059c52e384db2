''' <summary>
''' Lets the user pick a controller from a manufacturer tree filled from the shared connection
''' `conn` and view its settings and program starts. On load, the grid columns are defined, the tree
''' is built and the data panel is disabled. Selecting a controller node loads an IcController by
''' the node's key into currItem and copies it into the controls. Selecting a manufacturer node, or
''' a failed load, sets currItem to Nothing and disables the panel. Save returns OK only while
''' currItem is set, and currItem is Friend, so outside code can read the chosen controller.
''' </summary>
Public Class IcControllerDatabase
    Inherits Form

    Enum IcControllerFormType
        Selection
        Database
    End Enum

    ''' <summary>
    ''' Holds the controller shown in the panel. It is set to Nothing when a manufacturer node is
    ''' selected or loading fails, which is what btnSave_Click checks.
    ''' </summary>
    Friend currItem As New IcController

    ''' <summary>
    ''' The grid is cleared first so that programs of the previously selected controller do not
    ''' remain. Each program becomes a five-field record whose field order must match the columns
    ''' added in Load. Its Tag keeps the program key.
    ''' </summary>
    Private Sub setItem()

        enableForm(True)
        Me.txtNumOfStations.Text = currItem.numberOfStations
        Me.chkWateringBudget.Checked = currItem.wateringBudget
        Me.txtMinBudget.Text = currItem.minimumBudget
        Me.txtMaxBudget.Text = currItem.maximumBudget
        Me.txtBudgetIncrement.Text = currItem.budgetIncrement
        Me.chkOdd.Checked = currItem.wdOdd
        Me.chkEven.Checked = currItem.wdEven
        Me.chkEvery2ndDay.Checked = currItem.wdEvery2ndDay
        Me.chkEvery3rdDay.Checked = currItem.wdEvery3rdDay
        Me.chkEvery5thDay.Checked = currItem.wdEvery5thDay
        Me.chkVariable.Checked = currItem.wdVariable
        Me.txtVariable.Text = currItem.wdVariableNumber
        Me.txtCalendar1.Text = currItem.wdCalendarDays1
        Me.txtCalendar2.Text = currItem.wdCalendarDays2
        Me.txtCalendar3.Text = currItem.wdCalendarDays3

        Me.sfGridProgramStarts.clear()

        Dim rec As SFDataGrid.SFDataRecord
        For Each prog As IcControllerProgram In currItem.programs
            rec = New SFDataGrid.SFDataRecord(5)
            rec.Tag = prog.key
            rec.Fields(0) = prog.programId
            rec.Fields(1) = prog.startTimes
            rec.Fields(2) = prog.minimum
            rec.Fields(3) = prog.maximum

            ' Looping is shown as Yes/No text because column 4 is a DataString column.
            If prog.looping Then
                rec.Fields(4) = "Yes"
            Else
                rec.Fields(4) = "No"
            End If

            sfGridProgramStarts.addRecord(rec)

        Next

    End Sub


    ''' <summary>
    ''' The columns must exist before any record is added, because setItem fills fields 0 to 4 by
    ''' position. The panel stays disabled until a controller is chosen.
    ''' </summary>
    Private Sub FormDataControllers_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.HelpProvider.HelpNamespace = appPath & "\Irricalc.chm"
        Me.HelpProvider.SetHelpKeyword(Me, "")
        Me.HelpProvider.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)

        sfGridProgramStarts.addColumn("Program", 70, SFDataGrid.SFDataType.DataString)
        sfGridProgramStarts.addColumn("Starts", 70, SFDataGrid.SFDataType.DataInteger)
        sfGridProgramStarts.addColumn("Minimum", 70, SFDataGrid.SFDataType.DataInteger)
        sfGridProgramStarts.addColumn("Maximum", 70, SFDataGrid.SFDataType.DataInteger)
        sfGridProgramStarts.addColumn("Looping", 80, SFDataGrid.SFDataType.DataString)

        Me.TopMost = App.TopMost

        loadItems()

        enableForm(False)

    End Sub

    Private Sub RainCADForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

    End Sub

    ''' <summary>
    ''' Builds a two-level tree. Manufacturer nodes are tagged with their Key. Their child
    ''' controller nodes, ordered by Description, are tagged with the controller Key that
    ''' tvMain_AfterSelect passes to setController.
    ''' </summary>
    Private Sub loadItems()

        Dim mf As TreeNode
        Dim item As TreeNode

        Dim rsManufacturer As New ADODB.Recordset
        Dim rsItem As New ADODB.Recordset

        Dim SQL As String

        SQL = "SELECT * FROM ControllerManufacturers"
        rsManufacturer.Open(SQL, conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        Do Until rsManufacturer.EOF
            'Add manufacturers
            mf = Me.tvMain.Nodes.Add(rsManufacturer.Fields("Name").Value)
            mf.Tag = rsManufacturer.Fields("Key").Value
            SQL = "SELECT ManufacturerKey, [Key], Description FROM Controllers WHERE ManufacturerKey = ? ORDER BY Description ASC"
            Dim cmdItem As New ADODB.Command
            cmdItem.ActiveConnection = conn
            cmdItem.CommandText = SQL
            ' Appending "" turns a Null key into an empty string, so Len and CreateParameter get a
            ' string.
            Dim manufacturerKey As String = rsManufacturer.Fields("Key").Value & ""
            cmdItem.Parameters.Append(cmdItem.CreateParameter("ManufacturerKey", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Len(manufacturerKey) + 1, manufacturerKey))
            ' rsItem is reused for every manufacturer. It is closed after each inner loop because
            ' ADODB raises an error when Open is called on an already open recordset.
            rsItem.Open(cmdItem, , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            Do Until rsItem.EOF
                'Add items
                item = mf.Nodes.Add(rsItem.Fields("Description").Value)
                item.Tag = rsItem.Fields("Key").Value
                rsItem.MoveNext()
            Loop
            rsItem.Close()
            rsManufacturer.MoveNext()
        Loop

        rsManufacturer.Close()

    End Sub

    ''' <summary>
    ''' btnClose is set enabled after the loop, so the form can still be closed even if the button
    ''' sits among panelData's controls.
    ''' </summary>
    Private Sub enableForm(ByVal enabled As Boolean)
        Dim ctrl As Control
        For Each ctrl In panelData.Controls
            ctrl.Enabled = enabled
        Next
        Me.btnClose.Enabled = True
    End Sub


    ''' <summary>
    ''' Only nodes with a parent are controllers, because loadItems adds them under manufacturer
    ''' nodes.
    ''' </summary>
    Private Sub tvMain_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvMain.AfterSelect

        'Only load items, not manufacturers...
        If e.Node.Parent IsNot Nothing Then
            currItem = New IcController
            If currItem.setController(conn, e.Node.Tag) Then
                Me.setItem()
            Else
                currItem = Nothing
                enableForm(False)
            End If
        Else
            'Not an item
            currItem = Nothing
            enableForm(False)
        End If

    End Sub

    ''' <summary>
    ''' Setting SelectedNode raises AfterSelect, so a right-click loads the clicked controller just
    ''' as a left-click does.
    ''' </summary>
    Private Sub tvMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvMain.MouseDown

        ' Find the currently selected item when performing a right-click.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim clickItem As TreeNode = Me.tvMain.GetNodeAt(New Point(e.X, e.Y))
            If Not clickItem Is Nothing Then
                ' Select the clicked node
                Me.tvMain.SelectedNode = clickItem
            End If
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Assigning DialogResult on a form shown with ShowDialog closes it. When nothing is selected,
    ''' the form stays open with a message.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If currItem IsNot Nothing Then
            DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            MsgBox("You must select a controller.")
        End If
    End Sub
End Class
