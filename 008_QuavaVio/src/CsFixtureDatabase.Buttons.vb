' Handles the fixture picker's OK and Close buttons. OK loads the fixture record keyed by the
' first selected cell's row and opens that fixture's symbol file. If the symbol has entities, a
' clone of the fixture is linked both ways to the symbol. The symbol is then handed to the active
' document as its current entity in symbol mode, and the form hides.
Partial Public Class CsFixtureDatabase
    Inherits System.Windows.Forms.Form

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim theFixture As CsFixture
        Dim cell As DataGridViewTextBoxCell
        Dim theSymbol As CsSymbolReference

        ' put current object in selection
        theFixture = New CsFixture

        If dgFixtures.SelectedCells.Count > 0 Then
            currFixture = New CsFixture
            currFixture.LoadRecord(dgFixtures.SelectedCells(0).OwningRow.Tag)
            cell = DirectCast(dgFixtures.SelectedCells(0).OwningRow.Cells(4), DataGridViewTextBoxCell)
            ' Column 4 holds the configuration; an empty cell blocks placement, and the user is
            ' told to choose one.
            If Not (cell.Value = Nothing) Then
                theSymbol = New CsSymbolReference(csApp.ActiveDocument, csApp.Path & "\Symbols\Fixtures\" & currFixture.Symbol & ".ixrorio", False)
                ' An empty symbol file gives no entities, so nothing is placed and the form stays
                ' open without any message.
                If theSymbol.Entities.Count > 0 Then
                    theFixture = currFixture.Clone
                    theSymbol.DataObject = theFixture
                    theFixture.SymbolReference = theSymbol

                    theSymbol.Color.Inherited = False
                    theSymbol.Color.Color = currFixture.Color
                    ' Scale comes from the first lighting symbol scale setting, given in feet and
                    ' converted to drawing units.
                    theSymbol.Scale = convFeetToUnits(csApp.Settings.SymbolScaleLighting(0))
                    csApp.ActiveDocument.ClearCurrentEntity()
                    ' The flag stays raised across both the entity assignment and the mode switch,
                    ' and is lowered only after both are done.
                    csApp.ActiveDocument.CancelCurrEntityClear = True
                    csApp.ActiveDocument.CurrEntity = theSymbol
                    csApp.ActiveDocument.Mode = CsMode.Symbol
                    csApp.ActiveDocument.CancelCurrEntityClear = False

                    ' Hide rather than Close keeps the form instance alive so it can be shown
                    ' again.
                    Me.Hide()
                End If
            Else
                MsgBox("A fixure configuration must be selected for placement.")
            End If
        Else
            MsgBox("A fixure must be selected for placement.")
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
