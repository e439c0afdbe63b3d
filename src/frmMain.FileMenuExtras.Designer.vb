Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuRCSI3IncludeNotes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRCSI3IncludeCharacters As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRCSI4IncludeNotes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRCSI4IncludeCharacters As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRCSAIncludeNotes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRCSAIncludeCharacters As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFNewVersion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRCSBIncludeNotes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRCSBIncludeCharacters As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFIFinalDraft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sbrBigSceneHorizontal As System.Windows.Forms.HScrollBar
    Friend WithEvents mnuFExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFEFinalDraft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFISTCWindows As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFISTCMac As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEMPShowAutoTips As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEPGeneralNotesSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEPSNIncreaseWidth As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEPSNDecreaseWidth As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEPSNIncreaseHeight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEPSNDecreaseHeight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblBoardListViewTip As System.Windows.Forms.Label
    Friend WithEvents lblBoardTip As System.Windows.Forms.Label
    Friend WithEvents mnuHChapter3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFTransfer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFRetrieve As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFSendToiPhone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFRetreiveFromiPhone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbLoglineDivider As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbBeatDivider As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEMPBackupsLocation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSUndoSceneCardDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSRedoSceneCardDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSSceneCardSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFResetiPhoneSerialNumber As System.Windows.Forms.ToolStripMenuItem
End Class
