Partial Class BigSceneCard
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents lblColor1 As System.Windows.Forms.Label
    Friend WithEvents lblColor2 As System.Windows.Forms.Label
    Friend WithEvents lblColor3 As System.Windows.Forms.Label
    Friend WithEvents lblColor4 As System.Windows.Forms.Label
    Friend WithEvents lblColor5 As System.Windows.Forms.Label
    Friend WithEvents lblColor6 As System.Windows.Forms.Label
    Friend WithEvents splBigSceneCard As System.Windows.Forms.SplitContainer
    Friend WithEvents txtPageNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtConflict As System.Windows.Forms.TextBox
    Friend WithEvents txtEmotionalChange As System.Windows.Forms.TextBox
    Friend WithEvents txtSceneDescription As System.Windows.Forms.TextBox
    Friend WithEvents txtSceneHeading As System.Windows.Forms.TextBox
    Friend WithEvents lblCloseBigSceneCard As System.Windows.Forms.Label
    Friend WithEvents lblTitleBar As System.Windows.Forms.Label
    Friend WithEvents pnlBackground As System.Windows.Forms.Panel
    Friend WithEvents rtfText As System.Windows.Forms.RichTextBox
    Friend WithEvents lblCardNext As System.Windows.Forms.Label
    Friend WithEvents lblCardPrevious As System.Windows.Forms.Label
    Friend WithEvents picThumbTack As System.Windows.Forms.Panel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblDeleteCard As System.Windows.Forms.Label
    Friend WithEvents lblBeat As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlScript As System.Windows.Forms.Panel
    Friend WithEvents pnlSetups As System.Windows.Forms.Panel
    Friend WithEvents cmdSetupAdd As System.Windows.Forms.Button
    Friend WithEvents cmdSetupDelete As System.Windows.Forms.Button
    Friend WithEvents grdSetups As System.Windows.Forms.DataGridView
    Friend WithEvents pnlPayoffs As System.Windows.Forms.Panel
    Friend WithEvents cmdPayoffAdd As System.Windows.Forms.Button
    Friend WithEvents cmdPayoffDelete As System.Windows.Forms.Button
    Friend WithEvents grdPayoffs As System.Windows.Forms.DataGridView
    Friend WithEvents pnlNotes As System.Windows.Forms.Panel
    Friend WithEvents cmbLocation As System.Windows.Forms.ComboBox
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSceneEnd As System.Windows.Forms.TextBox
End Class
