''' <summary>
''' Lists layers and symbols that could be purged from the application's active document, shows them
''' in a tree, and removes them from the document on request. On load the form takes the active
''' document and calls setItems, which builds three root nodes. Each root's Tag names a category
''' ("Layers", "Symbols", "DwgLayers"), and each child's Tag holds the exact layer or symbol name to
''' remove. The purge buttons switch on those tags, remove the matching items from the document,
''' drop the tree nodes and rewrite each root's count in its text.
''' </summary>
Public Class CsPurgeForm

    Private doc As CsDocument
    
    Private Sub CsPurgeForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' doc is Nothing only when Load closed the form because there was no active document, and
        ' settings are then left unsaved.
        If Not doc Is Nothing Then SaveFormSettings(Me)
    End Sub

    Private Sub CsPurgeForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' F1 opens the help file in the application folder at the "Purge Symbols" keyword index
        ' entry.
        ixrorioHelp.HelpNamespace = csApp.Path & "\help.chm"
        ixrorioHelp.SetHelpKeyword(Me, "Purge Symbols")
        ixrorioHelp.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)

        ' With no active document there is nothing to purge. Close here still raises FormClosing,
        ' where doc is still Nothing.
        If csApp.ActiveDocument Is Nothing Then
            Me.Close()
            Exit Sub
        End If

        LoadFormSettings(Me)

        doc = csApp.ActiveDocument

        setItems()
    End Sub

    ''' <summary>
    ''' Finds layers that no entity uses, symbols that no symbol reference names, and DWG layers
    ''' that are hidden. It walks doc.Entities once and updates the progress display for each
    ''' entity. Each call adds new root nodes to tvMain without clearing the old ones.
    ''' </summary>
    Private Sub setItems()
        Dim symbols As New Collection
        Dim layers As New Collection
        Dim unusedsymbols As New Collection
        Dim unusedlayers As New Collection
        Dim dwglayers As New Collection
        Dim ent As CsEntity
        Dim sym As CsSymbol
        Dim symref As CsSymbolReference
        Dim name, displayname As String
        Dim lay As CsLayer
        Dim temphash As New Hashtable
        Dim templist As SortedList
        Dim s As String
        Dim sorted As New Collection
        OpenProgress()
        ' Layer "0" is never offered for purge. Adding a name that is already in the hashtable
        ' throws, and the empty catch drops the duplicate.
        For Each lay In doc.Layers
            Try
                If lay.Name <> "0" Then
                    temphash.Add(lay.Name, lay.Name)
                End If
            Catch ex As Exception

            End Try
        Next lay
        ' SortedList orders the names by key, so unused layers are listed alphabetically. The
        ' Collection keyed by name lets the entity loop remove a layer by name in one call.
        templist = New SortedList(temphash)

        For Each s In templist.Values
            Try
                sorted.Add(s, s, Nothing, Nothing)
            Catch ex As Exception

            End Try
        Next

        Dim index As Integer = 0
        Dim cnt As Integer = doc.Entities.Count
        ' Each entity removes its layer from sorted, so after the loop sorted holds only layers
        ' that no entity uses. Symbol reference names are keyed in symbols, so a symbol placed
        ' many times is stored once because the repeated Add throws and is ignored.
        For Each ent In doc.Entities
            index += 1
            Try
                If sorted.Contains(ent.Layer) Then sorted.Remove(ent.Layer)
            Catch ex As Exception

            End Try

            If ent.EntityType = "CsSymbolReference" Then
                Try
                    symref = ent
                    symbols.Add(symref.Name, symref.Name)
                Catch ex As Exception

                End Try
            End If
            ' Progress is the percentage of entities seen so far; for example, entity 50 of 200
            ' gives 25. With no entities the loop body never runs, so cnt of zero is never divided
            ' by.
            SetProgress(index / cnt * 100, "")
        Next ent

        For Each s In sorted
            If Not layers.Contains(s) Then
                Try
                    unusedlayers.Add(s, s)
                Catch ex As Exception

                End Try
            End If
        Next

        ' A DWG layer qualifies only when it is hidden, whether or not entities use it. It is
        ' added without a key, so two layers with the same name would both be listed.
        For Each lay In doc.Layers
            If lay.IsDWGLayer And lay.Visible = False Then
                Try
                    dwglayers.Add(lay.Name)
                Catch ex As Exception
                    
                End Try

            End If

        Next lay

        ' A document symbol counts as unused when no symbol reference among the entities carries
        ' exactly its name.
        For Each sym In doc.Symbols
            If Not symbols.Contains(sym.Name) Then
                Try
                    unusedsymbols.Add(sym.Name, sym.Name)
                Catch ex As Exception

                End Try
            End If
        Next sym
        Dim treenode As TreeNode
        ' The root Tag is the category key that both purge handlers switch on, and the count in
        ' the text is rewritten after they remove nodes. Image 2 and image 3 mark layer roots and
        ' layer items; image 0 and image 1 mark the symbol root and its items.
        treenode = tvMain.Nodes.Add("Unused Layers (" & unusedlayers.Count & ")")
        treenode.Tag = "Layers"
        treenode.ImageIndex = 2
        treenode.SelectedImageIndex = 2

        For Each s In unusedlayers
            Dim subnode As TreeNode = treenode.Nodes.Add(s)
            subnode.Tag = s
            subnode.ImageIndex = 3
            subnode.SelectedImageIndex = 3
        Next

        Dim treenodesymbols As TreeNode
        treenodesymbols = tvMain.Nodes.Add("Unused Symbols (" & unusedsymbols.Count & ")")
        treenodesymbols.Tag = "Symbols"
        treenodesymbols.ImageIndex = 0
        treenodesymbols.SelectedImageIndex = 0
        For Each s In unusedsymbols
            ' A .ixrorio path is shown as its folder and lowercased file name, e.g.
            ' "C:\Lib\Doors\Single.ixrorio" shows as "Doors\single". The Tag keeps the full name used
            ' for removal.
            If s.ToLower.Contains(".ixrorio") Then
                Dim folder As String
                displayname = s.Substring(0, s.LastIndexOf("\"))
                folder = displayname.Substring(displayname.LastIndexOf("\") + 1)
                displayname = s.Substring(s.LastIndexOf("\") + 1)
                displayname = displayname.ToLower.Replace(".ixrorio", "")
                displayname = folder & "\" & displayname
            Else
                displayname = s
            End If
            Dim subnode As TreeNode = treenodesymbols.Nodes.Add(displayname)
            subnode.Tag = s
            subnode.ImageIndex = 1
            subnode.SelectedImageIndex = 1
        Next

        ' DWG layer items use the same images as unused layers, but their root tag routes each
        ' purge through entity deletion first.
        treenode = tvMain.Nodes.Add("Invisible DWG Layers (" & dwglayers.Count & ")")
        treenode.Tag = "DwgLayers"
        treenode.ImageIndex = 2
        treenode.SelectedImageIndex = 2

        For Each s In dwglayers
            Dim subnode As TreeNode = treenode.Nodes.Add(s)
            subnode.Tag = s
            subnode.ImageIndex = 3
            subnode.SelectedImageIndex = 3

        Next

        CloseProgress()
    End Sub

    ''' <summary>
    ''' Purges one selected item, or every item under a selected root. Children are removed from the
    ''' last index down, so removing one node never shifts the nodes still to be visited.
    ''' </summary>
    Private Sub btnPurgeSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPurgeSelected.Click
        If Not tvMain.SelectedNode Is Nothing Then
            Dim treenode As TreeNode
            If tvMain.SelectedNode.Parent Is Nothing Then
                For index As Integer = tvMain.SelectedNode.Nodes.Count - 1 To 0 Step -1
                    treenode = tvMain.SelectedNode.Nodes(index)
                    Select Case tvMain.SelectedNode.Tag
                        Case "Symbols"
                            doc.Symbols.Remove(treenode.Tag)
                        Case "Layers"
                            doc.Layers.Remove(treenode.Tag)
                        Case "DwgLayers"
                            Dim ent As CsEntity
                            ' Entities on the hidden DWG layer are deleted first, walking from the
                            ' last index so that each Delete leaves lower indices unchanged. The
                            ' layer itself is removed only afterwards.
                            For cnt As Integer = doc.Entities.Count - 1 To 0 Step -1
                                ent = doc.Entities.Item(cnt)
                                If ent.Layer = treenode.Tag Then
                                    ent.Delete()
                                End If
                            Next
                            doc.Layers.Remove(treenode.Tag)
                    End Select
                    tvMain.SelectedNode.Nodes.Remove(treenode)
                Next
                ' All children are gone at this point, so the count written is the number of nodes
                ' left under the root.
                Select Case tvMain.SelectedNode.Tag
                    Case "Symbols"
                        tvMain.SelectedNode.Text = "Unused Symbols (" & tvMain.SelectedNode.Nodes.Count & ")"
                    Case "Layers"
                        tvMain.SelectedNode.Text = "Unused Layers (" & tvMain.SelectedNode.Nodes.Count & ")"
                    Case "DwgLayers"
                        tvMain.SelectedNode.Text = "Invisible DWG Layers (" & tvMain.SelectedNode.Nodes.Count & ")"
                End Select
            Else
                ' A child is selected, so its parent's Tag gives the category of this single item.
                treenode = tvMain.SelectedNode
                Select Case tvMain.SelectedNode.Parent.Tag
                    Case "Symbols"
                        doc.Symbols.Remove(treenode.Tag)
                    Case "Layers"
                        doc.Layers.Remove(treenode.Tag)
                    Case "DwgLayers"
                        Dim ent As CsEntity
                        For cnt As Integer = doc.Entities.Count - 1 To 0 Step -1
                            ent = doc.Entities.Item(cnt)
                            If ent.Layer = treenode.Tag Then
                                ent.Delete()
                            End If
                        Next
                        doc.Layers.Remove(treenode.Tag)
                End Select
                Select Case tvMain.SelectedNode.Parent.Tag
                    Case "Symbols"
                        ' The count is written before the node is removed, hence the - 1: a root
                        ' with 3 children shows 2 and then loses the node.
                        tvMain.SelectedNode.Parent.Text = "Unused Symbols (" & tvMain.SelectedNode.Parent.Nodes.Count - 1 & ")"
                    Case "Layers"
                        tvMain.SelectedNode.Parent.Text = "Unused Layers (" & tvMain.SelectedNode.Parent.Nodes.Count - 1 & ")"
                    Case "DwgLayers"
                        tvMain.SelectedNode.Parent.Text = "Invisible DWG Layers (" & tvMain.SelectedNode.Parent.Nodes.Count - 1 & ")"
                End Select

                tvMain.SelectedNode.Parent.Nodes.Remove(treenode)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Empties every root in turn, using the same per-category removal as the selected-item purge,
    ''' so each root's text ends with a count of 0.
    ''' </summary>
    Private Sub btnPurgeAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPurgeAll.Click
        For Each treenode As TreeNode In tvMain.Nodes
            Dim treenodeitem As TreeNode
            For index As Integer = treenode.Nodes.Count - 1 To 0 Step -1
                treenodeitem = treenode.Nodes(index)
                Select Case treenode.Tag
                    Case "Symbols"
                        doc.Symbols.Remove(treenodeitem.Tag)
                    Case "Layers"
                        doc.Layers.Remove(treenodeitem.Tag)
                    Case "DwgLayers"
                        Dim ent As CsEntity
                        For cnt As Integer = doc.Entities.Count - 1 To 0 Step -1
                            ent = doc.Entities.Item(cnt)
                            If ent.Layer = treenodeitem.Tag Then
                                ent.Delete()
                            End If
                        Next
                        doc.Layers.Remove(treenodeitem.Tag)
                End Select
                ' RemoveAt with the loop index is correct only because the loop runs downward.
                treenode.Nodes.RemoveAt(index)
            Next
            Select Case treenode.Tag
                Case "Symbols"
                    treenode.Text = "Unused Symbols (" & treenode.Nodes.Count & ")"
                Case "Layers"
                    treenode.Text = "Unused Layers (" & treenode.Nodes.Count & ")"
                Case "DwgLayers"
                    treenode.Text = "Invisible DWG Layers (" & treenode.Nodes.Count & ")"
            End Select
        Next
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Closing raises FormClosing, which saves the form settings because doc was set during
        ' Load.
        Me.Close()
    End Sub
End Class
