' Keeps an image form's WinForms panels and WPF drawing visuals in step with its editing state.
' Setting FileName loads a bitmap into Image. The Image setter redraws the white backing visual
' bdv and the image visual dv, resets the crop and resize flags, and switches between the editing
' layout and the startup layout. Turning IsCropping or IsResizing on clears the other, so only one
' mode is active at a time. The Load handler attaches bdv, dv and cdv to the canvas hosted in
' ElementHostMain, and closing clears the image before saving form settings.
Imports System.Windows.Ink
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Shapes
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Partial Public Class CsImageForm2
    Inherits System.Windows.Forms.Form

#Region "Properties"

    Public Property FileName() As String
        Get
            Return pFileName
        End Get
        Set(value As String)
            pFileName = value
            ' An empty name or the name "Clipboard_Image.jpg" is only stored: no file is read and
            ' Image keeps its current value.
            If pFileName <> "" And pFileName <> "Clipboard_Image.jpg" Then
                Me.Image = modDocumentSaveAndLoad.GetBitmapImage(pFileName)
                setImageControls(False, False)
            End If
        End Set
    End Property

    Public Property Image() As BitmapSource
        Get
            Return pImage
        End Get
        Set(value As BitmapSource)

            ' Dropping both references first means imageHold no longer holds the previous bitmap
            ' once the new one is assigned.
            If Not pImage Is Nothing Then
                pImage = Nothing
                imageHold = Nothing
            End If
            pImage = value

            If Me.IsDisposed Then
            End If
            ' Both visuals are opened before the branch, and RenderOpen replaces their old
            ' content. With a Nothing image they end up empty once they are closed below.
            Dim dc As DrawingContext = dv.RenderOpen
            Dim bc As DrawingContext = bdv.RenderOpen
            If Not pImage Is Nothing Then

                ' The white rectangle has the image's pixel size, e.g. 4000 x 3000. It sits in
                ' bdv, which is drawn beneath dv, so transparent parts of the image show white.
                bc.DrawRectangle(Brushes.White, Nothing, New Rect(0, 0, pImage.PixelWidth, pImage.PixelHeight))
                dc.DrawImage(pImage, New Rect(0, 0, pImage.PixelWidth, pImage.PixelHeight))

                ' When cancelNewImageSettings is True, the current rotation is kept. The Rotation
                ' setter also sets ImageNeedsSaving to True, which is undone further down.
                If cancelNewImageSettings = False Then
                    Rotation = Imaging.Rotation.Rotate0
                    zoomExtents()
                End If
                ' imageHold keeps a clone of the newly assigned image.
                imageHold = pImage.Clone

                ' Pixel count compared with maxWarningPixels, e.g. 4000 x 3000 gives
                ' 12,000,000.
                If pImage.PixelWidth * pImage.PixelHeight > maxWarningPixels Then
                    panelWarning.Visible = True
                Else : panelWarning.Visible = False
                End If

                ' The fields are written directly, so the panel and menu toggling in the
                ' IsCropping and IsResizing setters does not run here. Resetting ImageNeedsSaving
                ' after the rotation reset sets the button back to "Insert Image".
                pIsCropping = False
                pIsResizing = False
                ImageNeedsSaving = False

                panelMenu.Visible = True
                ' The PDF page panel is shown only while pdfDoc is set.
                If Not pdfDoc Is Nothing Then panelPdfPage.Visible = True Else : panelPdfPage.Visible = False

                panelStartup.Visible = False
                ElementHostMain.Visible = True
                statusEditImageProperties.Visible = True
                sfPanelSettings.Visible = True
                btnEditSaveInsert.Visible = True
                ' DoEvents processes pending messages so the visibility changes above are handled
                ' before setCanvas and zoomExtents run. zoomExtents runs here even when
                ' cancelNewImageSettings is True.
                System.Windows.Forms.Application.DoEvents()
                setCanvas()
                System.Windows.Forms.Application.DoEvents()
                zoomExtents()

            Else
                ' The clone is released and a full collection is forced to reclaim the discarded
                ' bitmap's memory.
                imageHold = Nothing
                GC.Collect(GC.MaxGeneration)

                ' Any exception raised while toggling these controls is ignored.
                Try
                    panelMenu.Visible = False
                    panelStartup.Visible = True
                    ElementHostMain.Visible = True
                    statusEditImageProperties.Visible = False
                    sfPanelSettings.Visible = False
                    btnEditSaveInsert.Visible = False
                Catch ex As Exception

                End Try

                System.Windows.Forms.Application.DoEvents()
                setCanvas()
                System.Windows.Forms.Application.DoEvents()
            End If

            ' Closing the contexts commits what was drawn. Both stay open until every drawing call
            ' above has run.
            dc.Close()
            bc.Close()

            setImageControls(False, True)


        End Set
    End Property

    Public Property ImageOpacity() As Integer
        Get
            Return sliderOpacity.Value
        End Get
        Set(value As Integer)

            sliderOpacity.Value = value

            If Not Me.Image Is Nothing Then
                ' The slider value is divided by 100, e.g. 75 gives 0.75, and the same opacity is
                ' copied to the backing visual. Without an image, only the slider changes.
                dv.Opacity = sliderOpacity.Value / 100
                bdv.Opacity = dv.Opacity
            End If

        End Set
    End Property

    Public Property Rotation() As Rotation
        Get
            Return pRotation
        End Get
        Set(ByVal value As Rotation)
            ' Any rotation change marks the image as needing saving, which relabels the save
            ' button.
            pRotation = value
            ImageNeedsSaving = True
            setTransform()
        End Set
    End Property

    Public Property IsCropping() As Boolean
        Get
            Return pIsCropping
        End Get
        Set(ByVal value As Boolean)

            pIsCropping = value
            If pIsCropping Then


                ' Turning resizing off through the property runs its off branch, which restores
                ' the edit panels.
                IsResizing = False

                panelEdit.Enabled = False
                sfPanelSettings.Visible = False
                panelEdit.Visible = False

                sfPanelCrop.Visible = True

                btnEditSaveInsert.Enabled = False
                menuOpen.Enabled = False
                menuPaste.Enabled = False
                menuZoomExtents.Enabled = False
                menuRotateCCW.Enabled = False
                menuRotateCW.Enabled = False
                menuCrop.Enabled = False

                If cropRect.X = 0 And cropRect.Y = 0 And cropRect.Width = 0 And cropRect.Height = 0 Then
                End If

                ' The crop rectangle is reset to the whole image in pixels, e.g. (0, 0, 4000,
                ' 3000). Image must be set when cropping is turned on.
                cropRect = New Rect(0, 0, Image.PixelWidth, Image.PixelHeight)

                setCropRectControls()

            Else


                panelEdit.Enabled = True
                sfPanelSettings.Visible = True
                panelEdit.Visible = True
                sfPanelCrop.Visible = False
                sfPanelResize.Visible = False
                btnEditSaveInsert.Enabled = True
                menuOpen.Enabled = True
                menuPaste.Enabled = True
                menuZoomExtents.Enabled = True
                menuRotateCCW.Enabled = True
                menuRotateCW.Enabled = True
                menuCrop.Enabled = True

            End If

            ' updateCrop runs whether cropping was turned on or off.
            updateCrop()

        End Set
    End Property

    Public Property IsResizing() As Boolean
        Get
            Return pIsResizing
        End Get
        Set(ByVal value As Boolean)
            pIsResizing = value
            If pIsResizing Then

                ' Going through the property turns cropping off, restores the menus and runs
                ' updateCrop.
                IsCropping = False

                panelEdit.Enabled = False
                sfPanelSettings.Visible = False
                panelEdit.Visible = False

                sfPanelResize.Visible = True
                btnEditSaveInsert.Enabled = False
                ' cancelEvents is raised while the slider is reset to 100 and the controls are
                ' refreshed, then lowered again.
                cancelEvents = True
                sliderResize.Value = 100
                setImageControls(False, True)
                cancelEvents = False

            Else

                panelEdit.Enabled = True
                sfPanelSettings.Visible = True
                panelEdit.Visible = True
                sfPanelResize.Visible = False

                btnEditSaveInsert.Enabled = True

            End If

        End Set
    End Property

    Private Property ImageNeedsSaving() As Boolean
        Get
            Return pImageNeedsSaving
        End Get
        Set(ByVal value As Boolean)

            pImageNeedsSaving = value

            If pImageNeedsSaving Then
                btnEditSaveInsert.Text = "&Save Changes"
            Else : btnEditSaveInsert.Text = "&Insert Image"
            End If

        End Set
    End Property

#End Region

#Region "Form Events"
    Private Sub CsImageForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ixrorioHelp.HelpNamespace = (csApp.Path & "\help.chm")
        ixrorioHelp.SetHelpKeyword(Me, "Insert Image")
        ixrorioHelp.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)

        LoadFormSettings(Me)

        ' cancelEvents stays True for the whole setup, so every control value set below is
        ' flagged. It is lowered only at the end.
        cancelEvents = True

        ' Assigning through the properties puts the form into its startup layout with no image and
        ' no crop or resize mode.
        FileName = ""
        IsCropping = False
        IsResizing = False
        Image = Nothing

        lblLoading.Visible = False
        canvas.AllowDrop = True
        canvasBackgroundRect.Fill = New SolidColorBrush(Color.FromArgb(255, 140, 140, 140))

        canvas.Children.Add(canvasBackgroundRect)

        ' Children added later draw on top: the white backing lies under the image, and cdv lies
        ' over both.
        mainVisual.Children.Add(bdv)
        mainVisual.Children.Add(dv)
        mainVisual.Children.Add(cdv)
        drawingHost.Children.Add(mainVisual)
        canvas.Children.Add(drawingHost)

        ElementHostMain.Child = canvas

        lblFitUnits.Text = modInterface.getUnitLabel(False)

        cmbImageType.SelectedIndex = csApp.Settings.ImageType
        ' An ImageEmbed value of False selects index 0 and True selects index 1.
        If csApp.Settings.ImageEmbed = False Then
            cmbSaveType.SelectedIndex = 0
        Else : cmbSaveType.SelectedIndex = 1
        End If

        sliderOpacity.Value = csApp.Settings.ImageOpacity

        ' ImageFitSize is stored in feet. It is converted to the current display units and rounded
        ' for the text box.
        txtFitSize.Text = Math.Round(convFeetToUnits(csApp.Settings.ImageFitSize))
        cmbFitType.SelectedIndex = csApp.Settings.ImageFitType

        If clipboardContainsImage() Then
            picPaste.Image = My.Resources.IXRORIO_Main.orb_clipboard_blue_3
        Else
            picPaste.Image = My.Resources.IXRORIO_Main.orb_clipboard_gray
        End If

        ' Menu icons are scaled by the DPI factor, e.g. 1.5 gives 24 x 24.
        MenuStrip1.ImageScalingSize = New System.Drawing.Size(16 * DpiScaleFactor, 16 * DpiScaleFactor)
        MenuStrip1.Refresh()

        cmbPdfDpi.SelectedIndex = csApp.Settings.PdfExportDpi
        cancelEvents = False
        hasLoaded = True
    End Sub

    Private Sub CsImageForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Clearing Image first runs the setter's Nothing branch, which releases imageHold and
        ' forces a collection, before the settings are saved.
        Image = Nothing
        SaveFormSettings(Me)
    End Sub

#End Region

End Class
