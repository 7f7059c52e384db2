Public Class CsSymbolBrowserSelection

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
            loadSymbols() 'Paths are only really set on startup - so only loadSymbols at this point.
        End Set
    End Property

    Public Property Symbol() As String
        Get
            Return pSymbol
        End Get
        Set(ByVal value As String)
            pSymbol = value
            'Highlight active Symbol
            Dim l As ListViewItem
            ' With MultiSelect off only one item stays selected; no match leaves the previous
            ' selection as it was.
            For Each l In lvMain.Items
                If l.Text = pSymbol Then
                    l.Selected = True
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' Checks all ixrorio files in symbol path and creates a thumbnail for each one.
    ''' </summary>
    Private Sub loadSymbols()
        Dim strFolderPath As String
        Dim strDrawing As String
        Dim strSymbol As String
        Dim lvItem As ListViewItem
        Dim bmp As Bitmap

        ' Both are cleared so reloading does not add duplicate keys.
        lvMain.Items.Clear()
        ilMain.Images.Clear()

        strFolderPath = SymbolPath
        For Each strDrawing In System.IO.Directory.GetFiles(strFolderPath)
            ' Case-insensitive, so Door.IXRORIO is listed too.
            If strDrawing.ToLower.EndsWith(".ixrorio") Then
                'create list item for new symbol
                strSymbol = strDrawing.Substring(strDrawing.LastIndexOf("\") + 1)
                ' E.g. C:\Sym\Door.v2.ixrorio gives Door.v2: folder and last extension removed.
                strSymbol = strSymbol.Substring(0, strSymbol.LastIndexOf("."))

                lvItem = lvMain.Items.Add(strSymbol)
                lvItem.Tag = strSymbol
                ' Item and thumbnail are linked by name; the image is added under the same key
                ' below.
                lvItem.ImageKey = strSymbol

                'create thumbnail for new symbol and add to imagelist
                Try
                    bmp = GetDrawingThumbnailFromFile(strDrawing, 60, 40)
                    ilMain.Images.Add(strSymbol, bmp)
                Catch ex As Exception
                    System.Diagnostics.Debug.WriteLine("Thumbnail not created for " & strDrawing & ": " & ex.Message)
                End Try
            End If
        Next

    End Sub

    ''' <summary>
    ''' Clicking elsewhere closes the popup like a dropdown.
    ''' </summary>
    Private Sub IsSymbolBrowserSelection_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        Me.Hide()
    End Sub

    Public cancelEvents As Boolean
    Private Sub IsSymbolBrowserSelection_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            symbolBrowserOpen = True
        Else
            symbolBrowserOpen = False
        End If
    End Sub

    ''' <summary>
    ''' Handles a click on the already selected item, which raises no SelectedIndexChanged.
    ''' </summary>
    Private Sub lvMain_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvMain.MouseUp
        Dim l As ListViewItem = Me.lvMain.GetItemAt(e.X, e.Y)
        If l IsNot Nothing Then
            l.Selected = True
            Me.Symbol = l.Tag
            RaiseEvent SymbolChanged()
            Me.Hide()
        End If

    End Sub

    Private Sub lvMain_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvMain.SelectedIndexChanged
        ' The owner sets cancelEvents while it highlights the current symbol from code.
        If Not cancelEvents Then
            If lvMain.SelectedItems.Count > 0 Then
                Me.Symbol = lvMain.SelectedItems(0).Tag
                RaiseEvent SymbolChanged()
                Me.Hide()
            End If
        End If
    End Sub

End Class
