''' <summary>
''' Rewrites two columns of every row in the Sprinklers table in place. One pass sets each row's
''' Symbol from its Type and ArcPattern; the other turns "ACI,n" colour values into "R,G,B" text.
''' Both subs follow the same pattern: open an editable recordset on the shared iConn connection,
''' change one field per row, call Update, then MoveNext until EOF. Each close their recordset in a
''' Finally block. The two subs share no state and can be called in either order.
''' </summary>
Module modAcadDatabaseConversion

    Public Sub convSprinklerSymbols()

        Dim rs As New ADODB.Recordset
        Dim strSQL As String

        strSQL = "SELECT * FROM Sprinklers"
        ' A dynamic cursor with optimistic locking allows each row to be edited and saved in place
        ' while the loop walks the recordset.
        rs.Open(strSQL, iConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Try

            Do Until rs.EOF

                ' These fields are assigned straight into Integer and String variables. A database
                ' Null cannot be converted, so it raises an exception that leaves the loop through
                ' the Finally block. Rows already updated keep their new values.
                Dim type As Integer = rs.Fields("Type").Value
                ' sym starts as the row's current symbol. Any Type or ArcPattern combination not
                ' matched below therefore writes the old value back unchanged.
                Dim sym As String = rs.Fields("Symbol").Value
                Dim arc As String = rs.Fields("ArcPattern").Value

                ' Type selects the symbol family and ArcPattern selects the variant inside it. For
                ' example, Type 1 with ArcPattern "90" gives "S04-6", and Type 0 with "VAN" gives
                ' "S06-1".
                Select Case type
                    Case 0
                        Select Case arc
                            Case "360"
                                sym = "S01-1"
                            Case "270"
                                sym = "S01-2"
                            Case "240"
                                sym = "S01-3"
                            Case "180"
                                sym = "S01-4"
                            Case "120"
                                sym = "S01-5"
                            Case "90"
                                sym = "S01-6"
                            Case "45"
                                sym = "S01-7"
                            Case "VAN"
                                sym = "S06-1"
                            Case "CST"
                                sym = "SP01-CST"
                            Case "EST"
                                sym = "SP01-EST"
                            Case "SST"
                                sym = "SP01-SST"
                            Case "LC"
                                sym = "SP01-LC"
                            Case "RC"
                                sym = "SP01-RC"
                            Case "SQ"
                                sym = "SP01-SQ-1"
                        End Select
                    Case 1
                        Select Case arc
                            Case "360"
                                sym = "S04-1"
                            Case "270"
                                sym = "S04-2"
                            Case "240"
                                sym = "S04-3"
                            Case "180"
                                sym = "S04-4"
                            Case "120"
                                sym = "S04-5"
                            Case "90"
                                sym = "S04-6"
                            Case "45"
                                sym = "S04-7"
                            Case "VAN"
                                sym = "S07-1"
                            Case "CST"
                                sym = "SP02-CST"
                            Case "EST"
                                sym = "SP02-EST"
                            Case "SST"
                                sym = "SP02-SST"
                            Case "LC"
                                sym = "SP02-LC"
                            Case "RC"
                                sym = "SP02-RC"
                            Case "SQ"
                                sym = "SP02-SQ-1"
                        End Select
                    Case 2
                        Select Case arc
                            Case "360"
                                sym = "S05-1"
                            Case "270"
                                sym = "S05-2"
                            Case "240"
                                sym = "S05-3"
                            Case "180"
                                sym = "S05-4"
                            Case "120"
                                sym = "S05-5"
                            Case "90"
                                sym = "S05-6"
                            Case "45"
                                sym = "S05-7"
                            Case "VAN"
                                sym = "S08-1"
                            Case "CST"
                                sym = "SP03-CST"
                            Case "EST"
                                sym = "SP03-EST"
                            Case "SST"
                                sym = "SP03-SST"
                            Case "LC"
                                sym = "SP03-LC"
                            Case "RC"
                                sym = "SP03-RC"
                            Case "SQ"
                                sym = "SP03-SQ-1"
                        End Select
                    ' Types 3 and 4 map only the seven numeric arcs. A Type 3 row with ArcPattern
                    ' "VAN" or "SQ" keeps its existing symbol.
                    Case 3
                        Select Case arc
                            Case "360"
                                sym = "S09-1"
                            Case "270"
                                sym = "S09-2"
                            Case "240"
                                sym = "S09-3"
                            Case "180"
                                sym = "S09-4"
                            Case "120"
                                sym = "S09-5"
                            Case "90"
                                sym = "S09-6"
                            Case "45"
                                sym = "S09-7"
                        End Select
                    Case 4
                        Select Case arc
                            Case "360"
                                sym = "S13-1"
                            Case "270"
                                sym = "S13-2"
                            Case "240"
                                sym = "S13-3"
                            Case "180"
                                sym = "S13-4"
                            Case "120"
                                sym = "S13-5"
                            Case "90"
                                sym = "S13-6"
                            Case "45"
                                sym = "S13-7"
                        End Select
                    ' Types 5, 6 and 7 ignore ArcPattern and all get "S05-1", the same symbol as
                    ' Type 2 with arc "360". Types outside 0–7 fall through and keep their symbol.
                    Case 5
                        sym = "S05-1"
                    Case 6
                        sym = "S05-1"
                    Case 7
                        sym = "S05-1"
                End Select

                ' Every row is written back, including rows whose symbol did not change.
                rs.Fields("Symbol").Value = sym
                rs.Update()
                rs.MoveNext()
            Loop

        Finally
            rs.Close()
        End Try

    End Sub

    Public Sub convSprinklerDatabaseColors()

        Dim rs As New ADODB.Recordset
        Dim strSQL As String

        strSQL = "SELECT Color FROM Sprinklers"
        rs.Open(strSQL, iConn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Try

            Do Until rs.EOF

                Dim data As String = rs.Fields("Color").Value

                ' Only text beginning exactly "ACI," is converted. An empty value is set to "0,0,0";
                ' any other value, including colours already in "R,G,B" form, is kept as it is.
                If data.StartsWith("ACI,") Then
                    ' Only the second comma-separated part is read. "ACI,7" gives index 7, and
                    ' "ACI,7,9" also gives 7. "ACI," leaves an empty part that CInt cannot
                    ' convert, which ends the loop with an exception.
                    Dim ind = CInt(data.Split(",")(1))
                    Dim col = GetColorFromAcadColorIndex(ind)
                    ' The colour's R, G and B components are joined as decimal numbers with commas
                    ' and no spaces, the same form that other values are left in.
                    data = col.R & "," & col.G & "," & col.B
                ElseIf data = "" Then
                    data = "0,0,0"

                End If

                ' Unchanged values are also written back, so every row passes through Update once
                ' before the cursor moves on.
                rs.Fields("Color").Value = data
                rs.Update()
                rs.MoveNext()
            Loop
        Finally
            rs.Close()
        End Try

    End Sub

End Module
