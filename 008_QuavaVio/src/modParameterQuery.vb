''' <summary>
''' Runs SQL whose values are passed as "?" parameters, in order, so no value is pasted into the
''' SQL text. Used by the sprinkler, pipe, water source and zoning code.
''' </summary>
Friend Module modParameterQuery

    Private Function BuildCommand(conn As ADODB.Connection, sql As String, values() As Object) As ADODB.Command
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = sql
        For i As Integer = 0 To values.Length - 1
            Dim value As Object = values(i)
            cmd.Parameters.Append(cmd.CreateParameter("p" & i, ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(CStr(value))), value))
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

End Module
