Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents FileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents tbFileNew As ToolStripButton
    Friend WithEvents lblCloseScreenplay As Label
    Friend WithEvents menuFNew As ToolStripMenuItem
    Friend WithEvents menuFOpen As ToolStripMenuItem
    Friend WithEvents OpenRecentToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents menuORF1 As ToolStripMenuItem
    Friend WithEvents menuORF2 As ToolStripMenuItem
    Friend WithEvents menuORF3 As ToolStripMenuItem
    Friend WithEvents menuORF4 As ToolStripMenuItem
    Friend WithEvents menuORClearList As ToolStripMenuItem
    Friend WithEvents mnuFClose As ToolStripMenuItem
    Friend WithEvents mnuFExit As ToolStripMenuItem
    Friend WithEvents splLogline As SplitContainer
    Friend WithEvents txtTitle As TextBox
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblTitleTip As Label
    Friend WithEvents lblLoglineTip As Label
    Friend WithEvents lblLogline As Label
    Friend WithEvents txtPageCount As TextBox
    Friend WithEvents lblPages As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents menuView As ToolStripMenuItem
    Friend WithEvents mnuVHideTitleLogline As ToolStripMenuItem
    Friend WithEvents splGeneralNotes As SplitContainer
    Friend WithEvents mnuVHideGeneralNotes As ToolStripMenuItem
    Friend WithEvents splBeats As SplitContainer
    Friend WithEvents splBoard As SplitContainer
    Friend WithEvents mnuVHideBeats As ToolStripMenuItem
    Friend WithEvents mnuVHideLitterBox As ToolStripMenuItem
    Friend WithEvents pnlGeneralNotesContainer As Panel
    Friend WithEvents sbrGeneralNotesVertical As VScrollBar
    Friend WithEvents optBeats As RadioButton
    Friend WithEvents optLocations As RadioButton
    Friend WithEvents optCharacters As RadioButton
End Class
