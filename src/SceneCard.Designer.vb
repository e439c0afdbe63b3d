<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SceneCard
    Inherits System.Windows.Forms.UserControl

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.txtSceneHeading = New System.Windows.Forms.TextBox()
        Me.txtSceneDescription = New System.Windows.Forms.TextBox()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.txtPage = New System.Windows.Forms.TextBox()
        Me.lblEmotionalChangeType = New System.Windows.Forms.Label()
        Me.txtEmotionalChange = New System.Windows.Forms.TextBox()
        Me.txtConflict = New System.Windows.Forms.TextBox()
        Me.lblConflictType = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tbDescription = New System.Windows.Forms.Label()
        Me.tbNotes = New System.Windows.Forms.Label()
        Me.lblBeat = New System.Windows.Forms.Label()
        Me.lblBeatBorder = New System.Windows.Forms.Label()
        Me.lblSetupPayOff = New System.Windows.Forms.Label()
        Me.lblColor1 = New System.Windows.Forms.Label()
        Me.lblColor2 = New System.Windows.Forms.Label()
        Me.lblColor3 = New System.Windows.Forms.Label()
        Me.lblColor4 = New System.Windows.Forms.Label()
        Me.lblColor5 = New System.Windows.Forms.Label()
        Me.lblColor6 = New System.Windows.Forms.Label()
        Me.lblDeleteCard = New System.Windows.Forms.Label()
        Me.menuNothing = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblTitleBar = New System.Windows.Forms.Label()
        Me.lblSetups = New System.Windows.Forms.Label()
        Me.lblAdviceCat = New System.Windows.Forms.Label()
        Me.lblCharacters = New System.Windows.Forms.Label()
        Me.picThumbTack = New System.Windows.Forms.PictureBox()
        Me.lblPayoffs = New System.Windows.Forms.Label()
        Me.lblLocation = New System.Windows.Forms.Label()
        CType(Me.picThumbTack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.txtSceneHeading.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSceneHeading.BackColor = System.Drawing.Color.White
        Me.txtSceneHeading.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSceneHeading.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSceneHeading.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSceneHeading.Location = New System.Drawing.Point(7, 19)
        Me.txtSceneHeading.MaxLength = 0
        Me.txtSceneHeading.Name = "txtSceneHeading"
        Me.txtSceneHeading.Size = New System.Drawing.Size(201, 21)
        Me.txtSceneHeading.TabIndex = 0
        Me.txtSceneHeading.Text = "SCENE HEADING"
        Me.txtSceneDescription.AcceptsReturn = True
        Me.txtSceneDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSceneDescription.BackColor = System.Drawing.Color.White
        Me.txtSceneDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSceneDescription.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSceneDescription.Location = New System.Drawing.Point(7, 39)
        Me.txtSceneDescription.MaxLength = 0
        Me.txtSceneDescription.Multiline = True
        Me.txtSceneDescription.Name = "txtSceneDescription"
        Me.txtSceneDescription.Size = New System.Drawing.Size(212, 70)
        Me.txtSceneDescription.TabIndex = 1
        Me.txtSceneDescription.Text = "Scene Description"
        Me.txtNotes.AcceptsReturn = True
        Me.txtNotes.AcceptsTab = True
        Me.txtNotes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNotes.BackColor = System.Drawing.SystemColors.Window
        Me.txtNotes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNotes.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNotes.Location = New System.Drawing.Point(7, 39)
        Me.txtNotes.MaxLength = 0
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Size = New System.Drawing.Size(228, 70)
        Me.txtNotes.TabIndex = 2
        Me.txtNotes.Text = "Notes"
        Me.txtNotes.Visible = False
        Me.txtPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPage.BackColor = System.Drawing.Color.White
        Me.txtPage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPage.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPage.Location = New System.Drawing.Point(205, 19)
        Me.txtPage.Name = "txtPage"
        Me.txtPage.ReadOnly = True
        Me.txtPage.Size = New System.Drawing.Size(42, 21)
        Me.txtPage.TabIndex = 5
        Me.txtPage.Text = "1000"
        Me.txtPage.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lblEmotionalChangeType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblEmotionalChangeType.BackColor = System.Drawing.Color.White
        Me.lblEmotionalChangeType.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblEmotionalChangeType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmotionalChangeType.Location = New System.Drawing.Point(7, 108)
        Me.lblEmotionalChangeType.Name = "lblEmotionalChangeType"
        Me.lblEmotionalChangeType.Size = New System.Drawing.Size(26, 21)
        Me.lblEmotionalChangeType.TabIndex = 8
        Me.lblEmotionalChangeType.Tag = "EMOTIONALCHANGE"
        Me.lblEmotionalChangeType.Text = "+/-"
        Me.lblEmotionalChangeType.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.lblEmotionalChangeType, "Double-click to change to positive change. Double-click again for negative change. Double-click again to clear.")
        Me.txtEmotionalChange.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEmotionalChange.BackColor = System.Drawing.Color.White
        Me.txtEmotionalChange.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEmotionalChange.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmotionalChange.Location = New System.Drawing.Point(32, 108)
        Me.txtEmotionalChange.MaxLength = 0
        Me.txtEmotionalChange.Name = "txtEmotionalChange"
        Me.txtEmotionalChange.Size = New System.Drawing.Size(215, 21)
        Me.txtEmotionalChange.TabIndex = 3
        Me.txtEmotionalChange.Text = "Emotional Change"
        Me.txtConflict.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtConflict.BackColor = System.Drawing.Color.White
        Me.txtConflict.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtConflict.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtConflict.Location = New System.Drawing.Point(32, 128)
        Me.txtConflict.MaxLength = 0
        Me.txtConflict.Name = "txtConflict"
        Me.txtConflict.Size = New System.Drawing.Size(215, 21)
        Me.txtConflict.TabIndex = 4
        Me.txtConflict.Text = "Conflict"
        Me.lblConflictType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblConflictType.BackColor = System.Drawing.Color.White
        Me.lblConflictType.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblConflictType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConflictType.Location = New System.Drawing.Point(7, 128)
        Me.lblConflictType.Name = "lblConflictType"
        Me.lblConflictType.Size = New System.Drawing.Size(26, 21)
        Me.lblConflictType.TabIndex = 10
        Me.lblConflictType.Tag = "CONFLICT"
        Me.lblConflictType.Text = "><"
        Me.lblConflictType.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.AutoPopDelay = 20000
        Me.ToolTip1.InitialDelay = 2000
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 500
        Me.ToolTip1.ShowAlways = True
        Me.tbDescription.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDescription.BackColor = System.Drawing.Color.Peru
        Me.tbDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbDescription.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbDescription.ForeColor = System.Drawing.Color.White
        Me.tbDescription.Location = New System.Drawing.Point(232, 40)
        Me.tbDescription.Name = "tbDescription"
        Me.tbDescription.Padding = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.tbDescription.Size = New System.Drawing.Size(15, 40)
        Me.tbDescription.TabIndex = 61
        Me.tbDescription.Text = "D"
        Me.tbDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.tbDescription, "Click here to view the description")
        Me.tbNotes.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbNotes.BackColor = System.Drawing.Color.White
        Me.tbNotes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbNotes.Font = New System.Drawing.Font("Verdana", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbNotes.Location = New System.Drawing.Point(232, 77)
        Me.tbNotes.Name = "tbNotes"
        Me.tbNotes.Padding = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.tbNotes.Size = New System.Drawing.Size(15, 32)
        Me.tbNotes.TabIndex = 62
        Me.tbNotes.Text = "N"
        Me.tbNotes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.tbNotes, "Click here to view the notes")
        Me.lblBeat.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.lblBeat.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBeat.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBeat.Location = New System.Drawing.Point(12, 31)
        Me.lblBeat.Name = "lblBeat"
        Me.lblBeat.Size = New System.Drawing.Size(224, 105)
        Me.lblBeat.TabIndex = 204
        Me.lblBeat.Text = "Label3"
        Me.lblBeat.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblBeat.Visible = False
        Me.lblBeatBorder.BackColor = System.Drawing.Color.Peru
        Me.lblBeatBorder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBeatBorder.Location = New System.Drawing.Point(0, 19)
        Me.lblBeatBorder.Name = "lblBeatBorder"
        Me.lblBeatBorder.Size = New System.Drawing.Size(250, 131)
        Me.lblBeatBorder.TabIndex = 15
        Me.lblBeatBorder.Visible = False
        Me.lblSetupPayOff.BackColor = System.Drawing.Color.Yellow
        Me.lblSetupPayOff.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSetupPayOff.Location = New System.Drawing.Point(-1, -1)
        Me.lblSetupPayOff.Name = "lblSetupPayOff"
        Me.lblSetupPayOff.Size = New System.Drawing.Size(9, 21)
        Me.lblSetupPayOff.TabIndex = 54
        Me.lblSetupPayOff.Visible = False
        Me.lblColor1.BackColor = System.Drawing.Color.White
        Me.lblColor1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor1.Location = New System.Drawing.Point(-1, 19)
        Me.lblColor1.Name = "lblColor1"
        Me.lblColor1.Size = New System.Drawing.Size(9, 23)
        Me.lblColor1.TabIndex = 55
        Me.lblColor2.BackColor = System.Drawing.Color.White
        Me.lblColor2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor2.Location = New System.Drawing.Point(-1, 41)
        Me.lblColor2.Name = "lblColor2"
        Me.lblColor2.Size = New System.Drawing.Size(9, 23)
        Me.lblColor2.TabIndex = 56
        Me.lblColor3.BackColor = System.Drawing.Color.White
        Me.lblColor3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor3.Location = New System.Drawing.Point(-1, 63)
        Me.lblColor3.Name = "lblColor3"
        Me.lblColor3.Size = New System.Drawing.Size(9, 23)
        Me.lblColor3.TabIndex = 57
        Me.lblColor4.BackColor = System.Drawing.Color.White
        Me.lblColor4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor4.Location = New System.Drawing.Point(-1, 85)
        Me.lblColor4.Name = "lblColor4"
        Me.lblColor4.Size = New System.Drawing.Size(9, 23)
        Me.lblColor4.TabIndex = 58
        Me.lblColor5.BackColor = System.Drawing.Color.White
        Me.lblColor5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor5.Location = New System.Drawing.Point(-1, 107)
        Me.lblColor5.Name = "lblColor5"
        Me.lblColor5.Size = New System.Drawing.Size(9, 22)
        Me.lblColor5.TabIndex = 59
        Me.lblColor6.BackColor = System.Drawing.Color.White
        Me.lblColor6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor6.Location = New System.Drawing.Point(-1, 128)
        Me.lblColor6.Name = "lblColor6"
        Me.lblColor6.Size = New System.Drawing.Size(9, 21)
        Me.lblColor6.TabIndex = 60
        Me.lblDeleteCard.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDeleteCard.AutoSize = True
        Me.lblDeleteCard.BackColor = System.Drawing.Color.Peru
        Me.lblDeleteCard.Font = New System.Drawing.Font("Corbel", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeleteCard.ForeColor = System.Drawing.Color.Red
        Me.lblDeleteCard.Location = New System.Drawing.Point(226, 0)
        Me.lblDeleteCard.Name = "lblDeleteCard"
        Me.lblDeleteCard.Size = New System.Drawing.Size(19, 19)
        Me.lblDeleteCard.TabIndex = 206
        Me.lblDeleteCard.Text = "X"
        Me.menuNothing.Name = "menuNothing"
        Me.menuNothing.Size = New System.Drawing.Size(61, 4)
        Me.lblTitleBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitleBar.BackColor = System.Drawing.Color.Peru
        Me.lblTitleBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTitleBar.Location = New System.Drawing.Point(-1, -1)
        Me.lblTitleBar.Name = "lblTitleBar"
        Me.lblTitleBar.Size = New System.Drawing.Size(250, 21)
        Me.lblTitleBar.TabIndex = 207
        Me.lblSetups.BackColor = System.Drawing.Color.Peru
        Me.lblSetups.Image = My.Resources.Images.SetupsWithOutPayoffs
        Me.lblSetups.Location = New System.Drawing.Point(47, -1)
        Me.lblSetups.Name = "lblSetups"
        Me.lblSetups.Size = New System.Drawing.Size(20, 20)
        Me.lblSetups.TabIndex = 211
        Me.lblAdviceCat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAdviceCat.BackColor = System.Drawing.Color.Peru
        Me.lblAdviceCat.Image = My.Resources.Images.cat
        Me.lblAdviceCat.Location = New System.Drawing.Point(199, 0)
        Me.lblAdviceCat.Name = "lblAdviceCat"
        Me.lblAdviceCat.Size = New System.Drawing.Size(20, 19)
        Me.lblAdviceCat.TabIndex = 209
        Me.lblAdviceCat.Tag = "SCENE"
        Me.lblCharacters.BackColor = System.Drawing.Color.Peru
        Me.lblCharacters.Image = My.Resources.Images.SceneCardCharactersPeru
        Me.lblCharacters.Location = New System.Drawing.Point(10, -1)
        Me.lblCharacters.Name = "lblCharacters"
        Me.lblCharacters.Size = New System.Drawing.Size(20, 20)
        Me.lblCharacters.TabIndex = 210
        Me.picThumbTack.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.picThumbTack.ContextMenuStrip = Me.menuNothing
        Me.picThumbTack.Image = My.Resources.Images.SceneCardThumbDownPeru
        Me.picThumbTack.Location = New System.Drawing.Point(114, 0)
        Me.picThumbTack.Name = "picThumbTack"
        Me.picThumbTack.Size = New System.Drawing.Size(20, 19)
        Me.picThumbTack.TabIndex = 205
        Me.picThumbTack.TabStop = False
        Me.lblPayoffs.BackColor = System.Drawing.Color.Peru
        Me.lblPayoffs.Image = My.Resources.Images.PayoffsWithoutSetups
        Me.lblPayoffs.Location = New System.Drawing.Point(73, -1)
        Me.lblPayoffs.Name = "lblPayoffs"
        Me.lblPayoffs.Size = New System.Drawing.Size(20, 20)
        Me.lblPayoffs.TabIndex = 212
        Me.lblLocation.BackColor = System.Drawing.Color.Peru
        Me.lblLocation.Image = My.Resources.Images.AddALocation
        Me.lblLocation.Location = New System.Drawing.Point(29, -1)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(20, 20)
        Me.lblLocation.TabIndex = 213
        Me.AllowDrop = True
        Me.BackColor = System.Drawing.Color.White
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.lblLocation)
        Me.Controls.Add(Me.txtEmotionalChange)
        Me.Controls.Add(Me.tbDescription)
        Me.Controls.Add(Me.tbNotes)
        Me.Controls.Add(Me.lblPayoffs)
        Me.Controls.Add(Me.lblSetups)
        Me.Controls.Add(Me.lblAdviceCat)
        Me.Controls.Add(Me.lblCharacters)
        Me.Controls.Add(Me.txtSceneDescription)
        Me.Controls.Add(Me.lblDeleteCard)
        Me.Controls.Add(Me.picThumbTack)
        Me.Controls.Add(Me.lblColor6)
        Me.Controls.Add(Me.lblColor5)
        Me.Controls.Add(Me.lblColor4)
        Me.Controls.Add(Me.lblColor3)
        Me.Controls.Add(Me.lblColor2)
        Me.Controls.Add(Me.lblColor1)
        Me.Controls.Add(Me.txtConflict)
        Me.Controls.Add(Me.lblSetupPayOff)
        Me.Controls.Add(Me.lblConflictType)
        Me.Controls.Add(Me.lblEmotionalChangeType)
        Me.Controls.Add(Me.txtSceneHeading)
        Me.Controls.Add(Me.txtPage)
        Me.Controls.Add(Me.lblBeat)
        Me.Controls.Add(Me.lblBeatBorder)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.lblTitleBar)
        Me.Name = "SceneCard"
        Me.Size = New System.Drawing.Size(248, 148)
        CType(Me.picThumbTack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtSceneHeading As System.Windows.Forms.TextBox
    Friend WithEvents txtSceneDescription As System.Windows.Forms.TextBox
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents txtPage As System.Windows.Forms.TextBox
    Friend WithEvents lblEmotionalChangeType As System.Windows.Forms.Label
    Friend WithEvents txtEmotionalChange As System.Windows.Forms.TextBox
    Friend WithEvents txtConflict As System.Windows.Forms.TextBox
    Friend WithEvents lblConflictType As System.Windows.Forms.Label
    Friend WithEvents lblBeat As System.Windows.Forms.Label
    Friend WithEvents lblBeatBorder As System.Windows.Forms.Label
    Friend WithEvents lblSetupPayOff As System.Windows.Forms.Label
    Friend WithEvents lblColor1 As System.Windows.Forms.Label
    Friend WithEvents lblColor2 As System.Windows.Forms.Label
    Friend WithEvents lblColor3 As System.Windows.Forms.Label
    Friend WithEvents lblColor4 As System.Windows.Forms.Label
    Friend WithEvents lblColor5 As System.Windows.Forms.Label
    Friend WithEvents lblColor6 As System.Windows.Forms.Label
    Friend WithEvents tbDescription As System.Windows.Forms.Label
    Friend WithEvents tbNotes As System.Windows.Forms.Label
    Friend WithEvents picThumbTack As System.Windows.Forms.PictureBox
    Friend WithEvents lblDeleteCard As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents menuNothing As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents lblTitleBar As System.Windows.Forms.Label
    Friend WithEvents lblAdviceCat As System.Windows.Forms.Label
    Friend WithEvents lblCharacters As System.Windows.Forms.Label
    Friend WithEvents lblSetups As System.Windows.Forms.Label
    Friend WithEvents lblPayoffs As System.Windows.Forms.Label
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
