<System.ComponentModel.DefaultEvent("SymbolChanged")> _
Public Class CsSymbolBrowser

    'fields
    Private pSymbolPath As String = ""
    Private pSymbol As String = ""

    'events
    Public Event SymbolChanged()

    ''' <summary>
    ''' SymbolPath will only be empty if browser is not properly designed.
    ''' </summary>
    Public Property SymbolPath() As String
        Get
            Return pSymbolPath
        End Get
        Set(ByVal value As String)
            pSymbolPath = value
        End Set
    End Property

    Public Property Symbol() As String
        Get
            Return pSymbol
        End Get
        Set(ByVal value As String)
            pSymbol = value
            ' Setting the text raises TextChanged, which calls this setter again; the check ends
            ' that second pass instead of looping.
            If Not txtSymbol.Text = value Then txtSymbol.Text = value

            Try
                ' Symbols are files named <Symbol>.ixrorio inside SymbolPath; a missing file shows the
                ' not-found image instead of failing.
                Dim oldImage As Image = picMain.Image
                If System.IO.File.Exists(SymbolPath & "\" & Symbol & ".ixrorio") Then

                    'Load Thumbnail Image
                    Dim bmp As Bitmap = GetDrawingThumbnailFromFile(SymbolPath & "\" & Symbol & ".ixrorio", 90, 60)
                    picMain.Image = bmp

                Else
                    picMain.Image = My.Resources.IXRORIO_Main.File_not_found

                End If
                If oldImage IsNot Nothing Then oldImage.Dispose()

            Catch ex As Exception
                MsgBox("Error loading symbol thumbnail:  " & ex.Message)
                picMain.Image = Nothing
            End Try

            ' Raised on every set, even when the name is unchanged, so each keystroke and each
            ' Validating notifies the host.
            RaiseEvent SymbolChanged()
        End Set
    End Property

    ''' <summary>
    ''' Opens symbol browser selection.
    ''' </summary>
    ''' <remarks>Only call if SymbolPath has been filled.</remarks>
    Private Sub picButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picButton.Click

        'Set correct location for symbol browser add-in and show it.
        Dim scr As Screen = Screen.FromPoint(Me.picButton.PointToScreen(New System.Drawing.Point(Me.picButton.Width, Me.picButton.Height)))
        Dim pLoc As Point = Me.PointToScreen(New System.Drawing.Point(Me.Width, Me.Height))

        ' Right-align the popup under the control unless that passes the screen's left edge, then
        ' left-align it. E.g. bottom-right at X=500 with popup width 440 gives Left=60.
        If (pLoc.X - (sbSelection.Width)) < scr.WorkingArea.X Then
            sbSelection.Left = pLoc.X - Me.Width
        Else
            sbSelection.Left = pLoc.X - sbSelection.Width
        End If

        ' Open above the control when there is no room below it.
        If pLoc.Y + sbSelection.Height > scr.WorkingArea.Y + scr.WorkingArea.Height Then
            sbSelection.Top = pLoc.Y - Me.Height - sbSelection.Height
        Else
            sbSelection.Top = pLoc.Y
        End If

        sbSelection.Show()

        'Setup symbol selection and show.
        If sbSelection.SymbolPath = "" Then sbSelection.SymbolPath = SymbolPath
        ' Stops the popup treating its own highlighting as a user pick and hiding itself.
        sbSelection.cancelEvents = True
        sbSelection.Symbol = Symbol
        sbSelection.cancelEvents = False
    End Sub

    Private WithEvents sbSelection As New CsSymbolBrowserSelection
    Private Sub BrowserSelection_SymbolChanged() Handles sbSelection.SymbolChanged
        'User selected a symbol in the selector window.
        Me.Symbol = sbSelection.Symbol
        sbSelection.Hide()
    End Sub

    ''' <summary>
    ''' Typing a value into the Symbol Name uses it.
    ''' </summary>
    Private Sub txtSymbol_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSymbol.TextChanged
        Me.Symbol = txtSymbol.Text
    End Sub
    Private Sub txtSymbol_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSymbol.Validating
        Me.Symbol = txtSymbol.Text
    End Sub

    Private Sub CsSymbolBrowser_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        If Me.Enabled Then
            'draw Button as enabled.
            picButton.BackgroundImage = ilButton.Images(0)
        Else
            'draw Button as disabled.
            picButton.BackgroundImage = ilButton.Images(1)
        End If
    End Sub

End Class
