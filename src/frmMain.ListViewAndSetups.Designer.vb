Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtCharacterWants As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents EditToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuSSceneCardAdd As ToolStripMenuItem
    Friend WithEvents mnuVFullTitleView As ToolStripMenuItem
    Friend WithEvents mnuVFullBoardView As ToolStripMenuItem
    Friend WithEvents mnuVFullNotesView As ToolStripMenuItem
    Friend WithEvents mnuVRestoreView As ToolStripMenuItem
    Friend WithEvents pnlBoardListView As Panel
    Friend WithEvents mnuVBoard As ToolStripMenuItem
    Friend WithEvents mnuVBCorkboardView As ToolStripMenuItem
    Friend WithEvents mnuVBListView As ToolStripMenuItem
    Friend WithEvents sbrListViewVertical As VScrollBar
    Friend WithEvents pnlListViewOptions As Panel
    Friend WithEvents cmbBoardFilterLocation As ComboBox
    Friend WithEvents cmbBoardFilterCharacter As ComboBox
    Friend WithEvents Label25 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents lblFilterColorDescription As Label
    Friend WithEvents lblFilterSelectedColor As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents optBoardSortChronological As RadioButton
    Friend WithEvents optBoardSortSceneOrder As RadioButton
    Friend WithEvents lblSort As Label
    Friend WithEvents lblBoardListView As Label
    Friend WithEvents CharactersBindingSource As BindingSource
    Friend WithEvents LocationBindingSource As BindingSource
    Friend WithEvents grdPayoffs As DataGridView
    Friend WithEvents grdSetups As DataGridView
    Friend WithEvents optPayoffs As RadioButton
    Friend WithEvents optSetups As RadioButton
    Friend WithEvents SetupLink As DataGridViewImageColumn
    Friend WithEvents SetupDescription As DataGridViewTextBoxColumn
    Friend WithEvents SetupJumpTo As DataGridViewImageColumn
    Friend WithEvents PayoffLink As DataGridViewImageColumn
    Friend WithEvents PayoffDescription As DataGridViewTextBoxColumn
    Friend WithEvents PayoffJumpTo As DataGridViewImageColumn
    Friend WithEvents mnuVBZoom As ToolStripMenuItem
    Friend WithEvents mnuVBZNormal As ToolStripMenuItem
    Friend WithEvents mnuVBZLarger As ToolStripMenuItem
End Class
