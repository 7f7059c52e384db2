''' <summary>
''' Each subclass decides what EndUndo records, and how Undo and Redo move it between Document.Undos
''' and Document.Redos.
''' </summary>
Public MustInherit Class CsUndoData

    Private pDoc As CsDocument
    Public Entities As New CsEntities


    'general class for undoing and redoing actions
	'descendants of this class handle undos for a specific command type
	'so that each different command has it's own structure for data capture
	'that is appropriate to that type of command

    Public Property Document() As CsDocument
        Get
            Return pDoc
        End Get
        Set(ByVal value As CsDocument)
            pDoc = value
        End Set
    End Property

    Public Sub AddSelection()
        'add selected objects to undo data
        Dim CurrentEntity As CsEntity
        ' This takes the selection as it is at the moment of the call. Later changes to the
        ' selection are not picked up.
        For Each CurrentEntity In Document.Selection.Items
            Entities.Add(CurrentEntity)
        Next
    End Sub

    Public Sub AddEntity(ByVal entityToAdd As CsEntity)
        'add entity to the list
        modMain.addEntityToEntitiesCollection(entityToAdd, Entities)
    End Sub

    Public MustOverride Sub EndUndo()

    Public MustOverride Sub Undo()

    Public MustOverride Sub Redo()

End Class
