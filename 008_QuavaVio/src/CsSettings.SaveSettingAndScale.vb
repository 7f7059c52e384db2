' Persists general settings and per-scale drawing settings as Name/Value rows in the Settings and
' ScaleSettings tables reached through sConn, using ADODB recordsets opened by an exact Name
' match. SaveSetting writes only keys listed in changedProperties and then clears that flag.
' SetScaleSettings fills every scale-dependent field through LoadScaleSetting. LoadScaleSetting
' and SaveScaleSetting store each value under a name built from the active sheet's paper scale, so
' each scale keeps its own set of values. Both scale routines need an active document whose active
' sheet has a Paper.
Partial Public Class CsSettings

    'Sheet Scale Related Settings

    Public Sub SaveSetting(key As String, value As Object)
        ' Only keys flagged as modified are written. The key is removed from changedProperties
        ' below even if the write failed, so a failed value is not retried until it is flagged
        ' again.
        If changedProperties.Contains(key) Then

            Dim rs = New ADODB.Recordset
            ' Doubling single quotes keeps a key such as O'Brien inside the SQL string literal.
            rs.Open("SELECT * FROM Settings WHERE Name = '" + Replace(key, "'", "''") + "'", sConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Try
                ' Both EOF and BOF are true only when the query returned no rows, so a new row is
                ' added under this name; otherwise the first matching row is overwritten.
                If rs.EOF And rs.BOF Then
                    rs.AddNew()
                    rs.Fields("Name").Value = key
                End If
                rs.Fields("Value").Value = value
                rs.Update()
                lastRegistrySetting = key
            Catch ex As Exception
                MsgBox("Error Saving IXRORIO Setting (" + key + "):  " + ex.Message)
            Finally
                ' If Update threw, the recordset is still in edit or add mode; cancelling the
                ' pending change lets Close run cleanly.
                If rs.EditMode <> ADODB.EditModeEnum.adEditNone Then rs.CancelUpdate()
                rs.Close()
            End Try

            'reset modified flag
            changedProperties.Remove(key)
        End If

    End Sub

    ''' <summary>
    ''' Each call below falls back to its literal default when the current scale has no stored row
    ''' or no active sheet and paper exist.
    ''' </summary>
    Public Sub SetScaleSettings()
        pDefaultLayerThickness = LoadScaleSetting("DefaultLayerThickness", 0.1)
        pSprinklerArcThickness = LoadScaleSetting("SprinklerArcThickness", 0.1)
        pZoneTextSize = LoadScaleSetting("ZoneTextSize", 2)
        pZoneSprinklerTextSize = LoadScaleSetting("ZoneSprinklerTextSize", 2)
        pPipeLabelOffset = LoadScaleSetting("PipeLabelOffset", 1)
        pPipeLabelSize = LoadScaleSetting("PipeLabelSize", 1)
        pPipeLeaderThickness = LoadScaleSetting("PipeLeaderThickness", 0.05)
        pWireLabelOffset = LoadScaleSetting("WireLabelOffset", 1)
        pWireLabelSize = LoadScaleSetting("WireLabelSize", 1)
        pWireLeaderThickness = LoadScaleSetting("WireLeaderThickness", 0.05)
        pValveNotationSize = LoadScaleSetting("ValveNotationSize", 6)

        pMainlineLineThickness = LoadScaleSetting("MainlineLineThickness", 0.5)
        pMainlineLineScale = LoadScaleSetting("MainlineLineScale", 1)
        pLateralLineThickness = LoadScaleSetting("LateralLineThickness", 0.2)
        pPipeHopRadius = LoadScaleSetting("PipeHopRadius", 1)
        pSleevingWidth = LoadScaleSetting("SleevingWidth", 1)
        pSleevingFillHatchScale = LoadScaleSetting("SleevingFillHatchScale", 1)
        pSleevingFillRenderScale = LoadScaleSetting("SleevingFillRenderScale", 1)

        ' Array lengths are taken as already set, and each element gets its own key with the index
        ' appended, e.g. SymbolScaleIrrigation0 and SymbolScaleIrrigation1.
        For i = 0 To pSymbolScaleIrrigation.Length - 1
            pSymbolScaleIrrigation(i) = LoadScaleSetting("SymbolScaleIrrigation" & i, 1)
        Next

        For i = 0 To pSymbolScaleLighting.Length - 1
            pSymbolScaleLighting(i) = LoadScaleSetting("SymbolScaleLighting" & i, 1)
        Next

        For i = 0 To pSymbolScaleDrainage.Length - 1
            pSymbolScaleDrainage(i) = LoadScaleSetting("SymbolScaleDrainage" & i, 1)
        Next

        pLeaderArrowSize = LoadScaleSetting("LeaderArrowSize", 1)
        pLeaderTextSize = LoadScaleSetting("LeaderTextSize", 1)
        pTextSize = LoadScaleSetting("TextSize", 1)
        pLegendTextSize = LoadScaleSetting("LegendTextSize", 2)
        pLegendLandscapeSymbolRadius = LoadScaleSetting("LegendLandscapeSymbolRadius", 2)
        pTableTextSize = LoadScaleSetting("TableTextSize", 2)
        pASLTextSize = LoadScaleSetting("ASLTextSize", 1)

        pDrainagePipeLineThickness = LoadScaleSetting("DrainagePipeLineThickness", 0.5)
        pDrainagePipeLineScale = LoadScaleSetting("DrainagePipeLineScale", 1)

        pDimExtensionOvershoot = LoadScaleSetting("DimExtensionOvershoot", 0.5)
        pDimExtensionOffset = LoadScaleSetting("DimExtensionOffset", 0.5)
        pDimTextOffset = LoadScaleSetting("DimTextOffset", 0.25)
        pDimArrowSize = LoadScaleSetting("DimArrowSize", 1)
        pDimTextSize = LoadScaleSetting("DimTextSize", 1)

    End Sub

    ''' <summary>
    ''' Returns the stored value for key at the active sheet's paper scale, or defaultSetting when
    ''' the row is missing.
    ''' </summary>
    Private Function LoadScaleSetting(key As String, defaultSetting As Double) As Double
        Dim rs = New ADODB.Recordset
        Dim doc As CsDocument
        Dim paper As CsPaper
        Dim s As String
        Dim value As Double

        ' Keeps the default when the query below returns no row.
        value = defaultSetting

        'safety checks
        If csApp.ActiveDocument IsNot Nothing Then
            ' A missing sheet or paper shows a message, while a missing document returns the
            ' default silently.
            doc = csApp.ActiveDocument
            If doc.ActiveSheet Is Nothing Then
                MsgBox("Error loading scale setting (" & key & "):  " & "Document.ActiveSheet has not been initialized.")
                Return defaultSetting
            End If
            If doc.ActiveSheet.Paper Is Nothing Then
                MsgBox("Error loading scale setting (" & key & "):  " & "Document.ActiveSheet.Paper has not been initialized.")
                Return defaultSetting
            End If
        Else
            Return defaultSetting
        End If

        paper = doc.ActiveSheet.Paper
        ' For example, PaperScaleOutput 1, PaperScaleUnits 20 and key TextSize give the row name
        ' 1:20-TextSize.
        s = paper.PaperScaleOutput & ":" & paper.PaperScaleUnits & "-" & key
        rs.Open("SELECT * FROM ScaleSettings WHERE Name = '" + Replace(s, "'", "''") + "'", sConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
        ' Only the first matching row is read.
        If rs.EOF = False And rs.BOF = False Then
            value = rs.Fields("Value").Value
        End If
        rs.Close()

        Return value
    End Function

    ''' <summary>
    ''' Writes value under the same scale-prefixed name that LoadScaleSetting reads, so a value
    ''' saved at one paper scale is never seen at another.
    ''' </summary>
    Private Sub SaveScaleSetting(key As String, value As Double)
        Dim rs = New ADODB.Recordset
        Dim s As String = Nothing
        Dim doc As CsDocument

        'safety checks
        If csApp.ActiveDocument IsNot Nothing Then
            doc = csApp.ActiveDocument
            If doc.ActiveSheet Is Nothing Then
                MsgBox("Error saving scale setting (" & key & "):  " & "Document.ActiveSheet has not been initialized.")
                Exit Sub
            End If
            If doc.ActiveSheet.Paper Is Nothing Then
                MsgBox("Error saving scale setting (" & key & "):  " & "Document.ActiveSheet.Paper has not been initialized.")
                Exit Sub
            End If
        Else
            Exit Sub
        End If

        'Load the Settings spreadsheet and search for the specified setting
        Try
            ' s starts as Nothing so the error message below can still be built if this line
            ' throws.
            s = doc.ActiveSheet.Paper.PaperScaleOutput & ":" & doc.ActiveSheet.Paper.PaperScaleUnits & "-" & key
            rs.Open("SELECT * FROM ScaleSettings WHERE Name = '" + Replace(s, "'", "''") + "'", sConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            ' No matching row exists, so a new row is created under the prefixed name.
            ' lastRegistrySetting below gets the plain key, not s.
            If rs.EOF And rs.BOF Then
                'Setting not found in Settings spreadsheet so add a new blank row to insert the setting
                rs.AddNew()
                rs.Fields("Name").Value = s
            End If
            'Save the setting value to the Settings spreadsheet
            rs.Fields("Value").Value = value
            rs.Update()
            lastRegistrySetting = key
        Catch ex As Exception
            MsgBox("Error Saving ScaleSettings (" & s & "):  " & ex.Message)
        Finally
            ' Open is inside the Try block, so the recordset may never have opened; calling Close
            ' or CancelUpdate on a closed recordset would raise a new error inside Finally.
            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                If rs.EditMode <> ADODB.EditModeEnum.adEditNone Then rs.CancelUpdate()
                rs.Close()
            End If
        End Try

    End Sub

End Class
