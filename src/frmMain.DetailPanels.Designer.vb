Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label12 As Label
    Friend WithEvents cmdNextCharacter As Label
    Friend WithEvents cmdCloseCharacterDetail As Label
    Friend WithEvents grdCharacterAttachments As DataGridView
    Friend WithEvents Label13 As Label
    Friend WithEvents cmdPreviousCharacter As Label
    Friend WithEvents CharacterColumn As DataGridViewTextBoxColumn
    Friend WithEvents pnlLocation As Panel
    Friend WithEvents cmdPreviousLocation As Label
    Friend WithEvents cmdNextLocation As Label
    Friend WithEvents cmdCloseLocationDetail As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents txtLocationDescription As TextBox
    Friend WithEvents Label20 As Label
    Friend WithEvents txtLocation As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents txtLocationNotes As TextBox
    Friend WithEvents Label19 As Label
    Friend WithEvents mnuSLocationAdd As ToolStripMenuItem
    Friend WithEvents mnuSLocationDelete As ToolStripMenuItem
    Friend WithEvents sbrGeneralNoteHorizontal As HScrollBar
    Friend WithEvents splCharacter As SplitContainer
    Friend WithEvents sbrCharacterVertical As VScrollBar
    Friend WithEvents sbrLocationVertical As VScrollBar
    Friend WithEvents Label14 As Label
    Friend WithEvents mnuSLoglineNew As ToolStripMenuItem
    Friend WithEvents mnuSLoglineFromTemplate As ToolStripMenuItem
    Friend WithEvents mnuSLTShortForm As ToolStripMenuItem
    Friend WithEvents mnuSLTLongForm As ToolStripMenuItem
    Friend WithEvents txtCharacterNeeds As TextBox
    Friend WithEvents Label16 As Label
End Class
