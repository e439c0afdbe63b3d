''' <summary>
''' One step on the board's undo or redo stack: what was done to a scene card, and the card.
''' </summary>
Public Class UndoRedo
    Public Property Action As SceneCardActionType
    Public Property UndoRedoObject As Object
End Class

Public Enum SceneCardActionType
    Add
    Change
    Delete
End Enum
