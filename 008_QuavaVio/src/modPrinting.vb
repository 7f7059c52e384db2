' Prints the active sheet to an XPS file by temporarily reconfiguring the document's drawing host.
' The anchor is hidden, the grid follows the print setting and the selection is cleared. The
' host's render transform is then replaced with one that maps drawing units to 96 device units per
' inch, flips Y and offsets by the border margin. The host is moved off the canvas into a
' FixedPage sized to the paper, and the page is written to an .xps file beside the document. A
' Finally block puts the host, transform, anchor and grid back even if writing fails. The two fill
' routines do the same thing: each paints a path with a gradient brush's outer color everywhere
' outside an ellipse centred on the brush's centre.
Option Strict On
Imports System.Printing
Imports WW.Math.Geometry
Imports WW.Cad.Base
Imports WinForms = System.Windows.Forms
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Cad.Drawing.Wpf
Imports WW.Drawing.Plotting
Imports System.Windows.Documents
Imports System.Windows.Media
Imports WPF = System.Windows
Imports System.Windows.Shapes
Imports System.IO
Imports System.Windows.Xps.Packaging
Imports System.Windows.Xps

Module modPrinting

    Private Sub PrintXps(ByRef Document As CsDocument)

        ' The current visibility states are saved so the Finally block can restore them after
        ' printing.
        Dim gridVisible As Boolean = Document.Grid.Visible
        Dim anchorVisible As Boolean = Document.Anchor.Visible
        Dim transformGroup As New WPF.Media.TransformGroup()
        Dim rotate As New WPF.Media.RotateTransform()
        Dim offset As New WPF.Media.TranslateTransform()
        Dim scale As New WPF.Media.ScaleTransform()

        Document.Anchor.Visible = False
        Document.Grid.Visible = csApp.Settings.PrintGridLines
        Document.Grid.Update(False)
        Document.Selection.Clear()

        Dim oldTransform As WPF.Media.Transform = Document.DrawingHost.RenderTransform

        Dim paperScaleUnits As Double = Document.ActiveSheet.Paper.PaperScaleUnits

        Dim paperSize As WPF.Size
        Dim paperScaleOutput As Double

        ' Millimetre sheets have their size and output scale converted to inches here, so all the
        ' arithmetic below works in inches.
        If Document.ActiveSheet.Paper.PaperUnits = CsPaperUnits.Inches Then
            paperSize = Document.ActiveSheet.Paper.PaperSize
            paperScaleOutput = Document.ActiveSheet.Paper.PaperScaleOutput
        Else
            paperSize.Width = convMmToInches(Document.ActiveSheet.Paper.PaperSize.Width)
            paperSize.Height = convMmToInches(Document.ActiveSheet.Paper.PaperSize.Height)
            paperScaleOutput = convMmToInches(Document.ActiveSheet.Paper.PaperScaleOutput)
        End If

        ' This gives drawing units per inch of paper; for example, 20 units printed as 1 inch
        ' gives a factor of 20, so ScaleX = 96/20 = 4.8.
        Dim paperScaleFactor As Double = paperScaleUnits / paperScaleOutput

        scale.ScaleX = 96 / paperScaleFactor
        ' Negating Y turns drawing coordinates, where Y grows upward, into page coordinates, where
        ' Y grows downward.
        scale.ScaleY = -scale.ScaleX


        If Document.ActiveSheet.Paper.PaperUnits = CsPaperUnits.Inches Then
            offset.X = Document.ActiveSheet.Paper.BorderMargin * 96
        Else
            offset.X = convMmToInches(Document.ActiveSheet.Paper.BorderMargin) * 96
        End If

        ' After the flip, the origin must sit at the bottom-left corner inside the border. For
        ' portrait letter paper (8.5 x 11 in) with a 0.5 in margin, Y = 11*96 - 0.5*96 = 1008.
        ' Landscape measures from the stored width, because the page is turned.
        If Document.ActiveSheet.Paper.PaperOrientation = CsPaperOrientation.Portrait Then
            If Document.ActiveSheet.Paper.PaperUnits = CsPaperUnits.Inches Then
                offset.Y = Document.ActiveSheet.Paper.PaperSize.Height * 96 - Document.ActiveSheet.Paper.BorderMargin * 96
            Else
                offset.Y = paperSize.Height * 96 - convMmToInches(Document.ActiveSheet.Paper.BorderMargin) * 96
            End If
        Else
            If Document.ActiveSheet.Paper.PaperUnits = CsPaperUnits.Inches Then
                offset.Y = Document.ActiveSheet.Paper.PaperSize.Width * 96 - Document.ActiveSheet.Paper.BorderMargin * 96
            Else
                offset.Y = paperSize.Width * 96 - convMmToInches(Document.ActiveSheet.Paper.BorderMargin) * 96
            End If
        End If

        ' A TransformGroup applies its children in the order added, so scaling happens before the
        ' translation, and the offsets above are therefore in device units.
        transformGroup.Children.Add(rotate)
        transformGroup.Children.Add(scale)
        transformGroup.Children.Add(offset)

        Document.DrawingHost.RenderTransform = transformGroup

        Dim fPage As New FixedPage
        With Document.ActiveSheet

            'Adjust the size of the sheet to the given size of the page and its orientation.

            If Document.ActiveSheet.Paper.PaperOrientation = CsPaperOrientation.Portrait Then
                ' PaperSize holds the dimensions in portrait form; landscape swaps width and
                ' height for the page.
                fPage.Width = paperSize.Width * 96
                fPage.Height = paperSize.Height * 96
            Else
                fPage.Width = paperSize.Height * 96
                fPage.Height = paperSize.Width * 96
            End If

            ' Write the active drawing to the XPS document.
            csApp.canvasActiveDocument.Children.Clear()
            ' A WPF element can have only one visual parent, so the host must be removed from the
            ' canvas (the Clear above) before it is added to the FixedPage. The Finally block
            ' reverses this.
            fPage.Children.Add(Document.DrawingHost)

            Dim fpDocument As XpsDocument = Nothing
            Try
                ' Writes to Document.Path\FileName.xps next to the drawing.
                fpDocument = New XpsDocument(Document.Path & "\" & Document.FileName & ".xps", FileAccess.Write)

                Dim xpsdWriter As XpsDocumentWriter = XpsDocument.CreateXpsDocumentWriter(fpDocument)
                xpsdWriter.Write(fPage)
            Finally
                ' This runs on failure too, so the document always returns to the canvas with its
                ' screen transform and visibility states.
                If fpDocument IsNot Nothing Then fpDocument.Close()
                fPage.Children.Clear()

                csApp.SetCanvasBackground()
                csApp.canvasActiveDocument.Children.Add(Document.DrawingHost)

                Document.DrawingHost.RenderTransform = oldTransform
                Document.Anchor.Visible = anchorVisible
                Document.Grid.Visible = gridVisible
                Document.Grid.Update(False)
            End Try

        End With

    End Sub

    ''' <summary>
    ''' Only SurroundColors(0) is used. Anything the caller had clipped on g is discarded, because
    ''' the clip is reset both before and after the fill.
    ''' </summary>
    Public Sub FillPathWithPathGradient(ByVal pathBrush As System.Drawing.Drawing2D.PathGradientBrush, ByVal path As System.Drawing.Drawing2D.GraphicsPath, ByVal g As System.Drawing.Graphics, ByVal ent As CsEntity)

        Dim newPath As New System.Drawing.Drawing2D.GraphicsPath()
        'This will be the outermost color of the brush
        Dim surroundColor As System.Drawing.Color = pathBrush.SurroundColors(0)

        'The pathBrush.CenterPoint gives the coordinates of the inner-most point.
        Dim marginX As Double = ent.Path.Bounds.Width
        ' The ellipse's radii equal the entity's full bounds width and height. For example, bounds
        ' of 40 x 20 with the centre at (100, 50) give an ellipse spanning (60, 30) to (140, 70).
        Dim marginY As Double = ent.Path.Bounds.Height

        Dim centerPoint As System.Drawing.PointF = pathBrush.CenterPoint

        'Add an elliptical path
        newPath.AddEllipse(CSng(centerPoint.X - marginX), _
           CSng(centerPoint.Y - marginY), _
           CSng(marginX * 2), _
           CSng(marginY * 2))

        Dim region As New System.Drawing.Region(newPath)

        'Create stencil
        g.ResetClip()
        ' Exclude makes every area except the ellipse drawable, so the fill below affects only the
        ' part of path that lies outside it.
        g.SetClip(newPath, System.Drawing.Drawing2D.CombineMode.Exclude)

        'Fill the path outside the stencil with a solid brush of the surround color.
        Using surroundBrush As New System.Drawing.SolidBrush(surroundColor)
            g.FillPath(surroundBrush, path)
        End Using

        g.ResetClip()
        region.Dispose()
        newPath.Dispose()

    End Sub

    ''' <summary>
    ''' Performs the same steps as FillPathWithPathGradient, except that the entity's bounds are
    ''' read once into a local.
    ''' </summary>
    Public Sub FillPathWithPathGradient_BACKUP(ByVal pathBrush As System.Drawing.Drawing2D.PathGradientBrush, ByVal path As System.Drawing.Drawing2D.GraphicsPath, ByVal g As System.Drawing.Graphics, ByVal ent As CsEntity)

        Dim newPath As New System.Drawing.Drawing2D.GraphicsPath()
        Dim surroundColor As System.Drawing.Color = pathBrush.SurroundColors(0)

        Dim bounds As WPF.Rect = ent.Path.Bounds
        Dim marginX As Double = bounds.Width
        Dim marginY As Double = bounds.Height

        Dim centerPoint As System.Drawing.PointF = pathBrush.CenterPoint

        newPath.AddEllipse(CSng(centerPoint.X - marginX), _
           CSng(centerPoint.Y - marginY), _
           CSng(marginX * 2), _
           CSng(marginY * 2))

        Dim region As New System.Drawing.Region(newPath)

        g.ResetClip()
        g.SetClip(newPath, System.Drawing.Drawing2D.CombineMode.Exclude)

        Using surroundBrush As New System.Drawing.SolidBrush(surroundColor)
            g.FillPath(surroundBrush, path)
        End Using

        g.ResetClip()
        region.Dispose()
        newPath.Dispose()

    End Sub

End Module
