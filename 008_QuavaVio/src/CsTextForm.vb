''' <summary>
''' Draw > Text: the text with its font, size, alignment, rotation and style. With texts selected,
''' OK changes them. Otherwise OK hands a new text to the drawing, which places it with the next
''' click (CsMode.Text, the way the symbol dialogs hand over a symbol). The values are kept as the
''' defaults for new text.
''' </summary>
Public Class CsTextForm

    Private Sub CsTextForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFormSettings(Me)
        For Each ff As System.Windows.Media.FontFamily In System.Windows.Media.Fonts.SystemFontFamilies
            cmbFont.Items.Add(ff.Source)
        Next
        ' The names are added in declaration order, so SelectedIndex is used directly as the
        ' CsTextAlignment value here and in setText.
        cmbAlignment.Items.AddRange([Enum].GetNames(GetType(CsTextAlignment)))

        ' With a selection, the first selected text fills every field, including the text itself.
        ' Without one, the saved defaults are used and the text box stays empty.
        Dim texts As List(Of CsText) = selectedTexts()
        If texts.Count > 0 Then
            With texts(0)
                txtText.Text = .Text
                cmbFont.Text = .Font
                txtSize.Text = .TextSize
                cmbAlignment.SelectedIndex = .TextAlignment
                txtRotation.Text = .Rotation
                chkBold.Checked = .Bold
                chkItalic.Checked = .Italic
                chkUnderline.Checked = .Underline
            End With
        Else
            With csApp.Settings
                cmbFont.Text = .TextFont
                txtSize.Text = .TextSize
                cmbAlignment.SelectedIndex = .TextAlignment
                txtRotation.Text = .TextRotation
                chkBold.Checked = .TextBold
                chkItalic.Checked = .TextItalic
                chkUnderline.Checked = .TextUnderline
            End With
        End If
    End Sub

    Private Sub CsTextForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSettings(Me)
    End Sub

    Private Function selectedTexts() As List(Of CsText)
        Dim texts As New List(Of CsText)
        If csApp.ActiveDocument IsNot Nothing Then
            For Each ent As CsEntity In csApp.ActiveDocument.Selection.Items
                ' Only entities whose EntityType is "CsText" count. Other selected entities are
                ' ignored, and OK leaves them untouched.
                If ent.EntityType = "CsText" Then texts.Add(CType(ent, CsText))
            Next
        End If
        Return texts
    End Function

    Private Sub setText(ByVal t As CsText)
        t.Text = txtText.Text
        t.Font = cmbFont.Text
        ' CDbl relies on btnOK_Click having validated the size and rotation boxes first.
        t.TextSize = CDbl(txtSize.Text)
        t.TextAlignment = cmbAlignment.SelectedIndex
        t.Bold = chkBold.Checked
        t.Italic = chkItalic.Checked
        t.Underline = chkUnderline.Checked
        t.Rotation = CDbl(txtRotation.Text)
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim doc As CsDocument = csApp.ActiveDocument
        If doc Is Nothing Then
            MsgBox("There is no active document for placement.")
            Return
        End If
        ' Text that is empty or only spaces is refused before any default is saved or any text
        ' changes.
        If txtText.Text.Trim = "" Then
            MsgBox("Enter the text to place.")
            Return
        End If
        If Not validateNumTextBox(txtSize, False, True) OrElse Not validateNumTextBox(txtRotation) Then Return

        ' The defaults are saved even when OK only edits existing texts.
        With csApp.Settings
            .TextFont = cmbFont.Text
            .TextSize = CDbl(txtSize.Text)
            .TextAlignment = cmbAlignment.SelectedIndex
            .TextRotation = CDbl(txtRotation.Text)
            .TextBold = chkBold.Checked
            .TextItalic = chkItalic.Checked
            .TextUnderline = chkUnderline.Checked
        End With

        Dim texts As List(Of CsText) = selectedTexts()
        If texts.Count > 0 Then
            ' Every selected text receives the same values, including the text string, so editing
            ' several at once makes them identical.
            For Each t As CsText In texts
                setText(t)
                t.Update(CsUpdateType.Redraw)
            Next
        Else
            ' The new text gets its content and style and is drawn before placement. Its position
            ' comes from the click made in CsMode.Text.
            Dim t As New CsText(doc)
            setText(t)
            t.Update(CsUpdateType.Redraw)
            doc.ClearCurrentEntity()
            ' Clearing the current entity first keeps the new text from mixing with whatever was
            ' being placed before.
            csApp.placeEntity(t, CsMode.Text)
        End If
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

End Class
