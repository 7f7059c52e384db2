''' <summary>
''' Groups entities under a string handle that is assigned at construction and applies group-wide
''' operations to its members: it stamps the group's handle onto each entity and switches their
''' selection on or off.
''' </summary>
Public Class CsGroup

#Region "Members"
    Private pHandle As String
    Private WithEvents pEntities As New CsEntities
    Friend EntityHandleHold As New Collection
#End Region

#Region "Constructors"

    Sub New()
        Handle = generateHandle()
    End Sub

#End Region

#Region "Properties"

    Public Property Handle() As String
        Get
            Return pHandle
        End Get
        Set(value As String)
            pHandle = value
        End Set
    End Property

    Public Property Entities() As CsEntities
        Get
            Return pEntities
        End Get
        Set(value As CsEntities)
            pEntities = value
        End Set
    End Property

#End Region

#Region "Methods"
    ''' <summary>
    ''' Call again after entities are added or Handle changes, because each entity keeps its own
    ''' copy of the value.
    ''' </summary>
    Public Sub UpdateEntityGroupHandles()
        For Each e As CsEntity In Entities
            e.GroupHandle = Handle
        Next e
    End Sub

    Sub SelectEntities()
        Dim e As CsEntity
        For Each e In Entities
            ' Only entities whose flag actually flips are redrawn, so reselecting an already
            ' selected group triggers no redraws.
            If e.Selected = False Then
                e.Selected = True
                e.Update(CsUpdateType.Redraw)
            End If
        Next
    End Sub

    Sub DeselectEntities()
        Dim e As CsEntity
        For Each e In Entities
            If e.Selected = True Then
                e.Selected = False
                e.Update(CsUpdateType.Redraw)
            End If
        Next
    End Sub

#End Region

End Class
