<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AttachedObject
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AttachedObject))
        Me.menuNothing = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.rtfNotes = New System.Windows.Forms.RichTextBox
        Me.menuEditing = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuFont = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTextColor = New System.Windows.Forms.ToolStripMenuItem
        Me.lblLine = New System.Windows.Forms.Label
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.lblDeleteNote = New System.Windows.Forms.Label
        Me.menuPopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSelectCardColor = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSaveAttachedFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpenAttachment = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFindOriginalFile = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPrintCard = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuDeleteCard = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.picFullImage = New System.Windows.Forms.PictureBox
        Me.lblChangeColor = New System.Windows.Forms.Label
        Me.picThumbTack = New System.Windows.Forms.PictureBox
        Me.menuEditing.SuspendLayout()
        Me.menuPopup.SuspendLayout()
        CType(Me.picFullImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picThumbTack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'menuNothing
        '
        Me.menuNothing.Name = "menuNothing"
        Me.menuNothing.Size = New System.Drawing.Size(61, 4)
        '
        'rtfNotes
        '
        Me.rtfNotes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.rtfNotes.BackColor = System.Drawing.Color.Khaki
        Me.rtfNotes.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtfNotes.ContextMenuStrip = Me.menuEditing
        Me.rtfNotes.Location = New System.Drawing.Point(105, 52)
        Me.rtfNotes.Name = "rtfNotes"
        Me.rtfNotes.Size = New System.Drawing.Size(196, 85)
        Me.rtfNotes.TabIndex = 12
        Me.rtfNotes.Text = ""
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
        Me.lblLine.Location = New System.Drawing.Point(100, 46)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(204, 2)
        Me.lblLine.TabIndex = 11
        '
        'txtTitle
        '
        Me.txtTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitle.BackColor = System.Drawing.Color.Khaki
        Me.txtTitle.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTitle.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTitle.Location = New System.Drawing.Point(105, 29)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(196, 14)
        Me.txtTitle.TabIndex = 10
        '
        'lblDeleteNote
        '
        Me.lblDeleteNote.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDeleteNote.AutoSize = True
        Me.lblDeleteNote.BackColor = System.Drawing.Color.Khaki
        Me.lblDeleteNote.Font = New System.Drawing.Font("Corbel", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeleteNote.ForeColor = System.Drawing.Color.Red
        Me.lblDeleteNote.Location = New System.Drawing.Point(289, 1)
        Me.lblDeleteNote.Name = "lblDeleteNote"
        Me.lblDeleteNote.Size = New System.Drawing.Size(19, 19)
        Me.lblDeleteNote.TabIndex = 13
        Me.lblDeleteNote.Text = "X"
        '
        'menuPopup
        '
        Me.menuPopup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSelectCardColor, Me.ToolStripSeparator2, Me.mnuSaveAttachedFile, Me.mnuOpenAttachment, Me.mnuFindOriginalFile, Me.ToolStripSeparator1, Me.mnuPrintCard, Me.ToolStripSeparator3, Me.mnuDeleteCard})
        Me.menuPopup.Name = "menuPopup"
        Me.menuPopup.Size = New System.Drawing.Size(171, 154)
        '
        'mnuSelectCardColor
        '
        Me.mnuSelectCardColor.Name = "mnuSelectCardColor"
        Me.mnuSelectCardColor.Size = New System.Drawing.Size(170, 22)
        Me.mnuSelectCardColor.Text = "Select Card Color"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(167, 6)
        '
        'mnuSaveAttachedFile
        '
        Me.mnuSaveAttachedFile.Name = "mnuSaveAttachedFile"
        Me.mnuSaveAttachedFile.Size = New System.Drawing.Size(170, 22)
        Me.mnuSaveAttachedFile.Text = "Save Attached File"
        '
        'mnuOpenAttachment
        '
        Me.mnuOpenAttachment.Name = "mnuOpenAttachment"
        Me.mnuOpenAttachment.Size = New System.Drawing.Size(170, 22)
        Me.mnuOpenAttachment.Text = "Open Attachment"
        '
        'mnuFindOriginalFile
        '
        Me.mnuFindOriginalFile.Name = "mnuFindOriginalFile"
        Me.mnuFindOriginalFile.Size = New System.Drawing.Size(170, 22)
        Me.mnuFindOriginalFile.Text = "Open Original File"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(167, 6)
        '
        'mnuPrintCard
        '
        Me.mnuPrintCard.Name = "mnuPrintCard"
        Me.mnuPrintCard.Size = New System.Drawing.Size(170, 22)
        Me.mnuPrintCard.Text = "Print Card"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(167, 6)
        '
        'mnuDeleteCard
        '
        Me.mnuDeleteCard.Name = "mnuDeleteCard"
        Me.mnuDeleteCard.Size = New System.Drawing.Size(170, 22)
        Me.mnuDeleteCard.Text = "Delete Card"
        '
        'picFullImage
        '
        Me.picFullImage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picFullImage.ContextMenuStrip = Me.menuPopup
        Me.picFullImage.Location = New System.Drawing.Point(10, 52)
        Me.picFullImage.Name = "picFullImage"
        Me.picFullImage.Size = New System.Drawing.Size(291, 89)
        Me.picFullImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picFullImage.TabIndex = 15
        Me.picFullImage.TabStop = False
        Me.picFullImage.Visible = False
        '
        'lblChangeColor
        '
        Me.lblChangeColor.BackColor = System.Drawing.Color.Khaki
        Me.lblChangeColor.Font = New System.Drawing.Font("Corbel", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChangeColor.ForeColor = System.Drawing.Color.Red
        Me.lblChangeColor.Image = My.Resources.Images.ColorCode
        Me.lblChangeColor.Location = New System.Drawing.Point(1, 2)
        Me.lblChangeColor.Name = "lblChangeColor"
        Me.lblChangeColor.Size = New System.Drawing.Size(26, 19)
        Me.lblChangeColor.TabIndex = 14
        '
        'picThumbTack
        '
        Me.picThumbTack.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.picThumbTack.ContextMenuStrip = Me.menuNothing
        Me.picThumbTack.Image = CType(resources.GetObject("picThumbTack.Image"), System.Drawing.Image)
        Me.picThumbTack.Location = New System.Drawing.Point(141, 0)
        Me.picThumbTack.Name = "picThumbTack"
        Me.picThumbTack.Size = New System.Drawing.Size(28, 28)
        Me.picThumbTack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picThumbTack.TabIndex = 7
        Me.picThumbTack.TabStop = False
        '
        'AttachedObject
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Khaki
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ContextMenuStrip = Me.menuPopup
        Me.Controls.Add(Me.lblChangeColor)
        Me.Controls.Add(Me.lblDeleteNote)
        Me.Controls.Add(Me.rtfNotes)
        Me.Controls.Add(Me.lblLine)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.picThumbTack)
        Me.Controls.Add(Me.picFullImage)
        Me.Name = "AttachedObject"
        Me.Size = New System.Drawing.Size(311, 148)
        Me.menuEditing.ResumeLayout(False)
        Me.menuPopup.ResumeLayout(False)
        CType(Me.picFullImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picThumbTack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picThumbTack As System.Windows.Forms.PictureBox
    Friend WithEvents rtfNotes As System.Windows.Forms.RichTextBox
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents lblChangeColor As System.Windows.Forms.Label
    Friend WithEvents lblDeleteNote As System.Windows.Forms.Label
    Friend WithEvents picFullImage As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents menuPopup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuSaveAttachedFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenAttachment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFindOriginalFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelectCardColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteCard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuNothing As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents menuEditing As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuFont As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTextColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintCard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
End Class
