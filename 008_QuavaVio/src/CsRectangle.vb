' Models a rectangle drawing entity defined by two points, either two opposite corners or a center
' and one corner, and optionally kept square. The StartPoint, EndPoint and ForceSquare setters
' work together: once a start point exists, assigning EndPoint snaps it so the shape stays square,
' so start must be set before end when loading, cloning or importing. Update turns the two points
' into a RectangleGeometry held in Path and draws the fill, outline and grips into the entity's
' visuals, and hit testing and mirroring then read that Path. The derived corner, size and length
' properties, binary save and load, GDI+ printing and DXF import and export all work from the same
' two points.
#Region "Imports"
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Windows.Media
Imports System.Windows
#End Region

Public Class CsRectangle
    Inherits CsEntity

#Region "Private - Variables"
    ''' <summary>
    ''' Backing fields for the two defining points. MoveGripPoint and the ForceSquare setter write
    ''' them directly, so those writes skip the property setters' flagging and snapping.
    ''' </summary>
    Private psPoint, pePoint As Point
    ''' <summary>
    ''' Becomes True the first time the StartPoint setter runs and is never reset. Until then the
    ''' ForceSquare setter does not snap and Update draws nothing.
    ''' </summary>
    Private psSet As Boolean
    ''' <summary>
    ''' Defaults to True, so a new rectangle is kept square until ForceSquare is set to False.
    ''' </summary>
    Private pForceSquare As Boolean = True
    Private pType As CsRectangleType = CsRectangleType.CornerAndCorner
    Private dv As New DrawingVisual
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Attaches the new entity's visuals to the tree that matches its parent kind and takes the
    ''' document's active color, line style and thickness as its starting appearance.
    ''' </summary>
    Public Sub New(ByRef ParentContainer As Object)
        Parent = ParentContainer
        Handle = generateHandle()

        ' FillVisual is added before MainVisual, so the outline drawn in MainVisual renders on top
        ' of the fill.
        EntityVisual.Children.Add(FillVisual)
        EntityVisual.Children.Add(MainVisual)

        Select Case ParentType
            Case CsParentType.Document
                Document = Parent
                SheetNumber = Document.ActiveSheetNumber
                Layer = Parent.ActiveLayer.Name
                ' Entities on a master sheet go into MasterDrawing so they can be shown beneath
                ' other sheets. All other entities go into the normal Drawing.
                If Document.Sheets(SheetNumber).IsMasterSheet Then
                    Document.MasterDrawing.Children.Add(EntityVisual)
                Else
                    Document.Drawing.Children.Add(EntityVisual)
                End If

            ' A symbol parent only supplies the document here. No visual is attached to any tree
            ' at this point.
            Case CsParentType.Symbol
                Document = Parent.Document

            ' Inside a symbol reference, the entity is drawn and selected through the reference's
            ' own visuals rather than the document's.
            Case CsParentType.SymbolReference
                Document = Parent.Document
                Parent.EntityVisual.Children.Add(EntityVisual)
                Parent.SelectionVisual.Children.Add(SelectionVisual)
        End Select

        ' Document stays Nothing for parent kinds not handled above. In that case the appearance
        ' defaults are not taken from the document.
        If Document IsNot Nothing Then
            Color = Document.ActiveColor.Clone
            LineStyle = Document.ActiveLineStyle
            LineThickness = Document.ActiveLineThickness.Clone

        End If
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Perimeter length, computed from half extents in both modes. For corners (0,0) and (4,2), the
    ''' half extents are 2 and 1, so the length is 4*(2+1) = 12. For the center (0,0) with corner
    ''' (4,2), the half extents are 4 and 2, so the length is 24. Any exception leaves the result at
    ''' 0.
    ''' </summary>
    Public ReadOnly Property Length As Double
        Get
            Dim len As Double
            Try
                If ForceSquare Then
                    'All sides of the rectangle are the same length
                    Dim SideLength As Double
                    ' In corner mode the X difference is the full side, so it is halved to get the
                    ' half side. Eight half sides give the perimeter of a square.
                    If RectangleType = CsRectangleType.CornerAndCorner Then
                        SideLength = Abs(StartPoint.X - EndPoint.X) / 2
                    Else
                        SideLength = Abs(StartPoint.X - EndPoint.X)
                    End If
                    len = SideLength * 8
                Else
                    'Two different side lengths
                    Dim sideA As Double
                    Dim sideB As Double
                    If RectangleType = CsRectangleType.CornerAndCorner Then
                        sideA = Abs(StartPoint.X - EndPoint.X) / 2
                        sideB = Abs(StartPoint.Y - EndPoint.Y) / 2
                    Else
                        sideA = Abs(StartPoint.X - EndPoint.X)
                        sideB = Abs(StartPoint.Y - EndPoint.Y)
                    End If
                    'length of perimeter = 2 * (full width + full height)
                    'sideA and sideB are the half extents
                    len = 4 * (sideA + sideB)
                End If

            Catch ex As Exception
            End Try
            Return len
        End Get
    End Property

    ''' <summary>
    ''' Setting the start point only flags it as set. Any snapping to a square happens at the next
    ''' EndPoint or ForceSquare assignment.
    ''' </summary>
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

            ' Reassigning True runs the ForceSquare setter again, which snaps the new end point to
            ' a square about the start point.
            If ForceSquare Then ForceSquare = True      'Forces the point to be snapped if it is supposed to be square
        End Set
    End Property

    ''' <summary>
    ''' When True and a start point exists, the setter moves the end point so both extents equal the
    ''' larger one, keeping each coordinate's side of the start point. For start (0,0) and end
    ''' (5,-2), X wins, so the end becomes (5,-5).
    ''' </summary>
    Public Property ForceSquare() As Boolean
        Get
            Return pForceSquare
        End Get
        Set(ByVal value As Boolean)
            pForceSquare = value

            If Me.pForceSquare = True And StartPointSet = True Then
                Dim tmpWidthHeight As Double
                Dim tmpPoint As Point

                ' If the X and Y extents are equal, the Y branch below runs. It keeps Y and
                ' recomputes X, which gives the same size.
                If Abs(Me.EndPoint.X - Me.StartPoint.X) > Abs(Me.EndPoint.Y - Me.StartPoint.Y) Then
                    tmpWidthHeight = Abs(Me.EndPoint.X - Me.StartPoint.X)

                    tmpPoint.X = Me.EndPoint.X

                    If Me.EndPoint.Y > Me.StartPoint.Y Then
                        tmpPoint.Y = Me.StartPoint.Y + tmpWidthHeight
                    Else
                        tmpPoint.Y = Me.StartPoint.Y - tmpWidthHeight
                    End If

                    Me.pePoint = tmpPoint
                Else
                    tmpWidthHeight = Abs(Me.EndPoint.Y - Me.StartPoint.Y)

                    tmpPoint.Y = Me.EndPoint.Y

                    If Me.EndPoint.X > Me.StartPoint.X Then
                        tmpPoint.X = Me.StartPoint.X + tmpWidthHeight
                    Else
                        tmpPoint.X = Me.StartPoint.X - tmpWidthHeight
                    End If

                    Me.pePoint = tmpPoint
                End If

            End If
        End Set
    End Property

    Public Property RectangleType() As CsRectangleType
        Get
            Return pType
        End Get
        Set(ByVal value As CsRectangleType)
            pType = value
        End Set
    End Property

    ''' <summary>
    ''' Tells other entity code whether a start point has been assigned, which decides whether
    ''' snapping and drawing can happen.
    ''' </summary>
    Friend ReadOnly Property StartPointSet() As Boolean
        Get
            Return psSet
        End Get
    End Property

    ''' <summary>
    ''' In corner mode the center is the midpoint of the two points. In center mode the start point
    ''' is itself the center.
    ''' </summary>
    Public ReadOnly Property CenterPoint() As Point
        Get
            Select Case RectangleType
                Case CsRectangleType.CornerAndCorner
                    Dim returnMe As Point
                    returnMe.X = (EndPoint.X - StartPoint.X) / 2 + StartPoint.X
                    returnMe.Y = (EndPoint.Y - StartPoint.Y) / 2 + StartPoint.Y
                    Return returnMe

                Case CsRectangleType.CenterAndCorner
                    Return StartPoint
            End Select
        End Get
    End Property

    ''' <summary>
    ''' In corner mode, top means the larger Y, so TopLeft takes the smaller X and the larger Y. For
    ''' corners (0,0) and (4,2), TopLeft is (0,2).
    ''' </summary>
    Public ReadOnly Property TopLeft() As Point
        Get
            Dim fP As New Point
            Select Case RectangleType
                Case CsRectangleType.CornerAndCorner
                    If Me.StartPoint.X < Me.EndPoint.X Then
                        fP.X = Me.StartPoint.X
                    Else
                        fP.X = Me.EndPoint.X
                    End If

                    If Me.StartPoint.Y > Me.EndPoint.Y Then
                        fP.Y = Me.StartPoint.Y
                    Else
                        fP.Y = Me.EndPoint.Y
                    End If

                ' In center mode, Width and Height are already doubled extents, so halving them
                ' gives the offset from the center. For center (10,10) and corner (13,12), TopLeft
                ' is (7,12).
                Case CsRectangleType.CenterAndCorner
                    'This returns the first corner of a CenterAndCorner rectangle
                    fP.X = Me.StartPoint.X - Width / 2
                    fP.Y = Me.StartPoint.Y + Height / 2
            End Select

            Return fP
        End Get
    End Property

    Public ReadOnly Property TopRight() As Point
        Get
            Dim fP As New Point
            Select Case RectangleType
                Case CsRectangleType.CornerAndCorner
                    If Me.StartPoint.X > Me.EndPoint.X Then
                        fP.X = Me.StartPoint.X
                    Else
                        fP.X = Me.EndPoint.X
                    End If

                    If Me.StartPoint.Y > Me.EndPoint.Y Then
                        fP.Y = Me.StartPoint.Y
                    Else
                        fP.Y = Me.EndPoint.Y
                    End If

                Case CsRectangleType.CenterAndCorner
                    'This returns the second corner of a CenterAndCorner rectangle
                    fP.X = Me.StartPoint.X + (Width / 2)
                    fP.Y = Me.StartPoint.Y + (Height / 2)
            End Select
            Return fP
        End Get
    End Property

    Public ReadOnly Property BottomLeft() As Point
        Get
            Dim fP As New Point
            Select Case RectangleType
                Case CsRectangleType.CornerAndCorner
                    If Me.StartPoint.X < Me.EndPoint.X Then
                        fP.X = Me.StartPoint.X
                    Else
                        fP.X = Me.EndPoint.X
                    End If

                    If Me.StartPoint.Y < Me.EndPoint.Y Then
                        fP.Y = Me.StartPoint.Y
                    Else
                        fP.Y = Me.EndPoint.Y
                    End If

                Case CsRectangleType.CenterAndCorner
                    'This returns the third corner of a CenterAndCorner rectangle
                    fP.X = Me.StartPoint.X - (Width / 2)
                    fP.Y = Me.StartPoint.Y - (Height / 2)
            End Select
            Return fP
        End Get
    End Property

    Public ReadOnly Property BottomRight() As Point
        Get
            Dim fP As New Point
            Select Case RectangleType
                Case CsRectangleType.CornerAndCorner
                    If Me.StartPoint.X > Me.EndPoint.X Then
                        fP.X = Me.StartPoint.X
                    Else
                        fP.X = Me.EndPoint.X
                    End If

                    If Me.StartPoint.Y < Me.EndPoint.Y Then
                        fP.Y = Me.StartPoint.Y
                    Else
                        fP.Y = Me.EndPoint.Y
                    End If

                Case CsRectangleType.CenterAndCorner
                    'This returns the fourth corner of a CenterAndCorner rectangle
                    fP.X = Me.StartPoint.X + (Width / 2)
                    fP.Y = Me.StartPoint.Y - (Height / 2)
            End Select
            Return fP
        End Get
    End Property

    ''' <summary>
    ''' The X extent between the two points, doubled in center mode because the stored corner is
    ''' only half the width away. For center (10,10) and corner (13,12), the width is 6.
    ''' </summary>
    Public ReadOnly Property Width() As Double
        Get
            Dim fD As Double = Abs(Me.EndPoint.X - Me.StartPoint.X)
            If RectangleType = CsRectangleType.CenterAndCorner Then fD = fD * 2
            Return fD
        End Get
    End Property

    Public ReadOnly Property Height() As Double
        Get
            Dim fD As Double = Abs(Me.EndPoint.Y - Me.StartPoint.Y)
            If RectangleType = CsRectangleType.CenterAndCorner Then fD = fD * 2
            Return fD
        End Get
    End Property
#End Region

#Region "Selection/Manipulation"
    ''' <summary>
    ''' Removes the entity from every collection it may sit in. Each removal is wrapped on its own
    ''' so that one failure, such as the entity not being in MasterDrawing, does not stop the rest.
    ''' </summary>
    Public Overrides Sub Delete(Optional ByVal CancelUndo As Boolean = False)
        Try : Document.Drawing.Children.Remove(EntityVisual) : Catch ex As Exception : End Try
        Try : Document.MasterDrawing.Children.Remove(EntityVisual) : Catch ex As Exception : End Try
        Try : Document.Selection.SelectionVisual.Children.Remove(SelectionVisual) : Catch ex As Exception : End Try
        Try : Document.Selection.GripVisual.Children.Remove(GripVisual) : Catch ex As Exception : End Try
        Try : Document.Entities.Remove(Handle) : Catch ex As Exception : End Try
        Try
            If Document.Selection.Items.Contains(Handle) Then Document.Selection.Items.Remove(Handle)
        Catch ex As Exception
        End Try
        ' Unless CancelUndo is set, the deleted entity is kept in Document.DeleteHold.
        If CancelUndo = False Then
            Try : Document.DeleteHold.Add(Me) : Catch ex As Exception : End Try
        End If
    End Sub

    ''' <summary>
    ''' Hit-tests the drawn Path with a pen whose width is the resolved line thickness, but never
    ''' thinner than the selection distance converted from screen units to drawing units.
    ''' </summary>
    Public Overrides Function SelectHitTest(ByVal hitPoint As System.Windows.Point) As Boolean

        Dim fPen As New Pen()

        Dim tmpLineThickness As Double

        'Get the defined line thickness/scale by layer, symbol or document
        Select Case ParentType
            ' A document-level entity with inherited thickness takes it from its layer; otherwise
            ' it uses its own thickness.
            Case CsParentType.Document
                If LineThickness.Inherited = True Then
                    tmpLineThickness = Document.Layers.Item(Layer).LineThickness
                Else
                    tmpLineThickness = LineThickness.Thickness
                End If

            ' Inside a symbol reference, inheritance first defers to the reference and then to the
            ' reference's layer. For a symbol parent the thickness stays 0, so the minimum below
            ' decides the pen width.
            Case CsParentType.SymbolReference
                Dim tSRef As CsSymbolReference = CType(Parent, CsSymbolReference)

                If LineThickness.Inherited = True Then
                    If tSRef.LineThickness.Inherited = True Then
                        tmpLineThickness = Document.Layers.Item(tSRef.Layer).LineThickness
                    Else
                        tmpLineThickness = tSRef.LineThickness.Thickness
                    End If
                Else
                    tmpLineThickness = Me.LineThickness.Thickness
                End If

        End Select

        'Get a min dimension based on seldistance/zoom
        If (selDistance * 2 / Document.Scale) > tmpLineThickness Then
            ' selDistance is in screen units, so dividing by Document.Scale converts it to drawing
            ' units. With selDistance 4 and scale 2, the pen is at least 4 units wide.
            tmpLineThickness = (selDistance * 2 / Document.Scale)
        End If

        fPen.Brush = Brushes.Black
        fPen.Thickness = tmpLineThickness
        fPen.DashStyle = System.Windows.Media.DashStyles.Solid

        ' A hit on the outline always counts. The interior counts only when the rectangle has a
        ' fill.
        If Me.Path.StrokeContains(fPen, hitPoint, 0.001, ToleranceType.Relative) = True Then
            Return True
        ElseIf Not (Me.Fill.Type = CsFillType.None) Then
            If Me.Path.FillContains(hitPoint, 0.001, ToleranceType.Relative) = True Then Return True
        End If
        Return False

    End Function

    ''' <summary>
    ''' Returns -1 when no grip is near, 0 for the start-point grip and 1 for the end-point grip.
    ''' Distances are multiplied by Document.Scale so the tolerance is in screen units.
    ''' </summary>
    Public Overrides Function GripHitTest(ByVal hitPoint As System.Windows.Point) As Integer
        Dim distance As Double

        GripHitTest = -1

        distance = getDistance(hitPoint, StartPoint)
        If distance * Document.Scale < selDistance Then
            GripHitTest = 0
        End If

        ' The end point is tested after the start point, so when both grips lie within range,
        ' index 1 wins.
        distance = getDistance(hitPoint, EndPoint)
        If distance * Document.Scale < selDistance Then
            GripHitTest = 1
        End If
    End Function

    ''' <summary>
    ''' Dragging the start grip moves one corner in corner mode but moves the whole rectangle in
    ''' center mode. Dragging the end grip resizes it through the EndPoint setter.
    ''' </summary>
    Public Overrides Sub MoveGripPoint(ByVal toPoint As System.Windows.Point, ByVal index As Integer, ByVal ShiftPressed As Boolean)
        Dim tV As Point

        Select Case index
            Case 0      'Start Point grip
                If RectangleType = CsRectangleType.CornerAndCorner Then
                    ' Writes the field directly, so this corner moves without square snapping and
                    ' without setting the start-point flag.
                    psPoint = toPoint
                Else

                    'Get the distance that the the user moved the mouse 
                    tV.X = toPoint.X - StartPoint.X
                    ' The offset from the old center is added to both points, so the rectangle
                    ' keeps its size while its center follows the mouse.
                    tV.Y = toPoint.Y - StartPoint.Y

                    'Set the new rectangle start and end points 
                    'by the distance that the user moved the mouse 
                    psPoint.X = psPoint.X + tV.X
                    psPoint.Y = psPoint.Y + tV.Y
                    pePoint.X = pePoint.X + tV.X
                    pePoint.Y = pePoint.Y + tV.Y
                End If

            Case 1      'End Point grip
                ' Uses the property setter, so the dragged corner is snapped to a square when
                ' ForceSquare is on.
                EndPoint = toPoint
        End Select
        ' Redraws with grips so the dragged grip follows the mouse at once.
        Update(CsUpdateType.SelectionWithGrips)
    End Sub
#End Region

#Region "Save/Load/Clone"
    ''' <summary>
    ''' Writes a type tag followed by the fields in a fixed order. Load must read them back in
    ''' exactly this order.
    ''' </summary>
    Friend Overrides Sub Save(ByRef bw As System.IO.BinaryWriter)
        bw.Write("CsRectangle")

        bw.Write(Handle)
        bw.Write(Layer)
        bw.Write(Color.Inherited)
        bw.Write(Color.Color.R)
        bw.Write(Color.Color.G)
        bw.Write(Color.Color.B)
        bw.Write(LineStyle)
        bw.Write(LineThickness.Inherited)
        bw.Write(LineThickness.Thickness)

        ' The enums are written as integers and read back with ReadInt32.
        bw.Write(RectangleType)
        bw.Write(ForceSquare)
        bw.Write(StartPoint.X)
        bw.Write(StartPoint.Y)
        bw.Write(EndPoint.X)
        bw.Write(EndPoint.Y)
        bw.Write(Elevation)

        Fill.SaveFill(bw)
        bw.Write(SheetNumber)

        ' When no data object is attached, the string "Nothing" is written in its place so Load
        ' still finds a string at this position.
        If Not (DataObject Is Nothing) Then
            DataObject.Save(bw)
        Else
            bw.Write("Nothing")
        End If

        ' The two scale-override fields are written last.
        bw.Write(overrideScale)
        bw.Write(overridedScale)

    End Sub

    ''' <summary>
    ''' Reads the fields in Save's order, starting at the handle, so the leading "CsRectangle" tag
    ''' written by Save is not read here.
    ''' </summary>
    Friend Overrides Sub Load(ByRef br As System.IO.BinaryReader, ByVal rev As Integer)
        Handle = br.ReadString
        Layer = br.ReadString
        Color.Inherited = br.ReadBoolean
        Color.Color.R = br.ReadByte
        Color.Color.G = br.ReadByte
        Color.Color.B = br.ReadByte
        LineStyle = CType(br.ReadInt32, CsLineStyle)
        LineThickness.Inherited = br.ReadBoolean
        LineThickness.Thickness = br.ReadDouble
        RectangleType = CType(br.ReadInt32, CsRectangleType)
        ' ForceSquare is restored before the points. On an entity without a start point this does
        ' no snapping; the snapping happens when EndPoint is assigned below.
        ForceSquare = br.ReadBoolean
        ' The start point must be set before the end point, so the EndPoint setter snaps against
        ' the loaded start point rather than the default.
        StartPoint = New Point(br.ReadDouble, br.ReadDouble)
        EndPoint = New Point(br.ReadDouble, br.ReadDouble)
        Elevation = br.ReadDouble

        Fill.LoadFill(br, rev)
        SheetNumber = br.ReadInt32

        ' Only a "CsPipe" type string builds a data object, which is linked back to this
        ' rectangle. Any other string, including "Nothing", leaves DataObject as it is.
        Dim typeString As String = br.ReadString

        Select Case typeString
            Case "CsPipe"
                Dim tmpPipe As New CsPipe
                tmpPipe.Load(br, rev)
                tmpPipe.ParentEntity = Me
                DataObject = tmpPipe

            Case "CsDripTubing"
        End Select

        overrideScale = br.ReadBoolean
        overridedScale = br.ReadDouble
    End Sub

    ''' <summary>
    ''' Builds a new rectangle under the given container with its own handle from the constructor.
    ''' ForceSquare and the type are copied before the points so the end point is snapped in the
    ''' same way as the original.
    ''' </summary>
    Friend Overrides Function Clone(ByRef ParentContainer As Object) As CsEntity
        Dim temp As New CsRectangle(ParentContainer)
        temp.SheetNumber = SheetNumber
        temp.Layer = Layer
        temp.Color = Color.Clone
        temp.LineStyle = LineStyle
        temp.LineThickness = LineThickness.Clone
        temp.ForceSquare = Me.ForceSquare
        temp.RectangleType = Me.RectangleType
        temp.StartPoint = StartPoint
        temp.EndPoint = EndPoint
        temp.Fill = Fill.Clone
        Return temp
    End Function

    ''' <summary>
    ''' Translates both points by Delta. The EndPoint setter reapplies square snapping, which leaves
    ''' an already square rectangle unchanged.
    ''' </summary>
    Public Overrides Sub OffsetEntity(ByVal Delta As Point)
        Dim tGroup As New TranslateTransform(Delta.X, Delta.Y)
        StartPoint = tGroup.Transform(StartPoint)
        EndPoint = tGroup.Transform(EndPoint)
    End Sub

    ''' <summary>
    ''' The rectangle stays aligned with the axes: only its center is carried around BasePoint, and
    ''' the width and height keep their directions. For corners (0,0) and (4,2) turned 90 degrees
    ''' about the origin, the center moves from (2,1) to (-1,2) and the corners become (1,3) and
    ''' (-3,1).
    ''' </summary>
    Public Overrides Sub RotateEntity(ByVal BasePoint As Point, ByVal Angle As Double)
        Dim tGroup As New RotateTransform(Angle, BasePoint.X, BasePoint.Y)
        If Me.RectangleType = CsRectangleType.CornerAndCorner Then
            Dim ptCenter As Point
            Dim ptC1 As Point
            Dim ptC2 As Point

            ' The corner offsets from the center are saved before the center is transformed, so
            ' the rectangle can be rebuilt around the moved center.
            ptCenter.X = Me.StartPoint.X + ((Me.EndPoint.X - Me.StartPoint.X) / 2)
            ptCenter.Y = Me.StartPoint.Y + ((Me.EndPoint.Y - Me.StartPoint.Y) / 2)

            ptC1.X = Me.StartPoint.X - ptCenter.X
            ptC1.Y = Me.StartPoint.Y - ptCenter.Y

            ptC2.X = Me.EndPoint.X - ptCenter.X
            ptC2.Y = Me.EndPoint.Y - ptCenter.Y

            ptCenter = tGroup.Transform(ptCenter)

            Me.StartPoint = New Point(ptCenter.X - ptC1.X, ptCenter.Y - ptC1.Y)
            Me.EndPoint = New Point(ptCenter.X - ptC2.X, ptCenter.Y - ptC2.Y)
        Else
            'Store the offset of the start point from the end point
            Dim ptSP As Point
            ' In center mode the start point is the center. Only it is rotated, and the end point
            ' is put back at the same offset from it.
            ptSP.X = Me.StartPoint.X - Me.EndPoint.X
            ptSP.Y = Me.StartPoint.Y - Me.EndPoint.Y

            'Translate the start point 
            Me.StartPoint = tGroup.Transform(StartPoint)

            'Translate the end point by the distance between  
            'the translated startpoint and the start point's original position 
            Me.EndPoint = New Point(Me.StartPoint.X - ptSP.X, Me.StartPoint.Y - ptSP.Y)

        End If
    End Sub

    ''' <summary>
    ''' Scales both points about BasePoint. An explicit line thickness scales by the same factor,
    ''' while an inherited one is left to its source.
    ''' </summary>
    Public Overrides Sub ScaleEntity(ByVal BasePoint As Point, ByVal ScaleFactor As Double)
        Dim sGroup As New ScaleTransform(ScaleFactor, ScaleFactor, BasePoint.X, BasePoint.Y)
        StartPoint = sGroup.Transform(StartPoint)
        EndPoint = sGroup.Transform(EndPoint)

        ' Inherited thickness is not stored on the entity, so only an explicit thickness is
        ' changed.
        If Me.LineThickness.Inherited = False Then Me.LineThickness.Thickness = Me.LineThickness.Thickness * ScaleFactor
    End Sub

    ''' <summary>
    ''' Non-uniform scaling. The thickness grows by the larger absolute factor, so X 2 and Y -3
    ''' multiply it by 3. With ForceSquare on, the EndPoint setter snaps the result back to a
    ''' square: end (2,2) scaled by X 3 and Y 1 about (0,0) becomes (6,2), then (6,6).
    ''' </summary>
    Public Overrides Sub ScaleEntity2(ByVal BasePoint As Point, ByVal ScaleFactorX As Double, ByVal ScaleFactorY As Double)
        Dim sGroup As New ScaleTransform(ScaleFactorX, ScaleFactorY, BasePoint.X, BasePoint.Y)
        StartPoint = sGroup.Transform(StartPoint)
        EndPoint = sGroup.Transform(EndPoint)

        If Me.LineThickness.Inherited = False Then
            If Math.Abs(ScaleFactorX) > Math.Abs(ScaleFactorY) Then
                Me.LineThickness.Thickness = Me.LineThickness.Thickness * Math.Abs(ScaleFactorX)
            Else
                Me.LineThickness.Thickness = Me.LineThickness.Thickness * Math.Abs(ScaleFactorY)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaves the rectangle unchanged and returns a new CsPolyline through the mirrored, flattened
    ''' outline points, carrying the same appearance. It goes under newParent when one is given,
    ''' otherwise under this rectangle's parent.
    ''' </summary>
    Public Overrides Function MirrorEntity(ByVal MirrorPoint1 As Point, ByVal MirrorPoint2 As Point, Optional ByVal newParent As Object = Nothing) As CsEntity

        'Create a new polyline (with the points flattened/converted to lines) to represent the path
        Dim newPolyline As CsPolyline
        Dim ptCol2 As New PointCollection
        Dim ptBefore, ptAfter As Point

        If newParent Is Nothing Then
            newPolyline = New CsPolyline(Parent)
        Else
            newPolyline = New CsPolyline(newParent)
        End If

        newPolyline.Layer = Layer
        newPolyline.LineStyle = LineStyle
        newPolyline.LineThickness = LineThickness.Clone
        newPolyline.Color = Color.Clone
        newPolyline.Fill = Fill.Clone

        ' For a symbol parent, the entity is redrawn first so Path holds the current geometry
        ' before it is flattened.
        If ParentType = CsParentType.Symbol Then
            Update(CsUpdateType.Redraw)
        End If
        ' Flattens Path into points with a tolerance of 0.01, and each point is then reflected
        ' across the line through the two mirror points.
        ptCol2 = getFlattenedPathPoints(Path, 0.01)

        For Each ptBefore In ptCol2
            ptAfter = mirrorPoint(ptBefore, MirrorPoint1, MirrorPoint2)
            newPolyline.Points.Add(ptAfter)
        Next

        ' Only a document-level result is registered in the document's entity collection. Other
        ' callers receive the polyline and place it themselves.
        If ParentType = CsParentType.Document Then
            newPolyline.Document = Document
            addEntityToEntitiesCollection(CType(newPolyline, CsEntity), Document.Entities)
        End If

        newPolyline.Update(CsUpdateType.Redraw)
        Return newPolyline
    End Function
#End Region

#Region "Update/Draw"
    ''' <summary>
    ''' Redraws the entity. A selected rectangle draws its outline into SelectionVisual and clears
    ''' the drawing visual; an unselected one does the reverse. Fill and grips go to their own
    ''' visuals.
    ''' </summary>
    Public Overrides Sub Update(ByVal UpdateType As CsUpdateType)
        Dim fPen As Pen
        Dim fBrush As Brush
        Dim dc As DrawingContext
        Dim fdc As DrawingContext


        ' The context opened here must be closed on every path out of this method, including each
        ' early return below.
        If Not Selected Then
            ClearSelectionVisual()
            dc = MainVisual.RenderOpen
        Else
            ClearDrawingVisual()
            dc = SelectionVisual.RenderOpen
        End If

        Dim rectCenter As System.Windows.Point
        Dim documentPoints As New PathFigure
        Dim documentPointCollection As New PathFigureCollection
        Dim lineSegments As New PolyLineSegment

        ' A document-level entity is hidden when it is neither on the active sheet nor on a master
        ' sheet the active sheet shows, or when its layer is hidden.
        If Me.ParentType = CsParentType.Document Then
            If Not (Me.SheetNumber = Document.ActiveSheetNumber _
            Or (Document.Sheets(Me.SheetNumber).IsMasterSheet And Document.Sheets(Document.ActiveSheetNumber).ShowMasterSheet)) _
            Or Document.Layers(Me.Layer).Visible = False Then
                ' Even when hidden, the attached data object still gets the open context to update
                ' with. The fill visual is emptied by opening and closing it without drawing.
                If Not DataObject Is Nothing Then DataObject.Update(dc, UpdateType)
                dc.Close()
                fdc = FillVisual.RenderOpen
                fdc.Close()
                Return
            End If
        ElseIf Me.ParentType = CsParentType.IsNothing Then
            ' With no parent, nothing is drawn and the fill visual is emptied.
            dc.Close()
            fdc = FillVisual.RenderOpen
            fdc.Close()
            Return
        ElseIf ParentType <> CsParentType.Symbol Then
            ' Entities inside a symbol reference follow the visibility of the reference's sheet
            ' and layer. A symbol parent skips these checks entirely.
            If Not (Parent.SheetNumber = Document.ActiveSheetNumber _
            Or (Document.Sheets(CInt(Parent.SheetNumber)).IsMasterSheet And Document.Sheets(Document.ActiveSheetNumber).ShowMasterSheet)) _
            Or Not Document.Layers.Item(Parent.Layer).Visible Then

                If Not DataObject Is Nothing Then DataObject.Update(dc, UpdateType)
                dc.Close()
                fdc = FillVisual.RenderOpen
                fdc.Close()
                Return
            End If
        End If

        ' Until a start point exists, only the main context is closed, and the fill and grip
        ' visuals are left as they were.
        If StartPointSet = True Then
            Path.Clear()
            Dim fGeo As New System.Windows.Media.RectangleGeometry

            ' Path is cleared and rebuilt on every redraw. Hit testing, mirroring and the DXF
            ' corner math all depend on the points, and Path is the drawn form of them.
            If RectangleType = CsRectangleType.CornerAndCorner Then
                rectCenter.X = (EndPoint.X - StartPoint.X) / 2 + StartPoint.X
                rectCenter.Y = (EndPoint.Y - StartPoint.Y) / 2 + StartPoint.Y

                fGeo.Rect = New System.Windows.Rect(StartPoint, EndPoint)
            Else
                ' Reflects the corner through the center to get the opposite corner. For center
                ' (10,10) and corner (13,12), this gives (7,8), so the rect is 6 by 4.
                Dim newStartpoint As New System.Windows.Point(StartPoint.X - ((EndPoint.X - StartPoint.X) * 1), StartPoint.Y - ((EndPoint.Y - StartPoint.Y) * 1))
                fGeo.Rect = New System.Windows.Rect(newStartpoint, EndPoint)
            End If

            ' Inside a symbol reference, the geometry is rotated about the rectangle's own center
            ' by the reference's rotation.
            If ParentType = CsParentType.SymbolReference Then
                Dim rt As New System.Windows.Media.RotateTransform

                rt.CenterX = CenterPoint.X
                rt.CenterY = CenterPoint.Y
                rt.Angle = Parent.Rotation
                fGeo.Transform = rt
            End If

            Path.AddGeometry(fGeo)

            'Redraw the rectangle
            setEntityBrushAndPen(Me, fBrush, fPen, UpdateType)

            'Drop the fill visual opacity if Full rendering is enabled
            If Document.ShowRender = True Then
                ' With rendering on, a fill inherited inside a symbol reference uses the
                ' reference's render brush as the opacity mask; otherwise the entity's own fill
                ' does.
                If Me.Fill.Type = CsFillType.Inherited And ParentType = CsParentType.SymbolReference Then
                    Dim tSRef As CsSymbolReference = CType(Parent, CsSymbolReference)
                    FillVisual.OpacityMask = tSRef.Fill.RenderBrush
                Else
                    FillVisual.OpacityMask = Me.Fill.RenderBrush
                End If
            Else
                FillVisual.OpacityMask = Nothing
            End If

            ' The fill visual is opened for every drawn state, so a previous fill is erased even
            ' when no brush is drawn now.
            fdc = FillVisual.RenderOpen
            ' A hatch paints its background color first and then the hatch brush. In this branch
            ' the outline is drawn only when a hatch brush exists and the outline is not hidden.
            If Me.Fill.Type = CsFillType.Hatch Then
                If Not (fBrush Is Nothing) Then
                    Dim backBrush As New SolidColorBrush(Me.Fill.HatchBackgroundColor)

                    'Draw the background onto the fill visual
                    fdc.DrawGeometry(backBrush, Nothing, Path)

                    If Me.Fill.HideEntityOutline Then
                        'Draw the fill pen onto the fill visual.
                        fdc.DrawGeometry(fBrush, Nothing, Path)
                    Else
                        'Draw the fill pen onto the fill visual.
                        fdc.DrawGeometry(fBrush, Nothing, Path)

                        'Draw the entity outline and fill onto the main visual
                        dc.DrawGeometry(Nothing, fPen, Path)
                    End If
                End If
            Else
                ' For other fill types, the fill and the outline are decided independently of each
                ' other.
                If Not (fBrush Is Nothing) Then
                    'Draw the fill pen onto the fill visual.
                    fdc.DrawGeometry(fBrush, Nothing, Path)
                End If

                If Me.Fill.HideEntityOutline = False Then
                    'Draw the entity outline and fill onto the main visual
                    dc.DrawGeometry(Nothing, fPen, Path)
                End If
            End If

            fdc.Close()

            'Draw the Grips if the update type is redraw and the rectangle is selected or the updatetype = selection with grips
            Dim gdc As DrawingContext = GripVisual.RenderOpen
            ' Grips appear only for document-level entities, either on a full redraw while
            ' selected or on a SelectionWithGrips update.
            If (UpdateType = CsUpdateType.Redraw And Selected _
            Or UpdateType = CsUpdateType.SelectionWithGrips) And ParentType = CsParentType.Document Then

                Dim gR As System.Windows.Rect
                gR = New System.Windows.Rect
                ' Grip size and stroke are divided by Document.Scale so the grips keep a constant
                ' size on screen at any zoom.
                Dim gridSiz As Double = gripSize / Document.Scale
                gR.Width = gridSiz * 2
                gR.Height = gridSiz * 2
                gR.X = StartPoint.X - gridSiz
                gR.Y = StartPoint.Y - gridSiz
                gdc.DrawRectangle(selGripFillColor, New System.Windows.Media.Pen(selGripStrokeColor, selGripStrokeThickness / Document.Scale), gR)

                gR.X = EndPoint.X - gridSiz
                gR.Y = EndPoint.Y - gridSiz
                gdc.DrawRectangle(selGripFillColor, New System.Windows.Media.Pen(selGripStrokeColor, selGripStrokeThickness / Document.Scale), gR)
            End If
            gdc.Close()
        End If
        dc.Close()
    End Sub

    ''' <summary>
    ''' Prints the rectangle through GDI+ after the same sheet and layer visibility check as
    ''' drawing, using converted copies of the entity's WPF brush and pen.
    ''' </summary>
    Public Overrides Sub PrintGDIPlus(ByRef g As Graphics)
        Dim entPen As Pen
        Dim entBrush As Brush
        Dim fPen As System.Drawing.Pen
        Dim fBrush As System.Drawing.Brush

        Dim gPath As System.Drawing.Drawing2D.GraphicsPath
        Dim pointF As System.Drawing.PointF
        Dim eW, eH As Double

        'Check if the rectangle is visible in the current sheet, layer
        If ParentType = CsParentType.Document Then
            ' Returns without drawing when the entity is not visible on its own sheet and layer,
            ' or on its parent's for entities inside a symbol.
            If Not IsEntityVisible(Me.SheetNumber, Me.Layer, Document) Then Return
        Else
            If ParentType = CsParentType.IsNothing Then Return
            If Not IsEntityVisible(Parent.SheetNumber, Parent.Layer, Document) Then Return
        End If

        ' The rectangle is built from a center and half extents. Corners (0,0) and (4,2) give
        ' center (2,1) with half extents 2 and 1. Center (10,10) with corner (13,12) gives the
        ' rect at (7,8), 6 wide and 4 high.
        If RectangleType = CsRectangleType.CornerAndCorner Then
            pointF.X = (EndPoint.X - StartPoint.X) / 2 + StartPoint.X
            pointF.Y = (EndPoint.Y - StartPoint.Y) / 2 + StartPoint.Y
            eW = System.Math.Abs((EndPoint.X - StartPoint.X) / 2)
            eH = System.Math.Abs((EndPoint.Y - StartPoint.Y) / 2)
        Else
            pointF.X = StartPoint.X
            pointF.Y = StartPoint.Y
            eW = System.Math.Abs(EndPoint.X - StartPoint.X)
            eH = System.Math.Abs(EndPoint.Y - StartPoint.Y)
        End If

        gPath = New System.Drawing.Drawing2D.GraphicsPath
        gPath.AddRectangle(New RectangleF(pointF.X - eW, pointF.Y - eH, eW * 2, eH * 2))

        setEntityBrushAndPen(Me, entBrush, entPen, CsUpdateType.Redraw)
        fBrush = modConversions.convBrush(entBrush, Me)
        fPen = modConversions.convPen(entPen)

        'Don't draw the fill if the fill theme item is turned off
        If Not Document.ShowFills Then
            ' When the document's fill display is off, the fill is dropped but the outline is
            ' still drawn.
            fBrush = Nothing
        End If

        If Not fBrush Is Nothing Then
            ' A path gradient is first handled by FillPathWithPathGradient, and FillPath is then
            ' still called; any failure in FillPath is ignored.
            If fBrush.GetType.Name = "PathGradientBrush" Then FillPathWithPathGradient(fBrush, gPath, g, Me)

            Try : g.FillPath(fBrush, gPath) : Catch ex As Exception : End Try
        End If

        ' The outline is skipped only when the fill asks to hide it.
        If Fill.HideEntityOutline = False Then g.DrawPath(fPen, gPath)

        ' The path, brush and pen created for this print are disposed here.
        gPath.Dispose()
        If Not fBrush Is Nothing Then fBrush.Dispose()
        If Not fPen Is Nothing Then fPen.Dispose()
    End Sub

#End Region

#Region "DXF/DWG"
    ''' <summary>
    ''' Fills this rectangle from a DXF entity: layer, color, line style and weight first, then
    ''' geometry for the entity types handled below. The entity is redrawn at the end.
    ''' </summary>
    Public Sub Import(ByRef doc As CsDocument, ByVal acEnt As WW.Cad.Model.Entities.DxfEntity)
        Layer = acEnt.Layer.Name
        GetCsColorFromDxfEntity(Me, acEnt)
        LineStyle = convDxfLineStyle(acEnt.LineType)
        LineThickness = convDxfLineThickness(doc, acEnt.LineWeight)

        Select Case acEnt.EntityType
            Case "ELLIPSE"
                Dim acellipse As WW.Cad.Model.Entities.DxfEllipse = CType(acEnt, WW.Cad.Model.Entities.DxfEllipse)
                Dim ellipsePath As New GraphicsPath()
                Dim TV As New WW.Cad.Drawing.GDI.ToGraphicsPathConverter(ellipsePath)

            Case "CIRCLE"
                Dim accircle As WW.Cad.Model.Entities.DxfCircle = CType(acEnt, WW.Cad.Model.Entities.DxfCircle)

                ' A circle becomes a square centered on the circle. Because ForceSquare is on, the
                ' EndPoint setter snaps the end point after the start point has been set.
                RectangleType = CsRectangleType.CenterAndCorner
                ForceSquare = True
                StartPoint = convDxfPoint(accircle.Center)
                ' The end point lies one radius from the center at angle 0. Snapping then makes
                ' both half extents equal to the larger coordinate difference between that point
                ' and the center.
                EndPoint = getPointPolar(StartPoint, accircle.Radius, 0)

        End Select

        ' Redraws so the imported shape is shown immediately.
        Update(CsUpdateType.Redraw)
    End Sub

    ''' <summary>
    ''' Exports the rectangle as a lightweight polyline through its four corners. TopLeft is
    ''' repeated at the end so the outline closes.
    ''' </summary>
    Public Function Export(ByRef mdl As WW.Cad.Model.DxfModel) As WW.Cad.Model.Entities.DxfEntity
        Dim acPL As New WW.Cad.Model.Entities.DxfLwPolyline

        acPL.Layer = mdl.Layers.Item(Layer)
        ' Entities in symbols or symbol references ask for the line-type name with the flag True;
        ' document-level entities pass False.
        If ParentType = CsParentType.Symbol Or ParentType = CsParentType.SymbolReference Then
            acPL.LineType = mdl.LineTypes.Item(getDxfLineStyleName(LineStyle, True))
        Else
            acPL.LineType = mdl.LineTypes.Item(getDxfLineStyleName(LineStyle, False))
        End If
        acPL.LineWeight = CType(-3, Short)

        ' Inherited color maps to the DXF by-layer color; otherwise the entity's own color is
        ' converted.
        If Color.Inherited = True Then
            acPL.Color = WW.Cad.Model.Entities.EntityColor.ByLayer
        Else
            acPL.Color = ConvDxfEntityColor(Color.Color)
        End If

        ' The vertices follow the order TopLeft, TopRight, BottomRight, BottomLeft. These
        ' properties resolve correctly in both corner mode and center mode.
        acPL.Vertices.Add(New WW.Math.Point2D(TopLeft.X, TopLeft.Y))
        acPL.Vertices.Add(New WW.Math.Point2D(TopRight.X, TopRight.Y))
        acPL.Vertices.Add(New WW.Math.Point2D(BottomRight.X, BottomRight.Y))
        acPL.Vertices.Add(New WW.Math.Point2D(BottomLeft.X, BottomLeft.Y))
        acPL.Vertices.Add(New WW.Math.Point2D(TopLeft.X, TopLeft.Y))

        Return acPL
    End Function

    ''' <summary>
    ''' Exports the fill as a DXF hatch whose single boundary is the four rectangle edges. Only
    ''' solid and hatch fills set a color, and only a hatch fill sets a pattern.
    ''' </summary>
    Public Function ExportHatch(ByRef mdl As WW.Cad.Model.DxfModel) As Object
        Dim acHatch As New WW.Cad.Model.Entities.DxfHatch
        Dim ePath As New WW.Cad.Model.Entities.DxfHatch.BoundaryPath

        acHatch.Layer = mdl.Layers.Item(Layer)
        If ParentType = CsParentType.Symbol Or ParentType = CsParentType.SymbolReference Then
            acHatch.LineType = mdl.LineTypes.Item(getDxfLineStyleName(LineStyle, True))
        Else
            acHatch.LineType = mdl.LineTypes.Item(getDxfLineStyleName(LineStyle, False))
        End If
        acHatch.LineWeight = CType(-3, Short)

        Select Case Fill.Type
            Case CsFillType.Solid
                acHatch.Color = ConvDxfEntityColor(Fill.SolidColor)
            Case CsFillType.Hatch
                acHatch.Color = ConvDxfEntityColor(Fill.HatchColor)
                acHatch.HatchPatternType = WW.Cad.Model.Entities.HatchPatternType.Predefined
                acHatch.Name = matchHatchName(Fill.HatchName)
                ' The fill stores its hatch angle in degrees, and it is converted to radians for
                ' the DXF hatch.
                acHatch.HatchPatternAngle = convDegreeToRadian(Fill.HatchAngle)
                acHatch.Scale = Fill.HatchScale

                acHatch.Pattern = WW.Cad.Model.Entities.DxfPatternStore.GetPatternWithName(acHatch.Name)
        End Select

        ePath.Type = WW.Cad.Model.Entities.BoundaryPathType.Default
        acHatch.BoundaryPaths.Add(ePath)
        ' The four line edges run TopLeft to TopRight to BottomRight to BottomLeft and back,
        ' forming a closed loop.
        ePath.Edges.Add(New WW.Cad.Model.Entities.DxfHatch.BoundaryPath.LineEdge(New WW.Math.Point2D(TopLeft.X, TopLeft.Y), New WW.Math.Point2D(TopRight.X, TopRight.Y)))
        ePath.Edges.Add(New WW.Cad.Model.Entities.DxfHatch.BoundaryPath.LineEdge(New WW.Math.Point2D(TopRight.X, TopRight.Y), New WW.Math.Point2D(BottomRight.X, BottomRight.Y)))
        ePath.Edges.Add(New WW.Cad.Model.Entities.DxfHatch.BoundaryPath.LineEdge(New WW.Math.Point2D(BottomRight.X, BottomRight.Y), New WW.Math.Point2D(BottomLeft.X, BottomLeft.Y)))
        ePath.Edges.Add(New WW.Cad.Model.Entities.DxfHatch.BoundaryPath.LineEdge(New WW.Math.Point2D(BottomLeft.X, BottomLeft.Y), New WW.Math.Point2D(TopLeft.X, TopLeft.Y)))

        Return acHatch
    End Function

#End Region
End Class
