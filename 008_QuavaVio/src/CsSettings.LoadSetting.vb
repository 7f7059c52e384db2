' Reads a named setting either from the in-memory preloaded collection or from the Settings table,
' and returns the caller's default when the key is not found.
Partial Public Class CsSettings

    Private Function LoadPreloadedSetting(key As String, defaultValue As Object) As String
        If preLoadedSettings.Contains(key) Then Return CStr(preLoadedSettings.Item(key))
        Return CStr(defaultValue)
    End Function

    Public Function LoadSetting(key As String, defaultValue As Object) As Object
        Dim rs As New ADODB.Recordset
        ' Doubling each single quote keeps a key such as O'Brien inside the SQL string literal.
        rs.Open("SELECT * FROM Settings WHERE Name = '" & Replace(key, "'", "''") & "'", modMain.sConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        Try
            If Not rs.EOF And Not rs.BOF Then
                Return rs.Fields("Value").Value
            Else
                Return defaultValue
            End If
        Finally
            ' Runs after either Return, so the recordset is closed whether a row was found or not.
            rs.Close()
        End Try
    End Function

End Class
