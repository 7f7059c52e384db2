''' <summary>
''' A form for picking a fill image from the subfolders of the application's data\fills folder. On
''' load it walks that folder tree recursively to fill the category combo, preselecting the category
''' saved in settings. Choosing a category fills a three-column grid with thumbnails, and each
''' cell's Tag holds the image's file path. Clicking a filled cell loads that file as a WPF
''' BitmapImage, records its category and name, saves the category to settings and raises
''' ImageChanged. The form hides rather than closes when it loses focus, so its state is kept for
''' the next time it is shown.
''' </summary>
Public Class CsFillImageSelection

    Public Event ImageChanged()

    Dim pSelectedImage As System.Windows.Media.Imaging.BitmapImage
    Dim pSelectedCategory As String
    Dim pSelectedName As String

    Private hasBeenActivated As Boolean
    Private cancelEvents As Boolean

    ''' <summary>
    ''' Used as both width and height, so every thumbnail is a square of this many pixels.
    ''' </summary>
    Private tSize As Integer = 80   'Thumbnail size
    ''' <summary>
    ''' Assigned only in loadCategories, and every category path is built by appending a combo Value
    ''' to it.
    ''' </summary>
    Private fillPath As String

    Public Property SelectedImage() As System.Windows.Media.Imaging.BitmapImage
        Get
            'return current image
            Return pSelectedImage
        End Get
        Set(ByVal value As System.Windows.Media.Imaging.BitmapImage)
            pSelectedImage = value
        End Set
    End Property

    Public Property SelectedCategory() As String
        Get
            Return pSelectedCategory
        End Get
        Set(ByVal value As String)
            pSelectedCategory = value
            ' Matches on the stored relative path (Value), not the indented display text. Before
            ' Load runs the combo is empty, so only the field changes.
            For index As Integer = 0 To cmbCategory.Items.Count - 1
                If cmbCategory.Items(index).Value = pSelectedCategory Then
                    cmbCategory.SelectedIndex = index
                    ' Loads explicitly as well, so the grid is filled even when this index was
                    ' already selected and SelectedIndexChanged does not fire.
                    loadImagesFromFolder(fillPath & "\" & cmbCategory.Items(index).Value)
                End If
            Next
        End Set
    End Property

    Public Property SelectedName() As String
        Get
            Return pSelectedName
        End Get
        Set(ByVal value As String)
            pSelectedName = value
        End Set
    End Property

    Private Sub CsFillImageSelection_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        hasBeenActivated = True
    End Sub

    Private Sub CsFillImageSelection_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        Me.Hide()
    End Sub

    Private Sub CsFillImageSelection_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        loadCategories()
    End Sub

#Region " Image Handlers "

    Private Sub loadCategories()
        ' If the folder cannot be created, the method returns with fillPath unset and the combo
        ' empty.
        If Not System.IO.Directory.Exists(csApp.Path & "\data\fills") Then
            Try
                System.IO.Directory.CreateDirectory(csApp.Path & "\data\fills")
            Catch E As Exception
                MsgBox("Error creating fills folder:  " & E.Message)
                Exit Sub
            End Try
        End If

        fillPath = csApp.Path & "\data\fills"
        Dim directories As String() = System.IO.Directory.GetDirectories(fillPath)

        'Prepare Category DropDown
        For index As Integer = 0 To directories.Count - 1
            ' Only top-level folders start at tier 0; initFolder adds the deeper levels itself.
            initFolder(directories(index), 0)
        Next

        ' Falls back to the first category when no folder matched the saved LastFillCategory.
        If cmbCategory.SelectedIndex < 0 And cmbCategory.Items.Count > 0 Then
            cmbCategory.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Adds folders depth-first, so each folder's subfolders follow it in the combo. For example,
    ''' fillPath\Wood\Oak at tier 1 is stored as "Wood\Oak" and shown as "  Wood &gt; Oak".
    ''' </summary>
    Private Sub initFolder(ByVal path As String, ByVal tiers As Integer)
        Dim directories As String()
        Dim displayName As String = ""
        Dim savedName As String = ""

        For tierIndex As Integer = 1 To tiers
            displayName &= "  "
        Next

        savedName = path.Replace(fillPath & "\", "")

        displayName &= savedName.Replace("\", " > ")

        cmbCategory.Items.Add(New ComboItem(displayName, savedName))

        If savedName = csApp.Settings.LastFillCategory Then
            cmbCategory.SelectedIndex = cmbCategory.Items.Count - 1
            loadImagesFromFolder(fillPath & "\" & cmbCategory.SelectedItem.Value)
        End If

        directories = System.IO.Directory.GetDirectories(path)
        For index As Integer = 0 To directories.Count - 1
            initFolder(directories(index), tiers + 1)
        Next

    End Sub

    Private Sub loadImagesFromFolder(ByVal path As String)
        Dim filePaths As String()
        Dim imageColumn As Integer
        Dim imageRow As New DataGridViewRow

        ' A missing folder is created, so a new category shows an empty grid.
        dgImage.Rows.Clear()

        If Not System.IO.Directory.Exists(path) Then
            Try
                System.IO.Directory.CreateDirectory(path)
            Catch E As Exception
                MsgBox("Error creating fills folder:  " & E.Message)
                Me.DialogResult = DialogResult.Cancel
                Me.Close()
                Exit Sub
            End Try
        End If

        filePaths = System.IO.Directory.GetFiles(path)

        imageColumn = 1

        For index As Integer = 0 To filePaths.Length - 1

            ' The row is set to Nothing after each full row, so the next one is started only when
            ' another file arrives.
            If imageRow Is Nothing Then imageRow = New DataGridViewRow

            Try
                Dim fullImage As System.Drawing.Bitmap = System.Drawing.Bitmap.FromFile(filePaths(index))

                Dim imgCell As New DataGridViewImageCell
                imgCell.Value = buildThumbnail(fullImage)
                ' The thumbnail is a separate bitmap, so the full image can be disposed right
                ' away.
                fullImage.Dispose()
                imgCell.Tag = filePaths(index)

                imageRow.Cells.Add(imgCell)
            Catch ex As Exception
                ' Files that fail to load as bitmaps are skipped before imageColumn advances, so
                ' they take no grid slot.
                Continue For
            End Try

            imageColumn += 1
            ' For example, with 7 images this gives two full rows of 3, and the last image is left
            ' in a partial row that is padded below.
            If imageColumn > 3 Then
                imageColumn = 1
                dgImage.Rows.Add(imageRow)
                imageRow = Nothing
            End If
        Next

        ' The row is Nothing only when the image count is a non-zero multiple of three. With no
        ' files, the initial empty row becomes a row of three blanks.
        If Not imageRow Is Nothing Then
            'add any hanging cells
            For index As Integer = imageRow.Cells.Count + 1 To 3
                Dim imgCell As New DataGridViewImageCell
                imgCell.Value = buildThumbnail(Nothing)
                imgCell.Tag = ""

                imageRow.Cells.Add(imgCell)
            Next
            dgImage.Rows.Add(imageRow)
        End If

    End Sub

    ''' <summary>
    ''' Scales the image to fit the square while keeping its aspect ratio, centred on white. For
    ''' example, 200x100 gives bounds of 80x40 at Y=20. Nothing gives a plain white square.
    ''' </summary>
    Private Function buildThumbnail(ByVal fullImage As System.Drawing.Bitmap) As System.Drawing.Bitmap
        Dim thumbnail As System.Drawing.Bitmap
        Dim graphicsObj As System.Drawing.Graphics
        Dim thumbnailBounds As System.Drawing.RectangleF

        Try
            thumbnail = New System.Drawing.Bitmap(tSize, tSize)
        Catch ex As Exception

        End Try

        graphicsObj = System.Drawing.Graphics.FromImage(thumbnail)

        graphicsObj.Clear(Color.White)

        If Not fullImage Is Nothing Then
            'Determine Best Fit
            If fullImage.Width >= fullImage.Height Then
                thumbnailBounds.Width = tSize
                ' VB's / is floating-point division, so the ratio is not truncated to zero.
                thumbnailBounds.Height = tSize / fullImage.Width * fullImage.Height
                thumbnailBounds.X = 0
                thumbnailBounds.Y = (tSize - thumbnailBounds.Height) / 2
            Else
                thumbnailBounds.Width = tSize / fullImage.Height * fullImage.Width
                thumbnailBounds.Height = tSize
                thumbnailBounds.X = (tSize - thumbnailBounds.Width) / 2
                thumbnailBounds.Y = 0
            End If
            graphicsObj.DrawImage(fullImage, thumbnailBounds)
        End If
        graphicsObj.Dispose()
        Return thumbnail
    End Function

    Private Sub dgImage_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgImage.CellClick
        ' The outer Try silently absorbs clicks whose indexes do not address a cell, such as
        ' header clicks with index -1.
        Try
            If dgImage.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag <> "" Then
                Try
                    Dim imagePath As String = dgImage.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag
                    Dim tBitmap As New System.Windows.Media.Imaging.BitmapImage(New Uri(imagePath))
                    ' For example, fillPath\Wood\Oak\grain.png gives category "Wood\Oak" and name
                    ' "grain.png", in the same form as the combo Values.
                    Dim tPath As String = imagePath.Substring(0, imagePath.LastIndexOf("\"))
                    tPath = tPath.Replace(fillPath & "\", "")
                    Dim tName As String = imagePath.Substring(imagePath.LastIndexOf("\") + 1)

                    SelectedImage = tBitmap.Clone
                    ' Sets the field, not the property, so the combo is not reselected and the
                    ' grid is not reloaded.
                    pSelectedCategory = tPath
                    SelectedName = tName
                    ' Saved so the next initFolder pass preselects this category.
                    csApp.Settings.LastFillCategory = tPath
                    RaiseEvent ImageChanged()
                Catch ex As Exception
                    MsgBox("Error setting image:  " & ex.Message)
                End Try
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub cmbCategory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCategory.SelectedIndexChanged
        If Not cancelEvents Then
            ' Value is the path relative to fillPath, so appending it rebuilds the full folder
            ' path.
            loadImagesFromFolder(fillPath & "\" & cmbCategory.SelectedItem.Value)
        End If
    End Sub

#End Region

End Class
