' CsEllipse is a drawing entity that keeps an ellipse as two points, read either as center plus
' radius corner or as opposite corners of an axis-aligned box, depending on EllipseType. Update
' turns those points into the shared Path geometry and draws it into the fill, outline or
' selection visuals and the grip visual; SelectHitTest and MirrorEntity then work from that Path,
' so they reflect the last Update. Edits arrive through the grip, offset, rotate and scale
' methods, each of which rewrites the two points. Save and Load must write and read fields in the
' same order, with Load skipping fields by file revision, and Import, Export, ExportHatch and
' PrintGDIPlus map the same two points to DXF entities and GDI+ paths.
Imports System.Windows
Imports System.Windows.Media
Imports WW.Cad.Drawing.GDI

Imports System.Math
Imports System.IO
Imports WW.Cad.Model
Imports WW.Math
Imports WW.Cad.Model.Entities
Imports WW.Cad.Model.Tables
Imports Point = System.Windows.Point

Public Class CsEllipse
    Inherits CsEntity

    Private psPoint As Point
    Private pePoint As Point
    ''' <summary>
    ''' True once StartPoint has been assigned through its setter; Update draws nothing and the
    ''' ForceCircle snap is skipped until then.
    ''' </summary>
    Private psSet As Boolean
    ''' <summary>
    ''' When True, the end point is snapped so its X and Y offsets from the start point have equal
    ''' size, giving equal radii.
    ''' </summary>
    Private pForceCircle As Boolean = True
    Private pType As CsEllipseType = CsEllipseType.CenterAndRadius
    Private dv As DrawingVisual = New DrawingVisual

    ''' <summary>
    ''' Attaches FillVisual before MainVisual so the outline renders above the fill, then links
    ''' EntityVisual to the master drawing, the normal drawing or the owning symbol reference,
    ''' according to the parent kind and the active sheet.
    ''' </summary>
    Public Sub New(ByRef ParentContainer As Object)
        Parent = ParentContainer
        Handle = generateHandle()
        EntityVisual.Children.Add(FillVisual)
        EntityVisual.Children.Add(MainVisual)

        ' A Symbol parent attaches no visual here; only the document is taken from it.
        Select Case ParentType
            Case CsParentType.Document
                Document = Parent
                SheetNumber = Document.ActiveSheetNumber
                Layer = Parent.ActiveLayer.Name
                If Document.Sheets(SheetNumber).IsMasterSheet = True Then
                    Document.MasterDrawing.Children.Add(EntityVisual)
                Else
                    Document.Drawing.Children.Add(EntityVisual)
                End If
            Case CsParentType.Symbol
                Document = Parent.Document
            Case CsParentType.SymbolReference
                Document = Parent.Document
                Parent.EntityVisual.Children.Add(EntityVisual)
                Parent.SelectionVisual.Children.Add(SelectionVisual)
        End Select

        ' New entities take the document's active color, line style and line thickness; color and
        ' thickness go through Clone.
        If Document IsNot Nothing Then
            Color = Document.ActiveColor.Clone
            LineStyle = Document.ActiveLineStyle
            LineThickness = Document.ActiveLineThickness.Clone
        End If
    End Sub

    Public ReadOnly Property Length As Double
        Get
            Try
                If ForceCircle Then
                    Dim rad As Double
                    ' In circle mode only the X offset is used, which matches RadiusX because the
                    ' snap makes both offsets equal.
                    If EllipseType = CsEllipseType.BoundingBox Then rad = Abs(StartPoint.X - EndPoint.X) / 2 Else rad = Abs(StartPoint.X - EndPoint.X)
                    Return rad * 2 * PI
                Else
                    Dim rx, ry As Double
                    If EllipseType = CsEllipseType.BoundingBox Then
                        rx = Abs(StartPoint.X - EndPoint.X) / 2
                        ry = Abs(StartPoint.Y - EndPoint.Y) / 2
                    Else
                        rx = Abs(StartPoint.X - EndPoint.X)
                        ry = Abs(StartPoint.Y - EndPoint.Y)
                    End If
                    Return 2 * PI * Sqrt((rx ^ 2 + ry ^ 2) / 2)

                End If
            Catch ex As Exception

            End Try
        End Get
    End Property

    Public Property StartPoint() As Point
        Get
            Return psPoint
        End Get
        Set(ByVal value As Point)
            psPoint = value
            psSet = True
        End Set
    End Property

    Public Property EndPoint() As Point
        Get
            Return pePoint
        End Get
        Set(ByVal value As Point)
            pePoint = value
            If ForceCircle Then ForceCircle = True
        End Set
    End Property

    Public Property ForceCircle() As Boolean
        Get
            Return pForceCircle
        End Get
        Set(ByVal value As Boolean)
            pForceCircle = value
            If pForceCircle And StartPointSet Then
                Dim distance As Double
                Dim newEndPoint As Point
                If Abs(EndPoint.X - StartPoint.X) > Abs(EndPoint.Y - StartPoint.Y) Then
                    distance = Abs(EndPoint.X - StartPoint.X)
                    newEndPoint.X = EndPoint.X
                    If EndPoint.Y > StartPoint.Y Then
                        newEndPoint.Y = StartPoint.Y + distance
                    Else
                        newEndPoint.Y = StartPoint.Y - distance
                    End If
                    pePoint = newEndPoint
                Else
                    distance = Abs(EndPoint.Y - StartPoint.Y)
                    newEndPoint.Y = EndPoint.Y
                    If EndPoint.X > StartPoint.X Then
                        newEndPoint.X = StartPoint.X + distance
                    Else
                        newEndPoint.X = StartPoint.X - distance
                    End If
                    pePoint = newEndPoint
                End If
            End If
        End Set
    End Property

    Public Property EllipseType() As CsEllipseType
        Get
            Return pType
        End Get
        Set(ByVal value As CsEllipseType)
            pType = value

        End Set
    End Property

    Friend ReadOnly Property StartPointSet() As Boolean
        Get
            Return psSet
        End Get
    End Property

    ''' <summary>
    ''' Box mode returns the midpoint of the two corners; center mode returns the start point. Any
    ''' other EllipseType value yields the default point (0,0).
    ''' </summary>
    Public ReadOnly Property CenterPoint() As Point
        Get
            Select Case EllipseType
                Case CsEllipseType.BoundingBox
                    Dim np As Point
                    np.X = (EndPoint.X - StartPoint.X) / 2 + StartPoint.X
                    np.Y = (EndPoint.Y - StartPoint.Y) / 2 + StartPoint.Y
                    Return np
                Case CsEllipseType.CenterAndRadius
                    Return StartPoint
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Measured from CenterPoint, so in box mode this is half the width: start (0,0), end (10,4)
    ''' gives center (5,2), RadiusX 5, RadiusY 2.
    ''' </summary>
    Public ReadOnly Property RadiusX() As Double
        Get
            Return Abs(CenterPoint.X - EndPoint.X)
        End Get
    End Property

    Public ReadOnly Property RadiusY() As Double
        Get
            Return Abs(CenterPoint.Y - EndPoint.Y)
        End Get
    End Property

    ''' <summary>
    ''' Each removal sits in its own Try so a failure in one, such as the visual being absent from
    ''' one of the two drawings, does not skip the rest. Unless CancelUndo is set, the entity is
    ''' kept in DeleteHold afterwards.
    ''' </summary>
    Public Overrides Sub Delete(Optional CancelUndo As Boolean = False)
        Try
            Document.Drawing.Children.Remove(EntityVisual)
        Catch ex As Exception

        End Try
        Try
            Document.MasterDrawing.Children.Remove(EntityVisual)
        Catch ex As Exception

        End Try
        Try
            Document.Selection.SelectionVisual.Children.Remove(SelectionVisual)
        Catch ex As Exception

        End Try
        Try
            Document.Selection.GripVisual.Children.Remove(GripVisual)
        Catch ex As Exception

        End Try
        Try
            Document.Entities.Remove(Handle)
        Catch ex As Exception

        End Try
        Try
            If Document.Selection.Items.Contains(Handle) Then Document.Selection.Items.Remove(Handle)
        Catch ex As Exception

        End Try
        If CancelUndo = False Then
            Try
                Document.DeleteHold.Add(Me)
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Tests the point against the outline drawn with the effective line thickness, and against the
    ''' interior when the fill is not None. Path comes from the last Update.
    ''' </summary>
    Public Overrides Function SelectHitTest(hitPoint As Point) As Boolean
        Dim Rpen As New Media.Pen
        Dim ThicknessDoc As Double
        ' Thickness comes from the entity, else its layer; under a symbol reference an inherited
        ' value falls back to the reference and then the reference's layer. Other parent kinds
        ' leave it at 0.
        Select Case ParentType
            Case CsParentType.Document
                If LineThickness.Inherited Then
                    ThicknessDoc = Document.Layers(Layer).LineThickness
                Else
                    ThicknessDoc = LineThickness.Thickness
                End If
            Case CsParentType.SymbolReference
                Dim sr As CsSymbolReference = Parent
                If LineThickness.Inherited Then
                    If sr.LineThickness.Inherited Then
                        ThicknessDoc = Document.Layers(sr.Layer).LineThickness
                    Else
                        ThicknessDoc = sr.LineThickness.Thickness
                    End If
                Else
                    ThicknessDoc = LineThickness.Thickness
                End If
        End Select
        ' selDistance is in screen units, so dividing by Scale converts it to drawing units; the
        ' stroke is widened to at least twice that. With selDistance 5 and scale 2 the minimum
        ' width is 5 units.
        If (selDistance * 2) / Document.Scale > ThicknessDoc Then ThicknessDoc = (selDistance * 2) / Document.Scale
        Rpen.Brush = Brushes.Black
        Rpen.Thickness = ThicknessDoc
        Rpen.DashStyle = DashStyles.Solid
        If Path.StrokeContains(Rpen, hitPoint, 0.001, ToleranceType.Relative) Then
            Return True
        ElseIf Not Fill.Type = CsFillType.None Then
            If Path.FillContains(hitPoint, 0.001, ToleranceType.Relative) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns 0 for the start grip, 1 for the end grip and -1 for neither. The end point is tested
    ''' last, so it wins when both grips are within reach.
    ''' </summary>
    Public Overrides Function GripHitTest(hitPoint As Point) As Integer
        Dim GripIndex As Integer = -1
        Dim dist As Double = getDistance(hitPoint, StartPoint)
        If dist * Document.Scale < selDistance Then
            GripIndex = 0 ' Center/Corner 1
        End If
        dist = getDistance(hitPoint, EndPoint)
        If dist * Document.Scale < selDistance Then
            GripIndex = 1 ' RadiusX or corner 2
        End If
        Return GripIndex
    End Function

    Public Overrides Sub MoveGripPoint(toPoint As Point, index As Integer, ShiftPressed As Boolean)
        Dim delta As Point
        ' In box mode grip 0 moves just that corner. In center mode the whole ellipse is
        ' translated by writing the fields directly, so the radius offsets are kept and the
        ' setters' snap and start flag are bypassed.
        Select Case index
            Case 0
                If EllipseType = CsEllipseType.BoundingBox Then
                    StartPoint = toPoint

                Else
                    delta.X = toPoint.X - StartPoint.X
                    delta.Y = toPoint.Y - StartPoint.Y
                    psPoint.X = psPoint.X + delta.X
                    psPoint.Y = psPoint.Y + delta.Y
                    pePoint.X = pePoint.X + delta.X
                    pePoint.Y = pePoint.Y + delta.Y
                End If
            Case 1
                ' Goes through the setter so circle mode snaps the dragged point.
                EndPoint = toPoint

        End Select
        Update(CsUpdateType.SelectionWithGrips)
    End Sub

    ''' <summary>
    ''' Field order here is the file format and must match Load. The leading type tag is written
    ''' here, while Load starts reading at the handle.
    ''' </summary>
    Friend Overrides Sub Save(ByRef bw As BinaryWriter)
        bw.Write("CsEllipse")
        bw.Write(Handle)
        bw.Write(Layer)
        bw.Write(Color.Inherited)
        bw.Write(Color.Color.R)
        bw.Write(Color.Color.G)
        bw.Write(Color.Color.B)
        bw.Write(CInt(LineStyle))
        bw.Write(LineThickness.Inherited)
        bw.Write(LineThickness.Thickness)
        'end rev24
        bw.Write(CInt(EllipseType))
        bw.Write(ForceCircle)
        bw.Write(StartPoint.X)
        bw.Write(StartPoint.Y)
        bw.Write(EndPoint.X)
        bw.Write(EndPoint.Y)
        bw.Write(Elevation)
        Fill.SaveFill(bw)
        bw.Write(SheetNumber)
        If DataObject IsNot Nothing Then
            DataObject.Save(bw)
        Else
            ' The "Nothing" marker takes the place of a data object; Load reads it as the object
            ' name, and it matches no Case.
            bw.Write("Nothing")
        End If
        bw.Write(overrideScale)
        bw.Write(overridedScale)
    End Sub

    ''' <summary>
    ''' Each If gates fields that only files of a later revision contain, so older files load with
    ''' current defaults for those fields. ForceCircle is read before the points, so the EndPoint
    ''' setter snaps the loaded end point when circle mode is on.
    ''' </summary>
    Friend Overrides Sub Load(ByRef br As BinaryReader, rev As Integer)
        Handle = br.ReadString
        Layer = br.ReadString
        If rev > 23 Then
            Color.Inherited = br.ReadBoolean
            Color.Color.R = br.ReadByte
            Color.Color.G = br.ReadByte
            Color.Color.B = br.ReadByte
            LineStyle = br.ReadInt32
            LineThickness.Inherited = br.ReadBoolean
            LineThickness.Thickness = br.ReadDouble
        End If
        EllipseType = br.ReadInt32
        If rev > 2 Then ForceCircle = br.ReadBoolean
        StartPoint = New Point(br.ReadDouble, br.ReadDouble)
        EndPoint = New Point(br.ReadDouble, br.ReadDouble)
        If rev > 6 Then Elevation = br.ReadDouble
        Fill.LoadFill(br, rev)
        If rev > 9 Then SheetNumber = br.ReadInt32
        ' The object name selects which data object type reads the following bytes; a pipe is
        ' linked back to this entity as its ParentEntity.
        If rev > 1 Then
            Dim objName As String = br.ReadString
            Select Case objName
                Case "CsPipe"
                    Dim pipe As New CsPipe
                    pipe.Load(br, rev)
                    pipe.ParentEntity = Me
                    DataObject = pipe
                Case "CsDripTubing"

            End Select
        End If
        If rev > 39 Then
            overrideScale = br.ReadBoolean
            overridedScale = br.ReadDouble
        End If
    End Sub

    ''' <summary>
    ''' Builds a new ellipse in ParentContainer and copies style, mode, points and fill. ForceCircle
    ''' is set before StartPoint, so no snap happens until EndPoint is assigned.
    ''' </summary>
    Friend Overrides Function Clone(ByRef ParentContainer As Object) As CsEntity
        Dim copy As New CsEllipse(ParentContainer)
        copy.SheetNumber = SheetNumber
        copy.Layer = Layer
        copy.Color = Color.Clone
        copy.LineStyle = LineStyle
        copy.LineThickness = LineThickness.Clone
        copy.ForceCircle = ForceCircle
        copy.EllipseType = EllipseType
        copy.StartPoint = StartPoint
        copy.EndPoint = EndPoint
        copy.Fill = Fill.Clone
        Return copy
    End Function

    ''' <summary>
    ''' Both points move by the same delta, so the offsets between them, and thus the radii, stay
    ''' unchanged.
    ''' </summary>
    Public Overrides Sub OffsetEntity(Delta As Point)
        Dim Transform As New TranslateTransform(Delta.X, Delta.Y)
        StartPoint = Transform.Transform(StartPoint)
        EndPoint = Transform.Transform(EndPoint)

    End Sub

    ''' <summary>
    ''' Only the center is rotated; the offsets to the points are kept, so the ellipse keeps its
    ''' axes parallel to X and Y and just moves.
    ''' </summary>
    Public Overrides Sub RotateEntity(BasePoint As Point, Angle As Double)
        Dim rot As New RotateTransform(Angle, BasePoint.X, BasePoint.Y)
        If EllipseType = CsEllipseType.BoundingBox Then
            Dim cp, pt1, pt2 As Point
            cp.X = StartPoint.X + (EndPoint.X - StartPoint.X) / 2
            cp.Y = StartPoint.Y + (EndPoint.Y - StartPoint.Y) / 2
            pt1.X = StartPoint.X - cp.X
            pt1.Y = StartPoint.Y - cp.Y
            pt2.X = EndPoint.X - cp.X
            pt2.Y = EndPoint.Y - cp.Y
            cp = rot.Transform(cp)
            ' Subtracting the offsets puts each corner on the opposite side of the new center; the
            ' box and its radii are the same, with the corners swapped.
            StartPoint = New Point(cp.X - pt1.X, cp.Y - pt1.Y)
            EndPoint = New Point(cp.X - pt2.X, cp.Y - pt2.Y)
        Else
            Dim rad As Point
            rad.X = StartPoint.X - EndPoint.X
            rad.Y = StartPoint.Y - EndPoint.Y
            StartPoint = rot.Transform(StartPoint)
            ' The radius offset from before rotation is reapplied to the rotated center.
            EndPoint = New Point(StartPoint.X - rad.X, StartPoint.Y - rad.Y)
        End If
    End Sub

    Public Overrides Sub ScaleEntity(BasePoint As Point, ScaleFactor As Double)
        Dim sc As New ScaleTransform(ScaleFactor, ScaleFactor, BasePoint.X, BasePoint.Y)
        StartPoint = sc.Transform(StartPoint)
        EndPoint = sc.Transform(EndPoint)
        ' An explicit line thickness scales with the geometry; an inherited one is left to its
        ' source.
        If Not LineThickness.Inherited Then LineThickness.Thickness = LineThickness.Thickness * ScaleFactor
    End Sub

    Public Overrides Sub ScaleEntity2(BasePoint As Point, ScaleFactorX As Double, ScaleFactorY As Double)
        Dim sc As New ScaleTransform(ScaleFactorX, ScaleFactorY, BasePoint.X, BasePoint.Y)
        StartPoint = sc.Transform(StartPoint)
        EndPoint = sc.Transform(EndPoint)
        ' With unequal factors the line thickness scales by the larger magnitude, e.g. X 2, Y -3
        ' multiplies it by 3.
        If Not LineThickness.Inherited Then
            If Abs(ScaleFactorX) > Abs(ScaleFactorY) Then
                LineThickness.Thickness = LineThickness.Thickness * Abs(ScaleFactorX)
            Else
                LineThickness.Thickness = LineThickness.Thickness * Abs(ScaleFactorY)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns a new CsPolyline that traces the mirrored outline. The ellipse itself is not
    ''' changed, since a mirrored copy cannot be stored as two axis-aligned points in general.
    ''' </summary>
    Public Overrides Function MirrorEntity(MirrorPoint1 As Point, MirrorPoint2 As Point, Optional newParent As Object = Nothing) As CsEntity
        Dim npl As CsPolyline
        If newParent Is Nothing Then
            npl = New CsPolyline(Parent)
        Else
            npl = New CsPolyline(newParent)
        End If
        npl.Layer = Layer
        npl.LineStyle = LineStyle
        npl.LineThickness = LineThickness.Clone
        npl.Color = Color.Clone
        npl.Fill = Fill.Clone
        ' Entities under a Symbol parent are redrawn first so Path holds the current outline
        ' before it is flattened.
        If ParentType = CsParentType.Symbol Then Update(CsUpdateType.Redraw)
        ' Flattening with tolerance 0.01 turns the curve into points, which are mirrored one by
        ' one.
        Dim pc As PointCollection = getFlattenedPathPoints(Path, 0.01)
        Dim np, smp As Point
        For Each np In pc
            smp = mirrorPoint(np, MirrorPoint1, MirrorPoint2)
            npl.Points.Add(smp)
        Next
        ' Only document-level copies are added to the document's entity collection; other parents
        ' are left to the caller.
        If ParentType = CsParentType.Document Then
            addEntityToEntitiesCollection(npl, Document.Entities)
        End If
        npl.Update(CsUpdateType.Redraw)
        Return npl
    End Function

    ''' <summary>
    ''' Draws into SelectionVisual when selected and into MainVisual otherwise, clearing the other
    ''' one, and redraws the fill and grip visuals.
    ''' </summary>
    Public Overrides Sub Update(UpdateType As CsUpdateType)
        Dim dc As DrawingContext
        Dim bdc As DrawingContext
        Dim Rfp As PathFigure = New PathFigure
        Dim Rfps As PathFigureCollection = New PathFigureCollection
        Dim Rpls As PolyLineSegment = New PolyLineSegment
        Dim Rpen As Media.Pen
        Dim Rbrush As Media.Brush


        If Selected = False Then
            ClearSelectionVisual()
            dc = MainVisual.RenderOpen
        Else
            ClearDrawingVisual()
            dc = SelectionVisual.RenderOpen
        End If

        If ParentType = CsParentType.Document Then
            ' And binds tighter than Or, so the entity shows when its sheet is active, or when it
            ' is on a master sheet the active sheet shows, and its layer is visible. Otherwise the
            ' contexts are opened and closed empty, which clears the drawing; the data object
            ' still draws.
            If Not (SheetNumber = Document.ActiveSheetNumber Or Document.Sheets(SheetNumber).IsMasterSheet And Document.Sheets(Document.ActiveSheetNumber).ShowMasterSheet = True) Or Document.Layers(Layer).Visible = False Then
                If Me.DataObject IsNot Nothing Then Me.DataObject.Update(dc, UpdateType)
                dc.Close()
                bdc = FillVisual.RenderOpen
                bdc.Close()
                Exit Sub
            End If

        ElseIf ParentType = CsParentType.IsNothing Then
            dc.Close()
            bdc = FillVisual.RenderOpen
            bdc.Close()
            Exit Sub
        ElseIf ParentType <> CsParentType.Symbol Then
            If Not (Parent.SheetNumber = Document.ActiveSheetNumber Or Document.Sheets(Parent.SheetNumber).IsMasterSheet And Document.Sheets(Document.ActiveSheetNumber).ShowMasterSheet) Or Document.Layers(Parent.Layer).Visible = False Then
                If Me.DataObject IsNot Nothing Then Me.DataObject.Update(dc, UpdateType)
                dc.Close()
                bdc = FillVisual.RenderOpen
                bdc.Close()
                Exit Sub
            End If
        End If

        If StartPointSet Then
            ' Path is rebuilt on each draw; hit tests and mirroring use whatever it holds.
            Path.Clear()

            Dim geGeometry As New EllipseGeometry
            If EllipseType = CsEllipseType.BoundingBox Then
                Dim np As Point
                np.X = (EndPoint.X - StartPoint.X) / 2 + StartPoint.X
                np.Y = (EndPoint.Y - StartPoint.Y) / 2 + StartPoint.Y
                geGeometry.Center = np
                geGeometry.RadiusX = Abs((EndPoint.X - StartPoint.X) / 2)
                geGeometry.RadiusY = Abs((EndPoint.Y - StartPoint.Y) / 2)
            Else
                geGeometry.Center = StartPoint
                geGeometry.RadiusX = Abs(EndPoint.X - StartPoint.X)
                geGeometry.RadiusY = Abs(EndPoint.Y - StartPoint.Y)
            End If

            Dim c2 As DrawingContext
            ' Inside a symbol reference the ellipse turns by the reference's rotation around its
            ' own center.
            If ParentType = CsParentType.SymbolReference Then
                Dim rot As New RotateTransform
                rot.CenterX = geGeometry.Center.X
                rot.CenterY = geGeometry.Center.Y
                rot.Angle = Parent.Rotation
                geGeometry.Transform = rot
            End If

            Path.AddGeometry(geGeometry)
            setEntityBrushAndPen(Me, Rbrush, Rpen, UpdateType)

            ' When rendering is shown, the fill's render brush masks the fill layer; an inherited
            ' fill under a symbol reference uses the reference's fill.
            If Document.ShowRender Then
                If Fill.Type = CsFillType.Inherited And ParentType = CsParentType.SymbolReference Then
                    Dim psym As CsSymbolReference = Parent
                    FillVisual.OpacityMask = psym.Fill.RenderBrush
                Else
                    FillVisual.OpacityMask = Fill.RenderBrush
                End If
            Else
                FillVisual.OpacityMask = Nothing
            End If

            c2 = FillVisual.RenderOpen

            ' Hatches are drawn over a solid background color; the outline is drawn only when the
            ' fill does not hide it.
            If Fill.Type = CsFillType.Hatch Then
                If Rbrush IsNot Nothing Then

                    Dim SBrush As SolidColorBrush = New SolidColorBrush(Fill.HatchBackgroundColor)
                    c2.DrawGeometry(SBrush, Nothing, Path)
                    If Fill.HideEntityOutline = True Then
                        c2.DrawGeometry(Rbrush, Nothing, Path)
                    Else
                        c2.DrawGeometry(Rbrush, Nothing, Path)
                        dc.DrawGeometry(Nothing, Rpen, Path)
                    End If
                End If
            Else
                If Rbrush IsNot Nothing Then c2.DrawGeometry(Rbrush, Nothing, Path)
                If Fill.HideEntityOutline = False Then dc.DrawGeometry(Nothing, Rpen, Path)
            End If


            c2.Close()

            'Draw grips
            Dim dcg As DrawingContext
            dcg = GripVisual.RenderOpen
            ' Grips appear only for document-level entities, on a redraw while selected or on a
            ' SelectionWithGrips update. Dividing by Scale keeps their screen size fixed: gripSize
            ' 4 at scale 2 gives a 4×4-unit square centered on each point.
            If (UpdateType = CsUpdateType.Redraw And Selected Or UpdateType = CsUpdateType.SelectionWithGrips) And ParentType = CsParentType.Document Then
                Dim gs As Double = gripSize / Document.Scale
                Dim gr As Rect = New Rect
                gr.Width = gs * 2
                gr.Height = gs * 2
                gr.X = StartPoint.X - gs
                gr.Y = StartPoint.Y - gs
                dcg.DrawRectangle(selGripFillColor, New Media.Pen(selGripStrokeColor, selGripStrokeThickness / Document.Scale), gr)
                gr.X = EndPoint.X - gs
                gr.Y = EndPoint.Y - gs
                dcg.DrawRectangle(selGripFillColor, New Media.Pen(selGripStrokeColor, selGripStrokeThickness / Document.Scale), gr)
            End If
            ' GripVisual is always reopened and closed, so grips from an earlier draw are cleared
            ' when this update does not draw them.
            dcg.Close()
        End If
        dc.Close()

    End Sub

    ''' <summary>
    ''' Prints the same ellipse through GDI+, using the sheet and layer visibility test of the
    ''' entity or its parent, then fill and outline with converted pens and brushes.
    ''' </summary>
    Public Overrides Sub PrintGDIPlus(ByRef g As Graphics)
        Dim Rpen As Media.Pen
        Dim Rbrush As Media.Brush
        Dim RpenGDI As System.Drawing.Pen
        Dim RbrushGDI As System.Drawing.Brush
        Dim gpPath As System.Drawing.Drawing2D.GraphicsPath
        If ParentType = CsParentType.Document Then
            If IsEntityVisible(SheetNumber, Layer, Document) = False Then Exit Sub
        ElseIf ParentType = CsParentType.IsNothing Then
            Exit Sub
        Else
            If IsEntityVisible(Parent.SheetNumber, Parent.Layer, Document) = False Then Exit Sub
        End If

        Dim np As System.Drawing.PointF
        Dim rad As Double
        Dim rady As Double
        If EllipseType = CsEllipseType.BoundingBox Then
            np.X = (EndPoint.X - StartPoint.X) / 2 + StartPoint.X
            np.Y = (EndPoint.Y - StartPoint.Y) / 2 + StartPoint.Y
            rad = Abs((EndPoint.X - StartPoint.X) / 2)
            rady = Abs((EndPoint.Y - StartPoint.Y) / 2)
        Else
            np.X = StartPoint.X
            np.Y = StartPoint.Y
            rad = Abs(EndPoint.X - StartPoint.X)
            rady = Abs(EndPoint.Y - StartPoint.Y)
        End If
        ' GDI+ takes the bounding rectangle, so the center is shifted back by each radius and the
        ' sizes are doubled.
        gpPath = New System.Drawing.Drawing2D.GraphicsPath
        gpPath.AddEllipse(New RectangleF(np.X - rad, np.Y - rady, rad * 2, rady * 2))

        setEntityBrushAndPen(Me, Rbrush, Rpen, CsUpdateType.Redraw)

        RbrushGDI = convBrush(Rbrush, Me)
        RpenGDI = convPen(Rpen)
        ' With fills turned off for the document only the outline is printed.
        If Document.ShowFills = False Then RbrushGDI = Nothing
        If RbrushGDI IsNot Nothing Then
            ' Path gradient brushes get extra handling from the helper before the normal FillPath;
            ' a failing FillPath is swallowed.
            If RbrushGDI.GetType.Name = "PathGradientBrush" Then FillPathWithPathGradient(RbrushGDI, gpPath, g, Me)
            Try
                g.FillPath(RbrushGDI, gpPath)
            Catch ex As Exception
            End Try
        End If
        If Me.Fill.HideEntityOutline = False Then g.DrawPath(RpenGDI, gpPath)
        ' The path and the converted pen and brush are disposed after drawing.
        gpPath.Dispose()
        If RbrushGDI IsNot Nothing Then RbrushGDI.Dispose()
        If RpenGDI IsNot Nothing Then RpenGDI.Dispose()
    End Sub

    ''' <summary>
    ''' Takes layer, color, line style and weight from the DXF entity, sets the points for the
    ''' supported type, then redraws.
    ''' </summary>
    Public Sub Import(ByRef doc As CsDocument, acEnt As DxfEntity)
        Layer = acEnt.Layer.Name
        GetCsColorFromDxfEntity(Me, acEnt)
        LineStyle = convDxfLineStyle(acEnt.LineType)
        LineThickness = convDxfLineThickness(doc, acEnt.LineWeight)
        Select Case acEnt.EntityType
            Case "ELLIPSE"
                Dim ellipse As DxfEllipse = acEnt
                Dim gpath As New System.Drawing.Drawing2D.GraphicsPath
                Dim gconverter = New ToGraphicsPathConverter(gpath)

            ' Circles become center-and-radius in circle mode. The end point from getPointPolar at
            ' angle 0 is then snapped by the EndPoint setter; if it lies at (cx+r, cy), it becomes
            ' (cx+r, cy+r), which still gives both radii r.
            Case "CIRCLE"
                Dim circle As DxfCircle = acEnt
                EllipseType = CsEllipseType.CenterAndRadius
                ForceCircle = True
                StartPoint = convDxfPoint(circle.Center)
                EndPoint = getPointPolar(StartPoint, circle.Radius, 0)

        End Select
        Update(CsUpdateType.Redraw)
    End Sub

    ''' <summary>
    ''' Circle mode exports a DxfCircle with radius RadiusX; otherwise a DxfEllipse whose major axis
    ''' lies along X or Y, whichever radius is larger.
    ''' </summary>
    Public Function Export(ByRef mdl As DxfModel) As DxfEntity
        If ForceCircle Then
            Dim circle As New DxfCircle
            circle.Layer = mdl.Layers(Layer)
            ' Symbol contexts ask for the symbol variant of the DXF line type name.
            If ParentType = CsParentType.Symbol Or ParentType = CsParentType.SymbolReference Then
                circle.LineType = mdl.LineTypes(getDxfLineStyleName(LineStyle, True))
            Else
                circle.LineType = mdl.LineTypes(getDxfLineStyleName(LineStyle, False))
            End If
            circle.LineWeight = -3
            If Color.Inherited = True Then
                circle.Color = EntityColor.ByLayer
            Else
                circle.Color = ConvDxfEntityColor(Color.Color)
            End If
            circle.Center = New Point3D(CenterPoint.X, CenterPoint.Y, 0)
            circle.Radius = RadiusX
            Return circle
        Else
            Dim drawEllipse As New DxfEllipse
            drawEllipse.Layer = mdl.Layers(Layer)
            If ParentType = CsParentType.Symbol Or ParentType = CsParentType.SymbolReference Then
                drawEllipse.LineType = mdl.LineTypes(getDxfLineStyleName(LineStyle, True))
            Else
                drawEllipse.LineType = mdl.LineTypes(getDxfLineStyleName(LineStyle, False))
            End If
            drawEllipse.LineWeight = -3
            If Color.Inherited = True Then
                drawEllipse.Color = EntityColor.ByLayer
            Else
                drawEllipse.Color = ConvDxfEntityColor(Color.Color)
            End If
            drawEllipse.Center = New Point3D(CenterPoint.X, CenterPoint.Y, 0)
            ' The major axis end point is given relative to the center and the ratio stays at or
            ' below 1: RadiusX 2, RadiusY 5 gives major axis (0,5,0) and ratio 0.4.
            If RadiusX >= RadiusY Then
                drawEllipse.MajorAxisEndPoint = New Point3D(RadiusX, 0, 0)
                drawEllipse.MinorToMajorRatio = RadiusY / RadiusX
            Else
                drawEllipse.MajorAxisEndPoint = New Point3D(0, RadiusY, 0)
                drawEllipse.MinorToMajorRatio = RadiusX / RadiusY
            End If
            Return drawEllipse
        End If
    End Function

    ''' <summary>
    ''' Builds a DXF hatch whose single boundary is one full counterclockwise elliptical edge, from
    ''' 0 to 360 degrees, around CenterPoint. A solid fill sets only the color; a hatch fill also
    ''' sets the predefined pattern, angle and scale.
    ''' </summary>
    Public Function ExportHatch(ByRef mdl As DxfModel) As Object
        Dim hatch As New DxfHatch
        Dim bp As New DxfHatch.BoundaryPath
        Dim ag As New DxfHatch.BoundaryPath.EllipseEdge
        hatch.Layer = mdl.Layers(Layer)

        If ParentType = CsParentType.Symbol Or ParentType = CsParentType.SymbolReference Then
            hatch.LineType = mdl.LineTypes(getDxfLineStyleName(LineStyle, True))
        Else
            hatch.LineType = mdl.LineTypes(getDxfLineStyleName(LineStyle, False))
        End If
        hatch.LineWeight = -3
        Select Case Fill.Type
            Case CsFillType.Solid
                hatch.Color = ConvDxfEntityColor(Fill.SolidColor)
            Case CsFillType.Hatch
                hatch.Color = ConvDxfEntityColor(Fill.HatchColor)
                hatch.HatchPatternType = HatchPatternType.Predefined
                hatch.Name = matchHatchName(Fill.HatchName)
                hatch.HatchPatternAngle = convDegreeToRadian(Fill.HatchAngle)
                hatch.Scale = Fill.HatchScale
                hatch.Pattern = DxfPatternStore.GetPatternWithName(hatch.Name)
        End Select
        bp.Type = BoundaryPathType.Default
        hatch.BoundaryPaths.Add(bp)
        ag.CounterClockWise = True
        ag.Center = New WW.Math.Point2D(Me.CenterPoint.X, CenterPoint.Y)
        ag.StartAngle = convDegreeToRadian(0)
        ag.EndAngle = convDegreeToRadian(360)
        ' Circle mode always uses an X major axis and forces the ratio to exactly 1, so small
        ' differences between the two radii do not distort the boundary.
        If RadiusX >= RadiusY Or ForceCircle Then
            ag.MajorAxisEndPoint = New WW.Math.Point2D(RadiusX, 0)
            ag.MinorToMajorRatio = RadiusY / RadiusX
            If ForceCircle Then ag.MinorToMajorRatio = 1
        Else
            ag.MajorAxisEndPoint = New WW.Math.Point2D(0, RadiusY)
            ag.MinorToMajorRatio = RadiusX / RadiusY
        End If
        bp.Edges.Add(ag)

        Return hatch

    End Function

End Class
