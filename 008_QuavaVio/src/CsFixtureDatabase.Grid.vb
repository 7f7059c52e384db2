' Two grids edit database tables through liConn: dgFixtures writes to Fixtures, and dgLamps writes
' to the Lamps of the manufacturer chosen in cmbManufacturers. Each grid row keeps its record key
' in Tag, and every UPDATE and DELETE matches on that key. The shared cancelEvents flag stops the
' CellValueChanged handlers from treating writes made by code as user edits, as when loadLamps
' fills the grid or a fixture edit is copied across a selection. Clicking a lamp column opens a
' CsLampForm popup, whose LampSelected event writes the chosen lamp back to the fixture. Text
' values reach SQL through sqlText and numeric ones through sqlNumber.
Option Explicit On
Imports System.Windows.Forms.DataGridViewCellStyle
Imports System.Drawing
Partial Public Class CsFixtureDatabase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so the popup's LampSelected event reaches lampForm_LampSelected. Each
    ''' click on a lamp column replaces it with a new instance.
    ''' </summary>
    Private WithEvents lampForm As CsLampForm

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal, e.g. O'Brien
    ''' becomes O''Brien. Convert.ToString turns Nothing into an empty string.
    ''' </summary>
    Private Function sqlText(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Parses and formats with the invariant culture, so the SQL always gets a period as decimal
    ''' separator, e.g. "12.50" becomes "12.5". Empty or non-numeric text, or a thousands separator
    ''' such as "1,000", makes Double.Parse throw. Callers catch that and store 0 instead.
    ''' </summary>
    Private Function sqlNumber(ByVal value As Object) As String
        Return Double.Parse(CStr(value), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Sub dgFixtures_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgFixtures.CellValueChanged
        Dim cell As DataGridViewCell
        Dim row As DataGridViewRow
        Dim col As New Collection
        Dim sCell As DataGridViewTextBoxCell
        Dim boolCell As DataGridViewCheckBoxCell
        Dim cboCell As DataGridViewComboBoxCell
        Dim imgCell As DataGridViewImageCell
        ' RowIndex is -1 for header changes. cancelEvents is checked so that the writes below
        ' don't re-enter this handler.
        If cancelEvents Or e.RowIndex < 0 Then Exit Sub

        ' Stays set while the other selected cells are overwritten, so each copy doesn't fire this
        ' handler again. Finally clears it even if a database call throws.
        cancelEvents = True
        Try
            ' Only selected cells in the edited column are collected, and the edited cell's value
            ' is then copied to all of them as a bulk edit.
            For Each cell In dgFixtures.SelectedCells
                If cell.ColumnIndex = e.ColumnIndex Then
                    col.Add(cell)
                End If
            Next
            ' Column index picks the Fixtures field: 0 PartNumber, 1 Description, 2 NumberOfLamps,
            ' 3 LampIncluded, 4 the lamp link. Edits in any other column touch no record.
            Select Case e.ColumnIndex
                Case 0
                    sCell = CType(dgFixtures.Rows(e.RowIndex).Cells(e.ColumnIndex), System.Windows.Forms.DataGridViewTextBoxCell)
                    For Each cell In col
                        cell.Value = sCell.Value
                        liConn.Execute("UPDATE Fixtures SET PartNumber = '" & sqlText(sCell.Value) & "' WHERE Key = '" & sqlText(cell.OwningRow.Tag) & "'")
                    Next
                Case 1
                    sCell = CType(dgFixtures.Rows(e.RowIndex).Cells(e.ColumnIndex), System.Windows.Forms.DataGridViewTextBoxCell)
                    For Each cell In col
                        cell.Value = sCell.Value
                        liConn.Execute("UPDATE Fixtures SET Description = '" & sqlText(sCell.Value) & "' WHERE Key = '" & sqlText(cell.OwningRow.Tag) & "'")
                    Next
                Case 2
                    sCell = CType(dgFixtures.Rows(e.RowIndex).Cells(e.ColumnIndex), System.Windows.Forms.DataGridViewTextBoxCell)
                    For Each cell In col
                        cell.Value = sCell.Value
                        liConn.Execute("UPDATE Fixtures SET NumberOfLamps = '" & sqlText(sCell.Value) & "' WHERE Key = '" & sqlText(cell.OwningRow.Tag) & "'")
                    Next
                Case 3
                    boolCell = CType(dgFixtures.Rows(e.RowIndex).Cells(e.ColumnIndex), System.Windows.Forms.DataGridViewCheckBoxCell)
                    For Each cell In col
                        cell.Value = boolCell.Value
                        ' Writes a boolean literal instead of a quoted string, so each selected
                        ' fixture gets TRUE or FALSE.
                        If boolCell.Value = True Then
                            liConn.Execute("UPDATE Fixtures SET LampIncluded = TRUE WHERE Key = '" & sqlText(cell.OwningRow.Tag) & "'")
                        Else
                            liConn.Execute("UPDATE Fixtures SET LampIncluded = FALSE WHERE Key = '" & sqlText(cell.OwningRow.Tag) & "'")
                        End If
                    Next
                Case 4
                    Dim lampKey As String
                    Dim lampPartNumber As String
                    sCell = CType(dgFixtures.Rows(e.RowIndex).Cells(e.ColumnIndex), System.Windows.Forms.DataGridViewTextBoxCell)
                    Try
                        ' Finds the lamp by part number within the current manufacturer. The
                        ' PartNumber <> '' test stops a blank entry from matching a lamp whose
                        ' part number is empty. With no match the recordset is at EOF, reading
                        ' Fields(0) throws, and control goes to the Catch.
                        lampKey = liConn.Execute("SELECT Key FROM Lamps WHERE PartNumber = '" & sqlText(sCell.Value) & "' AND PartNumber <> '' AND ManufacturerKey = '" & sqlText(cmbManufacturers.SelectedItem.Value) & "'").Fields(0).Value
                        lampPartNumber = CStr(sCell.Value)
                    Catch ex As Exception
                        ' A blank entry clears the lamp without a message, while an unknown part
                        ' number shows one. Both cases store an empty key and part number.
                        If sCell.Value <> "" Then
                            MsgBox("Lamp part number not found.")
                        End If
                        lampKey = ""
                        lampPartNumber = ""
                    End Try
                    ' Commits the pending edit before the loop writes the resolved part number
                    ' into the cells.
                    dgFixtures.EndEdit()

                    For Each cell In col
                        cell.Value = lampPartNumber
                        ' An empty lampKey unlinks the fixture from any lamp.
                        liConn.Execute("UPDATE Fixtures SET LampKey = '" & sqlText(lampKey) & "' WHERE Key = '" & sqlText(cell.OwningRow.Tag) & "'")
                    Next
            End Select
        Finally
            cancelEvents = False
        End Try
    End Sub

    Private Sub dgFixtures_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgFixtures.CellClick
        If e.RowIndex < 0 Then Exit Sub
        Select Case e.ColumnIndex
            Case 4, 5
                ' Uses the last column of the clicked row, not the clicked column, so the popup
                ' always lines up with the grid's right side.
                Dim cellRect As Rectangle = dgFixtures.GetCellDisplayRectangle(dgFixtures.ColumnCount - 1, e.RowIndex, True)
                ' Converts the cell's bottom-left corner to screen coordinates, the default anchor
                ' for the popup's top.
                Dim p1 As Point = dgFixtures.PointToScreen(New Point(cellRect.Location.X, cellRect.Bottom))
                Dim currentScreen As Screen = Screen.FromPoint(p1)
                lampForm = New CsLampForm
                lampForm.Owner = Me
                ' Aligns the popup's right edge with the right edge of that cell.
                lampForm.Left = p1.X + cellRect.Width - lampForm.Width
                ' Flips the popup above the row when it would pass the screen bottom. For example,
                ' with bottom 1080, p1.Y 900, row height 22 and popup height 300: 1200 > 1080, so
                ' Top = 900 - 22 - 300 = 578.
                If (p1.Y + lampForm.Height) > currentScreen.Bounds.Bottom Then
                    lampForm.Top = p1.Y - cellRect.Height - lampForm.Height
                Else
                    lampForm.Top = p1.Y
                End If
                ' Gives the popup the lamp grid and the part number shown in column 4 of the
                ' clicked row.
                lampForm.SetLampsFromDataGrid(dgLamps, CStr(dgFixtures.Rows(e.RowIndex).Cells(4).Value))
                lampForm.Show()
                lampForm.Initialized = True
        End Select
    End Sub

    Private Sub dgFixtures_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgFixtures.SelectionChanged
        Dim row As DataGridViewRow
        Dim newFixture As Boolean
        Try
            ' Throws when nothing is selected. The empty Catch then leaves row as Nothing.
            row = dgFixtures.SelectedCells(0).OwningRow
        Catch ex As Exception

        End Try

        If Not row Is Nothing Then
            If Not currFixture Is Nothing Then
                ' The fixture is reloaded only when the selected row's key differs from the loaded
                ' one, so moving within one row keeps currFixture.
                If currFixture.Key <> CStr(row.Tag) Then newFixture = True
            Else
                newFixture = True
            End If

            If newFixture Then
                currFixture = New CsFixture()
                ' A failed load clears currFixture. The last-fixture setting is saved only when
                ' cancelConfigSelection is off.
                If currFixture.LoadRecord(CStr(row.Tag)) Then
                    If Not cancelConfigSelection Then
                        csApp.Settings.LastFixture = CStr(row.Tag)
                    End If
                Else
                    currFixture = Nothing
                End If
            End If
        End If

        setFixtureControls()
    End Sub

    Private Sub setFixtureControls()
        ' While cancelEvents is set the controls keep their state. Otherwise they are enabled only
        ' when at least one cell is selected.
        If Not cancelEvents Then
            If dgFixtures.SelectedCells.Count > 0 Then
                sfPanelSymbol.Enabled = True
                btnOK.Enabled = True
            Else
                sfPanelSymbol.Enabled = False
                btnOK.Enabled = False
            End If
        End If
    End Sub

    Private Sub loadLamps()
        Dim sqlStr As String
        Dim rs As New ADODB.Recordset
        Dim item As ListViewItem
        Dim row As DataGridViewRow
        Dim bCell As DataGridViewCheckBoxCell
        Dim cell As DataGridViewTextBoxCell
        ' Set so that filling the grid isn't taken for user edits by dgLamps_CellValueChanged.
        cancelEvents = True
        sqlStr = "Select Key, " & _
                 "Description, " & _
                 "PartNumber, " & _
                 "Wattage, " & _
                 "Voltage " & _
                 "FROM Lamps WHERE ManufacturerKey = '" & sqlText(cmbManufacturers.SelectedItem.Value) & "'" & _
                 " ORDER BY Description ASC"
        rs.Open(sqlStr, liConn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)

        dgLamps.Rows.Clear()
        While Not rs.EOF
            row = New DataGridViewRow

            cell = New DataGridViewTextBoxCell
            ' Cells are added as PartNumber, Description, Wattage, Voltage, which is the 0 to 3
            ' column order dgLamps_CellValueChanged relies on.
            cell.Value = rs.Fields("PartNumber").Value
            row.Cells.Add(cell)

            cell = New DataGridViewTextBoxCell
            cell.Value = rs.Fields("Description").Value
            row.Cells.Add(cell)

            cell = New DataGridViewTextBoxCell
            ' Rounds to one decimal with Math.Round's default half-to-even rule, e.g. 60.25
            ' becomes 60.2 and 11.96 becomes 12.
            cell.Value = CStr(Math.Round(rs.Fields("Wattage").Value, 1))
            row.Cells.Add(cell)

            cell = New DataGridViewTextBoxCell
            cell.Value = CStr(Math.Round(rs.Fields("Voltage").Value, 1))
            row.Cells.Add(cell)

            row.Tag = CStr(rs.Fields("Key").Value)
            dgLamps.Rows.Add(row)

            rs.MoveNext()
        End While
        rs.Close()
        cancelEvents = False
    End Sub

    Private Sub dgLamps_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLamps.CellValueChanged
        If cancelEvents Then Exit Sub

        Dim row As DataGridViewRow
        Dim bCell As DataGridViewCheckBoxCell
        Dim cell As DataGridViewTextBoxCell
        Try
            ' sender is late bound. A row index that doesn't exist throws, and the handler returns
            ' without writing.
            row = sender.Rows(e.RowIndex)
        Catch ex As Exception
            Exit Sub
        End Try

        Select Case e.ColumnIndex
            Case 0
                cell = CType(row.Cells(0), System.Windows.Forms.DataGridViewTextBoxCell)
                liConn.Execute("UPDATE Lamps SET PartNumber = '" & sqlText(cell.Value) & "' WHERE Key = '" & sqlText(row.Tag) & "'")
            Case 1
                cell = CType(row.Cells(1), System.Windows.Forms.DataGridViewTextBoxCell)
                liConn.Execute("UPDATE Lamps SET Description = '" & sqlText(cell.Value) & "' WHERE Key = '" & sqlText(row.Tag) & "'")
            Case 2
                cell = CType(row.Cells(2), System.Windows.Forms.DataGridViewTextBoxCell)
                Try
                    ' When the text isn't a number, sqlNumber throws and the Catch resets the cell
                    ' and the record to 0. Writing "0" raises this handler again, which stores 0
                    ' once more.
                    liConn.Execute("UPDATE Lamps SET Wattage = " & sqlNumber(cell.Value) & " WHERE Key = '" & sqlText(row.Tag) & "'")
                Catch ex As Exception
                    cell.Value = "0"
                    liConn.Execute("UPDATE Lamps SET Wattage = 0 WHERE Key = '" & sqlText(row.Tag) & "'")
                End Try
            Case 3
                cell = CType(row.Cells(3), System.Windows.Forms.DataGridViewTextBoxCell)
                Try
                    liConn.Execute("UPDATE Lamps SET Voltage = " & sqlNumber(cell.Value) & " WHERE Key = '" & sqlText(row.Tag) & "'")
                Catch ex As Exception
                    cell.Value = "0"
                    liConn.Execute("UPDATE Lamps SET Voltage = 0 WHERE Key = '" & sqlText(row.Tag) & "'")
                End Try
        End Select

    End Sub

    Private Sub btnAddLamp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddLamp.Click
        Dim sqlStr As String
        Dim rs As New ADODB.Recordset
        Dim item As ListViewItem
        Dim row As DataGridViewRow
        Dim bCell As DataGridViewCheckBoxCell
        Dim cell As DataGridViewTextBoxCell
        Dim lastVoltage As Integer = 12

        'get voltage from previous row
        Try
            ' Copies the voltage of the last row. If the grid is empty the index is -1, the call
            ' throws, and the default of 12 stays.
            row = dgLamps.Rows(dgLamps.Rows.Count - 1)
            lastVoltage = CInt(row.Cells("Voltage").Value)
        Catch ex As Exception

        End Try

        ' Matches no row and only gives AddNew a recordset with the Lamps schema to insert into.
        sqlStr = "SELECT * FROM Lamps WHERE Key = ''"

        ' 1 and 3 are the ADO keyset cursor and optimistic lock, needed for an updatable
        ' recordset.
        rs.Open(sqlStr, liConn, 1, 3)
        rs.AddNew()

        rs.Fields("Custom").Value = True
        rs.Fields("Key").Value = "FCMP" & generateRandomString(12)
        ' Tied to the current manufacturer, so the new lamp also shows up when loadLamps reloads
        ' that list.
        rs.Fields("ManufacturerKey").Value = cmbManufacturers.SelectedItem.Value
        rs.Fields("Description").Value = "New Lamp"
        rs.Fields("Wattage").Value = 0
        rs.Fields("ListPrice").Value = 0
        rs.Fields("DiscountRate").Value = 0
        rs.Fields("LaborRate").Value = 0
        rs.Fields("EquipmentCode").Value = ""
        rs.Fields("PartNumber").Value = ""
        rs.Fields("SupplierCode").Value = ""
        rs.Fields("Voltage").Value = lastVoltage
        rs.Update()

        ' The grid row repeats the inserted values by hand instead of reloading the whole list.
        row = New DataGridViewRow

        cell = New DataGridViewTextBoxCell
        cell.Value = ""
        row.Cells.Add(cell)

        cell = New DataGridViewTextBoxCell
        cell.Value = "New Lamp"
        row.Cells.Add(cell)

        cell = New DataGridViewTextBoxCell
        cell.Value = 0
        row.Cells.Add(cell)

        cell = New DataGridViewTextBoxCell
        cell.Value = lastVoltage
        row.Cells.Add(cell)

        row.Tag = CStr(rs.Fields("Key").Value)
        dgLamps.Rows.Add(row)
        dgLamps.FirstDisplayedScrollingRowIndex = row.Index
        dgLamps.CurrentCell = row.Cells(0)
        ' Opens the empty part-number cell for editing right away, with its text selected.
        dgLamps.BeginEdit(True)
        rs.Close()

    End Sub

    Private Sub btnDeleteLamp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteLamp.Click
        Dim result As MsgBoxResult
        Dim row As DataGridViewRow

        If dgLamps.SelectedCells.Count > 0 Then
            result = CType(MsgBox("Are you sure you want to delete this lamp?", MsgBoxStyle.YesNo), MsgBoxResult)

            If result = MsgBoxResult.Yes Then
                ' Only the row of the first selected cell is deleted, even when cells in several
                ' rows are selected.
                row = dgLamps.Rows(dgLamps.SelectedCells(0).RowIndex)
                liConn.Execute("DELETE FROM Lamps WHERE Key = '" & sqlText(row.Tag) & "'")
                dgLamps.Rows.Remove(row)
            End If
        End If
    End Sub

    Private Sub lampForm_LampSelected(ByVal sender As System.Object, ByVal Lamp As CsLamp) Handles lampForm.LampSelected
        Dim lampPartNumber As String
        ' A clone keeps currFixture from sharing the popup's lamp object.
        currFixture.Lamp = Lamp.Clone()
        ' Links only the fixture in the first selected cell's row, unlike the bulk edit in
        ' dgFixtures_CellValueChanged.
        liConn.Execute("UPDATE Fixtures SET LampKey = '" & sqlText(Lamp.Key) & "' WHERE Key = '" & sqlText(dgFixtures.SelectedCells(0).OwningRow.Tag) & "'")
        ' Unless cancelEvents is set, this write raises dgFixtures_CellValueChanged for column 4.
        ' That handler looks up the part number again and updates every selected cell in that
        ' column.
        dgFixtures.SelectedCells(0).OwningRow.Cells(4).Value = Lamp.PartNumber
    End Sub


End Class
