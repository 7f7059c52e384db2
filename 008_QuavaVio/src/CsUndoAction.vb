''' <summary>
''' Data record of one undoable edit. The caller fills it between CsUndo.StartUndo and EndUndo, and
''' each replay rewrites it; which fields matter depends on Type.
''' </summary>
Public Class CsUndoAction

    Private pType As CsUndoType
    ''' <summary>
    ''' VB Collection of entity handle strings, as added by CsUndo.AddEntity.
    ''' </summary>
    Private pEntities As New Collection
    ''' <summary>
    ''' For Move, the pair gives the translation; for GripEdit, MoveStartPoint is the grip target.
    ''' Every replay swaps the pair.
    ''' </summary>
    Private pMoveStartPoint As Windows.Point
    Private pMoveEndPoint As Windows.Point
    ''' <summary>
    ''' Grip index passed to MoveGripPoint, together with the entity handle held in pMoveGripEntity.
    ''' </summary>
    Private pGripIndex As Integer
    Private pMoveGripEntity As String
    ''' <summary>
    ''' Pivot for Rotate and Scale, and the selection handle point after Delete, Rotate, Scale and
    ''' GripEdit replays.
    ''' </summary>
    Private pBasePoint As Windows.Point
    ''' <summary>
    ''' Negated on every replay, so its sign tells which way the next replay turns.
    ''' </summary>
    Private pRotateAngle As Double
    ''' <summary>
    ''' Inverted on every replay; it must be nonzero because replays divide by it.
    ''' </summary>
    Private pScaleFactor As Double
    ''' <summary>
    ''' For Trim, holds the other version of a polyline's points. Its Handle names the live entity,
    ''' and its Points are swapped with that entity's on each replay.
    ''' </summary>
    Private pPolyline1 As CsPolyline
    ''' <summary>
    ''' Optional second polyline for Trim; replays skip it when it is Nothing.
    ''' </summary>
    Private pPolyline2 As CsPolyline
    Private pShiftPressed As Boolean

    Public Property Type() As CsUndoType
        Get
            Return pType
        End Get
        Set(ByVal value As CsUndoType)
            pType = value
        End Set
    End Property

    Public Property Entities() As Collection
        Get
            Return pEntities
        End Get
        Set(ByVal value As Collection)
            pEntities = value
        End Set
    End Property

    Public Property MoveStartPoint() As Windows.Point
        Get
            Return pMoveStartPoint
        End Get
        Set(ByVal value As Windows.Point)
            pMoveStartPoint = value
        End Set
    End Property

    Public Property MoveEndPoint() As Windows.Point
        Get
            Return pMoveEndPoint
        End Get
        Set(ByVal value As Windows.Point)
            pMoveEndPoint = value
        End Set
    End Property

    Public Property MoveGripEntity() As String
        Get
            Return pMoveGripEntity
        End Get
        Set(ByVal value As String)
            pMoveGripEntity = value
        End Set
    End Property

    Public Property MoveGripIndex() As Integer
        Get
            Return pGripIndex
        End Get
        Set(ByVal value As Integer)
            pGripIndex = value
        End Set
    End Property

    Public Property BasePoint() As Windows.Point
        Get
            Return pBasePoint
        End Get
        Set(ByVal value As Windows.Point)
            pBasePoint = value
        End Set
    End Property

    Public Property RotateAngle() As Double
        Get
            Return pRotateAngle
        End Get
        Set(ByVal value As Double)
            pRotateAngle = value
        End Set
    End Property

    Public Property ScaleFactor() As Double
        Get
            Return pScaleFactor
        End Get
        Set(ByVal value As Double)
            pScaleFactor = value
        End Set
    End Property

    Public Property ShiftPressed() As Boolean
        Get
            Return pShiftPressed
        End Get
        Set(ByVal value As Boolean)
            pShiftPressed = value
        End Set
    End Property

    Public Property TrimCombinePolyline1() As CsPolyline
        Get
            Return pPolyline1
        End Get
        Set(ByVal value As CsPolyline)
            pPolyline1 = value
        End Set
    End Property

    Public Property TrimCombinePolyline2() As CsPolyline
        Get
            Return pPolyline2
        End Get
        Set(ByVal value As CsPolyline)
            pPolyline2 = value
        End Set
    End Property
End Class
