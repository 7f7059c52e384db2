' Manages the door and window openings that sit on a parent polyline entity. It splits that
' polyline's outline into separate point runs, with gaps where openings lie. It writes and reads
' the openings in a fixed binary field order, and passes drawing, GDI+ printing and DXF export on
' to each opening. Setting ParentEntity moves this object's visual under the parent's visual, and
' BuildPath relies on that parent being a CsPolyline. Each opening points back to its container
' through its Parent, which Load and Clone both set.
Imports System.Collections.ObjectModel
Imports System.Windows.Media

Public Class CsDoorsWindows
    Inherits CsDataObject

    Public DoorsWindows As New Collection(Of CsDoorWindow)
    Public Color As CsColor
    Public LineThickness As New CsLineThickness

    Private pParent As CsEntity

    ''' <summary>
    ''' New containers start with color and thickness marked Inherited; Clone replaces both with
    ''' copies of the source's values.
    ''' </summary>
    Public Sub New()
        Color = New CsColor
        Color.Inherited = True
        LineThickness.Inherited = True
    End Sub

    Public Property ParentEntity As Object
        Get
            Return pParent
        End Get
        Set(value As Object)
            ' The visual is detached from the previous parent before it is added to the new one,
            ' so it is never a child of two entity visuals. Clearing the parent only detaches it,
            ' and any exception from that removal, for example when there was no previous parent,
            ' is caught and ignored.
            Dim oldParent As CsEntity = pParent
            pParent = value
            If pParent IsNot Nothing Then
                If oldParent IsNot Nothing Then oldParent.EntityVisual.Children.Remove(Me.DataVisual)
                pParent.EntityVisual.Children.Add(Me.DataVisual)
            Else
                Try
                    oldParent.EntityVisual.Children.Remove(Me.DataVisual)
                Catch ex As Exception

                End Try
            End If
        End Set
    End Property

    Public Function BuildPath() As Collection(Of PointCollection)
        ' The parent is read as a CsPolyline. Each returned PointCollection is one drawable run of
        ' its outline, and the openings become the gaps between runs.
        Dim pl As CsPolyline = ParentEntity
        Dim al As New Collection(Of PointCollection)
        Dim pc As New PointCollection
        Dim pFig As PathFigure
        Dim ps As PolyLineSegment
        Dim pts As PointCollection
        Dim firstinsertion As Boolean
        pc.Add(pl.Points(0))
        ' Openings recompute their endpoints first, and every used flag is reset so each opening
        ' can cut at most one gap per call.
        For Each dw As CsDoorWindow In DoorsWindows
            dw.UpdatePoints()
        Next
        For Each dw As CsDoorWindow In DoorsWindows
            dw.used = False
        Next
        ' First and last vertices within 0.01 of each other mark the outline as closed.
        If getDistance(pl.Points(0), pl.Points(pl.Points.Count - 1)) < 0.01 Then firstinsertion = True
        For i As Integer = 0 To pl.Points.Count - 2
            Dim startPoint, endPoint As Windows.Point
            startPoint = pl.Points(i)
            endPoint = pl.Points(i + 1)
            Dim mindist As Double
            Dim s1, s2 As Double
            Dim nextDoorWindow As CsDoorWindow
            Dim w As Boolean = True
            ' Repeatedly picks the unused, fitting opening whose two endpoints both lie within
            ' 0.001 of this segment and whose nearer end is closest to the segment start, so gaps
            ' are cut in order along the segment. An opening that lies on no segment is never
            ' marked used and leaves no gap.
            Do While w = True
                w = False
                mindist = 99999999999999.0
                nextDoorWindow = Nothing
                For Each dw As CsDoorWindow In DoorsWindows
                    If Not dw.used And Not dw.UnableToFit Then
                        If nearestPointDistance(dw.StartPoint, startPoint, endPoint) < 0.001 And nearestPointDistance(dw.EndPoint, startPoint, endPoint) < 0.001 Then
                            s1 = getDistance(startPoint, dw.StartPoint)
                            s2 = getDistance(startPoint, dw.EndPoint)
                            If s1 < s2 Then
                                If s1 < mindist Then
                                    mindist = s1
                                    nextDoorWindow = dw
                                End If
                            Else
                                If s2 < mindist Then
                                    mindist = s2
                                    nextDoorWindow = dw
                                End If
                            End If
                        End If
                    End If
                Next
                If nextDoorWindow IsNot Nothing Then
                    s1 = getDistance(startPoint, nextDoorWindow.StartPoint)
                    s2 = getDistance(startPoint, nextDoorWindow.EndPoint)
                    ' The current run ends at the opening's end nearer the segment start, and a
                    ' new run begins at the far end. For example, on a segment from (0,0) to
                    ' (10,0) with an opening from (6,0) to (4,0), the run ends at (4,0) and the
                    ' next run starts at (6,0).
                    If s1 < s2 Then
                        pc.Add(nextDoorWindow.StartPoint)
                        al.Add(pc)
                        pc = New PointCollection
                        pc.Add(nextDoorWindow.EndPoint)
                    Else
                        pc.Add(nextDoorWindow.EndPoint)
                        al.Add(pc)
                        pc = New PointCollection
                        pc.Add(nextDoorWindow.StartPoint)
                    End If
                    nextDoorWindow.used = True
                    w = True
                Else
                    w = False
                End If
            Loop
            pc.Add(endPoint)
            ' On the last segment the open run is closed off. For a closed outline it first gets
            ' an extra point 0.01 past the first vertex along the first segment.
            If i = pl.Points.Count - 2 Then
                If firstinsertion Then pc.Add(getPointPolar(pl.Points(0), 0.01, getAngle(pl.Points(0), pl.Points(1))))
                al.Add(pc)
            End If
        Next
        ' For a closed outline the first run, minus its duplicated start vertex, is appended to
        ' the last run and then dropped, so the run passing the closing vertex is one continuous
        ' path. For example, a closed square P0, P1, P2, P3, P0 with one opening on P1–P2 gives a
        ' single run: far end, P2, P3, P0, the 0.01 point, P1, near end.
        If firstinsertion Then
            If al.Count > 1 Then
                Dim ptc1, ptc2 As PointCollection
                Dim p As Windows.Point
                ptc1 = al(0)
                ptc2 = al(al.Count - 1)
                Dim intCnt As Integer = 0
                For Each p In ptc1
                    intCnt += 1
                    If intCnt > 1 Then ptc2.Add(p)
                Next
                al.RemoveAt(0)
            End If
        End If
        Return al
    End Function

    ''' <summary>
    ''' Writes a type tag, the count, then thirteen values per opening, and Load must read them in
    ''' exactly this order. Color and LineThickness are not written.
    ''' </summary>
    Friend Overrides Sub Save(ByRef bw As IO.BinaryWriter)
        bw.Write("CsDoorsWindows")
        bw.Write(DoorsWindows.Count)
        For Each doorWindow In DoorsWindows
            bw.Write(doorWindow.StartPoint.X)
            bw.Write(doorWindow.StartPoint.Y)
            bw.Write(doorWindow.EndPoint.X)
            bw.Write(doorWindow.EndPoint.Y)
            bw.Write(doorWindow.InsertionPoint.X)
            bw.Write(doorWindow.InsertionPoint.Y)
            bw.Write(doorWindow.InsertionPointSet)
            bw.Write(doorWindow.OrientationPoint.X)
            bw.Write(doorWindow.OrientationPoint.Y)
            bw.Write(CInt(doorWindow.Style))
            bw.Write(CInt(doorWindow.Alignment))
            bw.Write(doorWindow.IsLeft)
            bw.Write(doorWindow.Width)
        Next
    End Sub

    ''' <summary>
    ''' Reading starts just after the type tag, which this method does not consume. The openings are
    ''' appended to the existing collection rather than replacing it.
    ''' </summary>
    Friend Overrides Sub Load(ByRef br As IO.BinaryReader, rev As Integer)
        Dim c As Integer = br.ReadInt32
        For i As Integer = 1 To c
            Dim dw As New CsDoorWindow
            dw.Parent = Me
            dw.StartPoint.X = br.ReadDouble
            dw.StartPoint.Y = br.ReadDouble
            dw.EndPoint.X = br.ReadDouble()
            dw.EndPoint.Y = br.ReadDouble
            dw.InsertionPoint.X = br.ReadDouble
            dw.InsertionPoint.Y = br.ReadDouble
            dw.InsertionPointSet = br.ReadBoolean
            dw.OrientationPoint.X = br.ReadDouble
            dw.OrientationPoint.Y = br.ReadDouble
            dw.Style = br.ReadInt32
            dw.Alignment = br.ReadInt32
            dw.IsLeft = br.ReadBoolean
            dw.Width = br.ReadDouble
            DoorsWindows.Add(dw)
        Next
    End Sub

    Public Overrides Sub PrintGDIPlus(ByRef g As Graphics)
        For Each dw In DoorsWindows
            dw.PrintGDIPlus(g)
        Next
    End Sub

    Friend Overrides Sub Update(ByRef dc As DrawingContext, UpdateType As CsUpdateType)
        For Each doorWindow In DoorsWindows
            doorWindow.Update(dc, UpdateType)
        Next
    End Sub

    Public Sub Export(ByRef mdl As WW.Cad.Model.DxfModel)
        For Each dw In DoorsWindows
            dw.Export(mdl)
        Next
    End Sub

    ''' <summary>
    ''' Each opening is cloned and re-pointed at the new container. The copy has no ParentEntity, so
    ''' its visual is not attached to any entity until one is set.
    ''' </summary>
    Public Function Clone() As CsDoorsWindows
        Dim n As New CsDoorsWindows
        Dim dw As CsDoorWindow
        For Each doorWindow In DoorsWindows
            dw = doorWindow.Clone()
            dw.Parent = n
            n.DoorsWindows.Add(dw)
        Next
        n.Color = Color.Clone()
        n.LineThickness = LineThickness.Clone()
        Return n
    End Function
End Class
