' Prints a CsDocument's active sheet to a Windows printer with System.Drawing. Print asks for a
' printer, keeps the document in a field and starts a fresh PrintDocument. That document's
' PrintPage event picks one of two routes by a setting: drawing each entity as GDI+ vector output,
' or rasterizing the WPF document visual in tiles and drawing those bitmaps. Both routes first
' turn the paper's scale into a page scale and a translation. These put drawing coordinates inside
' the border margin, allowing for the printer's unprintable edge, and both routes finish by
' stroking the sheet border. The document field is read by all drawing routines but set only by
' Print, so page events rely on Print having run.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO
Imports System.Windows.Forms
Imports System.Windows.Media
Imports System.Windows

Imports QuavaVio.modSerialization
Imports QuavaVio.modControlObjects
Imports QuavaVio.modConversions
Imports QuavaVio.modMain
Imports QuavaVio.modInterface
Imports System.Windows.Media.Imaging
Imports System.Windows.Xps.Packaging
Imports System.Windows.Markup

Public Class CsPrintingGDIPlus

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below follow whichever PrintDocument is assigned
    ''' here, including the one Print creates.
    ''' </summary>
    WithEvents pd As PrintDocument = New PrintDocument
    ''' <summary>
    ''' The document being printed; assigned in Print and read by every drawing routine, so those
    ''' routines expect Print to have run first.
    ''' </summary>
    Private doc As CsDocument
    Dim pp As PrintPreviewDialog = New PrintPreviewDialog

    Public Sub Print(ByRef document As CsDocument)

        Dim pDialog As PrintDialog = New PrintDialog
        ' A cancelled dialog leaves doc and pd untouched. Otherwise pd.Print runs the BeginPrint,
        ' PrintPage and EndPrint handlers before returning.
        If pDialog.ShowDialog() = DialogResult.OK Then
            doc = document
            ' A fresh PrintDocument carries the chosen printer settings, and assigning it to the
            ' WithEvents field rebinds the handlers to it.
            pd = New PrintDocument
            pd.PrinterSettings = pDialog.PrinterSettings
            pd.DocumentName = doc.Name
            pDialog.Document = pd
            pd.Print()
        End If

    End Sub

    Private Sub pd_BeginPrint(sender As Object, e As PrintEventArgs) Handles pd.BeginPrint

    End Sub

    Private Sub pd_EndPrint(sender As Object, e As PrintEventArgs) Handles pd.EndPrint

    End Sub

    ''' <summary>
    ''' Draws in two passes, background images first and then everything else, so backgrounds end up
    ''' under all other entities. The Y axis is flipped so drawing coordinates, which grow upward,
    ''' map onto the downward-growing image.
    ''' </summary>
    Private Sub printEmf()

        Dim g As Graphics
        Dim emfFileName As String = csApp.Path + "\temp\" + generateRandomString(12) + ".emf"
        Dim myEmf As System.Drawing.Imaging.Metafile

        g = Graphics.FromImage(myEmf)

        g.PixelOffsetMode = PixelOffsetMode.HighQuality
        g.SmoothingMode = SmoothingMode.HighQuality

        g.ScaleTransform(1, -1)

        For Each ent As CsEntity In doc.Entities
            If ent.EntityType = "CsImage" Then
                Dim img As CsImage = ent
                If img.Type = CsImageType.Background Then
                    ent.PrintGDIPlus(g)
                End If
            End If
        Next

        For Each ent As CsEntity In doc.Entities
            ' Each entity starts unclipped, whatever clip the previous entity's drawing left.
            g.ResetClip()
            If ent.EntityType = "CsImage" Then
                Dim img As CsImage = ent
                If img.Type <> CsImageType.Background Then
                    ent.PrintGDIPlus(g)
                End If
            Else
                ent.PrintGDIPlus(g)
            End If
        Next

        g.Dispose()

    End Sub

    ''' <summary>
    ''' Chooses the route from the PrintPreProcessing setting. Neither route sets HasMorePages, so
    ''' the job ends after this page.
    ''' </summary>
    Private Sub pd_PrintPage(sender As Object, e As PrintPageEventArgs) Handles pd.PrintPage


        If csApp.Settings.PrintPreProcessing Then
            printWithPreprocessing(e)
        Else
            printWithoutPreprocessing(e)
        End If

    End Sub

    ''' <summary>
    ''' Vector route that draws straight into the printer graphics in layers. Background images come
    ''' first, then master-sheet entities clipped to the sheet's clipping region, then the active
    ''' sheet's entities clipped to the border bounds. The border line is drawn last, on top.
    ''' </summary>
    Private Sub printWithoutPreprocessing(ByRef e As PrintPageEventArgs)

        Dim scaleOutput, factor As Double
        Dim translate As PointF

        Dim viewportClip As RectangleF = New RectangleF
        Dim borderClip As RectangleF = New RectangleF
        Dim lineWidth As Single

        'get scalefactor
        If doc.ActiveSheet.Paper.PaperUnits = CsPaperUnits.Inches Then
            ' scaleOutput is drawing units per printed inch: PaperScaleUnits 100 over an output of
            ' 1 inch gives 100. In millimetre mode the output length is converted to inches first.
            scaleOutput = doc.ActiveSheet.Paper.PaperScaleUnits / doc.ActiveSheet.Paper.PaperScaleOutput
        Else
            scaleOutput = doc.ActiveSheet.Paper.PaperScaleUnits / convMmToInches(doc.ActiveSheet.Paper.PaperScaleOutput)
        End If
        ' Printer graphics measure in hundredths of an inch, so a page scale of 100/scaleOutput
        ' makes one drawing unit 1/scaleOutput inch. With scaleOutput 100 the factor is 1 and 100
        ' units print as one inch.
        factor = 100 / scaleOutput

        'get translate 
        If doc.ActiveSheet.Paper.PaperUnits = CsPaperUnits.Inches Then
            ' The border margin expressed in drawing units.
            translate.X = scaleOutput * doc.ActiveSheet.Paper.BorderMargin
        Else
            translate.X = scaleOutput * convMmToInches(doc.ActiveSheet.Paper.BorderMargin)
        End If

        If doc.ActiveSheet.Paper.PaperOrientation = CsPaperOrientation.Portrait Then
            ' After the Y flip below, the origin must sit one margin above the bottom edge, so Y
            ' is the negated page height less the margin. PaperSize is in hundredths of an inch: a
            ' portrait page of height 1100 at scaleOutput 100 with a 0.5 inch margin gives -(1100
            ' - 50) = -1050. Landscape uses the paper width as the vertical extent.
            translate.Y = -((e.PageSettings.PaperSize.Height / 100 * scaleOutput) - translate.X)
        Else
            translate.Y = -((e.PageSettings.PaperSize.Width / 100 * scaleOutput) - translate.X)
        End If

        ' Moves the sheet's offset point onto the margin corner.
        translate.X -= doc.ActiveSheet.Offset.X
        translate.Y -= doc.ActiveSheet.Offset.Y

        ' The printer graphics origin is at the printable area, not the paper edge, so that hard
        ' margin is taken back out in drawing units. Y is added because of the flip.
        translate.X -= e.PageSettings.PrintableArea.X / 100 * scaleOutput
        translate.Y += e.PageSettings.PrintableArea.Y / 100 * scaleOutput

        e.Graphics.CompositingMode = CompositingMode.SourceOver
        e.Graphics.InterpolationMode = InterpolationMode.HighQualityBicubic
        e.Graphics.PixelOffsetMode = PixelOffsetMode.HighQuality
        e.Graphics.SmoothingMode = SmoothingMode.HighQuality

        e.Graphics.PageScale = factor
        ' The translation is prepended to the flip, so a drawing point (x, y) reaches the page at
        ' (x + tx, -(y + ty)). This puts y = 0 at the bottom margin and makes y grow upward.
        e.Graphics.ScaleTransform(1, -1)
        e.Graphics.TranslateTransform(translate.X, translate.Y)

        If doc.ActiveSheet.Paper.PaperOrientation = CsPaperOrientation.Portrait Then

        Else

        End If

        viewportClip.X = doc.ActiveSheet.ClippingRegion.X
        viewportClip.Y = doc.ActiveSheet.ClippingRegion.Y
        viewportClip.Width = doc.ActiveSheet.ClippingRegion.Width
        viewportClip.Height = doc.ActiveSheet.ClippingRegion.Height
        e.Graphics.Clip = New Region(viewportClip)

        ' Every background image in the document is drawn first, whatever its sheet, so the other
        ' layers cover it.
        For Each ent As CsEntity In doc.Entities
            If ent.EntityType = "CsImage" Then
                Dim img As CsImage = ent
                If img.Type = CsImageType.Background Then
                    ent.PrintGDIPlus(e.Graphics)
                End If
            End If
        Next

        'print all sheets other than the active one if mastersheet is active
        If doc.ActiveSheet.ShowMasterSheet Then
            For Each ent As CsEntity In doc.Entities
                ' Takes only entities on other sheets flagged as master sheets; the active sheet's
                ' own entities come in the next pass.
                If ent.SheetNumber <> doc.ActiveSheet.SheetNumber And doc.Sheets(ent.SheetNumber).IsMasterSheet Then
                    If ent.EntityType = "CsImage" Then
                        Dim img As CsImage = ent
                        If img.Type <> CsImageType.Background Then
                            ent.PrintGDIPlus(e.Graphics)
                        End If
                    Else
                        ent.PrintGDIPlus(e.Graphics)
                    End If
                End If
            Next
        End If

        e.Graphics.ResetClip()
        ' Border bounds are taken relative to the sheet, so the offset is added to place the clip
        ' in drawing coordinates.
        borderClip.X = doc.ActiveSheet.Paper.BorderBounds.X + doc.ActiveSheet.Offset.X
        borderClip.Y = doc.ActiveSheet.Paper.BorderBounds.Y + doc.ActiveSheet.Offset.Y
        borderClip.Width = doc.ActiveSheet.Paper.BorderBounds.Width
        borderClip.Height = doc.ActiveSheet.Paper.BorderBounds.Height
        e.Graphics.Clip = New Region(borderClip)

        For Each ent As CsEntity In doc.Entities
            If ent.SheetNumber = doc.ActiveSheet.SheetNumber Then
                If ent.EntityType = "CsImage" Then
                    Dim img As CsImage = ent
                    If img.Type <> CsImageType.Background Then
                        ent.PrintGDIPlus(e.Graphics)
                    End If
                Else
                    ent.PrintGDIPlus(e.Graphics)
                End If
            End If
        Next

        e.Graphics.ResetClip()

        ' Border thickness is always read as millimetres and turned into drawing units, so it
        ' prints at that physical width whatever the page scale.
        lineWidth = scaleOutput * convMmToInches(doc.ActiveSheet.Paper.BorderThickness)
        e.Graphics.DrawRectangle(New System.Drawing.Pen(System.Drawing.Color.Black, lineWidth), CSng(doc.ActiveSheet.Offset.X), CSng(doc.ActiveSheet.Offset.Y), CSng(doc.ActiveSheet.Paper.BorderBounds.Width), CSng(doc.ActiveSheet.Paper.BorderBounds.Height))

    End Sub

    ''' <summary>
    ''' Raster route in which the page is mapped without a Y flip, because each tile from
    ''' printFlattenedGdi is already flipped by its own WPF transform. World y is therefore the
    ''' negated drawing y, which is why tiles and border are placed with negated y values.
    ''' </summary>
    Private Sub printWithPreprocessing(ByRef e As PrintPageEventArgs)


        Dim scaleOutput, factor As Double
        Dim translate As PointF
        Dim borderClip As RectangleF = New RectangleF
        Dim lineWidth As Single

        'get scalefactor
        If doc.ActiveSheet.Paper.PaperUnits = CsPaperUnits.Inches Then
            scaleOutput = doc.ActiveSheet.Paper.PaperScaleUnits / doc.ActiveSheet.Paper.PaperScaleOutput
        Else
            scaleOutput = doc.ActiveSheet.Paper.PaperScaleUnits / convMmToInches(doc.ActiveSheet.Paper.PaperScaleOutput)
        End If
        factor = 100 / scaleOutput

        'get translate 
        If doc.ActiveSheet.Paper.PaperUnits = CsPaperUnits.Inches Then
            translate.X = scaleOutput * doc.ActiveSheet.Paper.BorderMargin
        Else
            translate.X = scaleOutput * convMmToInches(doc.ActiveSheet.Paper.BorderMargin)
        End If

        If doc.ActiveSheet.Paper.PaperOrientation = CsPaperOrientation.Portrait Then
            ' Positive here because there is no flip: world (x, y) lands at (x + tx, y + ty). A
            ' drawing height h, placed at world y = -h, therefore appears h above the bottom
            ' margin.
            translate.Y = ((e.PageSettings.PaperSize.Height / 100 * scaleOutput) - translate.X)
        Else
            translate.Y = ((e.PageSettings.PaperSize.Width / 100 * scaleOutput) - translate.X)
        End If

        translate.X -= doc.ActiveSheet.Offset.X
        translate.Y += doc.ActiveSheet.Offset.Y

        ' Same hard-margin correction as the vector route, with the Y sign reversed for the
        ' unflipped axis.
        translate.X -= e.PageSettings.PrintableArea.X / 100 * scaleOutput
        translate.Y -= e.PageSettings.PrintableArea.Y / 100 * scaleOutput


        e.Graphics.CompositingMode = CompositingMode.SourceOver
        e.Graphics.InterpolationMode = InterpolationMode.HighQualityBicubic
        e.Graphics.PixelOffsetMode = PixelOffsetMode.HighQuality
        e.Graphics.SmoothingMode = SmoothingMode.HighQuality

        e.Graphics.PageScale = factor
        e.Graphics.ScaleTransform(1, 1)
        e.Graphics.TranslateTransform(translate.X, translate.Y)


        printFlattenedGdi(e.Graphics)

        lineWidth = scaleOutput * convMmToInches(doc.ActiveSheet.Paper.BorderThickness)
        ' The height is negated to match this route's world y, which is the negated drawing y.
        e.Graphics.DrawRectangle(New System.Drawing.Pen(System.Drawing.Color.Black, lineWidth), CSng(doc.ActiveSheet.Offset.X), CSng(doc.ActiveSheet.Offset.Y), CSng(doc.ActiveSheet.Paper.BorderBounds.Width), CSng(-doc.ActiveSheet.Paper.BorderBounds.Height))

    End Sub

    ''' <summary>
    ''' Renders the document's WPF visual tile by tile, each tile covering five printed inches
    ''' square. Each tile becomes a GDI+ bitmap and is drawn into the world coordinates set up by
    ''' printWithPreprocessing. Grid visibility and the visual's transform are changed only for the
    ''' duration and put back at the end.
    ''' </summary>
    Private Sub printFlattenedGdi(ByRef g As System.Drawing.Graphics)

        Dim transforms As TransformGroup = New TransformGroup
        ' WPF renders at 96 device-independent units per inch, so this is WPF units per drawing
        ' unit. A millimetre output is converted to inches first, as above.
        Dim scaleOutput As Double = 96 / (doc.ActiveSheet.Paper.PaperScaleUnits / If(doc.ActiveSheet.Paper.PaperUnits = CsPaperUnits.Inches, doc.ActiveSheet.Paper.PaperScaleOutput, convMmToInches(doc.ActiveSheet.Paper.PaperScaleOutput)))
        ' Tile side in drawing units: 480 WPF units, which is five inches. With scaleOutput 0.96
        ' (100 drawing units per inch) this is 500 units.
        Dim chunkSize As Double = 5 * 96 / scaleOutput
        ' Rounded up so partial tiles at the far edges are still rendered; a drawing 1200 units
        ' wide with 500-unit tiles gives 2.4, so 3 columns.
        Dim horzChunks As Integer = Math.Ceiling(doc.ActiveSheet.Paper.DrawingWidth / chunkSize)
        Dim vertChunks As Integer = Math.Ceiling(doc.ActiveSheet.Paper.DrawingHeight / chunkSize)
        Dim totalChunks As Integer = horzChunks * vertChunks
        Dim chunkCnt As Integer
        Dim x, y As Double
        Dim resolution As CsFlatteningResolution = CsFlatteningResolution.Medium

        OpenProgress()

        Dim gridVisible As Boolean = doc.Grid.Visible
        ' The visual is rendered as it stands, so the grid is shown or hidden per the print
        ' setting before rendering and restored after the loop.
        doc.Grid.Visible = csApp.Settings.PrintGridLines
        doc.Grid.Update(True)

        For v = 1 To vertChunks
            For h = 1 To horzChunks
                chunkCnt += 1

                x = (h - 1) * chunkSize
                ' x is the tile's left edge and y its top edge in drawing units, with rows
                ' counting up from y = 0.
                y = v * chunkSize

                Dim translate As TranslateTransform = New TranslateTransform(-x, -y)
                ' Moves the tile's top-left corner to the origin, then scales to WPF units and
                ' flips Y. Drawing point (x, y) lands at 0,0 and points below it get positive
                ' bitmap y.
                Dim scale As ScaleTransform = New ScaleTransform(scaleOutput, -scaleOutput)

                transforms.Children.Clear()
                transforms.Children.Add(translate)
                transforms.Children.Add(scale)
                doc.DocumentVisual.Transform = transforms

                ' Render to the bitmap.
                Dim render_bmp As RenderTargetBitmap

                Select Case resolution

                    Case CsFlatteningResolution.Low
                        render_bmp = New RenderTargetBitmap(1000, 1000, 300, 300, PixelFormats.Default)

                    Case CsFlatteningResolution.Medium
                        ' 2000 pixels at 400 dpi span five inches, the same as chunkSize, so each
                        ' bitmap holds one tile. The High setting also spans five inches at 600
                        ' dpi.
                        render_bmp = New RenderTargetBitmap(2000, 2000, 400, 400, PixelFormats.Default)

                    Case CsFlatteningResolution.High
                        render_bmp = New RenderTargetBitmap(3000, 3000, 600, 600, PixelFormats.Default)

                End Select

                render_bmp.Render(doc.DocumentVisual)

                ' Save it to a MemoryStream.
                Dim stream As New MemoryStream()
                ' A PNG round trip through memory turns the WPF bitmap into a System.Drawing
                ' bitmap.
                Dim encoder As New PngBitmapEncoder()
                encoder.Frames.Add(BitmapFrame.Create(render_bmp))
                encoder.Save(stream)

                ' Convert to a System.Drawing.Bitmap.
                Dim draw_bmp As Bitmap
                draw_bmp = CType(System.Drawing.Image.FromStream(stream), Bitmap)

                Dim xD As Double = x
                Dim yD As Double = -y

                ' Drawing at a point uses the image's own size and resolution. The tile's top-left
                ' goes to world (x, -y) because world y here is the negated drawing y.
                g.DrawImage(draw_bmp, New PointF(xD, yD))
                ' The bitmap reads from the stream, so both are released only after drawing.
                draw_bmp.Dispose()
                stream.Close()

                ' VB's / is floating division, so the third of eight tiles reports 37.5 percent.
                SetProgress(chunkCnt / totalChunks * 100, "")

            Next
        Next

        doc.Grid.Visible = gridVisible
        doc.Grid.Update(False)

        CloseProgress()

        'reset the document visual transform 
        doc.DocumentVisual.Transform = Nothing


    End Sub

    ''' <summary>
    ''' Renders five-inch tiles at 600 dpi in the same way, but writes each to a BMP file in the
    ''' temp folder named row-column instead of drawing to the printer.
    ''' </summary>
    Private Sub printFlattenedGdiBackup()

        Dim transforms As TransformGroup = New TransformGroup
        Dim scaleOutput As Double = 96 / (doc.ActiveSheet.Paper.PaperScaleUnits / doc.ActiveSheet.Paper.PaperScaleOutput)
        Dim chunkSize As Double = (doc.ActiveSheet.Paper.PaperScaleUnits / doc.ActiveSheet.Paper.PaperScaleOutput) * 5
        Dim horzChunks As Integer = Math.Ceiling(doc.ActiveSheet.Paper.DrawingWidth / chunkSize)
        Dim vertChunks As Integer = Math.Ceiling(doc.ActiveSheet.Paper.DrawingHeight / chunkSize)
        Dim totalChunks As Integer = horzChunks * vertChunks
        Dim chunkCnt As Integer

        OpenProgress()

        For i = 1 To vertChunks
            For j = 1 To horzChunks
                chunkCnt += 1

                Dim fs As FileStream = New FileStream(csApp.Path + "\temp\" & i & "-" & j & ".bmp", FileMode.Create)
                Dim renderTarget As RenderTargetBitmap = New RenderTargetBitmap(3000, 3000, 600, 600, PixelFormats.Default)

                ' Offsets are negated here, giving the same mapping as TranslateTransform(-x, -y)
                ' in printFlattenedGdi.
                Dim x As Double = (0 - (j - 1)) * chunkSize
                Dim y As Double = -i * chunkSize

                Dim translate As TranslateTransform = New TranslateTransform(x, y)
                Dim scale As ScaleTransform = New ScaleTransform(scaleOutput, -scaleOutput)

                transforms.Children.Clear()
                transforms.Children.Add(translate)
                transforms.Children.Add(scale)
                doc.DocumentVisual.Transform = transforms

                renderTarget.Render(doc.DocumentVisual)

                Dim encoder As BmpBitmapEncoder = New BmpBitmapEncoder
                encoder.Frames.Add(BitmapFrame.Create(renderTarget))
                encoder.Save(fs)
                fs.Close()

                SetProgress(chunkCnt / totalChunks * 100, "")

            Next
        Next

        CloseProgress()

        'reset the document visual transform 
        doc.DocumentVisual.Transform = Nothing

    End Sub

    ''' <summary>
    ''' Fills the same text three times in translucent black, centred across the border bounds at
    ''' 20, 50 and 80 percent of their height.
    ''' </summary>
    Private Sub printWaterMark(g As Graphics)

        Dim bounds As RectangleF = New RectangleF(0, 0, doc.ActiveSheet.Paper.BorderBounds.Width, doc.ActiveSheet.Paper.BorderBounds.Height)
        Dim fontSize As Single
        Dim text As String
        Dim font As Font
        ' An alpha of 30 out of 255 keeps the watermark faint over the drawing.
        Dim waterMarkColor As System.Drawing.Color = System.Drawing.Color.FromArgb(30, 0, 0, 0)
        Dim textSize As SizeF
        Dim textOutlinePoint As PointF = New PointF
        Dim matrix As System.Drawing.Drawing2D.Matrix = New System.Drawing.Drawing2D.Matrix
        Dim path As GraphicsPath

        'first get the string size in the world (measured with 1m font)
        Dim minFontSize As Double = 1
        ' Text width grows in proportion to font size, so measuring at one unit lets the size be
        ' found by ratio. A string 6 units wide at size 1 in a 300-wide border gets size 300 ×
        ' 0.75 / 6 = 37.5 and comes out about 225 wide.
        font = New Font("Arial", minFontSize, System.Drawing.FontStyle.Bold, GraphicsUnit.World)

        textSize = g.MeasureString(text, font)

        'now assume string length at 3/4 drawing width and scale font headingsize
        fontSize = bounds.Width * 0.75 / textSize.Width

        'now measure the string with the new font
        font = New Font("Arial", fontSize, System.Drawing.FontStyle.Bold, GraphicsUnit.World)
        textSize = g.MeasureString(text, font)

        path = New GraphicsPath
        textOutlinePoint.X = (bounds.Width * 0.5) - (textSize.Width * 0.5)
        ' Y is negated here and the path is then flipped by the matrix. This puts the text block's
        ' centre at half the bounds height, with glyphs mirrored for a y axis that grows upward.
        textOutlinePoint.Y = -((bounds.Height * 0.5) + (textSize.Height * 0.5))
        path.AddString(text, New System.Drawing.FontFamily("Arial"), CInt(System.Drawing.FontStyle.Bold), fontSize, textOutlinePoint, StringFormat.GenericDefault)
        matrix.Scale(1, -1)
        path.Transform(matrix)

        g.FillPath(New SolidBrush(waterMarkColor), path)

        path = New GraphicsPath
        textOutlinePoint.X = (bounds.Width * 0.5) - (textSize.Width * 0.5)
        textOutlinePoint.Y = -((bounds.Height * 0.8) + (textSize.Height * 0.5))
        path.AddString(text, New System.Drawing.FontFamily("Arial"), CInt(System.Drawing.FontStyle.Bold), fontSize, textOutlinePoint, StringFormat.GenericDefault)
        ' The matrix already holds the flip, so it is reused without scaling again.
        path.Transform(matrix)

        g.FillPath(New SolidBrush(waterMarkColor), path)

        path = New GraphicsPath
        textOutlinePoint.X = (bounds.Width * 0.5) - (textSize.Width * 0.5)
        textOutlinePoint.Y = -((bounds.Height * 0.2) + (textSize.Height * 0.5))
        path.AddString(text, New System.Drawing.FontFamily("Arial"), CInt(System.Drawing.FontStyle.Bold), fontSize, textOutlinePoint, StringFormat.GenericDefault)
        path.Transform(matrix)

        g.FillPath(New SolidBrush(waterMarkColor), path)

    End Sub

End Class

''' <summary>
''' Has no members other than an empty constructor.
''' </summary>
Public Class CsRealDWG

    Sub New()

    End Sub

End Class
