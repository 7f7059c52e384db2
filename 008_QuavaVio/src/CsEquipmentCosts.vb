''' <summary>
''' Equipment Costs (Tools menu): the part number, prices and rates of the equipment tables the
''' material estimate prices from (getPricingFromTable), and the Symbol Label that Auto Symbol Label
''' places where the table has one. Key and description are read-only; rows are never added or
''' deleted here. Each changed row is written back by its key when another database or table is
''' chosen and when the window closes.
''' </summary>
Public Class CsEquipmentCosts

    ''' <summary>Per database, in the order of cmbDatabase's items: the tables with a SymbolLabel column.</summary>
    Private ReadOnly labelledTables As String()() = {
        New String() {"Sprinklers", "Backflows", "ControlValves", "Filters", "Controllers", "IsolationValves", "QuickCouplers", "Accessories"},
        New String() {"Accessories"},
        New String() {"Fixtures", "Transformers", "Accessories"},
        New String() {"Equipment", "LinearDrains", "Accessories", "Pipe"}}

    ''' <summary>Per database: the priced tables without a SymbolLabel column.</summary>
    Private ReadOnly otherTables As String()() = {
        New String() {"SprayNozzleBodies", "Meters", "Pipe", "Tubing", "Wire"},
        New String() {"FillMaterials"},
        New String() {"Lamps", "Wire"},
        New String() {}}

    Private conn As ADODB.Connection
    Private rows As New DataTable

    Private Sub CsEquipmentCosts_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFormSettings(Me)
        cmbDatabase.SelectedIndex = 0
    End Sub

    Private Sub CsEquipmentCosts_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
        saveRows()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

    Private Sub cmbDatabase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDatabase.SelectedIndexChanged
        saveRows()
        Dim i As Integer = cmbDatabase.SelectedIndex
        conn = {iConn, lConn, liConn, dConn}(i)
        cmbTable.Items.Clear()
        cmbTable.Items.AddRange(labelledTables(i).Concat(otherTables(i)).ToArray())
        cmbTable.SelectedIndex = 0
    End Sub

    Private Sub cmbTable_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTable.SelectedIndexChanged
        saveRows()
        If cmbTable.SelectedIndex >= 0 Then loadRows(cmbTable.SelectedItem, labelledTables(cmbDatabase.SelectedIndex).Contains(cmbTable.SelectedItem))
    End Sub

    Private Sub loadRows(table As String, labelled As Boolean)
        Dim columns As New List(Of String) From {"Key", "Description", "PartNumber", "ListPrice", "DiscountRate", "LaborRate"}
        If labelled Then columns.Add("SymbolLabel")
        rows = New DataTable(table)
        For Each column As String In columns
            rows.Columns.Add(column, If(column = "ListPrice" Or column.EndsWith("Rate"), GetType(Double), GetType(String)))
        Next

        Dim rs As ADODB.Recordset = OpenQuery(conn, "SELECT [" & String.Join("], [", columns) & "] FROM " & table & " ORDER BY Description ASC")
        Do While Not rs.EOF
            rows.Rows.Add((From column As String In columns Select rs.Fields(column).Value).ToArray())
            rs.MoveNext()
        Loop
        rs.Close()
        rows.AcceptChanges()
        rows.Columns("Key").ReadOnly = True
        rows.Columns("Description").ReadOnly = True

        dgvRows.DataSource = rows
    End Sub

    ''' <summary>One UPDATE of the editable columns per changed row, by its key.</summary>
    Private Sub saveRows()
        dgvRows.EndEdit()
        BindingContext(rows).EndCurrentEdit()
        Dim columns As List(Of String) = (From column As DataColumn In rows.Columns Where Not column.ReadOnly Select column.ColumnName).ToList()
        For Each row As DataRow In rows.Rows
            If row.RowState = DataRowState.Modified Then
                ExecuteQuery(conn, "UPDATE " & rows.TableName & " SET [" & String.Join("] = ?, [", columns) & "] = ? WHERE [Key] = ?",
                             columns.Select(Function(column) row(column)).Concat({row("Key")}).ToArray())
            End If
        Next
        rows.AcceptChanges()
    End Sub

End Class
