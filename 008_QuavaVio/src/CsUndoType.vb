''' <summary>
''' Undo kinds numbered 0 to 7 in declaration order, with Add as 0.
''' </summary>
Public Enum CsUndoType
    Add
    Delete
    Move
    Rotate
    Scale
    GripEdit
    Trim
    Combine
End Enum
