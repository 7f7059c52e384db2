' Loads an image from a file, a rendered PDF page or the clipboard into the form, shows its size
' statistics, lets the user zoom, fit, crop and save it. Display goes through one
' rotate-scale-translate transform built from the shared rotation, scale and offset fields. The
' crop overlay is redrawn from cropRect after every grip drag and every transform change. Grip
' numbers 0 to 8 mean the same handle in the drag code and the drawing code. PDF pages are
' rasterised with Spire.Pdf, and saving picks a WPF encoder from the chosen file extension.
Imports Spire.Pdf
Imports System.IO
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Partial Public Class CsImageForm2
    Inherits System.Windows.Forms.Form

#Region "Private Variables"

    'Current Load Information


    'Pdf Reader

#End Region
#Region "Private Functions"
    ''' <summary>
    ''' Fills the status bar and the resize boxes. When resizing, scaleFactor is the requested width
    ''' divided by the image side currently shown as width. Example: a 4000x3000 image at Rotate0
    ''' with 2000 in the width box gives 0.5, and the boxes become 2000 x 1500.
    ''' </summary>
    Private Sub setImageControls(ByVal JustRotated As Boolean, Optional ByVal skipFileNameAndSize As Boolean = True)
        ' Any failure while reading the file name or length, such as a missing file, is swallowed,
        ' so the image statistics below still update.
        Try
            If skipFileNameAndSize = False Then

                Dim nFileName As String = pFileName.Substring(pFileName.LastIndexOf("\") + 1)

                Dim mFile As New IO.FileInfo(pFileName)
                Dim len As Long = mFile.Length
                tsStatusFileName.Text = Me.FileName

                ' The size is divided by 1000, not 1024, and stored back into a Long, so it is
                ' rounded to whole KB. Example: 1,536,000 bytes becomes 1536 KB and is shown as
                ' 1.54 MB.
                len = len / 1000
                ' The "= False" inverts the test, so this branch handles sizes under 1000 KB.
                If len >= 1000 = False Then
                    tsStatusFileSize.Text = len & " KB"
                Else
                    tsStatusFileSize.Text = Math.Round((len / 1000), 2) & " MB"
                End If
            End If
        Catch ex As Exception

        End Try


        If Me.Image Is Nothing = False Then

            Dim scaleFactor As Double

            ' The width box still holds the value the user typed, so the ratio is taken against
            ' that box rather than kept as separate state.
            If IsResizing = True Then
                If JustRotated = False Then
                    If Me.Rotation = Rotation.Rotate0 Or Me.Rotation = Rotation.Rotate180 Then
                        scaleFactor = CDbl(txtResizeWidth.Text) / Me.Image.PixelWidth
                    Else
                        scaleFactor = CDbl(Me.txtResizeWidth.Text) / Me.Image.PixelHeight


                    End If
                Else

                    ' Right after a rotation, the width box still holds the width for the previous
                    ' orientation. That width belongs to the other pixel side, so the two divisors
                    ' are swapped here compared with the branch above.
                    If Me.Rotation = Rotation.Rotate0 Or Me.Rotation = Rotation.Rotate180 Then
                        scaleFactor = CDbl(Me.txtResizeWidth.Text) / Me.Image.PixelHeight
                    Else
                        scaleFactor = CDbl(Me.txtResizeWidth.Text) / Me.Image.PixelWidth
                    End If


                End If
            Else
                scaleFactor = 1
            End If


            ' Example: 4000 x 3000 gives 12,000,000 pixels, which is 12 megapixels after the
            ' division below.
            Dim Mpixels As Double = Me.Image.PixelWidth * Me.Image.PixelHeight

            Mpixels = Mpixels / 1000000
            Dim rounder As Int32 = 2
            ' Very small images, such as 80 x 100 (0.008 MP), get three decimals so the figure
            ' does not round to 0.
            If Mpixels < 0.01 Then
                rounder = 3
            End If


            ' At 90 and 270 degrees the displayed width is the pixel height, so the status fields
            ' and resize boxes swap the two sides.
            If Me.Rotation = Rotation.Rotate0 Or Me.Rotation = Rotation.Rotate180 Then

                Me.tsStatusImageWidth.Text = Me.Image.PixelWidth
                Me.tsStatusImageHeight.Text = Me.Image.PixelHeight


                'Set the Resized Width and Height

                Me.txtResizeWidth.Text = CInt(Me.Image.PixelWidth * scaleFactor)
                Me.txtResizeHeight.Text = CInt(Me.Image.PixelHeight * scaleFactor)
            Else
                Me.tsStatusImageWidth.Text = Me.Image.PixelHeight
                Me.tsStatusImageHeight.Text = Me.Image.PixelWidth

                'Set the Resized Width and Height

                Me.txtResizeWidth.Text = CInt(Me.Image.PixelHeight * scaleFactor)
                Me.txtResizeHeight.Text = CInt(Me.Image.PixelWidth * scaleFactor)
            End If


            Me.tsStatusMegapixels.Text = Math.Round(Mpixels, rounder)
            ' Pixel count scales with the square of the factor. Example: 12 MP at a factor of 0.5
            ' gives 3 MP.
            Me.txtMegaPixels.Text = Math.Round((Mpixels * scaleFactor * scaleFactor), rounder)

        Else

        End If

    End Sub
    ''' <summary>
    ''' Moves or resizes cropRect for the grip being dragged, with wPoint in image pixel
    ''' coordinates. Grip 0 is the centre (move), then 1 top-left, 2 top, 3 top-right, 4 right, 5
    ''' bottom-right, 6 bottom, 7 bottom-left and 8 left. gTol is the smallest width or height an
    ''' edge drag may leave.
    ''' </summary>
    Private Sub updateGrip(ByVal wPoint As Point)
        Dim gTol As Int32 = 10
        Dim tWidth As Double, tHeight As Double
        Dim ctrPt As Point = getRectCenterPoint(Me.cropRect)

        Select Case Me.gripIndex
            Case 0
                ' Shifts the rectangle by the distance from its centre to the pointer, so the
                ' centre lands under the pointer and the size is kept.
                Me.cropRect.X += wPoint.X - ctrPt.X
                Me.cropRect.Y += wPoint.Y - ctrPt.Y

            Case 1
                ' A left or top edge follows the pointer while the opposite edge stays put.
                ' Example: Left 100, width 200 and pointer X 150 give tWidth 150 and X 150, so the
                ' right edge stays at 300.
                tWidth = Me.cropRect.Width - (wPoint.X - Me.cropRect.Left)
                tHeight = Me.cropRect.Height - (wPoint.Y - Me.cropRect.Top)

                ' Each axis is checked on its own, so one side can still move when the other would
                ' shrink below gTol.
                If tWidth >= gTol Then
                    Me.cropRect.Width = tWidth
                    Me.cropRect.X = wPoint.X
                End If
                If tHeight >= gTol Then
                    Me.cropRect.Height = tHeight
                    Me.cropRect.Y = wPoint.Y
                End If

            Case 2
                tHeight = Me.cropRect.Height - (wPoint.Y - Me.cropRect.Top)
                If tHeight >= gTol Then
                    Me.cropRect.Height = tHeight
                    Me.cropRect.Y = wPoint.Y

                End If

            Case 3
                ' A right or bottom edge only changes the size. The width grows by however far the
                ' pointer is past the current Right, and X is unchanged.
                tWidth = Me.cropRect.Width + (wPoint.X - Me.cropRect.Right)
                tHeight = Me.cropRect.Height - (wPoint.Y - Me.cropRect.Top)

                If tWidth >= gTol Then
                    Me.cropRect.Width = tWidth

                End If
                If tHeight >= gTol Then
                    Me.cropRect.Height = tHeight
                    Me.cropRect.Y = wPoint.Y
                End If

            Case 4
                tWidth = Me.cropRect.Width + (wPoint.X - Me.cropRect.Right)
                If tWidth >= gTol Then
                    Me.cropRect.Width = tWidth
                End If

            Case 5
                tWidth = Me.cropRect.Width + (wPoint.X - Me.cropRect.Right)
                tHeight = Me.cropRect.Height + (wPoint.Y - Me.cropRect.Bottom)

                If tWidth >= gTol Then
                    Me.cropRect.Width = tWidth

                End If
                If tHeight >= gTol Then
                    Me.cropRect.Height = tHeight

                End If
            Case 6
                tHeight = Me.cropRect.Height + (wPoint.Y - Me.cropRect.Bottom)
                If tHeight >= gTol Then
                    Me.cropRect.Height = tHeight
                End If

            Case 7
                tWidth = Me.cropRect.Width - (wPoint.X - Me.cropRect.Left)
                tHeight = Me.cropRect.Height + (wPoint.Y - Me.cropRect.Bottom)

                If tWidth >= gTol Then
                    Me.cropRect.Width = tWidth
                    Me.cropRect.X = wPoint.X
                End If
                If tHeight >= gTol Then
                    Me.cropRect.Height = tHeight

                End If

            Case 8
                tWidth = Me.cropRect.Width - (wPoint.X - Me.cropRect.Left)
                If tWidth >= gTol Then
                    Me.cropRect.Width = tWidth
                    Me.cropRect.X = wPoint.X
                End If

        End Select

        'Check Limits
        If Me.gripIndex = 0 Then

            If Me.cropRect.X < 0 Then
                Me.cropRect.X = 0
            End If
            If Me.cropRect.Right > Me.Image.PixelWidth Then
                Me.cropRect.X = Me.Image.PixelWidth - Me.cropRect.Width
            End If
            If Me.cropRect.Y < 0 Then
                Me.cropRect.Y = 0
            End If
            If Me.cropRect.Y + Me.cropRect.Height > Me.Image.PixelHeight Then
                Me.cropRect.Y = Me.Image.PixelHeight - Me.cropRect.Height
            End If

        Else

            If Me.cropRect.X < 0 Then
                Me.cropRect.Width += Me.cropRect.X
                Me.cropRect.X = 0
            End If
            If Me.cropRect.X + Me.cropRect.Width > Me.Image.PixelWidth Then
                Me.cropRect.Width = Me.Image.PixelWidth - Me.cropRect.X
            End If
            If Me.cropRect.Y < 0 Then
                Me.cropRect.Height += Me.cropRect.Y
                Me.cropRect.Y = 0
            End If
            If Me.cropRect.Y + Me.cropRect.Height > Me.Image.PixelHeight Then
                Me.cropRect.Height = Me.Image.PixelHeight - Me.cropRect.Y
            End If

        End If


        ' The text boxes are refreshed from the clamped rectangle before the overlay is redrawn,
        ' so both show the same values.
        Me.setCropRectControls()
        Me.updateCrop()

    End Sub
    ''' <summary>
    ''' Redraws the crop overlay into cdv. RenderOpen replaces the previous content, so when
    ''' cropping is off the empty, closed context clears the overlay.
    ''' </summary>
    Private Sub updateCrop()

        Dim dc As DrawingContext
        Dim iRect As Rect
        ' Sizes are divided by scale so that, multiplied by scale again, they come to 10 and 1
        ' units. Example: at scale 2 a grip is 5 units wide.
        Dim gripSize As Double = 10 / Me.scale
        Dim gripHalfSize As Double = gripSize / 2

        Dim myPen As New Pen(System.Windows.Media.Brushes.Blue, 1 / Me.scale)
        ' Alpha 150 of 255 makes the grip fill semi-transparent blue.
        Dim myBrush As New SolidColorBrush(System.Windows.Media.Color.FromArgb(150, 0, 0, 255))

        dc = Me.cdv.RenderOpen()

        If Me.IsCropping = True Then

            Dim gRect As New Rect

            gRect.X = Me.offset.X * Me.scale
            gRect.Y = Me.offset.Y * Me.scale
            gRect.Width = Me.ElementHostMain.Width * Me.scale
            gRect.Height = Me.ElementHostMain.Height * Me.scale

            dc.DrawRectangle(Nothing, myPen, Me.cropRect)

            ' The loop index is the grip number used by updateGrip, so each handle is drawn where
            ' that grip is dragged from. Index 0 uses the separate centre handle.
            For myCount As Int32 = 0 To 8
                Select Case myCount
                    Case 0
                        Call drawSelectionHandle(dc, getRectCenterPoint(Me.cropRect), Me.scale)
                    Case 1
                        iRect = New Rect(Me.cropRect.TopLeft.X - gripHalfSize, Me.cropRect.TopLeft.Y - gripHalfSize, gripSize, gripSize)
                        dc.DrawRectangle(myBrush, myPen, iRect)
                    Case 2
                        iRect = New Rect(Me.cropRect.Left + Me.cropRect.Width / 2 - gripHalfSize, Me.cropRect.TopLeft.Y - gripHalfSize, gripSize, gripSize)
                        dc.DrawRectangle(myBrush, myPen, iRect)
                    Case 3
                        iRect = New Rect(Me.cropRect.TopRight.X - gripHalfSize, Me.cropRect.TopRight.Y - gripHalfSize, gripSize, gripSize)
                        dc.DrawRectangle(myBrush, myPen, iRect)

                    Case 4
                        iRect = New Rect(Me.cropRect.Right - gripHalfSize, Me.cropRect.TopLeft.Y + Me.cropRect.Height / 2 - gripHalfSize, gripSize, gripSize)
                        dc.DrawRectangle(myBrush, myPen, iRect)
                    Case 5
                        iRect = New Rect(Me.cropRect.BottomRight.X - gripHalfSize, Me.cropRect.BottomRight.Y - gripHalfSize, gripSize, gripSize)
                        dc.DrawRectangle(myBrush, myPen, iRect)
                    Case 6
                        iRect = New Rect(Me.cropRect.Left + Me.cropRect.Width / 2 - gripHalfSize, Me.cropRect.Bottom - gripHalfSize, gripSize, gripSize)
                        dc.DrawRectangle(myBrush, myPen, iRect)

                    Case 7

                        iRect = New Rect(Me.cropRect.BottomLeft.X - gripHalfSize, Me.cropRect.BottomLeft.Y - gripHalfSize, gripSize, gripSize)
                        dc.DrawRectangle(myBrush, myPen, iRect)
                    Case 8
                        iRect = New Rect(Me.cropRect.Left - gripHalfSize, Me.cropRect.TopLeft.Y + Me.cropRect.Height / 2 - gripHalfSize, gripSize, gripSize)
                        dc.DrawRectangle(myBrush, myPen, iRect)
                End Select
            Next
        End If

        ' Closing the context commits what was drawn into cdv.
        dc.Close()

    End Sub
    Private Sub MouseWheel(ByVal Delta As Double, ByVal cPoint As Point, ByVal wPoint As Point)

    End Sub
    ''' <summary>
    ''' Each wheel step multiplies scale by 1.25 or 0.8, so one step in and one step out return to
    ''' the same scale. Scale only grows while below 1000 and only shrinks while above 0.01. A zero
    ''' Delta leaves scale as it is.
    ''' </summary>
    Private Sub zoomToPoint(ByVal Delta As Double, ByVal cPoint As Point, ByVal wPoint As Point)
        Dim myDepth(1) As Double

        If Delta > 0 And Me.scale < 1000 Then
            Me.scale *= 1.25

        ElseIf Delta < 0 And Me.scale > 0.01 Then
            Me.scale *= 0.8
        End If

        'Optimize to keep the wPoint at the same cPoint
        Select Case Me.Rotation
            Case Rotation.Rotate0
                Me.offset.X = cPoint.X - wPoint.X * scale
                Me.offset.Y = cPoint.Y - wPoint.Y * scale
            Case Rotation.Rotate90
                Me.offset.X = cPoint.X + wPoint.Y * scale
                Me.offset.Y = cPoint.Y - wPoint.X * scale
            Case Rotation.Rotate180
                ' Rotate180 maps (x,y) to (-x,-y). The PixelWidth terms cancel, leaving cPoint.X +
                ' wPoint.X * scale.
                Me.offset.X = Me.Image.PixelWidth * scale + cPoint.X - (Me.Image.PixelWidth - wPoint.X) * scale
                Me.offset.Y = Me.Image.PixelHeight * scale + cPoint.Y - (Me.Image.PixelHeight - wPoint.Y) * scale
            Case Rotation.Rotate270
                Me.offset.X = cPoint.X - wPoint.Y * scale
                Me.offset.Y = cPoint.Y + wPoint.X * scale
        End Select

        setTransform()
    End Sub
    ''' <summary>
    ''' Fits the whole rotated image into the canvas with a 10-unit margin on each side, then places
    ''' the offset where the rotated image's origin must go.
    ''' </summary>
    Private Sub zoomExtents()
        Dim rect As Rect
        Dim lWidth As Double
        Dim lHeight As Double

        If Me.Image Is Nothing = False Then

            ' setCanvas runs before the canvas ActualWidth and ActualHeight are read below.
            setCanvas()

            'Subtract 20 from each side

            If Me.Rotation = Rotation.Rotate270 Or Me.Rotation = Rotation.Rotate90 Then
                ' At 90 and 270 degrees the image occupies its height horizontally, so the sides
                ' are swapped for the fit.
                lWidth = Me.Image.PixelHeight
                lHeight = Me.Image.PixelWidth
            Else
                lWidth = Me.Image.PixelWidth
                lHeight = Me.Image.PixelHeight
            End If

            'Set the Scale
            If Me.canvas.ActualWidth / lWidth < Me.canvas.ActualHeight / lHeight Then
                'Width Locks
                Me.scale = (Me.canvas.ActualWidth - 20) / lWidth
                rect.Width = (Me.canvas.ActualWidth - 20)
                rect.Height = lHeight * scale
                rect.X = 10
                rect.Y = (Me.canvas.ActualHeight - rect.Height) / 2

                ' Rotation turns the image about its top-left origin, into negative X at 90, both
                ' negative at 180 and negative Y at 270. The offset is moved by the scaled size
                ' along those axes so the image lands back on the visible area.
                Select Case Me.Rotation
                    Case Rotation.Rotate90
                        rect.X += rect.Width
                    Case Rotation.Rotate180
                        rect.X += rect.Width
                        rect.Y += rect.Height
                    Case Rotation.Rotate270
                        rect.Y += rect.Height
                End Select
            Else
                'Height Locks
                Me.scale = (Me.canvas.ActualHeight - 20) / lHeight
                rect.Width = lWidth * scale
                rect.Height = (Me.canvas.ActualHeight - 20) * scale

                'Set the Topleft based on Rotation

                Select Case Me.Rotation
                    ' With height locked, X centres the rotated image horizontally and Y sits at
                    ' the 10-unit margin. For 180 and 270 degrees Y sits at the bottom margin,
                    ' because the image then extends upward from its origin.
                    Case Rotation.Rotate0
                        rect.X = (Me.canvas.ActualWidth - rect.Width) / 2
                        rect.Y = 10
                    Case Rotation.Rotate90
                        rect.X = (Me.canvas.ActualWidth / 2) + lWidth * scale / 2
                        rect.Y = 10
                    Case Rotation.Rotate180
                        rect.X = (Me.canvas.ActualWidth / 2) + lWidth * scale / 2
                        rect.Y = Me.canvas.ActualHeight - 10
                    Case Rotation.Rotate270
                        rect.X = Me.canvas.ActualWidth / 2 - lWidth * scale / 2
                        rect.Y = Me.canvas.ActualHeight - 10

                End Select
            End If

            'Adjust the TopLeft for 10 pixels

            Me.offset.X = rect.X
            Me.offset.Y = rect.Y

            'Adjust the transform and draw loop
            setTransform()

        End If
    End Sub
    ''' <summary>
    ''' Builds the display transform from offset, scale and pRotation. A TransformGroup applies its
    ''' children in order, so the image is rotated about its origin, then scaled, then moved by
    ''' offset. That is why offset is in canvas units and is not multiplied by scale.
    ''' </summary>
    Private Sub setTransform()
        Dim tt As New TranslateTransform()
        Dim st As New ScaleTransform()
        Dim rt As New RotateTransform()
        Dim tg As New TransformGroup

        tt.X = Me.offset.X
        tt.Y = Me.offset.Y

        st.ScaleX = Me.scale
        st.ScaleY = Me.scale


        Select Case Me.pRotation
            Case Rotation.Rotate0
                rt.Angle = 0
            Case Rotation.Rotate90
                rt.Angle = 90
            Case Rotation.Rotate180
                rt.Angle = 180
            Case Rotation.Rotate270
                rt.Angle = 270

        End Select

        tg.Children.Add(rt)
        tg.Children.Add(st)
        tg.Children.Add(tt)

        Me.drawingHost.RenderTransform = tg

        ' The grip size and pen width depend on scale, so the overlay is redrawn after every
        ' transform change.
        If Me.IsCropping = True Then
            Me.updateCrop()
        End If


    End Sub
    ''' <summary>
    ''' Saves Image through a save dialog. The filter list starts with the current file's format so
    ''' that format is the default. The encoder is chosen by the extension of the name entered, and
    ''' ".tiff" is accepted as TIFF. For other current extensions the filter is not set.
    ''' </summary>
    Private Sub saveImage()
        Dim nTarget As New SaveFileDialog

        nTarget.InitialDirectory = csApp.Settings.LastImagePath

        If Me.FileName.ToLower.EndsWith(".jpg") = True Then
            nTarget.Filter = "JPEG (*.jpg)|*.jpg|PNG (*.png)|*.png|BMP (*.bmp)|*.bmp|TIFF (*.tif)|*.tif|All Files (*.*)|*.*"
        ElseIf Me.FileName.ToLower.EndsWith(".png") = True Then
            nTarget.Filter = "PNG (*.png)|*.png|JPEG (*.jpg)|*.jpg|BMP (*.bmp)|*.bmp|TIFF (*.tif)|*.tif|All Files (*.*)|*.*"
        ElseIf Me.FileName.ToLower.EndsWith(".bmp") = True Then
            nTarget.Filter = "BMP (*.bmp)|*.bmp|JPEG (*.jpg)|*.jpg|PNG (*.png)|*.png|TIFF (*.tif)|*.tif|All Files (*.*)|*.*"
        ElseIf Me.FileName.ToLower.EndsWith(".tif") = True Then
            nTarget.Filter = "TIFF (*.tif)|*.tif|JPEG (*.jpg)|*.jpg|PNG (*.png)|*.png|BMP (*.bmp)|*.bmp|All Files (*.*)|*.*"
        End If

        nTarget.FileName = Me.FileName

        If nTarget.ShowDialog = DialogResult.OK Then

            Dim Filestream As System.IO.Stream
            ' Starts False and stays False on an unknown extension or a failed save, so the file
            ' name and the unsaved flag are left unchanged.
            Dim foundOne As Boolean

            'Now we have a name.

            If nTarget.FileName.ToLower.EndsWith(".jpg") = True Then

                Dim enc As New JpegBitmapEncoder
                ' BitmapFrame.Create wraps the current Image as the single frame the encoder
                ' writes.
                enc.Frames.Add(BitmapFrame.Create(Me.Image))

                Try
                    Filestream = System.IO.File.Create(nTarget.FileName)
                    enc.Save(Filestream)
                    foundOne = True
                Catch ex As Exception
                    MsgBox("Error saving image:  " & ex.Message)
                Finally
                    ' If File.Create threw, Filestream is still Nothing and Close raises an
                    ' exception. The inner empty Catch absorbs that so the outer error message
                    ' stands.
                    Try
                        Filestream.Close()
                        Filestream.Dispose()
                    Catch ex As Exception

                    End Try
                End Try

            ElseIf nTarget.FileName.ToLower.EndsWith(".png") = True Then

                Dim enc As New PngBitmapEncoder
                enc.Frames.Add(BitmapFrame.Create(Me.Image))

                Try
                    Filestream = File.Create(nTarget.FileName)
                    enc.Save(Filestream)
                    foundOne = True
                Catch ex As Exception
                    MsgBox("Error saving image:  " & ex.Message)
                Finally
                    Try
                        Filestream.Close()
                        Filestream.Dispose()
                    Catch ex As Exception

                    End Try
                End Try


            ElseIf nTarget.FileName.ToLower.EndsWith(".bmp") = True Then

                Dim enc As New BmpBitmapEncoder
                enc.Frames.Add(BitmapFrame.Create(Me.Image))

                Try
                    Filestream = File.Create(nTarget.FileName)
                    enc.Save(Filestream)
                    foundOne = True
                Catch ex As Exception
                    MsgBox("Error saving image:  " & ex.Message)
                Finally
                    Try
                        Filestream.Close()
                        Filestream.Dispose()
                    Catch ex As Exception

                    End Try
                End Try

            ElseIf nTarget.FileName.ToLower.EndsWith(".tif") = True Or nTarget.FileName.ToLower.EndsWith(".tiff") = True Then

                Dim enc As New TiffBitmapEncoder
                enc.Frames.Add(BitmapFrame.Create(Me.Image))

                Try
                    Filestream = File.Create(nTarget.FileName)
                    enc.Save(Filestream)
                    foundOne = True
                Catch ex As Exception
                    MsgBox("Error saving image:  " & ex.Message)
                Finally
                    Try
                        Filestream.Close()
                        Filestream.Dispose()
                    Catch ex As Exception

                    End Try
                End Try

            Else

                MsgBox("The image must be saved with a valid image file extension (JPG, PNG, BMP,TIF, or TIFF)")

            End If

            ' Only after a successful write does the form record the new path and clear the
            ' unsaved flag.
            If foundOne = True Then

                Me.ImageNeedsSaving = False
                Me.pFileName = nTarget.FileName

                Me.tsStatusFileName.Text = Me.pFileName

            End If
        End If


    End Sub
    ''' <summary>
    ''' Writes cropRect to the crop boxes, rounded by CInt. Width and height are swapped at 90 and
    ''' 270 degrees so the boxes match the orientation on screen.
    ''' </summary>
    Private Sub setCropRectControls()
        Me.txtCropX.Text = CInt(Me.cropRect.X)
        Me.txtCropY.Text = CInt(Me.cropRect.Y)

        If Me.Rotation = Rotation.Rotate0 Or Me.Rotation = Rotation.Rotate180 Then
            Me.txtCropWidth.Text = CInt(Me.cropRect.Width)
            Me.txtCropHeight.Text = CInt(Me.cropRect.Height)
        Else
            Me.txtCropWidth.Text = CInt(Me.cropRect.Height)
            Me.txtCropHeight.Text = CInt(Me.cropRect.Width)
        End If

    End Sub
    ''' <summary>
    ''' Lets the user pick an image file and remembers its folder. Any open PDF is closed first so
    ''' the form has one source. Loading is done by assigning FileName, and any exception it raises
    ''' resets FileName and Image and is reported.
    ''' </summary>
    Private Sub openImage()

        Dim eImage As New OpenFileDialog

        eImage.InitialDirectory = csApp.Settings.LastImagePath
        eImage.Filter = "All Image Files|*.bmp;*.jpg;*.png;*.tif|JPEG (*.jpg)|*.jpg|PNG (*.png)|*.png|BMP (*.bmp)|*.bmp|TIFF (*.tif)|*.tif|All Files (*.*)|*.*"

        If eImage.ShowDialog = DialogResult.OK Then

            csApp.Settings.LastImagePath = getPathFromFullFileName(eImage.FileName)

            Try

                Me.closePdfDoc()
                Me.imageLoadType = CsImageLoadTypeEnum.File

                Me.FileName = eImage.FileName


            Catch ex As Exception
                Me.FileName = ""
                Me.Image = Nothing
                MsgBox("Error loading image:  " & ex.Message)
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Opens a PDF with Spire.Pdf and lists its pages in cmbPdfPage, then selects the first page if
    ''' there is one. pdfFileName is the PDF's folder and base name with ".jpg", and it is later the
    ''' base for the names of rendered pages.
    ''' </summary>
    Private Sub openPdf()

        Dim ePdf As New OpenFileDialog

        ePdf.InitialDirectory = csApp.Settings.LastPdfImportPath
        ePdf.Filter = "PDF files (*.pdf)|*.pdf|All files (*.*)|*.*"

        If ePdf.ShowDialog = DialogResult.OK Then

            csApp.Settings.LastPdfImportPath = System.IO.Path.GetDirectoryName(ePdf.FileName)

            Call OpenProgress()

            Try
                Me.pdfFileName = System.IO.Path.GetDirectoryName(ePdf.FileName) & "\" & IO.Path.GetFileNameWithoutExtension(ePdf.FileName) & ".jpg"
                Me.closePdfDoc()
                Me.pdfDoc = New PdfDocument(ePdf.FileName)


                Me.imageLoadType = CsImageLoadTypeEnum.PDF

                Me.panelStartup.Visible = False


                Me.lblLoading.Visible = True
                ' DoEvents lets the loading label paint before the slower work below runs on the
                ' UI thread.
                System.Windows.Forms.Application.DoEvents()

                Dim orientation As String

                ' Orientation is read once from the document-level page settings, so every list
                ' entry carries the same label.
                If Me.pdfDoc.PageSettings.Orientation = PdfPageOrientation.Portrait Then
                    orientation = "Portrait"
                Else
                    orientation = "Landscape"
                End If

                Me.cmbPdfPage.Items.Clear()
                Dim v As Int32 = 0
                For Each page As PdfPageBase In Me.pdfDoc.Pages
                    v += 1
                    ' Page sizes are in points, and 72 points make an inch. Example: 612 x 792
                    ' gives 8.5" x 11".
                    Me.cmbPdfPage.Items.Add(v & " - " & Math.Round(page.Size.Width / 72, 1) & """ x " & Math.Round(page.Size.Height / 72, 1) & """ - " & orientation)
                Next

                If Me.cmbPdfPage.Items.Count > 0 Then
                    Me.cmbPdfPage.SelectedIndex = 0
                End If

            Catch ex As Exception
                MsgBox("PDF Load Error: " & ex.Message)
            End Try

            ' Runs after the Try whether loading succeeded or not, so the progress display is
            ' always closed.
            CloseProgress()
        End If
    End Sub
    Private Sub closePdfDoc()
        If Me.pdfDoc Is Nothing = False Then
            Me.pdfDoc.Close()
            Me.pdfDoc = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Renders one PDF page to Image at the DPI chosen in the settings and names it after the PDF
    ''' with a page suffix. The canvas is hidden and the loading label shown while rendering, then
    ''' both are restored whether or not rendering failed.
    ''' </summary>
    Private Sub setImageFromPdfPage(ByVal page As Int32)
        'convert page to image and set image

        If Me.pdfDoc Is Nothing = False Then
            OpenProgress()
            Me.lblLoading.Visible = True
            Me.canvas.Visibility = Windows.Visibility.Hidden
            System.Windows.Forms.Application.DoEvents()
            Dim dpi As Double

            ' The setting is an index from 0 to 7 into a fixed DPI list, and any other value falls
            ' back to 600.
            Select Case csApp.Settings.PdfExportDpi
                Case 0
                    dpi = 150
                Case 1
                    dpi = 300
                Case 2
                    dpi = 400
                Case 3
                    dpi = 500
                Case 4
                    dpi = 600
                Case 5
                    dpi = 800
                Case 6
                    dpi = 1000
                Case 7
                    dpi = 1200
                Case Else
                    dpi = 600
            End Select


            ' Example: pdfFileName "C:\Docs\Plan.jpg" and page 3 give "C:\Docs\Plan - p3.jpg".
            Me.pFileName = IO.Path.GetDirectoryName(Me.pdfFileName) & "\" & IO.Path.GetFileNameWithoutExtension(Me.pdfFileName) & " - p" & page & ".jpg"

            Try
                ' The page number is passed as given to SaveAsImage, with the same DPI
                ' horizontally and vertically.
                Dim _Image As Bitmap = Me.pdfDoc.SaveAsImage(page, CInt(dpi), CInt(dpi))

                ' The GDI+ bitmap is converted to a WPF BitmapSource and then disposed, so only
                ' the converted copy is kept.
                Me.Image = convBitmap2BitmapSource(_Image)
                _Image.Dispose()

                If Me.cmbSaveType.SelectedIndex = 0 Then
                    Me.ImageNeedsSaving = True

                Else
                    Me.ImageNeedsSaving = False
                End If

                Me.ImageNeedsSaving = True
                setCanvas()

            Catch ex As Exception

                ' On failure CloseProgress runs here and again after the Catch, so the progress
                ' display is closed before the message box appears.
                CloseProgress()
                MsgBox("PDF Export Image Error: " & ex.Message)
            End Try

            CloseProgress()
            Me.lblLoading.Visible = False
            Me.canvas.Visibility = Windows.Visibility.Visible
            System.Windows.Forms.Application.DoEvents()


        End If

    End Sub

    ''' <summary>
    ''' Takes an image from the clipboard. A bitmap is used directly under a fixed name. Otherwise,
    ''' for a file list, the first file that loads as an image wins and the method returns. If no
    ''' file loads, the image is cleared. Anything else gives a message.
    ''' </summary>
    Private Sub pasteImage()

        Dim dt As DateTime = DateTime.Now

        If System.Windows.Forms.Clipboard.ContainsImage Then
            'A Bitmap found
            Me.closePdfDoc()
            Me.FileName = "Clipboard_Image.jpg"
            Me.Image = System.Windows.Clipboard.GetImage()

            Me.ImageNeedsSaving = True

            Me.imageLoadType = CsImageLoadTypeEnum.Clipboard

        ElseIf System.Windows.Forms.Clipboard.ContainsFileDropList Then
            'A File found

            Dim eFiles As System.Collections.Specialized.StringCollection = System.Windows.Forms.Clipboard.GetFileDropList()

            Me.closePdfDoc()

            For Each s As String In eFiles
                Try


                    Me.FileName = s
                    ' A file that cannot be decoded throws here, and the empty Catch moves on to
                    ' the next entry in the list.
                    Me.Image = New BitmapImage(New Uri(Me.FileName))
                    Me.ImageNeedsSaving = True
                    Me.imageLoadType = CsImageLoadTypeEnum.Clipboard

                    Exit Sub

                Catch ex As Exception

                End Try
            Next

            ' Reached only when no file in the drop list loaded, which leaves the form with no
            ' image.
            Me.FileName = ""
            Me.Image = Nothing

        Else

            MsgBox("No image on clipboard")

        End If

    End Sub

#End Region

End Class
