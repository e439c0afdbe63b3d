<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StickyNote
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StickyNote))
        Me.menuEditing = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuFont = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTextColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblLine = New System.Windows.Forms.Label()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.lblDeleteNote = New System.Windows.Forms.Label()
        Me.lblChangeColor = New System.Windows.Forms.Label()
        Me.picThumbTack = New System.Windows.Forms.PictureBox()
        Me.menuNothing = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.rtfNotes = New System.Windows.Forms.RichTextBox()
        Me.menuPopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuChangeNoteColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrintNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuEditing.SuspendLayout()
        CType(Me.picThumbTack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.menuPopup.SuspendLayout()
        Me.SuspendLayout()
        '
        'menuEditing
        '
        Me.menuEditing.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFont, Me.mnuTextColor})
        Me.menuEditing.Name = "menuEditing"
        Me.menuEditing.Size = New System.Drawing.Size(129, 48)
        '
        'mnuFont
        '
        Me.mnuFont.Name = "mnuFont"
        Me.mnuFont.Size = New System.Drawing.Size(128, 22)
        Me.mnuFont.Text = "Font"
        '
        'mnuTextColor
        '
        Me.mnuTextColor.Name = "mnuTextColor"
        Me.mnuTextColor.Size = New System.Drawing.Size(128, 22)
        Me.mnuTextColor.Text = "Text Color"
        '
        'lblLine
        '
        Me.lblLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLine.BackColor = System.Drawing.Color.Gray
        Me.lblLine.Location = New System.Drawing.Point(5, 46)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(206, 2)
        Me.lblLine.TabIndex = 8
        '
        'txtTitle
        '
        Me.txtTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitle.BackColor = System.Drawing.Color.Khaki
        Me.txtTitle.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTitle.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTitle.Location = New System.Drawing.Point(10, 29)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(198, 14)
        Me.txtTitle.TabIndex = 7
        '
        'lblDeleteNote
        '
        Me.lblDeleteNote.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDeleteNote.AutoSize = True
        Me.lblDeleteNote.BackColor = System.Drawing.Color.Khaki
        Me.lblDeleteNote.Font = New System.Drawing.Font("Corbel", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeleteNote.ForeColor = System.Drawing.Color.Red
        Me.lblDeleteNote.Location = New System.Drawing.Point(198, 1)
        Me.lblDeleteNote.Name = "lblDeleteNote"
        Me.lblDeleteNote.Size = New System.Drawing.Size(19, 19)
        Me.lblDeleteNote.TabIndex = 10
        Me.lblDeleteNote.Text = "X"
        '
        'lblChangeColor
        '
        Me.lblChangeColor.BackColor = System.Drawing.Color.Khaki
        Me.lblChangeColor.Font = New System.Drawing.Font("Corbel", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChangeColor.ForeColor = System.Drawing.Color.Red
        Me.lblChangeColor.Image = My.Resources.Images.ColorCode
        Me.lblChangeColor.Location = New System.Drawing.Point(3, 3)
        Me.lblChangeColor.Name = "lblChangeColor"
        Me.lblChangeColor.Size = New System.Drawing.Size(25, 19)
        Me.lblChangeColor.TabIndex = 11
        '
        'picThumbTack
        '
        Me.picThumbTack.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.picThumbTack.ContextMenuStrip = Me.menuNothing
        Me.picThumbTack.Image = CType(resources.GetObject("picThumbTack.Image"), System.Drawing.Image)
        Me.picThumbTack.Location = New System.Drawing.Point(94, 0)
        Me.picThumbTack.Name = "picThumbTack"
        Me.picThumbTack.Size = New System.Drawing.Size(28, 28)
        Me.picThumbTack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picThumbTack.TabIndex = 6
        Me.picThumbTack.TabStop = False
        '
        'menuNothing
        '
        Me.menuNothing.Name = "menuNothing"
        Me.menuNothing.Size = New System.Drawing.Size(61, 4)
        '
        'rtfNotes
        '
        Me.rtfNotes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtfNotes.BackColor = System.Drawing.Color.Khaki
        Me.rtfNotes.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtfNotes.ContextMenuStrip = Me.menuEditing
        Me.rtfNotes.Location = New System.Drawing.Point(10, 52)
        Me.rtfNotes.Name = "rtfNotes"
        Me.rtfNotes.Size = New System.Drawing.Size(198, 87)
        Me.rtfNotes.TabIndex = 9
        Me.rtfNotes.Text = ""
        Me.ToolTip1.SetToolTip(Me.rtfNotes, "Press Ctrl-F to change the Font or Ctrl-L to change the Color")
        '
        'menuPopup
        '
        Me.menuPopup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuChangeNoteColor, Me.mnuDeleteNote, Me.mnuPrintNote})
        Me.menuPopup.Name = "menuPopup"
        Me.menuPopup.Size = New System.Drawing.Size(177, 70)
        '
        'mnuChangeNoteColor
        '
        Me.mnuChangeNoteColor.Name = "mnuChangeNoteColor"
        Me.mnuChangeNoteColor.Size = New System.Drawing.Size(176, 22)
        Me.mnuChangeNoteColor.Text = "Change Note Color"
        '
        'mnuDeleteNote
        '
        Me.mnuDeleteNote.Name = "mnuDeleteNote"
        Me.mnuDeleteNote.Size = New System.Drawing.Size(176, 22)
        Me.mnuDeleteNote.Text = "Delete Note"
        '
        'mnuPrintNote
        '
        Me.mnuPrintNote.Name = "mnuPrintNote"
        Me.mnuPrintNote.Size = New System.Drawing.Size(176, 22)
        Me.mnuPrintNote.Text = "Print Note"
        '
        'StickyNote
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Khaki
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ContextMenuStrip = Me.menuPopup
        Me.Controls.Add(Me.lblChangeColor)
        Me.Controls.Add(Me.lblDeleteNote)
        Me.Controls.Add(Me.rtfNotes)
        Me.Controls.Add(Me.picThumbTack)
        Me.Controls.Add(Me.lblLine)
        Me.Controls.Add(Me.txtTitle)
        Me.Name = "StickyNote"
        Me.Size = New System.Drawing.Size(218, 148)
        Me.menuEditing.ResumeLayout(False)
        CType(Me.picThumbTack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.menuPopup.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents picThumbTack As PictureBox
    Friend WithEvents lblLine As Label
    Friend WithEvents txtTitle As TextBox
    Friend WithEvents lblDeleteNote As Label
    Friend WithEvents lblChangeColor As Label
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents menuPopup As ContextMenuStrip
    Friend WithEvents mnuChangeNoteColor As ToolStripMenuItem
    Friend WithEvents mnuDeleteNote As ToolStripMenuItem
    Friend WithEvents mnuPrintNote As ToolStripMenuItem
    Friend WithEvents menuNothing As ContextMenuStrip
    Friend WithEvents menuEditing As ContextMenuStrip
    Friend WithEvents mnuFont As ToolStripMenuItem
    Friend WithEvents mnuTextColor As ToolStripMenuItem
    Friend WithEvents rtfNotes As RichTextBox
End Class
