' Stores a closed outline as a list of points and keeps a WPF PathGeometry built from them, in two
' classes with the same layout: one for an area and one for a hole. Points holds the data and Path
' is derived from it. Each transform moves the points in place and then calls UpdatePath to
' rebuild the geometry. Save and Load read and write only the points, so a loaded object needs an
' UpdatePath call or a transform before Path shows the outline.
Imports System.Windows.Media

Public Class CsPolylineArea
#Region " Properties "
    Private pPoints As New PointCollection
    Public Property Points() As PointCollection
        Get
            Return pPoints
        End Get
        Set(ByVal value As PointCollection)
            pPoints = value
        End Set
    End Property

    Private pPath As New PathGeometry
    Public Property Path() As PathGeometry
        Get
            Return pPath
        End Get
        Set(ByVal value As PathGeometry)
            pPath = value
        End Set
    End Property
#End Region


#Region " Save & Load "
    ''' <summary>
    ''' Writes an Int32 count followed by X then Y doubles for each point; Load must read in exactly
    ''' this order.
    ''' </summary>
    Public Sub Save(ByVal bw As System.IO.BinaryWriter)
        bw.Write(Points.Count)

        Dim i As Integer
        For i = 0 To Points.Count - 1
            bw.Write(Points(i).X)
            bw.Write(Points(i).Y)
        Next
    End Sub
    ''' <summary>
    ''' Adds the read points to whatever Points already holds and does not rebuild Path.
    ''' </summary>
    Friend Sub Load(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)
        Dim i As Integer
        Dim totItem As Integer = br.ReadInt32
        For i = 1 To totItem
            ' Both ReadDouble calls run left to right as arguments, so X is read before Y,
            ' matching Save.
            Points.Add(New Windows.Point(br.ReadDouble, br.ReadDouble))
        Next
    End Sub
#End Region

#Region " Basic Functions "
    ''' <summary>
    ''' Copies each point into a new collection, so moving the clone leaves this object's points
    ''' alone; Path is copied by the geometry's own Clone.
    ''' </summary>
    Public Function Clone() As CsPolylineArea

        Dim mgItem As New CsPolylineArea

        Dim i As Integer
        For i = 0 To Points.Count - 1
            mgItem.Points.Add(New System.Windows.Point(Points(i).X, Points(i).Y))
        Next
        mgItem.Path = Path.Clone
        Return mgItem
    End Function

#End Region

#Region " Manipulations "
    ''' <summary>
    ''' Delta is used as a vector: with Delta (5,-2), point (1,1) becomes (6,-1).
    ''' </summary>
    Public Sub Offset(ByVal Delta As Windows.Point)
        Dim Transf As New TranslateTransform(Delta.X, Delta.Y)
        Dim i As Integer
        For i = 0 To Points.Count - 1
            Points(i) = Transf.Transform(Points(i))
        Next i

        Me.UpdatePath()
    End Sub
    ''' <summary>
    ''' Angle is in degrees, as RotateTransform takes it, and the turn is about BasePoint rather
    ''' than the origin.
    ''' </summary>
    Public Sub Rotate(ByVal BasePoint As Windows.Point, ByVal Angle As Double)
        Dim Transf As New RotateTransform(Angle, BasePoint.X, BasePoint.Y)
        Dim i As Integer
        For i = 0 To Points.Count - 1
            Points(i) = Transf.Transform(Points(i))
        Next i

        Me.UpdatePath()
    End Sub
    ''' <summary>
    ''' Scales uniformly about BasePoint: with base (10,10) and factor 2, point (12,10) becomes
    ''' (14,10), so BasePoint itself never moves.
    ''' </summary>
    Public Sub Scale(ByVal BasePoint As Windows.Point, ByVal ScaleFactor As Double)
        Dim Transf As New ScaleTransform(ScaleFactor, ScaleFactor, BasePoint.X, BasePoint.Y)
        Dim i As Integer
        For i = 0 To Points.Count - 1
            Points(i) = Transf.Transform(Points(i))
        Next i

        Me.UpdatePath()
    End Sub
    ''' <summary>
    ''' Same as Scale but with separate X and Y factors, so the shape can be stretched along one
    ''' axis.
    ''' </summary>
    Public Sub Scale2(ByVal BasePoint As Windows.Point, ByVal ScaleFactorX As Double, ByVal ScaleFactorY As Double)
        Dim Transf As New ScaleTransform(ScaleFactorX, ScaleFactorY, BasePoint.X, BasePoint.Y)
        Dim i As Integer
        For i = 0 To Points.Count - 1
            Points(i) = Transf.Transform(Points(i))
        Next i

        Me.UpdatePath()
    End Sub

#End Region

#Region " Redraw "
    ''' <summary>
    ''' Puts Points(0) in the figure's start point and every later point in one PolyLineSegment,
    ''' then swaps the figure list on the existing geometry so that code holding Path sees the new
    ''' shape.
    ''' </summary>
    Public Sub UpdatePath()
        Dim curFig As PathFigure
        ' This local shadows the Path property, which is why the geometry is reached through
        ' Me.Path below.
        Dim Path As New PathFigureCollection
        Dim LineSegment As PolyLineSegment
        Dim lineSeg As PointCollection




        LineSegment = New PolyLineSegment

        curFig = New PathFigure
        lineSeg = New PointCollection

        ' With zero or one point nothing is built and Path keeps its previous figures.
        If Me.Points.Count > 1 Then
            curFig.StartPoint = Me.Points(0)
            Dim i As Integer
            For i = 1 To Me.Points.Count - 1
                lineSeg.Add(Me.Points(i))
            Next
            LineSegment.Points = lineSeg
            curFig.Segments.Add(LineSegment)
            ' Closing the figure draws the edge from the last point back to the first, so callers
            ' do not repeat the first point.
            curFig.IsClosed = True

            Path.Add(curFig)

            Me.Path.Figures = Path
        End If


    End Sub
#End Region
End Class
''' <summary>
''' Mirrors CsPolylineArea in storage, file format and rebuild logic, but offers only uniform
''' scaling.
''' </summary>
Public Class CsPolylineHole
#Region " Properties "
    Private pPoints As New Windows.Media.PointCollection
    Public Property Points() As Windows.Media.PointCollection
        Get
            Return pPoints
        End Get
        Set(ByVal value As Windows.Media.PointCollection)
            pPoints = value
        End Set
    End Property

    Private pPath As New Windows.Media.PathGeometry
    Public Property Path() As Windows.Media.PathGeometry
        Get
            Return pPath
        End Get
        Set(ByVal value As Windows.Media.PathGeometry)
            pPath = value
        End Set
    End Property
#End Region


#Region " Save & Load "
    Public Sub Save(ByVal bw As System.IO.BinaryWriter)
        bw.Write(Points.Count)

        Dim i As Integer
        For i = 0 To Points.Count - 1
            bw.Write(Points(i).X)
            bw.Write(Points(i).Y)
        Next
    End Sub
    ''' <summary>
    ''' Like the area's Load, this appends to existing points and leaves Path to be rebuilt later.
    ''' </summary>
    Friend Sub Load(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)
        Dim i As Integer
        Dim totItem As Integer = br.ReadInt32
        For i = 1 To totItem
            Points.Add(New Windows.Point(br.ReadDouble, br.ReadDouble))
        Next
    End Sub
#End Region

#Region " Basic Functions "
    Public Function Clone() As CsPolylineHole

        Dim mgItem As New CsPolylineHole

        Dim i As Integer
        For i = 0 To Points.Count - 1
            ' Each point is copied into the clone's own collection rather than sharing this
            ' object's collection.
            mgItem.Points.Add(New System.Windows.Point(Points(i).X, Points(i).Y))
        Next
        mgItem.Path = Path.Clone
        Return mgItem
    End Function

#End Region

#Region " Manipulations "
    Public Sub Offset(ByVal Delta As Windows.Point)
        Dim Transf As New Windows.Media.TranslateTransform(Delta.X, Delta.Y)
        Dim i As Integer
        For i = 0 To Points.Count - 1
            Points(i) = Transf.Transform(Points(i))
        Next i

        Me.UpdatePath()
    End Sub
    Public Sub Rotate(ByVal BasePoint As Windows.Point, ByVal Angle As Double)
        Dim Transf As New Windows.Media.RotateTransform(Angle, BasePoint.X, BasePoint.Y)
        Dim i As Integer
        For i = 0 To Points.Count - 1
            Points(i) = Transf.Transform(Points(i))
        Next i

        Me.UpdatePath()
    End Sub
    Public Sub Scale(ByVal BasePoint As Windows.Point, ByVal ScaleFactor As Double)
        Dim Transf As New Windows.Media.ScaleTransform(ScaleFactor, ScaleFactor, BasePoint.X, BasePoint.Y)
        Dim i As Integer
        For i = 0 To Points.Count - 1
            Points(i) = Transf.Transform(Points(i))
        Next i

        Me.UpdatePath()
    End Sub
#End Region

#Region " Redraw "
    Public Sub UpdatePath()
        Dim curFig As Windows.Media.PathFigure
        Dim Path As New Windows.Media.PathFigureCollection
        Dim LineSegment As Windows.Media.PolyLineSegment
        Dim lineSeg As Windows.Media.PointCollection


        LineSegment = New Windows.Media.PolyLineSegment


        curFig = New Windows.Media.PathFigure
        lineSeg = New Windows.Media.PointCollection

        ' Fewer than two points leaves Path unchanged; otherwise the figure is closed back to
        ' Points(0).
        If Me.Points.Count > 1 Then
            curFig.StartPoint = Me.Points(0)
            Dim i As Integer
            For i = 1 To Me.Points.Count - 1
                lineSeg.Add(Me.Points(i))
            Next
            LineSegment.Points = lineSeg
            curFig.Segments.Add(LineSegment)
            curFig.IsClosed = True

            Path.Add(curFig)

            ' Assigning Figures on the existing geometry keeps the same PathGeometry object.
            Me.Path.Figures = Path
        End If


    End Sub
#End Region
End Class
