''' <summary>
''' Runs SQL whose values are passed as "?" parameters, in order, so no value is pasted into the
''' SQL text. Used by the sprinkler, pipe, water source and zoning code; fillComboFromRecords lists
''' such a query's rows in a dialog's combo box.
''' </summary>
Friend Module modParameterQuery

    Private Function BuildCommand(conn As ADODB.Connection, sql As String, values() As Object) As ADODB.Command
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = sql
        For i As Integer = 0 To values.Length - 1
            Dim value As Object = values(i)
            cmd.Parameters.Append(cmd.CreateParameter("p" & i, ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(value & "")), value))
        Next
        Return cmd
    End Function

    ''' <summary>
    ''' Opens a read-only, forward-only recordset over the query.
    ''' </summary>
    Friend Function OpenQuery(conn As ADODB.Connection, sql As String, ParamArray values() As Object) As ADODB.Recordset
        Dim rs As New ADODB.Recordset
        rs.Open(BuildCommand(conn, sql, values), , ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
        Return rs
    End Function

    ''' <summary>
    ''' Runs an UPDATE, INSERT or DELETE.
    ''' </summary>
    Friend Sub ExecuteQuery(conn As ADODB.Connection, sql As String, ParamArray values() As Object)
        BuildCommand(conn, sql, values).Execute()
    End Sub

    ''' <summary>
    ''' Lists the recordset's rows in the combo box (text from textField, value from Key) and closes
    ''' it. The row whose key is lastKey is selected; an unknown key selects the first row, an empty
    ''' recordset nothing.
    ''' </summary>
    Friend Sub fillComboFromRecords(cmb As System.Windows.Forms.ComboBox, rs As ADODB.Recordset, textField As String, lastKey As String)
        Do Until rs.EOF
            addComboItem(cmb, rs.Fields(textField).Value, CStr(rs.Fields("Key").Value))
            If CStr(rs.Fields("Key").Value) = lastKey Then cmb.SelectedIndex = cmb.Items.Count - 1
            rs.MoveNext()
        Loop
        rs.Close()
        If cmb.Items.Count > 0 And cmb.SelectedIndex < 0 Then cmb.SelectedIndex = 0
    End Sub

End Module
