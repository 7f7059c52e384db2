' Models boundary geometry: square grid cells stored by integer offsets, polyline segments that
' join numbered nodes, and loops built from those segments. A CsBoundaryLoop is given its Segments
' and a StartNode. SetLoop then walks the segments outward from that node and joins their points
' in the order they are travelled. From those points it builds a closed PathGeometry, measures its
' area and derives a key from the sorted node numbers and the point count. Segments are linked
' only through their StartNode and EndNode numbers.
Imports System.Collections.ObjectModel
Imports System.Windows.Media
Imports Point = System.Windows.Point
Imports Rect = System.Windows.Rect

Public Class CsBoundaryCells
    Inherits KeyedCollection(Of String, CsBoundaryCell)
    ''' <summary>
    ''' Items are keyed by their offset pair, so offsets 2 and -1 give "2,-1", and a second cell
    ''' with the same offsets cannot be added.
    ''' </summary>
    Protected Overrides Function GetKeyForItem(item As CsBoundaryCell) As String
        Return item.Key
    End Function
End Class
Public Class CsBoundaryCell

    Public CellBounds As Rect
    Friend cellSize As Double
    Friend containsEntities As Boolean
    Friend finished As Boolean
    Public XOffset As Integer
    Public YOffset As Integer

    ''' <summary>
    ''' cellSize must be assigned before Center, because the Center setter reads it to size the
    ''' bounds.
    ''' </summary>
    Public Sub New(centerPoint As Point, size As Double, OffsetX As Integer, OffsetY As Integer)
        cellSize = size
        Center = centerPoint
        XOffset = OffsetX
        YOffset = OffsetY
    End Sub

    Public ReadOnly Property Key As String
        Get
            Return XOffset & "," & YOffset
        End Get
    End Property
    ''' <summary>
    ''' The getter returns the middle of CellBounds, and the setter centres a cellSize square on the
    ''' point, so centre (10,10) with size 4 gives bounds at (8,8), 4 by 4.
    ''' </summary>
    Public Property Center As Point
        Get
            Return New Point(CellBounds.X + CellBounds.Width / 2, CellBounds.Y + CellBounds.Height / 2)
        End Get
        Set(value As Point)
            CellBounds.X = value.X - cellSize / 2
            CellBounds.Y = value.Y - cellSize / 2
            CellBounds.Width = cellSize
            CellBounds.Height = cellSize
        End Set
    End Property

End Class
Public Class CsBoundarySegment

    Public Handle As String

    Public Points As New PointCollection
    Public StartNode As Integer
    Public EndNode As Integer
    Public Assigned As Boolean
    Public BaseAngle As Double

    Public Sub New()
        Handle = generateHandle()
    End Sub
    ''' <summary>
    ''' StartPoint and EndPoint index Points directly, so a segment needs at least one point, and
    ''' the angle properties need at least two.
    ''' </summary>
    Public Property StartPoint As Point
        Get
            Return Points(0)
        End Get
        Set(value As Point)
            Points(0) = value
        End Set
    End Property
    Public Property EndPoint As Point
        Get
            Return Points(Points.Count - 1)
        End Get
        Set(value As Point)
            Points(Points.Count - 1) = value
        End Set
    End Property
    ''' <summary>
    ''' Input angles run from the neighbouring point toward the end point, and output angles run
    ''' from the end point outward, by swapping the arguments.
    ''' </summary>
    Public ReadOnly Property StartInputAngle As Double
        Get
            Return getAngle(Points(1), Points(0))
        End Get
    End Property
    Public ReadOnly Property StartOutputAngle As Double
        Get
            Return getAngle(Points(0), Points(1))
        End Get
    End Property
    Public ReadOnly Property EndInputAngle As Double
        Get
            Return getAngle(Points(Points.Count - 2), Points(Points.Count - 1))
        End Get
    End Property
    Public ReadOnly Property EndOutputAngle As Double
        Get
            Return getAngle(Points(Points.Count - 1), Points(Points.Count - 2))
        End Get
    End Property
End Class
Public Class CsBoundaryLoop

    Public Segments As New Collection(Of CsBoundarySegment)
    Public StartNode As Integer
    Public StartPoint As Point
    Public Points As New PointCollection
    Public Path As New PathGeometry
    Public Area As Double
    Public loopKey As String

    ''' <summary>
    ''' Points is appended to without being cleared first.
    ''' </summary>
    Public Sub SetLoop()
        Dim s As CsBoundarySegment
        Dim StartN As Integer
        Dim c As New Collection
        Dim a As Object
        Dim keys() As Integer
        Dim i As Integer
        Dim EndN As Integer
        Dim Repeat As Boolean
        Dim fig As New PathFigure
        Dim figC As New PathFigureCollection
        Dim seg As New PolyLineSegment
        Dim pts As New PointCollection
        'Check to see if we are back on start node yet

        StartN = StartNode
        For Each s In Segments
            s.Assigned = False
        Next
        Do Until Repeat
            Repeat = True
            ' A segment met at its StartNode is copied forward, and one met at its EndNode is
            ' copied in reverse, so the points follow the direction of travel. The current node
            ' then moves to the segment's other end, so matches depend on the order of the
            ' collection.
            For Each s In Segments
                If Not s.Assigned Then
                    If s.StartNode = StartN Then
                        For i = 0 To s.Points.Count - 1
                            Points.Add(New Point(s.Points(i).X, s.Points(i).Y))
                        Next
                        StartN = s.EndNode
                        s.Assigned = True
                    ElseIf s.EndNode = StartN Then
                        For i = s.Points.Count - 1 To 0 Step -1
                            Points.Add(New Point(s.Points(i).X, s.Points(i).Y))
                        Next
                        StartN = s.StartNode
                        s.Assigned = True
                    End If
                    If StartN = StartNode Then Repeat = True
                End If
            Next
        Loop
        ' Points(0) needs Points to be non-empty at this stage.
        fig.StartPoint = Points(0)
        For i = 1 To Points.Count - 1
            pts.Add(Points(i))
        Next

        seg.Points = pts
        fig.Segments.Add(seg)
        fig.IsClosed = True
        figC.Add(fig)
        Path.Figures = figC
        ' The area is computed with an absolute flattening tolerance of 0.01.
        Area = Path.GetArea(0.01, ToleranceType.Absolute)
        ' Collection.Add throws on a duplicate key, and swallowing that error keeps each node
        ' number once.
        For Each s In Segments
            Try
                c.Add(s.StartNode, CStr(s.StartNode))
            Catch ex As Exception
            End Try
            Try
                c.Add(s.EndNode, CStr(s.EndNode))
            Catch ex As Exception
            End Try
        Next
        ReDim keys(c.Count - 1)
        For i = 1 To c.Count
            keys(i - 1) = CInt(c(i))
        Next
        ' Sorting makes the key independent of segment order: nodes 7, 3 and 5 with 9 points give
        ' "3-5-7-(9)".
        Array.Sort(Of Integer)(keys)

        For i = 0 To keys.Length - 1

            If i = 0 Then
                loopKey = keys(i)
            Else
                loopKey = loopKey & "-" & keys(i)
            End If
        Next
        loopKey &= "-(" & Points.Count & ")"
    End Sub
End Class
