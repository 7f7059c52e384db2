' Event handlers for an image editor form that hosts a WPF drawing canvas inside a Windows Forms
' window. Keys, the mouse wheel and middle-button drags change a shared offset or zoom, then call
' setTransform or zoomToPoint. Rotate, crop and resize each render the visual dv into a new bitmap
' that replaces Image, set ImageNeedsSaving and refit the view with zoomExtents. Cropping runs in
' three steps: mouse-down picks a grip into gripIndex, mouse-move calls updateGrip, and mouse-up
' commits and resets gripIndex to -1. The resize width, height, megapixel and slider controls keep
' each other in step against the size of imageHold, using cancelEvents to keep their handlers from
' re-entering.
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Partial Public Class CsImageForm2
    Inherits Form

    ''' <summary>
    ''' Only the zoom and pan keys set returnVal, so only those keystrokes are suppressed; Enter,
    ''' Escape and unmodified arrows still reach the focused control.
    ''' </summary>
    Private Sub CsImageForm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim returnVal As Boolean = False

        Select Case e.KeyCode
            Case Keys.Enter, Keys.Return
                ' Enter moves focus to btnFocus, which takes focus off an edited resize text box
                ' so that box's Validating handler runs.
                btnFocus.Focus()
            Case Keys.Escape
                'should essentially cancel the addimage editor...
                If FileName <> "" Then
                    'if there is a file, this is a new file...
                    If ImageNeedsSaving Then
                        ' The question is asked only when ImageNeedsSaving is set; answering No
                        ' leaves FileName and the edits as they are.
                        If MsgBox("The image has been modified.  Are you sure you want to cancel the changes?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            FileName = "" 'resets the form
                        End If
                    Else
                        FileName = ""
                    End If
                Else 'hide the form and return to the previous form
                    ' With no file loaded, Escape leaves the editor with Cancel; Hide keeps the
                    ' form instance, unlike btnEditCancel, which calls Close.
                    Me.DialogResult = DialogResult.Cancel
                    Me.Hide()
                End If
            Case Keys.Add, Keys.OemPlus
                '+
                returnVal = True
                ' zoomToPoint gets +1 plus the canvas centre twice, once in canvas coordinates and
                ' once translated into drawingHost coordinates, the same pair of points the wheel
                ' handlers pass; an 800 by 600 canvas gives (400, 300).
                zoomToPoint(1, New System.Windows.Point(canvas.ActualWidth / 2, canvas.ActualHeight / 2), canvas.TranslatePoint(New System.Windows.Point(canvas.ActualWidth / 2, canvas.ActualHeight / 2), drawingHost))
            Case Keys.Subtract, Keys.OemMinus
                '-
                returnVal = True
                ' Same as the plus key, but with -1 to zoom out around the canvas centre.
                zoomToPoint(-1, New System.Windows.Point(canvas.ActualWidth / 2, canvas.ActualHeight / 2), canvas.TranslatePoint(New System.Windows.Point(canvas.ActualWidth / 2, canvas.ActualHeight / 2), drawingHost))
            Case Keys.Up
                'move view up
                If modInterface.ModifierKeyPressed() Then
                    returnVal = True
                    ' offset is added to the content's position, the same value middle-drag
                    ' panning changes, so raising Y by 50 shifts the content down and the view
                    ' moves up; setTransform applies it.
                    offset.Y += 50
                    setTransform()
                End If
            Case Keys.Down
                'move view down
                If modInterface.ModifierKeyPressed() Then
                    returnVal = True
                    offset.Y -= 50
                    setTransform()
                End If
            Case Keys.Right
                'move view right
                If modInterface.ModifierKeyPressed() Then
                    returnVal = True
                    ' Lowering offset.X shifts the content left, so the view moves right.
                    offset.X -= 50
                    setTransform()
                End If
            Case Keys.Left
                'move view left
                If modInterface.ModifierKeyPressed() Then
                    returnVal = True
                    offset.X += 50
                    setTransform()
                End If

        End Select

        e.SuppressKeyPress = returnVal

    End Sub


    ''' <summary>
    ''' Keeps the canvas background matched to the host and re-centres the startup controls, but
    ''' only while the startup panel is showing.
    ''' </summary>
    Private Sub CsImageForm_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        setCanvas()
        If panelStartup.Visible Then centerControls()
    End Sub


    Private Sub menuOpen_Click(sender As Object, e As EventArgs) Handles menuOpen.Click
        openImage()
    End Sub

    Private Sub menuPdf_Click(sender As Object, e As EventArgs) Handles menuPdf.Click
        openPdf()
    End Sub

    Private Sub menuPaste_Click(sender As Object, e As EventArgs) Handles menuPaste.Click
        pasteImage()
    End Sub

    Private Sub menuSave_Click(sender As Object, e As EventArgs) Handles menuSave.Click
        saveImage()
    End Sub

    Private Sub menuZoomExtents_Click(sender As Object, e As EventArgs) Handles menuZoomExtents.Click
        zoomExtents()
    End Sub

    ''' <summary>
    ''' Steps Rotation back by 90 degrees, wrapping 0 to 270; zoomExtents refits because width and
    ''' height trade places at 90 and 270, and the image is marked as changed.
    ''' </summary>
    Private Sub menuRotateCCW_Click(sender As Object, e As EventArgs) Handles menuRotateCCW.Click
        Select Case Rotation
            Case Rotation.Rotate0
                Rotation = Rotation.Rotate270
            Case Rotation.Rotate90
                Rotation = Rotation.Rotate0
            Case Rotation.Rotate180
                Rotation = Rotation.Rotate90
            Case Rotation.Rotate270
                Rotation = Rotation.Rotate180
        End Select
        setImageControls(True, True)
        zoomExtents()
        ImageNeedsSaving = True
    End Sub

    ''' <summary>
    ''' Steps Rotation forward by 90 degrees, wrapping 270 back to 0, then refits and marks the
    ''' image as changed, as the counter-clockwise handler does.
    ''' </summary>
    Private Sub menuRotateCW_Click(sender As Object, e As EventArgs) Handles menuRotateCW.Click
        Select Case Rotation
            Case Rotation.Rotate0
                Rotation = Rotation.Rotate90
            Case Rotation.Rotate90
                Rotation = Rotation.Rotate180
            Case Rotation.Rotate180
                Rotation = Rotation.Rotate270
            Case Rotation.Rotate270
                Rotation = Rotation.Rotate0
        End Select
        setImageControls(True, True)
        zoomExtents()
        ImageNeedsSaving = True
    End Sub

    ''' <summary>
    ''' Zooms to extents before crop mode starts, so the whole image, and so the whole crop
    ''' rectangle, is in view.
    ''' </summary>
    Private Sub menuCrop_Click(sender As Object, e As EventArgs) Handles menuCrop.Click
        zoomExtents()
        IsCropping = True
    End Sub

    Private Sub menuResize_Click(sender As Object, e As EventArgs) Handles menuResize.Click
        IsResizing = True
    End Sub

    ''' <summary>
    ''' The crop's top-left is moved to the bitmap origin by translating dv by minus cropRect.X and
    ''' Y, and whatever falls outside the cropRect-sized bitmap is dropped; cropRect (100, 50, 300,
    ''' 200) gives a 300 by 200 bitmap in which source point (100, 50) lands at (0, 0).
    ''' </summary>
    Private Sub btnCropApply_Click(sender As Object, e As EventArgs) Handles btnCropApply.Click

        Dim t As New TranslateTransform
        ' At 96 DPI one WPF unit is one pixel, so the bitmap's pixel size equals the crop size,
        ' rounded by CInt.
        Dim returnImg As New RenderTargetBitmap(CInt(cropRect.Width), CInt(cropRect.Height), 96, 96, PixelFormats.Default)

        ' Renders at full opacity so the new bitmap's pixels are not faded by whatever opacity dv
        ' has.
        dv.Opacity = 1

        t.X = -cropRect.X
        t.Y = -cropRect.Y

        dv.Transform = t
        returnImg.Render(dv)
        ' The transform is cleared straight after rendering so the on-screen visual goes back to
        ' its normal placement.
        dv.Transform = Nothing

        'a flag to bypass the new settings in set_image
        Opacity = Opacity
        ' The flag is on only around the Image assignment and must be turned off right after, so
        ' later loads get the normal new-image handling.
        cancelNewImageSettings = True
        Image = returnImg
        cancelNewImageSettings = False

        IsCropping = False
        ImageNeedsSaving = True

        zoomExtents()
    End Sub

    Private Sub btnCropCancel_Click(sender As Object, e As EventArgs) Handles btnCropCancel.Click
        IsCropping = False
    End Sub

    ''' <summary>
    ''' Keeps the aspect ratio by deriving the height from the typed width and the current Image
    ''' size, caps the width at imageHold's size, and then refreshes the megapixels and the slider;
    ''' for a 4000 by 3000 image at Rotate0, width 2000 gives height 1500, 3 MP, and slider 25 when
    ''' imageHold is also 4000 by 3000.
    ''' </summary>
    Private Sub txtResizeWidth_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtResizeWidth.Validating
        If validateNumTextBox(sender, True, True) Then
            Dim h As Integer
            Dim mp As Double
            ' imageHold supplies the upper bound and the reference pixel count, while Image, the
            ' current bitmap, supplies the ratio.
            Dim originalPx As Double = imageHold.PixelWidth * imageHold.PixelHeight
            Dim originalSize As System.Windows.Size
            Dim newSize As System.Windows.Size

            ' At 90 or 270 the displayed width is the bitmap height, so both sizes are swapped and
            ' the boxes always show the image as it is seen.
            If Rotation = Rotation.Rotate0 Or Rotation = Rotation.Rotate180 Then
                originalSize = New System.Windows.Size(Image.PixelWidth, Image.PixelHeight)
                newSize = New System.Windows.Size(imageHold.PixelWidth, imageHold.PixelHeight)
            Else
                originalSize = New System.Windows.Size(Image.PixelHeight, Image.PixelWidth)
                newSize = New System.Windows.Size(imageHold.PixelHeight, imageHold.PixelWidth)
            End If

            ' newSize, from imageHold, is the largest width allowed; a larger value goes to the
            ' message and cancel branch.
            If CInt(sender.Text) <= newSize.Width Then
                h = CInt(CInt(sender.Text) / originalSize.Width * originalSize.Height)
                ' The clamp stops a very wide image from giving height 0: a 10000 by 20 image at
                ' width 100 gives 0.2, which CInt rounds to 0, and that becomes 1.
                If h < 1 Then h = 1
                txtResizeHeight.Text = h
                '/---------------------------
                mp = CDbl(txtResizeWidth.Text) * CDbl(txtResizeHeight.Text)

                ' cancelEvents is raised around these updates so sliderResize_ValueChanged ignores
                ' the slider change instead of rewriting width and height.
                cancelEvents = True
                txtMegaPixels.Text = Math.Round(mp / 1000000, 2)
                sliderResize.Value = CInt(mp / originalPx * 100)
                cancelEvents = False
            Else
                If Rotation = Rotation.Rotate0 Or Rotation = Rotation.Rotate180 Then
                    MsgBox("Invalid width value:  The image width value cannot exeed the original value of (" & imageHold.PixelWidth & ")")
                Else
                    MsgBox("Invalid width value:  The image width value cannot exeed the original value of (" & imageHold.PixelHeight & ")")
                End If
                ' Cancelling validation keeps focus in the box until a valid width is entered.
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the width handler: derives the width from the typed height, so for a 4000 by 3000
    ''' image at Rotate0, height 600 gives width 800; the height is capped by imageHold.
    ''' </summary>
    Private Sub txtResizeHeight_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtResizeHeight.Validating
        If validateNumTextBox(sender, True, True) Then
            Dim w As Integer
            Dim mp As Double
            Dim originalPx As Double = imageHold.PixelWidth * imageHold.PixelHeight
            Dim originalSize As System.Windows.Size
            Dim newSize As System.Windows.Size

            If Rotation = Rotation.Rotate0 Or Rotation = Rotation.Rotate180 Then
                originalSize = New System.Windows.Size(Image.PixelWidth, Image.PixelHeight)
                newSize = New System.Windows.Size(imageHold.PixelWidth, imageHold.PixelHeight)
            Else
                originalSize = New System.Windows.Size(Image.PixelHeight, Image.PixelWidth)
                newSize = New System.Windows.Size(imageHold.PixelHeight, imageHold.PixelWidth)
            End If

            If CInt(sender.Text) <= newSize.Height Then
                w = CInt(CInt(sender.Text) / originalSize.Height * originalSize.Width)
                ' Clamped to 1 for the same reason as the height in the width handler: a very
                ' tall, narrow image could otherwise round to width 0.
                If w < 1 Then w = 1
                txtResizeWidth.Text = w
                '/---------------------------
                mp = CDbl(txtResizeWidth.Text) * CDbl(txtResizeHeight.Text)

                cancelEvents = True
                txtMegaPixels.Text = Math.Round(mp / 1000000, 2)
                sliderResize.Value = CInt(mp / originalPx * 100)
                cancelEvents = False
            Else
                If Rotation = Rotation.Rotate0 Or Rotation = Rotation.Rotate180 Then
                    MsgBox("Invalid height value:  The image height value cannot exeed the original value of (" & imageHold.PixelHeight & ")")
                Else
                    MsgBox("Invalid height value:  The image height value cannot exeed the original value of (" & imageHold.PixelWidth & ")")
                End If
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns the typed megapixels into a ratio r of imageHold's megapixels and multiplies each side
    ''' by r; for a 4000 by 3000 original (12 MP), typing 3 gives r 0.25, so width 1000, height 750
    ''' and slider 25.
    ''' </summary>
    Private Sub txtMegaPixels_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtMegaPixels.Validating
        Dim r As Double
        Dim originalPx As Double = imageHold.PixelWidth * imageHold.PixelHeight

        If validateNumTextBox(sender, False, True) Then
            ' Anything above the original megapixel count is rejected, as is a ratio below 0.01 in
            ' the inner check.
            If CDbl(sender.Text) <= originalPx / 1000000 Then
                r = CDbl(sender.Text / (originalPx / 1000000))
                If r >= 0.01 Then
                    ' The guard stops the slider change below from running
                    ' sliderResize_ValueChanged.
                    cancelEvents = True
                    If Rotation = Rotation.Rotate0 Or Rotation = Rotation.Rotate180 Then
                        txtResizeWidth.Text = CInt(imageHold.PixelWidth * r)
                        txtResizeHeight.Text = CInt(imageHold.PixelHeight * r)
                    Else
                        txtResizeWidth.Text = CInt(imageHold.PixelHeight * r)
                        txtResizeHeight.Text = CInt(imageHold.PixelWidth * r)
                    End If
                    sliderResize.Value = CInt(r * 100)
                    cancelEvents = False
                Else
                    MsgBox("Invalid MP value:  The image should not be resized less than 1% of its original size (" & originalPx / 100000000 & " MP)")
                    ' Selects the text and puts focus back so the value can be typed again;
                    ' e.Cancel is not set here.
                    txtMegaPixels.SelectAll()
                    txtMegaPixels.Focus()
                End If
            Else
                MsgBox("Invalid MP value:  The MP value cannot exeed the original value of """ & Math.Round(originalPx / 1000000, 2) & """")
                txtMegaPixels.SelectAll()
                txtMegaPixels.Focus()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads the slider as a percent scale of imageHold's sides, fills the width and height boxes
    ''' (swapped at 90 or 270), then the megapixels; a 4000 by 3000 original at 50 gives 2000 by
    ''' 1500 and 3 MP.
    ''' </summary>
    Private Sub sliderResize_ValueChanged(sender As Object, e As EventArgs) Handles sliderResize.ValueChanged
        ' Does nothing while another resize handler holds cancelEvents, or while the form is not
        ' visible.
        If Not cancelEvents And Me.Visible Then
            Dim r As Double = sender.Value / 100
            Dim mpValue As Double
            Dim d As Integer = 2

            ' Raises cancelEvents for the whole update, the same guard the text box handlers use.
            cancelEvents = True
            If Rotation = Rotation.Rotate0 Or Rotation = Rotation.Rotate180 Then
                txtResizeWidth.Text = CInt(imageHold.PixelWidth * r)
                txtResizeHeight.Text = CInt(imageHold.PixelHeight * r)
            Else
                txtResizeWidth.Text = CInt(imageHold.PixelHeight * r)
                txtResizeHeight.Text = CInt(imageHold.PixelWidth * r)
            End If

            mpValue = CDbl(txtResizeWidth.Text) * CDbl(txtResizeHeight.Text)
            ' An extra decimal keeps small sizes from rounding to zero: slider 1 on 4000 by 3000
            ' gives 40 by 30, which is 1200 pixels, shown as 0.001 instead of 0.
            If mpValue < 10000 Then d = 3

            txtMegaPixels.Text = Math.Round(mpValue / 1000000, d)

            cancelEvents = False

        End If
    End Sub

    ''' <summary>
    ''' The bitmap size comes from the boxes, swapped at 90 or 270 so the bitmap stays in unrotated
    ''' orientation, and one scale from the width box is used for both axes; at Rotate90 a 4000 by
    ''' 3000 Image with boxes 1500 and 2000 gives a 2000 by 1500 bitmap and scale 1500/3000 = 0.5.
    ''' </summary>
    Private Sub btnResizeApply_Click(sender As Object, e As EventArgs) Handles btnResizeApply.Click
        Dim t As New ScaleTransform
        Dim returnImg As RenderTargetBitmap

        'determine if portait/landscape and change width/height accordingly
        If Rotation = Rotation.Rotate0 Or Rotation = Rotation.Rotate180 Then
            '-rotate0/180
            returnImg = New RenderTargetBitmap(CInt(txtResizeWidth.Text), CInt(txtResizeHeight.Text), 96,
                                               96, PixelFormats.Default)
            t.ScaleX = CInt(txtResizeWidth.Text) / Image.PixelWidth
        Else
            '-rotate90/270
            returnImg = New RenderTargetBitmap(CInt(txtResizeHeight.Text), CInt(txtResizeWidth.Text), 96,
                                               96, PixelFormats.Default)
            t.ScaleX = CInt(txtResizeWidth.Text) / Image.PixelHeight
        End If

        ' One factor for both axes keeps the aspect ratio; the height box only sets the bitmap
        ' size.
        t.ScaleY = t.ScaleX

        ' The scale is applied to dv only for this render and cleared straight after, as in the
        ' crop.
        dv.Transform = t
        dv.Opacity = 1
        returnImg.Render(dv)
        dv.Transform = Nothing

        'a flag to bypass the new settings in set_image
        Opacity = Opacity
        cancelNewImageSettings = True
        Image = returnImg
        cancelNewImageSettings = False


        ' Leaves resize mode only after the new bitmap is in place, then marks the image as
        ' changed and refits.
        IsResizing = False
        ImageNeedsSaving = True

        zoomExtents()
    End Sub

    Private Sub btnResizeCancel_Click(sender As Object, e As EventArgs) Handles btnResizeCancel.Click
        IsResizing = False
    End Sub


    ''' <summary>
    ''' Only file drops are handled, and only the first dropped path is used; if creating the
    ''' BitmapImage throws, FileName and Image stay as they were and nothing is shown.
    ''' </summary>
    Private Sub canvas_Drop(sender As Object, e As System.Windows.DragEventArgs) Handles canvas.Drop

        Dim formats() As String = e.Data.GetFormats

        If formats.Contains("FileDrop") Then
            Dim s() As String = CType(e.Data.GetData("FileDrop"), String())
            Try
                Dim img As New BitmapImage(New Uri(s(0)))
                FileName = s(0)
                Image = img
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' A middle press records where panning starts; a left press in crop mode hit-tests nine grips
    ''' in drawingHost coordinates, in this order: centre, top-left, top, top-right, right,
    ''' bottom-right, bottom, bottom-left, left. The first hit wins, and with no hit gripIndex keeps
    ''' the -1 set by canvas_MouseUp.
    ''' </summary>
    Private Sub Drawing_MouseDown(sender As System.Object, e As MouseButtonEventArgs) _
Handles canvas.MouseDown

        ' p is in canvas coordinates, like the pan point in mouse-move, while pl is in drawingHost
        ' coordinates, where cropRect lives.
        Dim p As System.Windows.Point = e.GetPosition(canvas)
        Dim pl = e.GetPosition(drawingHost)

        If e.MiddleButton = MouseButtonState.Pressed Then
            'begin panning...
            panPoint = p
        End If

        If e.LeftButton = MouseButtonState.Pressed And IsCropping Then

            ' Grip size is 10 divided by scale, so grips shrink in drawing units as scale grows;
            ' with scale 2 the box is 5 units wide and offsetValHalf is 2.5.
            Dim offsetValue As Double = 10 / scale
            Dim offsetValHalf As Double = offsetValue / 2
            Dim b As System.Windows.Rect

            'check for grips...
            For i = 0 To 8
                Select Case i
                    Case 0
                        'center
                        If getDistance(getRectCenterPoint(cropRect), pl) <= offsetValue Then
                            gripIndex = i
                            Exit For
                        End If
                    Case 1
                        '-top left
                        b = New System.Windows.Rect(cropRect.TopLeft.X - offsetValHalf, cropRect.TopLeft.Y - offsetValHalf, offsetValue, offsetValue)
                        If b.Contains(pl) Then
                            gripIndex = i
                            Exit For
                        End If
                    Case 2
                        '-top
                        b = New System.Windows.Rect(cropRect.Left + (cropRect.Width / 2) - offsetValHalf, cropRect.TopLeft.Y - offsetValHalf, offsetValue, offsetValue)
                        If b.Contains(pl) Then
                            gripIndex = i
                            Exit For
                        End If
                    Case 3
                        '-top right
                        b = New System.Windows.Rect(cropRect.TopRight.X - offsetValHalf, cropRect.TopRight.Y - offsetValHalf, offsetValue, offsetValue)
                        If b.Contains(pl) Then
                            gripIndex = i
                            Exit For
                        End If
                    Case 4
                        '-right
                        b = New System.Windows.Rect(cropRect.Right - offsetValHalf, cropRect.TopLeft.Y + (cropRect.Height / 2) - offsetValHalf, offsetValue, offsetValue)
                        If b.Contains(pl) Then
                            gripIndex = i
                            Exit For
                        End If
                    Case 5
                        '-bottom right
                        b = New System.Windows.Rect(cropRect.BottomRight.X - offsetValHalf, cropRect.BottomRight.Y - offsetValHalf, offsetValue, offsetValue)
                        If b.Contains(pl) Then
                            If b.Contains(pl) Then
                                gripIndex = i
                                Exit For
                            End If
                        End If
                    Case 6
                        '-bottom
                        b = New System.Windows.Rect(cropRect.Left + (cropRect.Width / 2) - offsetValHalf, cropRect.Bottom - offsetValHalf, offsetValue, offsetValue)
                        If b.Contains(pl) Then
                            If b.Contains(pl) Then
                                gripIndex = i
                                Exit For
                            End If
                        End If
                    Case 7
                        '-bottom left
                        b = New System.Windows.Rect(cropRect.BottomLeft.X - offsetValHalf, cropRect.BottomLeft.Y - offsetValHalf, offsetValue, offsetValue)
                        If b.Contains(pl) Then
                            If b.Contains(pl) Then
                                gripIndex = i
                                Exit For
                            End If
                        End If
                    Case 8
                        '-left
                        b = New System.Windows.Rect(cropRect.Left - offsetValHalf, cropRect.TopLeft.Y + (cropRect.Height / 2) - offsetValHalf, offsetValue, offsetValue)
                        If b.Contains(pl) Then
                            If b.Contains(pl) Then
                                gripIndex = i
                                Exit For
                            End If
                        End If
                End Select
            Next
        End If
    End Sub

    ''' <summary>
    ''' Moving over the canvas keeps keyboard focus on btnFocus; a middle drag pans by the movement
    ''' since the last event, and a left drag in crop mode moves the grip chosen on mouse-down.
    ''' </summary>
    Private Sub Drawing_MouseMove(sender As Object, e As System.Windows.Input.MouseEventArgs) _
        Handles canvas.MouseMove


        Dim pt As System.Windows.Point = e.GetPosition(canvas)
        Dim pl = e.GetPosition(drawingHost)


        btnFocus.Focus()

        If e.MiddleButton = MouseButtonState.Pressed Then
            ' The change is taken from panPoint, which is then moved to pt, so each event adds
            ' only its own step: from (100, 100) to (110, 95) adds 10 to offset.X and -5 to
            ' offset.Y.
            Dim lVector As System.Windows.Vector = System.Windows.Point.Subtract(pt, panPoint)
            offset.X += lVector.X
            offset.Y += lVector.Y

            setTransform()
            panPoint = pt

        ElseIf e.LeftButton = MouseButtonState.Pressed And IsCropping Then

            ' Nothing moves unless mouse-down hit a grip.
            If gripIndex >= 0 Then updateGrip(pl)

        End If
    End Sub

    ''' <summary>
    ''' Applies the grip one last time at the release point, then sets gripIndex to -1 so later left
    ''' drags do nothing until a grip is hit again.
    ''' </summary>
    Private Sub canvas_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles canvas.MouseUp

        Dim pt As System.Windows.Point = e.GetPosition(canvas)
        Dim pl = e.GetPosition(drawingHost)

        If IsCropping Then

            If gripIndex >= 0 Then updateGrip(pl)

            gripIndex = -1


        End If

    End Sub

    Private Sub Drawing_MouseWheel(sender As Object, e As MouseWheelEventArgs) Handles canvas.MouseWheel
        'This event starts the zoom process on the canvas (dv).

        Dim pt As System.Windows.Point = e.GetPosition(canvas)
        Dim pl = e.GetPosition(drawingHost)

        ' e.Delta is passed as it comes from the wheel, whereas the keyboard passes 1 or -1.
        zoomToPoint(e.Delta, pt, pl)

    End Sub

    ''' <summary>
    ''' Converts the WinForms point from btnFocus coordinates to the screen, then into canvas and
    ''' drawingHost coordinates, so zoomToPoint gets the same pair of points as the WPF wheel
    ''' handler; if any conversion throws, the error is ignored and no zoom happens.
    ''' </summary>
    Private Sub btnFocus_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnFocus.MouseWheel
        Try
            Dim convertPoint As System.Drawing.Point = btnFocus.PointToScreen(New System.Drawing.Point(e.X, e.Y))

            Dim thisPoint As System.Windows.Point = canvas.PointFromScreen(New System.Windows.Point(convertPoint.X, convertPoint.Y))
            Dim thisPoint2 As System.Windows.Point = drawingHost.PointFromScreen(New System.Windows.Point(convertPoint.X, convertPoint.Y))

            zoomToPoint(e.Delta, thisPoint, thisPoint2)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnEditSaveInsert_Click(sender As Object, e As EventArgs) Handles btnEditSaveInsert.Click
        'this should insert a new image into the drawing if ImageNeedsSaving is false.
        'or, it should resave the image if it has been edited.

        If ImageFromClipboard And cmbSaveType.SelectedIndex = 0 Then
            'force the file to be saved...
            ImageNeedsSaving = True ' file will be saved as a new image
        End If

        ' With nothing to save, the combo choices go to csApp.Settings (save type index 0 means
        ' linked, any other index embedded) and the form hides with OK.
        If ImageNeedsSaving Then
            'save the image
            saveImage()
        Else
            'save the settings and insert a new image
            csApp.Settings.ImageType = cmbImageType.SelectedIndex
            If cmbSaveType.SelectedIndex = 0 Then
                csApp.Settings.ImageEmbed = False
            Else
                csApp.Settings.ImageEmbed = True
            End If

            Me.DialogResult = DialogResult.OK
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Close, unlike the Escape path, which only hides the form.
    ''' </summary>
    Private Sub btnEditCancel_Click(sender As Object, e As EventArgs) Handles btnEditCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' The setting is written only for user changes made while visible, but ImageOpacity is always
    ''' set from the stored setting, so when the handler is guarded the display follows the setting
    ''' rather than the slider.
    ''' </summary>
    Private Sub sliderOpacity_ValueChanged(sender As Object, e As EventArgs) Handles sliderOpacity.ValueChanged
        If Not cancelEvents And Me.Visible Then
            csApp.Settings.ImageOpacity = CInt(sender.Value)
        End If
        ImageOpacity = csApp.Settings.ImageOpacity
    End Sub


    Private Sub btnWarning_Click(sender As Object, e As EventArgs) Handles btnWarning.Click
        'provide a warning that the image exceeds the warning threshold
        Dim w As New CsImageSizeWarning
        w.ShowDialog()
    End Sub

    ''' <summary>
    ''' The startup pictures and labels call the same three loaders as the Open, PDF and Paste menu
    ''' items.
    ''' </summary>
    Private Sub picOpen_Click(sender As Object, e As EventArgs) Handles picOpen.Click
        openImage()
    End Sub

    Private Sub picPdf_Click(sender As Object, e As EventArgs) Handles picPdf.Click
        openPdf()
    End Sub

    Private Sub picPaste_Click(sender As Object, e As EventArgs) Handles picPaste.Click
        pasteImage()
    End Sub

    Private Sub lblOpen_Click(sender As Object, e As EventArgs) Handles lblOpen.Click
        openImage()
    End Sub

    Private Sub lblPdf_Click(sender As Object, e As EventArgs) Handles lblPdf.Click
        openPdf()
    End Sub

    Private Sub lblPaste_Click(sender As Object, e As EventArgs) Handles lblPaste.Click
        pasteImage()
    End Sub

    ''' <summary>
    ''' Open and Paste hover highlights are raised by both the picture and the label; for PDF only
    ''' the picture raises them.
    ''' </summary>
    Private Sub picOpen_MouseEnter(sender As Object, e As EventArgs) Handles picOpen.MouseEnter, lblOpen.MouseEnter
        lblOpen.ForeColor = System.Drawing.Color.LightGray
    End Sub

    Private Sub picOpen_MouseLeave(sender As Object, e As EventArgs) Handles picOpen.MouseLeave, lblOpen.MouseLeave
        lblOpen.ForeColor = System.Drawing.Color.White
    End Sub

    Private Sub picPdf_MouseEnter(sender As Object, e As EventArgs) Handles picPdf.MouseEnter
        lblPdf.ForeColor = System.Drawing.Color.LightGray
    End Sub

    Private Sub picPdf_MouseLeave(sender As Object, e As EventArgs) Handles picPdf.MouseLeave
        lblPdf.ForeColor = System.Drawing.Color.White
    End Sub

    Private Sub picPaste_MouseEnter(sender As Object, e As EventArgs) Handles picPaste.MouseEnter, lblPaste.MouseEnter
        lblPaste.ForeColor = System.Drawing.Color.LightGray
    End Sub

    Private Sub picPaste_MouseLeave(sender As Object, e As EventArgs) Handles picPaste.MouseLeave, lblPaste.MouseLeave
        lblPaste.ForeColor = System.Drawing.Color.White
    End Sub

    ''' <summary>
    ''' The setting is skipped under cancelEvents, but the panels are always switched, so setting
    ''' the index in code still shows the matching panel: index 0 shows the background label, any
    ''' other index the floating panel.
    ''' </summary>
    Private Sub cmbImageType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbImageType.SelectedIndexChanged
        If Not cancelEvents Then csApp.Settings.ImageType = cmbImageType.SelectedIndex
        If sender.SelectedIndex = 0 Then
            lblBackground.Visible = True
            panelFloating.Visible = False
        Else
            lblBackground.Visible = False
            panelFloating.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Choosing embedded (any index but 0) sets ImageNeedsSaving, so btnEditSaveInsert_Click then
    ''' saves the image instead of inserting it straight away.
    ''' </summary>
    Private Sub cmbSaveType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSaveType.SelectedIndexChanged
        If Not cancelEvents Then
            If cmbSaveType.SelectedIndex = 0 Then
                'linked...
                csApp.Settings.ImageEmbed = False
                Select Case imageLoadType
                    Case CsImageLoadTypeEnum.File
                    Case CsImageLoadTypeEnum.PDF
                    Case CsImageLoadTypeEnum.Clipboard
                End Select
            Else
                'embedded
                csApp.Settings.ImageEmbed = True
                If Not ImageNeedsSaving Then
                    ImageNeedsSaving = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the selected index itself, not a DPI number, and only for changes made while the form
    ''' is visible.
    ''' </summary>
    Private Sub cmbPdfDpi_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPdfDpi.SelectedIndexChanged
        If Not cancelEvents And Me.Visible Then
            csApp.Settings.PdfExportDpi = cmbPdfDpi.SelectedIndex
        End If
    End Sub

    Private Sub txtResizeHeight_TextChanged(sender As Object, e As EventArgs) Handles txtResizeHeight.TextChanged

    End Sub

    Private Sub ElementHostMain_Resize(sender As Object, e As EventArgs) Handles ElementHostMain.Resize
        setCanvas()
    End Sub

    ''' <summary>
    ''' The selected index is passed as the page index, with no cancelEvents or visibility check.
    ''' </summary>
    Private Sub cmbPdfPage_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPdfPage.SelectedIndexChanged
        setImageFromPdfPage(cmbPdfPage.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Called from both the form and the ElementHost resize handlers; copies the host's WinForms
    ''' pixel size into the background rectangle's WPF size so it keeps covering the host.
    ''' </summary>
    Private Sub setCanvas()
        canvasBackgroundRect.Width = ElementHostMain.Width
        canvasBackgroundRect.Height = ElementHostMain.Height
    End Sub


End Class
