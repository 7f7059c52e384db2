' Holds one sheet's paper settings (size, orientation, units, plotting scale and border) and turns
' them into rectangles in drawing units. The ratio PaperScaleUnits / PaperScaleOutput converts
' paper measurements into drawing units and appears in every derived size. Update draws the paper
' fill into dv and the border into bdv, then asks the document's grid to update. Document comes
' only from the sheet passed to the constructor, so Update needs that overload. Visible also
' recolours a shared canvas background rectangle.
Imports System.Windows
Imports System.Windows.Media

Public Class CsPaper
    Private pDoc As CsDocument    'Parent document
    Private pSheet As CsSheet     'Parent sheet
    Private pVisible As Boolean = True
    ''' <summary>
    ''' Stored as given, whatever the orientation. DrawingWidth and DrawingHeight swap the sides for
    ''' landscape.
    ''' </summary>
    Private pPaperSize As New Size(8.5, 11)
    Private pPaperOrientration As CsPaperOrientation = CsPaperOrientation.Landscape
    Private pPaperUnits As CsPaperUnits = CsPaperUnits.Inches
    Private pPaperScaleOutput As Double = 1
    ''' <summary>
    ''' With the defaults of 20 and 1, each paper unit becomes 20 drawing units.
    ''' </summary>
    Private pPaperScaleUnits As Double = 20
    Private pBorderMargin As Double = 0.25
    Private pBorderThickness As Double = 1
    ''' <summary>
    ''' Receives the paper fill. Visual returns this visual.
    ''' </summary>
    Public dv As New Windows.Media.DrawingVisual
    ''' <summary>
    ''' Receives the border rectangle drawn by Update.
    ''' </summary>
    Public bdv As New Windows.Media.DrawingVisual '<<< 9/18/12 original bad drawing visual
    Private gridDrawn As Boolean
    Private minorOn As Boolean

    ''' <summary>
    ''' This constructor leaves Document and Sheet as Nothing. Update reaches Document.Grid, so it
    ''' needs the sheet overload.
    ''' </summary>
    Public Sub New()
    End Sub
    ' Overloading....
    Public Sub New(ByRef ParentSheet As CsSheet)
        pSheet = ParentSheet
        ' The document is read from the sheet once, here.
        pDoc = ParentSheet.Document
    End Sub

    Public ReadOnly Property Document() As CsDocument
        Get
            Return pDoc
        End Get
    End Property

    Public ReadOnly Property Sheet() As CsSheet
        Get
            Return pSheet
        End Get
    End Property

    Public Property Visible() As Boolean
        Get
            Return pVisible
        End Get
        Set(value As Boolean)
            pVisible = value
            ' Besides the background colour, Update checks this flag to decide whether to draw
            ' anything.
            If pVisible = True Then
                csApp.canvasBackgroundRect.Fill = System.Windows.Media.Brushes.SteelBlue
            Else
                csApp.canvasBackgroundRect.Fill = System.Windows.Media.Brushes.White
            End If
        End Set
    End Property

    Public Property PaperSize() As Size
        Get
            Return pPaperSize
        End Get
        Set(PaperSize As Size)
            pPaperSize = PaperSize
        End Set
    End Property

    Public Property PaperOrientation() As CsPaperOrientation '<<< 3/24/13 paperorientation
        Get
            Return pPaperOrientration
        End Get

        Set(PaperOrientation As CsPaperOrientation)
            pPaperOrientration = PaperOrientation

        End Set
    End Property

    Public Property PaperUnits() As CsPaperUnits
        Get
            Return pPaperUnits
        End Get
        Set(PaperUnits As CsPaperUnits)
            pPaperUnits = PaperUnits
        End Set
    End Property

    Public Property PaperScaleOutput() As System.Double '<<< Printed model to this scale
        Get
            Return pPaperScaleOutput
        End Get
        Set(PaperScaleOutput As System.Double)
            pPaperScaleOutput = PaperScaleOutput
        End Set
    End Property
    Public Property PaperScaleUnits() As System.Double '<<< Model size to this scale
        Get
            Return pPaperScaleUnits
        End Get
        Set(PaperScaleUnits As System.Double)
            pPaperScaleUnits = PaperScaleUnits
        End Set
    End Property

    Public ReadOnly Property DrawingWidth() As Double
        Get
            ' Portrait uses the paper width as the drawing width, and any other orientation swaps
            ' the sides. For example, 8.5 x 11 in landscape at 20/1 gives width 220 and height
            ' 170.
            If PaperOrientation = CsPaperOrientation.Portrait Then
                Return (PaperScaleUnits / PaperScaleOutput) * PaperSize.Width
            Else
                Return (PaperScaleUnits / PaperScaleOutput) * PaperSize.Height
            End If
        End Get
    End Property
    Public ReadOnly Property DrawingHeight() As Double
        Get
            If PaperOrientation = CsPaperOrientation.Portrait Then
                Return (PaperScaleUnits / PaperScaleOutput) * PaperSize.Height
            Else
                Return (PaperScaleUnits / PaperScaleOutput) * PaperSize.Width
            End If
        End Get
    End Property


    Public Property BorderMargin() As Double
        Get
            Return pBorderMargin
        End Get
        Set(BorderMargin As Double)
            pBorderMargin = BorderMargin
        End Set
    End Property

    Public Property BorderThickness() As Double
        Get
            Return pBorderThickness
        End Get
        Set(BorderThickness As Double)
            pBorderThickness = BorderThickness
        End Set
    End Property

    ''' <summary>
    ''' Border rectangle at the origin, inset by the scaled margin on each side. With the defaults
    ''' the inset is 20 x 0.25 = 5, so 220 x 170 becomes 210 x 160.
    ''' </summary>
    Public ReadOnly Property BorderBounds() As Rect
        Get
            Dim borderRect As Rect
            borderRect.X = 0
            borderRect.Y = 0
            Try
                borderRect.Width = DrawingWidth - (((PaperScaleUnits / PaperScaleOutput) * BorderMargin) * 2)
            Catch ex As Exception
                borderRect.Width = 0
            End Try
            Try
                borderRect.Height = DrawingHeight - (((PaperScaleUnits / PaperScaleOutput) * BorderMargin) * 2)
            Catch ex As Exception
                borderRect.Height = 0
            End Try

            Return borderRect
        End Get
    End Property

    Public ReadOnly Property PaperBounds() As Rect
        Get
            Dim PBounds As Rect
            ' Shifts the sheet up and left by the scaled margin, so the border at the origin sits
            ' inside it. With the defaults, X and Y are -5.
            PBounds.X = -((PaperScaleUnits / PaperScaleOutput) * BorderMargin)
            PBounds.Y = -((PaperScaleUnits / PaperScaleOutput) * BorderMargin)
            PBounds.Width = DrawingWidth
            PBounds.Height = DrawingHeight

            Return PBounds
        End Get
    End Property

    Public ReadOnly Property Visual() As Windows.Media.DrawingVisual '<<< 8/21/13 cswpf4 stacking order using add values not new dv
        Get
            Return dv
        End Get
    End Property

    Public Sub Update()
        'This updates paper size, location and border
        Dim paperRect = New Rect
        Dim borderRect = New Rect

        Dim dc As DrawingContext = dv.RenderOpen 'This is the paper
        ' Both visuals are reopened on every call. When Visible is False they close with nothing
        ' drawn, which clears the paper and border.
        Dim bdc As DrawingContext = bdv.RenderOpen 'This is the border

        If Me.Visible = True Then

            'Figures out location and size of paper
            paperRect.X = -((PaperScaleUnits / PaperScaleOutput) * BorderMargin)
            ' Y reuses X because the margin is the same on both axes.
            paperRect.Y = paperRect.X
            paperRect.Width = DrawingWidth
            paperRect.Height = DrawingHeight

            dc.DrawRectangle(Brushes.White, Nothing, paperRect)

            Dim scaledBorderThickness As Double

            ' With inch units, BorderThickness is converted from millimetres to inches first;
            ' otherwise it is used as is. Either way it is then scaled into drawing units like the
            ' other sizes.
            If PaperUnits = CsPaperUnits.Inches Then

                scaledBorderThickness = (PaperScaleUnits / PaperScaleOutput) * convMmToInches(BorderThickness)

            Else

                scaledBorderThickness = (PaperScaleUnits / PaperScaleOutput) * BorderThickness

            End If

            borderRect.X = 0
            borderRect.Y = 0
            ' Same rectangle as BorderBounds.
            Try
                borderRect.Width = DrawingWidth - (((PaperScaleUnits / PaperScaleOutput) * BorderMargin) * 2)
            Catch ex As Exception
                borderRect.Width = 0
            End Try
            Try
                borderRect.Height = DrawingHeight - (((PaperScaleUnits / PaperScaleOutput) * BorderMargin) * 2)
            Catch ex As Exception
                borderRect.Height = 0
            End Try

            ' The border is only stroked, not filled, so the paper fill in dv stays visible inside
            ' it.
            bdc.DrawRectangle(Nothing, New Pen(Brushes.Black, scaledBorderThickness), borderRect)

        End If

        dc.Close()
        bdc.Close()

        ' The grid is refreshed after both contexts close, whether or not the paper is visible.
        Document.Grid.Update(False)

    End Sub
End Class
