' Places a sleeve as a filled rectangular polyline, Width wide, lying along the line from
' StartPoint to EndPoint. Pipe and Fill act as templates: setting StartPointSet clones both onto a
' new polyline added to the document. Update then turns the hatch to the current direction and
' rebuilds the four corners. Clear deletes the polyline, while Reset only forgets it.
Imports System.Windows
Imports System.Windows.Media

Public Class CsSleevePlacement
    Public pDoc As CsDocument
    Private pPolyline As CsPolyline
    Private pPipe As CsPipe
    Private pFill As CsFill
    Private pWidth As Double
    Private pStartPoint As Point
    Private pEndPoint As Point
    Private pStartPointSet As Boolean

    Sub New(ParentDocument As CsDocument)
        Document = ParentDocument
    End Sub

    Private Property Document As CsDocument
        Get
            Return pDoc
        End Get
        Set(value As CsDocument)
            pDoc = value
        End Set
    End Property

    Public ReadOnly Property Polyline As CsPolyline
        Get
            Return pPolyline
        End Get
    End Property

    Public Property Pipe As CsPipe
        Get
            Return pPipe
        End Get
        Set(value As CsPipe)
            pPipe = value
        End Set
    End Property

    Public Property Fill As CsFill
        Get
            Return pFill
        End Get
        Set(value As CsFill)
            pFill = value
        End Set
    End Property

    Public Property Width As Double
        Get
            Return pWidth
        End Get
        Set(value As Double)
            pWidth = value
        End Set
    End Property

    Public Property StartPoint As Point
        Get
            Return pStartPoint
        End Get
        Set(value As Point)
            pStartPoint = value
        End Set
    End Property

    Public Property EndPoint As Point
        Get
            Return pEndPoint
        End Get
        Set(value As Point)
            pEndPoint = value
        End Set
    End Property

    ''' <summary>
    ''' The setter builds and adds a new polyline whatever value is assigned, so Pipe and Fill must
    ''' already be set. A hatch fill takes its thickness from the layer when the polyline's
    ''' thickness is inherited.
    ''' </summary>
    Public Property StartPointSet As Boolean
        Get
            Return pStartPointSet
        End Get
        Set(value As Boolean)
            Dim mPipe As CsPipe

            mPipe = Pipe.Clone
            pStartPointSet = value
            pPolyline = New CsPolyline(Document)
            pPolyline.DataObject = mPipe
            mPipe.ParentEntity = pPolyline
            pPolyline.Fill = Fill.Clone
            Document.Entities.Add(pPolyline)
            If pPolyline.Fill.Type = CsFillType.Hatch Then
                If pPolyline.LineThickness.Inherited Then
                    pPolyline.Fill.HatchThickness = Document.Layers(pPolyline.Layer).LineThickness
                Else
                    pPolyline.Fill.HatchThickness = pPolyline.LineThickness.Thickness
                End If
            End If
            pPolyline.Fill.Update()
        End Set
    End Property

    ''' <summary>
    ''' Drops the reference without deleting, so the polyline already added to Document.Entities
    ''' stays in the drawing.
    ''' </summary>
    Public Sub Reset()
        pStartPointSet = False
        pPolyline = Nothing
    End Sub

    ''' <summary>
    ''' Any exception from Delete is ignored, including the null reference raised when no polyline
    ''' was created.
    ''' </summary>
    Public Sub Clear()
        pStartPointSet = False
        Try
            pPolyline.Delete(False)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Update()
        If StartPointSet Then
            Dim mAngle As Double

            mAngle = modFormulas.getAngle(StartPoint, EndPoint)
            ' The hatch angle is the template's angle plus the sleeve direction, so a template at
            ' 45 on a sleeve heading 30 hatches at 75.
            If pPolyline.Fill.Type = CsFillType.Hatch Then
                pPolyline.Fill.HatchAngle = Fill.HatchAngle + mAngle
                pPolyline.Fill.Update()
            End If
            calculatePoints()
            pPolyline.Update(CsUpdateType.Redraw)
        End If
    End Sub

    ''' <summary>
    ''' Corners run start, end, end, start, offset Width / 2 to one side of the axis and then to the
    ''' other, which gives a closed outline order. With Width 4, each corner lies 2 from the centre
    ''' line, so the sleeve is 4 across.
    ''' </summary>
    Private Sub calculatePoints()
        Dim mPoint As Point
        Dim mAngle As Double

        Polyline.Points = New PointCollection
        mAngle = modFormulas.getAngle(StartPoint, EndPoint)
        mPoint = getPointPolar(StartPoint, Width / 2, mAngle - 90)
        pPolyline.Points.Add(mPoint)
        mPoint = getPointPolar(EndPoint, Width / 2, mAngle - 90)
        pPolyline.Points.Add(mPoint)
        mPoint = getPointPolar(EndPoint, Width / 2, mAngle + 90)
        pPolyline.Points.Add(mPoint)
        mPoint = getPointPolar(StartPoint, Width / 2, mAngle + 90)
        pPolyline.Points.Add(mPoint)
    End Sub
End Class
