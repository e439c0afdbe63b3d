Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents tbToggleLitterBox As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbToggleNotes As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbToggleDivider As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbFullViewLogline As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbFullViewBeats As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbFullViewBoard As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbFullViewNotes As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbFullViewRestore As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbFullViewDivider As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbBoardCorkBoardView As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbBoardListView As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuSSetupAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSSetupDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSPayoffAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSPayoffDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbPayoffDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbPayoffAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbSetupDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbSetupAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents menuReports As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRWholeStory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRLoglines As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRBeatSheet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CharactersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRCList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRCBiography As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LocationsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRLList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRLDetails As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRSetups As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRPayoffs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRCorkBoardSceneCards As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRCSSummary As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRCSDetails As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRCSAvery3x5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRCSAveryBusinessCards As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRCSIndividual3x5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRCSIndividual4x6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRLitterBox As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRScript As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRGeneralNotes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRGSortedByColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRGForSelectedColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHTechSupport As System.Windows.Forms.ToolStripMenuItem
End Class
