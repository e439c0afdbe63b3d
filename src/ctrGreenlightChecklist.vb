''' <summary>
''' The greenlight checklist on the general notes panel: the story's GreenlightChecklistQuestion rows.
''' </summary>
Public Class ctrGreenlightChecklist
    Inherits UserControl
End Class
