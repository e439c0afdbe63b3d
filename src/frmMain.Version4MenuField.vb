Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets frmMain methods handle this menu item's events through Handles clauses.
    ''' </summary>
    Friend WithEvents SaveTheCatVersio4IsHereToolStripMenuItem As ToolStripMenuItem
End Class
