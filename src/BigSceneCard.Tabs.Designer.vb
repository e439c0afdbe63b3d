Partial Class BigSceneCard
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents Label2 As Label
    Friend WithEvents txtSceneStart As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents pnlAttachments As Panel
    Friend WithEvents chkShowAllAttachments As CheckBox
    Friend WithEvents grdAttachments As DataGridView
    Friend WithEvents AttachmentAttached As DataGridViewCheckBoxColumn
    Friend WithEvents AttachmentImage As DataGridViewImageColumn
    Friend WithEvents AttachmentPrimaryDisplay As DataGridViewImageColumn
    Friend WithEvents AttachmentTitle As DataGridViewTextBoxColumn
    Friend WithEvents AttachmentDescription As DataGridViewTextBoxColumn
    Friend WithEvents pnlCharacters As Panel
    Friend WithEvents chkShowAllCharacters As CheckBox
    Friend WithEvents grdCharacters As DataGridView
    Friend WithEvents pnlStoryboard As Panel
    Friend WithEvents optStoryboard As RadioButton
    Friend WithEvents optPayoffs As RadioButton
    Friend WithEvents optSetups As RadioButton
    Friend WithEvents optScript As RadioButton
    Friend WithEvents optAttachments As RadioButton
    Friend WithEvents optCharacters As RadioButton
    Friend WithEvents optNotes As RadioButton
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents lblConflictType As Label
    Friend WithEvents lblEmotionalChangeType As Label
    Friend WithEvents lblCharacters As Label
    Friend WithEvents lblSetups As Label
    Friend WithEvents lblPayoffs As Label
    Friend WithEvents chkSetupsShowAll As CheckBox
    Friend WithEvents chkPayoffsShowAll As CheckBox
    Friend WithEvents IncludedInScene As DataGridViewCheckBoxColumn
    Friend WithEvents DefaultImage As DataGridViewImageColumn
    Friend WithEvents CharacterName As DataGridViewTextBoxColumn
    Friend WithEvents Description As DataGridViewTextBoxColumn
    Friend WithEvents pnlScriptPageContainer As Panel
    Friend WithEvents sbrScriptPageV As VScrollBar
    Friend WithEvents pnlScriptPage As Panel
    Friend WithEvents sbrScriptPageH As HScrollBar
    Friend WithEvents cmdDualDialog As Button
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents PayoffIncludedInScene As DataGridViewCheckBoxColumn
End Class
