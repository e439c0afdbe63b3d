Partial Class BigSceneCard
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BigSceneCard))
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.lblColor1 = New System.Windows.Forms.Label()
        Me.lblColor2 = New System.Windows.Forms.Label()
        Me.lblColor3 = New System.Windows.Forms.Label()
        Me.lblColor4 = New System.Windows.Forms.Label()
        Me.lblColor5 = New System.Windows.Forms.Label()
        Me.lblColor6 = New System.Windows.Forms.Label()
        Me.splBigSceneCard = New System.Windows.Forms.SplitContainer()
        Me.lblConflictType = New System.Windows.Forms.Label()
        Me.lblEmotionalChangeType = New System.Windows.Forms.Label()
        Me.txtPageNumber = New System.Windows.Forms.TextBox()
        Me.txtConflict = New System.Windows.Forms.TextBox()
        Me.txtEmotionalChange = New System.Windows.Forms.TextBox()
        Me.txtSceneDescription = New System.Windows.Forms.TextBox()
        Me.txtSceneHeading = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlScript = New System.Windows.Forms.Panel()
        Me.pnlScriptPageContainer = New System.Windows.Forms.Panel()
        Me.lblScriptTip = New System.Windows.Forms.Label()
        Me.sbrScriptPageH = New System.Windows.Forms.HScrollBar()
        Me.sbrScriptPageV = New System.Windows.Forms.VScrollBar()
        Me.pnlScriptPage = New System.Windows.Forms.Panel()
        Me.cmdDualDialog = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.pnlPayoffs = New System.Windows.Forms.Panel()
        Me.chkPayoffsShowAll = New System.Windows.Forms.CheckBox()
        Me.cmdPayoffAdd = New System.Windows.Forms.Button()
        Me.cmdPayoffDelete = New System.Windows.Forms.Button()
        Me.grdPayoffs = New System.Windows.Forms.DataGridView()
        Me.PayoffIncludedInScene = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.PayoffPayoff = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PayoffSetup = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PayoffUnlink = New System.Windows.Forms.DataGridViewImageColumn()
        Me.PayoffJumpTo = New System.Windows.Forms.DataGridViewImageColumn()
        Me.pnlSetups = New System.Windows.Forms.Panel()
        Me.chkSetupsShowAll = New System.Windows.Forms.CheckBox()
        Me.cmdSetupAdd = New System.Windows.Forms.Button()
        Me.cmdSetupDelete = New System.Windows.Forms.Button()
        Me.grdSetups = New System.Windows.Forms.DataGridView()
        Me.SetupIncludedInScene = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.SetupSetup = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SetupPayoff = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Unlink = New System.Windows.Forms.DataGridViewImageColumn()
        Me.GotoPayoffScene = New System.Windows.Forms.DataGridViewImageColumn()
        Me.pnlAttachments = New System.Windows.Forms.Panel()
        Me.chkShowAllAttachments = New System.Windows.Forms.CheckBox()
        Me.grdAttachments = New System.Windows.Forms.DataGridView()
        Me.AttachmentAttached = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.AttachmentImage = New System.Windows.Forms.DataGridViewImageColumn()
        Me.AttachmentPrimaryDisplay = New System.Windows.Forms.DataGridViewImageColumn()
        Me.AttachmentTitle = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.AttachmentDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pnlCharacters = New System.Windows.Forms.Panel()
        Me.chkShowAllCharacters = New System.Windows.Forms.CheckBox()
        Me.grdCharacters = New System.Windows.Forms.DataGridView()
        Me.IncludedInScene = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DefaultImage = New System.Windows.Forms.DataGridViewImageColumn()
        Me.CharacterName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Description = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pnlNotes = New System.Windows.Forms.Panel()
        Me.cmbLocation = New System.Windows.Forms.ComboBox()
        Me.lblLocation = New System.Windows.Forms.Label()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSceneEnd = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSceneStart = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlStoryboard = New System.Windows.Forms.Panel()
        Me.optStoryboard = New System.Windows.Forms.RadioButton()
        Me.optPayoffs = New System.Windows.Forms.RadioButton()
        Me.optSetups = New System.Windows.Forms.RadioButton()
        Me.optScript = New System.Windows.Forms.RadioButton()
        Me.optAttachments = New System.Windows.Forms.RadioButton()
        Me.optCharacters = New System.Windows.Forms.RadioButton()
        Me.optNotes = New System.Windows.Forms.RadioButton()
        Me.lblCloseBigSceneCard = New System.Windows.Forms.Label()
        Me.lblTitleBar = New System.Windows.Forms.Label()
        Me.pnlBackground = New System.Windows.Forms.Panel()
        Me.lblBeat = New System.Windows.Forms.Label()
        Me.rtfText = New System.Windows.Forms.RichTextBox()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.lblCardNext = New System.Windows.Forms.Label()
        Me.lblCardPrevious = New System.Windows.Forms.Label()
        Me.picThumbTack = New System.Windows.Forms.Panel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblDeleteCard = New System.Windows.Forms.Label()
        Me.lblCharacters = New System.Windows.Forms.Label()
        Me.lblSetups = New System.Windows.Forms.Label()
        Me.lblPayoffs = New System.Windows.Forms.Label()
        Me.lblHasLocation = New System.Windows.Forms.Label()
        Me.splBigSceneCard.Panel1.SuspendLayout()
        Me.splBigSceneCard.Panel2.SuspendLayout()
        Me.splBigSceneCard.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlScript.SuspendLayout()
        Me.pnlScriptPageContainer.SuspendLayout()
        Me.pnlScriptPage.SuspendLayout()
        Me.pnlPayoffs.SuspendLayout()
        CType(Me.grdPayoffs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSetups.SuspendLayout()
        CType(Me.grdSetups, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAttachments.SuspendLayout()
        CType(Me.grdAttachments, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCharacters.SuspendLayout()
        CType(Me.grdCharacters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNotes.SuspendLayout()
        Me.pnlBackground.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblColor1
        '
        Me.lblColor1.BackColor = System.Drawing.Color.White
        Me.lblColor1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor1.Location = New System.Drawing.Point(19, 40)
        Me.lblColor1.Name = "lblColor1"
        Me.lblColor1.Size = New System.Drawing.Size(20, 61)
        Me.lblColor1.TabIndex = 0
        '
        'lblColor2
        '
        Me.lblColor2.BackColor = System.Drawing.Color.White
        Me.lblColor2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor2.Location = New System.Drawing.Point(19, 100)
        Me.lblColor2.Name = "lblColor2"
        Me.lblColor2.Size = New System.Drawing.Size(20, 61)
        Me.lblColor2.TabIndex = 1
        '
        'lblColor3
        '
        Me.lblColor3.BackColor = System.Drawing.Color.White
        Me.lblColor3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor3.Location = New System.Drawing.Point(19, 160)
        Me.lblColor3.Name = "lblColor3"
        Me.lblColor3.Size = New System.Drawing.Size(20, 61)
        Me.lblColor3.TabIndex = 2
        '
        'lblColor4
        '
        Me.lblColor4.BackColor = System.Drawing.Color.White
        Me.lblColor4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor4.Location = New System.Drawing.Point(19, 220)
        Me.lblColor4.Name = "lblColor4"
        Me.lblColor4.Size = New System.Drawing.Size(20, 61)
        Me.lblColor4.TabIndex = 3
        '
        'lblColor5
        '
        Me.lblColor5.BackColor = System.Drawing.Color.White
        Me.lblColor5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor5.Location = New System.Drawing.Point(19, 280)
        Me.lblColor5.Name = "lblColor5"
        Me.lblColor5.Size = New System.Drawing.Size(20, 61)
        Me.lblColor5.TabIndex = 4
        '
        'lblColor6
        '
        Me.lblColor6.BackColor = System.Drawing.Color.White
        Me.lblColor6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor6.Location = New System.Drawing.Point(19, 340)
        Me.lblColor6.Name = "lblColor6"
        Me.lblColor6.Size = New System.Drawing.Size(20, 61)
        Me.lblColor6.TabIndex = 5
        '
        'splBigSceneCard
        '
        Me.splBigSceneCard.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.splBigSceneCard.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.splBigSceneCard.Location = New System.Drawing.Point(39, 41)
        Me.splBigSceneCard.Name = "splBigSceneCard"
        Me.splBigSceneCard.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splBigSceneCard.Panel1
        '
        Me.splBigSceneCard.Panel1.Controls.Add(Me.lblConflictType)
        Me.splBigSceneCard.Panel1.Controls.Add(Me.lblEmotionalChangeType)
        Me.splBigSceneCard.Panel1.Controls.Add(Me.txtPageNumber)
        Me.splBigSceneCard.Panel1.Controls.Add(Me.txtConflict)
        Me.splBigSceneCard.Panel1.Controls.Add(Me.txtEmotionalChange)
        Me.splBigSceneCard.Panel1.Controls.Add(Me.txtSceneDescription)
        Me.splBigSceneCard.Panel1.Controls.Add(Me.txtSceneHeading)
        Me.splBigSceneCard.Panel1MinSize = 120
        '
        'splBigSceneCard.Panel2
        '
        Me.splBigSceneCard.Panel2.Controls.Add(Me.Panel1)
        Me.splBigSceneCard.Panel2MinSize = 120
        Me.splBigSceneCard.Size = New System.Drawing.Size(653, 339)
        Me.splBigSceneCard.SplitterDistance = 148
        Me.splBigSceneCard.TabIndex = 9
        '
        'lblConflictType
        '
        Me.lblConflictType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblConflictType.BackColor = System.Drawing.Color.White
        Me.lblConflictType.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblConflictType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConflictType.Location = New System.Drawing.Point(-1, 120)
        Me.lblConflictType.Name = "lblConflictType"
        Me.lblConflictType.Size = New System.Drawing.Size(35, 23)
        Me.lblConflictType.TabIndex = 18
        Me.lblConflictType.Tag = "CONFLICT"
        Me.lblConflictType.Text = "><"
        Me.lblConflictType.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblEmotionalChangeType
        '
        Me.lblEmotionalChangeType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblEmotionalChangeType.BackColor = System.Drawing.Color.White
        Me.lblEmotionalChangeType.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblEmotionalChangeType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmotionalChangeType.Location = New System.Drawing.Point(-1, 98)
        Me.lblEmotionalChangeType.Name = "lblEmotionalChangeType"
        Me.lblEmotionalChangeType.Size = New System.Drawing.Size(35, 23)
        Me.lblEmotionalChangeType.TabIndex = 17
        Me.lblEmotionalChangeType.Tag = "EMOTIONALCHANGE"
        Me.lblEmotionalChangeType.Text = "+/-"
        Me.lblEmotionalChangeType.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtPageNumber
        '
        Me.txtPageNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPageNumber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPageNumber.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPageNumber.Location = New System.Drawing.Point(593, 0)
        Me.txtPageNumber.Name = "txtPageNumber"
        Me.txtPageNumber.Size = New System.Drawing.Size(56, 23)
        Me.txtPageNumber.TabIndex = 16
        Me.txtPageNumber.Text = "1000"
        Me.txtPageNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtConflict
        '
        Me.txtConflict.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtConflict.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtConflict.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtConflict.Location = New System.Drawing.Point(33, 120)
        Me.txtConflict.Name = "txtConflict"
        Me.txtConflict.Size = New System.Drawing.Size(616, 23)
        Me.txtConflict.TabIndex = 15
        Me.txtConflict.Text = "CONFLICT"
        '
        'txtEmotionalChange
        '
        Me.txtEmotionalChange.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEmotionalChange.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEmotionalChange.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmotionalChange.Location = New System.Drawing.Point(33, 98)
        Me.txtEmotionalChange.Name = "txtEmotionalChange"
        Me.txtEmotionalChange.Size = New System.Drawing.Size(616, 23)
        Me.txtEmotionalChange.TabIndex = 14
        Me.txtEmotionalChange.Text = "EMOTIONAL CHANGE"
        '
        'txtSceneDescription
        '
        Me.txtSceneDescription.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSceneDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSceneDescription.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSceneDescription.Location = New System.Drawing.Point(-1, 22)
        Me.txtSceneDescription.Multiline = True
        Me.txtSceneDescription.Name = "txtSceneDescription"
        Me.txtSceneDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSceneDescription.Size = New System.Drawing.Size(649, 77)
        Me.txtSceneDescription.TabIndex = 13
        Me.txtSceneDescription.Text = "Description"
        '
        'txtSceneHeading
        '
        Me.txtSceneHeading.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSceneHeading.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSceneHeading.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSceneHeading.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSceneHeading.Location = New System.Drawing.Point(-1, 0)
        Me.txtSceneHeading.Name = "txtSceneHeading"
        Me.txtSceneHeading.Size = New System.Drawing.Size(595, 23)
        Me.txtSceneHeading.TabIndex = 12
        Me.txtSceneHeading.Text = "SCENE HEADING"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.pnlScript)
        Me.Panel1.Controls.Add(Me.pnlPayoffs)
        Me.Panel1.Controls.Add(Me.pnlSetups)
        Me.Panel1.Controls.Add(Me.pnlAttachments)
        Me.Panel1.Controls.Add(Me.pnlCharacters)
        Me.Panel1.Controls.Add(Me.pnlNotes)
        Me.Panel1.Controls.Add(Me.pnlStoryboard)
        Me.Panel1.Controls.Add(Me.optStoryboard)
        Me.Panel1.Controls.Add(Me.optPayoffs)
        Me.Panel1.Controls.Add(Me.optSetups)
        Me.Panel1.Controls.Add(Me.optScript)
        Me.Panel1.Controls.Add(Me.optAttachments)
        Me.Panel1.Controls.Add(Me.optCharacters)
        Me.Panel1.Controls.Add(Me.optNotes)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(649, 183)
        Me.Panel1.TabIndex = 9
        '
        'pnlScript
        '
        Me.pnlScript.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlScript.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlScript.Controls.Add(Me.pnlScriptPageContainer)
        Me.pnlScript.Location = New System.Drawing.Point(0, 22)
        Me.pnlScript.Name = "pnlScript"
        Me.pnlScript.Size = New System.Drawing.Size(649, 161)
        Me.pnlScript.TabIndex = 16
        Me.pnlScript.Visible = False
        '
        'pnlScriptPageContainer
        '
        Me.pnlScriptPageContainer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlScriptPageContainer.Controls.Add(Me.lblScriptTip)
        Me.pnlScriptPageContainer.Controls.Add(Me.sbrScriptPageH)
        Me.pnlScriptPageContainer.Controls.Add(Me.sbrScriptPageV)
        Me.pnlScriptPageContainer.Controls.Add(Me.pnlScriptPage)
        Me.pnlScriptPageContainer.Location = New System.Drawing.Point(3, 3)
        Me.pnlScriptPageContainer.Name = "pnlScriptPageContainer"
        Me.pnlScriptPageContainer.Size = New System.Drawing.Size(640, 152)
        Me.pnlScriptPageContainer.TabIndex = 0
        '
        'lblScriptTip
        '
        Me.lblScriptTip.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblScriptTip.BackColor = System.Drawing.Color.White
        Me.lblScriptTip.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScriptTip.Image = My.Resources.Images.cat
        Me.lblScriptTip.Location = New System.Drawing.Point(601, 8)
        Me.lblScriptTip.Name = "lblScriptTip"
        Me.lblScriptTip.Size = New System.Drawing.Size(21, 18)
        Me.lblScriptTip.TabIndex = 4
        Me.lblScriptTip.Tag = "TYPINGSCRIPT"
        '
        'sbrScriptPageH
        '
        Me.sbrScriptPageH.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.sbrScriptPageH.Location = New System.Drawing.Point(1, 137)
        Me.sbrScriptPageH.Name = "sbrScriptPageH"
        Me.sbrScriptPageH.Size = New System.Drawing.Size(625, 15)
        Me.sbrScriptPageH.TabIndex = 2
        '
        'sbrScriptPageV
        '
        Me.sbrScriptPageV.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.sbrScriptPageV.Location = New System.Drawing.Point(625, 1)
        Me.sbrScriptPageV.Name = "sbrScriptPageV"
        Me.sbrScriptPageV.Size = New System.Drawing.Size(15, 154)
        Me.sbrScriptPageV.TabIndex = 1
        '
        'pnlScriptPage
        '
        Me.pnlScriptPage.BackColor = System.Drawing.Color.White
        Me.pnlScriptPage.Controls.Add(Me.cmdDualDialog)
        Me.pnlScriptPage.Controls.Add(Me.TextBox1)
        Me.pnlScriptPage.Location = New System.Drawing.Point(3, 2)
        Me.pnlScriptPage.Name = "pnlScriptPage"
        Me.pnlScriptPage.Size = New System.Drawing.Size(782, 1012)
        Me.pnlScriptPage.TabIndex = 0
        '
        'cmdDualDialog
        '
        Me.cmdDualDialog.Location = New System.Drawing.Point(11, 18)
        Me.cmdDualDialog.Name = "cmdDualDialog"
        Me.cmdDualDialog.Size = New System.Drawing.Size(35, 20)
        Me.cmdDualDialog.TabIndex = 1
        Me.cmdDualDialog.Text = "DD"
        Me.cmdDualDialog.UseVisualStyleBackColor = True
        Me.cmdDualDialog.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.AcceptsReturn = True
        Me.TextBox1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(91, 16)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(413, 20)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.Visible = False
        '
        'pnlPayoffs
        '
        Me.pnlPayoffs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlPayoffs.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPayoffs.Controls.Add(Me.chkPayoffsShowAll)
        Me.pnlPayoffs.Controls.Add(Me.cmdPayoffAdd)
        Me.pnlPayoffs.Controls.Add(Me.cmdPayoffDelete)
        Me.pnlPayoffs.Controls.Add(Me.grdPayoffs)
        Me.pnlPayoffs.Location = New System.Drawing.Point(0, 22)
        Me.pnlPayoffs.Name = "pnlPayoffs"
        Me.pnlPayoffs.Size = New System.Drawing.Size(649, 161)
        Me.pnlPayoffs.TabIndex = 13
        Me.pnlPayoffs.Visible = False
        '
        'chkPayoffsShowAll
        '
        Me.chkPayoffsShowAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkPayoffsShowAll.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPayoffsShowAll.ForeColor = System.Drawing.Color.White
        Me.chkPayoffsShowAll.Location = New System.Drawing.Point(3, 133)
        Me.chkPayoffsShowAll.Name = "chkPayoffsShowAll"
        Me.chkPayoffsShowAll.Size = New System.Drawing.Size(252, 24)
        Me.chkPayoffsShowAll.TabIndex = 6
        Me.chkPayoffsShowAll.Tag = "LabelFont"
        Me.chkPayoffsShowAll.Text = "Show All Available Pay-offs"
        Me.chkPayoffsShowAll.UseVisualStyleBackColor = True
        '
        'cmdPayoffAdd
        '
        Me.cmdPayoffAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPayoffAdd.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPayoffAdd.Location = New System.Drawing.Point(488, 133)
        Me.cmdPayoffAdd.Name = "cmdPayoffAdd"
        Me.cmdPayoffAdd.Size = New System.Drawing.Size(75, 23)
        Me.cmdPayoffAdd.TabIndex = 5
        Me.cmdPayoffAdd.Text = "&Add"
        Me.cmdPayoffAdd.UseVisualStyleBackColor = True
        '
        'cmdPayoffDelete
        '
        Me.cmdPayoffDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPayoffDelete.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPayoffDelete.Location = New System.Drawing.Point(569, 133)
        Me.cmdPayoffDelete.Name = "cmdPayoffDelete"
        Me.cmdPayoffDelete.Size = New System.Drawing.Size(75, 23)
        Me.cmdPayoffDelete.TabIndex = 4
        Me.cmdPayoffDelete.Text = "&Delete"
        Me.cmdPayoffDelete.UseVisualStyleBackColor = True
        '
        'grdPayoffs
        '
        Me.grdPayoffs.AllowUserToAddRows = False
        Me.grdPayoffs.AllowUserToDeleteRows = False
        Me.grdPayoffs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdPayoffs.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders
        Me.grdPayoffs.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdPayoffs.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grdPayoffs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdPayoffs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.PayoffIncludedInScene, Me.PayoffPayoff, Me.PayoffSetup, Me.PayoffUnlink, Me.PayoffJumpTo})
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdPayoffs.DefaultCellStyle = DataGridViewCellStyle5
        Me.grdPayoffs.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdPayoffs.Location = New System.Drawing.Point(3, 6)
        Me.grdPayoffs.MultiSelect = False
        Me.grdPayoffs.Name = "grdPayoffs"
        Me.grdPayoffs.RowHeadersVisible = False
        Me.grdPayoffs.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdPayoffs.Size = New System.Drawing.Size(641, 123)
        Me.grdPayoffs.TabIndex = 3
        Me.grdPayoffs.VirtualMode = True
        '
        'PayoffIncludedInScene
        '
        Me.PayoffIncludedInScene.HeaderText = "Included"
        Me.PayoffIncludedInScene.MinimumWidth = 70
        Me.PayoffIncludedInScene.Name = "PayoffIncludedInScene"
        Me.PayoffIncludedInScene.Width = 70
        '
        'PayoffPayoff
        '
        Me.PayoffPayoff.HeaderText = "Pay-off"
        Me.PayoffPayoff.MinimumWidth = 100
        Me.PayoffPayoff.Name = "PayoffPayoff"
        Me.PayoffPayoff.Width = 280
        '
        'PayoffSetup
        '
        Me.PayoffSetup.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        Me.PayoffSetup.DefaultCellStyle = DataGridViewCellStyle2
        Me.PayoffSetup.HeaderText = "Set-up"
        Me.PayoffSetup.Name = "PayoffSetup"
        Me.PayoffSetup.ReadOnly = True
        Me.PayoffSetup.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PayoffSetup.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'PayoffUnlink
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.NullValue = CType(resources.GetObject("DataGridViewCellStyle3.NullValue"), Object)
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black
        Me.PayoffUnlink.DefaultCellStyle = DataGridViewCellStyle3
        Me.PayoffUnlink.HeaderText = ""
        Me.PayoffUnlink.MinimumWidth = 40
        Me.PayoffUnlink.Name = "PayoffUnlink"
        Me.PayoffUnlink.ReadOnly = True
        Me.PayoffUnlink.Width = 40
        '
        'PayoffJumpTo
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.NullValue = CType(resources.GetObject("DataGridViewCellStyle4.NullValue"), Object)
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.Color.Black
        Me.PayoffJumpTo.DefaultCellStyle = DataGridViewCellStyle4
        Me.PayoffJumpTo.HeaderText = ""
        Me.PayoffJumpTo.MinimumWidth = 40
        Me.PayoffJumpTo.Name = "PayoffJumpTo"
        Me.PayoffJumpTo.ReadOnly = True
        Me.PayoffJumpTo.Width = 40
        '
        'pnlSetups
        '
        Me.pnlSetups.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSetups.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSetups.Controls.Add(Me.chkSetupsShowAll)
        Me.pnlSetups.Controls.Add(Me.cmdSetupAdd)
        Me.pnlSetups.Controls.Add(Me.cmdSetupDelete)
        Me.pnlSetups.Controls.Add(Me.grdSetups)
        Me.pnlSetups.Location = New System.Drawing.Point(0, 22)
        Me.pnlSetups.Name = "pnlSetups"
        Me.pnlSetups.Size = New System.Drawing.Size(649, 161)
        Me.pnlSetups.TabIndex = 12
        Me.pnlSetups.Visible = False
        '
        'chkSetupsShowAll
        '
        Me.chkSetupsShowAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkSetupsShowAll.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSetupsShowAll.ForeColor = System.Drawing.Color.White
        Me.chkSetupsShowAll.Location = New System.Drawing.Point(3, 133)
        Me.chkSetupsShowAll.Name = "chkSetupsShowAll"
        Me.chkSetupsShowAll.Size = New System.Drawing.Size(282, 24)
        Me.chkSetupsShowAll.TabIndex = 3
        Me.chkSetupsShowAll.Tag = "LabelFont"
        Me.chkSetupsShowAll.Text = "Show All Available Set-ups"
        Me.chkSetupsShowAll.UseVisualStyleBackColor = True
        '
        'cmdSetupAdd
        '
        Me.cmdSetupAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSetupAdd.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSetupAdd.Location = New System.Drawing.Point(488, 133)
        Me.cmdSetupAdd.Name = "cmdSetupAdd"
        Me.cmdSetupAdd.Size = New System.Drawing.Size(75, 23)
        Me.cmdSetupAdd.TabIndex = 2
        Me.cmdSetupAdd.Text = "&Add"
        Me.cmdSetupAdd.UseVisualStyleBackColor = True
        '
        'cmdSetupDelete
        '
        Me.cmdSetupDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSetupDelete.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSetupDelete.Location = New System.Drawing.Point(569, 133)
        Me.cmdSetupDelete.Name = "cmdSetupDelete"
        Me.cmdSetupDelete.Size = New System.Drawing.Size(75, 23)
        Me.cmdSetupDelete.TabIndex = 1
        Me.cmdSetupDelete.Text = "&Delete"
        Me.cmdSetupDelete.UseVisualStyleBackColor = True
        '
        'grdSetups
        '
        Me.grdSetups.AllowUserToAddRows = False
        Me.grdSetups.AllowUserToDeleteRows = False
        Me.grdSetups.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdSetups.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders
        Me.grdSetups.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdSetups.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.grdSetups.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdSetups.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.SetupIncludedInScene, Me.SetupSetup, Me.SetupPayoff, Me.Unlink, Me.GotoPayoffScene})
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdSetups.DefaultCellStyle = DataGridViewCellStyle10
        Me.grdSetups.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdSetups.Location = New System.Drawing.Point(3, 6)
        Me.grdSetups.MultiSelect = False
        Me.grdSetups.Name = "grdSetups"
        Me.grdSetups.RowHeadersVisible = False
        Me.grdSetups.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdSetups.RowTemplate.Height = 44
        Me.grdSetups.Size = New System.Drawing.Size(641, 123)
        Me.grdSetups.TabIndex = 0
        Me.grdSetups.VirtualMode = True
        '
        'SetupIncludedInScene
        '
        Me.SetupIncludedInScene.HeaderText = "Included"
        Me.SetupIncludedInScene.MinimumWidth = 70
        Me.SetupIncludedInScene.Name = "SetupIncludedInScene"
        Me.SetupIncludedInScene.Width = 70
        '
        'SetupSetup
        '
        Me.SetupSetup.HeaderText = "Set-up"
        Me.SetupSetup.MinimumWidth = 170
        Me.SetupSetup.Name = "SetupSetup"
        Me.SetupSetup.Width = 170
        '
        'SetupPayoff
        '
        Me.SetupPayoff.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SetupPayoff.DefaultCellStyle = DataGridViewCellStyle7
        Me.SetupPayoff.HeaderText = "Pay-off"
        Me.SetupPayoff.Name = "SetupPayoff"
        Me.SetupPayoff.ReadOnly = True
        Me.SetupPayoff.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SetupPayoff.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Unlink
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.NullValue = CType(resources.GetObject("DataGridViewCellStyle8.NullValue"), Object)
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.Color.Black
        Me.Unlink.DefaultCellStyle = DataGridViewCellStyle8
        Me.Unlink.HeaderText = ""
        Me.Unlink.MinimumWidth = 40
        Me.Unlink.Name = "Unlink"
        Me.Unlink.ReadOnly = True
        Me.Unlink.Width = 40
        '
        'GotoPayoffScene
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle9.NullValue = CType(resources.GetObject("DataGridViewCellStyle9.NullValue"), Object)
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.Color.Black
        Me.GotoPayoffScene.DefaultCellStyle = DataGridViewCellStyle9
        Me.GotoPayoffScene.HeaderText = ""
        Me.GotoPayoffScene.MinimumWidth = 40
        Me.GotoPayoffScene.Name = "GotoPayoffScene"
        Me.GotoPayoffScene.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.GotoPayoffScene.Width = 40
        '
        'pnlAttachments
        '
        Me.pnlAttachments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlAttachments.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAttachments.Controls.Add(Me.chkShowAllAttachments)
        Me.pnlAttachments.Controls.Add(Me.grdAttachments)
        Me.pnlAttachments.Location = New System.Drawing.Point(0, 22)
        Me.pnlAttachments.Name = "pnlAttachments"
        Me.pnlAttachments.Size = New System.Drawing.Size(649, 161)
        Me.pnlAttachments.TabIndex = 15
        Me.pnlAttachments.Visible = False
        '
        'chkShowAllAttachments
        '
        Me.chkShowAllAttachments.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkShowAllAttachments.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowAllAttachments.ForeColor = System.Drawing.Color.White
        Me.chkShowAllAttachments.Location = New System.Drawing.Point(8, 133)
        Me.chkShowAllAttachments.Name = "chkShowAllAttachments"
        Me.chkShowAllAttachments.Size = New System.Drawing.Size(195, 24)
        Me.chkShowAllAttachments.TabIndex = 22
        Me.chkShowAllAttachments.Tag = "LabelFont"
        Me.chkShowAllAttachments.Text = "Show All Attachments"
        Me.chkShowAllAttachments.UseVisualStyleBackColor = True
        '
        'grdAttachments
        '
        Me.grdAttachments.AllowUserToAddRows = False
        Me.grdAttachments.AllowUserToDeleteRows = False
        Me.grdAttachments.AllowUserToResizeColumns = False
        Me.grdAttachments.AllowUserToResizeRows = False
        Me.grdAttachments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdAttachments.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.grdAttachments.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdAttachments.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.grdAttachments.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdAttachments.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.AttachmentAttached, Me.AttachmentImage, Me.AttachmentPrimaryDisplay, Me.AttachmentTitle, Me.AttachmentDescription})
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdAttachments.DefaultCellStyle = DataGridViewCellStyle15
        Me.grdAttachments.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdAttachments.Location = New System.Drawing.Point(3, 6)
        Me.grdAttachments.MultiSelect = False
        Me.grdAttachments.Name = "grdAttachments"
        Me.grdAttachments.RowHeadersVisible = False
        Me.grdAttachments.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdAttachments.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdAttachments.ShowCellToolTips = False
        Me.grdAttachments.Size = New System.Drawing.Size(641, 124)
        Me.grdAttachments.TabIndex = 21
        Me.grdAttachments.VirtualMode = True
        '
        'AttachmentAttached
        '
        Me.AttachmentAttached.HeaderText = "Attached"
        Me.AttachmentAttached.MinimumWidth = 70
        Me.AttachmentAttached.Name = "AttachmentAttached"
        Me.AttachmentAttached.Width = 70
        '
        'AttachmentImage
        '
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle12.NullValue = CType(resources.GetObject("DataGridViewCellStyle12.NullValue"), Object)
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.Color.Black
        Me.AttachmentImage.DefaultCellStyle = DataGridViewCellStyle12
        Me.AttachmentImage.HeaderText = ""
        Me.AttachmentImage.MinimumWidth = 60
        Me.AttachmentImage.Name = "AttachmentImage"
        Me.AttachmentImage.Width = 60
        '
        'AttachmentPrimaryDisplay
        '
        Me.AttachmentPrimaryDisplay.HeaderText = "Primary Display"
        Me.AttachmentPrimaryDisplay.MinimumWidth = 60
        Me.AttachmentPrimaryDisplay.Name = "AttachmentPrimaryDisplay"
        Me.AttachmentPrimaryDisplay.ReadOnly = True
        Me.AttachmentPrimaryDisplay.Width = 60
        '
        'AttachmentTitle
        '
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.AttachmentTitle.DefaultCellStyle = DataGridViewCellStyle13
        Me.AttachmentTitle.HeaderText = "Title"
        Me.AttachmentTitle.Name = "AttachmentTitle"
        Me.AttachmentTitle.ReadOnly = True
        Me.AttachmentTitle.Width = 200
        '
        'AttachmentDescription
        '
        Me.AttachmentDescription.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.AttachmentDescription.DefaultCellStyle = DataGridViewCellStyle14
        Me.AttachmentDescription.HeaderText = "Description"
        Me.AttachmentDescription.Name = "AttachmentDescription"
        '
        'pnlCharacters
        '
        Me.pnlCharacters.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCharacters.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCharacters.Controls.Add(Me.chkShowAllCharacters)
        Me.pnlCharacters.Controls.Add(Me.grdCharacters)
        Me.pnlCharacters.Location = New System.Drawing.Point(0, 22)
        Me.pnlCharacters.Name = "pnlCharacters"
        Me.pnlCharacters.Size = New System.Drawing.Size(649, 161)
        Me.pnlCharacters.TabIndex = 14
        Me.pnlCharacters.Visible = False
        '
        'chkShowAllCharacters
        '
        Me.chkShowAllCharacters.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkShowAllCharacters.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowAllCharacters.ForeColor = System.Drawing.Color.White
        Me.chkShowAllCharacters.Location = New System.Drawing.Point(3, 133)
        Me.chkShowAllCharacters.Name = "chkShowAllCharacters"
        Me.chkShowAllCharacters.Size = New System.Drawing.Size(195, 24)
        Me.chkShowAllCharacters.TabIndex = 1
        Me.chkShowAllCharacters.Tag = "LabelFont"
        Me.chkShowAllCharacters.Text = "Show All Characters"
        Me.chkShowAllCharacters.UseVisualStyleBackColor = True
        '
        'grdCharacters
        '
        Me.grdCharacters.AllowUserToAddRows = False
        Me.grdCharacters.AllowUserToDeleteRows = False
        Me.grdCharacters.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdCharacters.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCellsExceptHeaders
        Me.grdCharacters.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdCharacters.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle16
        Me.grdCharacters.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdCharacters.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IncludedInScene, Me.DefaultImage, Me.CharacterName, Me.Description})
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle20.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle20.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle20.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdCharacters.DefaultCellStyle = DataGridViewCellStyle20
        Me.grdCharacters.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdCharacters.Location = New System.Drawing.Point(3, 6)
        Me.grdCharacters.Name = "grdCharacters"
        Me.grdCharacters.RowHeadersVisible = False
        Me.grdCharacters.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdCharacters.ShowCellToolTips = False
        Me.grdCharacters.Size = New System.Drawing.Size(641, 124)
        Me.grdCharacters.TabIndex = 0
        Me.grdCharacters.VirtualMode = True
        '
        'IncludedInScene
        '
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle17.NullValue = False
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.Color.Black
        Me.IncludedInScene.DefaultCellStyle = DataGridViewCellStyle17
        Me.IncludedInScene.HeaderText = "In Scene"
        Me.IncludedInScene.MinimumWidth = 80
        Me.IncludedInScene.Name = "IncludedInScene"
        Me.IncludedInScene.Width = 80
        '
        'DefaultImage
        '
        Me.DefaultImage.HeaderText = ""
        Me.DefaultImage.MinimumWidth = 60
        Me.DefaultImage.Name = "DefaultImage"
        Me.DefaultImage.ReadOnly = True
        Me.DefaultImage.Width = 60
        '
        'CharacterName
        '
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.CharacterName.DefaultCellStyle = DataGridViewCellStyle18
        Me.CharacterName.HeaderText = "Character"
        Me.CharacterName.MinimumWidth = 100
        Me.CharacterName.Name = "CharacterName"
        Me.CharacterName.ReadOnly = True
        Me.CharacterName.Width = 150
        '
        'Description
        '
        Me.Description.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle19.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Description.DefaultCellStyle = DataGridViewCellStyle19
        Me.Description.HeaderText = "Description"
        Me.Description.Name = "Description"
        '
        'pnlNotes
        '
        Me.pnlNotes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlNotes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlNotes.Controls.Add(Me.cmbLocation)
        Me.pnlNotes.Controls.Add(Me.lblLocation)
        Me.pnlNotes.Controls.Add(Me.txtNotes)
        Me.pnlNotes.Controls.Add(Me.Label3)
        Me.pnlNotes.Controls.Add(Me.txtSceneEnd)
        Me.pnlNotes.Controls.Add(Me.Label2)
        Me.pnlNotes.Controls.Add(Me.txtSceneStart)
        Me.pnlNotes.Controls.Add(Me.Label1)
        Me.pnlNotes.Location = New System.Drawing.Point(0, 22)
        Me.pnlNotes.Name = "pnlNotes"
        Me.pnlNotes.Size = New System.Drawing.Size(649, 161)
        Me.pnlNotes.TabIndex = 11
        '
        'cmbLocation
        '
        Me.cmbLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbLocation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLocation.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbLocation.FormattingEnabled = True
        Me.cmbLocation.Location = New System.Drawing.Point(100, 13)
        Me.cmbLocation.Name = "cmbLocation"
        Me.cmbLocation.Size = New System.Drawing.Size(539, 21)
        Me.cmbLocation.TabIndex = 7
        Me.cmbLocation.Tag = "TextFont"
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocation.ForeColor = System.Drawing.Color.White
        Me.lblLocation.Location = New System.Drawing.Point(11, 16)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(66, 13)
        Me.lblLocation.TabIndex = 6
        Me.lblLocation.Tag = "LabelFont"
        Me.lblLocation.Text = "Location:"
        '
        'txtNotes
        '
        Me.txtNotes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNotes.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNotes.Location = New System.Drawing.Point(70, 67)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Size = New System.Drawing.Size(569, 79)
        Me.txtNotes.TabIndex = 5
        Me.txtNotes.Tag = "TextFont"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(11, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Tag = "LabelFont"
        Me.Label3.Text = "Notes:"
        '
        'txtSceneEnd
        '
        Me.txtSceneEnd.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSceneEnd.Location = New System.Drawing.Point(394, 40)
        Me.txtSceneEnd.Name = "txtSceneEnd"
        Me.txtSceneEnd.Size = New System.Drawing.Size(190, 21)
        Me.txtSceneEnd.TabIndex = 3
        Me.txtSceneEnd.Tag = "TextFont"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(341, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Tag = "LabelFont"
        Me.Label2.Text = "Ends:"
        '
        'txtSceneStart
        '
        Me.txtSceneStart.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSceneStart.Location = New System.Drawing.Point(139, 40)
        Me.txtSceneStart.Name = "txtSceneStart"
        Me.txtSceneStart.Size = New System.Drawing.Size(190, 21)
        Me.txtSceneStart.TabIndex = 1
        Me.txtSceneStart.Tag = "TextFont"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(11, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(124, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Tag = "LabelFont"
        Me.Label1.Text = "Starts Date/Time:"
        '
        'pnlStoryboard
        '
        Me.pnlStoryboard.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlStoryboard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlStoryboard.Location = New System.Drawing.Point(0, 22)
        Me.pnlStoryboard.Name = "pnlStoryboard"
        Me.pnlStoryboard.Size = New System.Drawing.Size(649, 161)
        Me.pnlStoryboard.TabIndex = 17
        Me.pnlStoryboard.Visible = False
        '
        'optStoryboard
        '
        Me.optStoryboard.Appearance = System.Windows.Forms.Appearance.Button
        Me.optStoryboard.FlatAppearance.BorderSize = 2
        Me.optStoryboard.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.optStoryboard.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStoryboard.ForeColor = System.Drawing.Color.White
        Me.optStoryboard.Location = New System.Drawing.Point(540, 0)
        Me.optStoryboard.Name = "optStoryboard"
        Me.optStoryboard.Size = New System.Drawing.Size(90, 23)
        Me.optStoryboard.TabIndex = 10
        Me.optStoryboard.Text = "Storyboard"
        Me.optStoryboard.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.optStoryboard.UseVisualStyleBackColor = False
        Me.optStoryboard.Visible = False
        '
        'optPayoffs
        '
        Me.optPayoffs.Appearance = System.Windows.Forms.Appearance.Button
        Me.optPayoffs.FlatAppearance.BorderSize = 2
        Me.optPayoffs.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.optPayoffs.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPayoffs.ForeColor = System.Drawing.Color.White
        Me.optPayoffs.Location = New System.Drawing.Point(180, 0)
        Me.optPayoffs.Name = "optPayoffs"
        Me.optPayoffs.Size = New System.Drawing.Size(90, 23)
        Me.optPayoffs.TabIndex = 9
        Me.optPayoffs.Text = "Pay-offs"
        Me.optPayoffs.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.optPayoffs.UseVisualStyleBackColor = False
        '
        'optSetups
        '
        Me.optSetups.Appearance = System.Windows.Forms.Appearance.Button
        Me.optSetups.FlatAppearance.BorderSize = 2
        Me.optSetups.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.optSetups.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSetups.ForeColor = System.Drawing.Color.White
        Me.optSetups.Location = New System.Drawing.Point(90, 0)
        Me.optSetups.Name = "optSetups"
        Me.optSetups.Size = New System.Drawing.Size(90, 23)
        Me.optSetups.TabIndex = 8
        Me.optSetups.Text = "Set-ups"
        Me.optSetups.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.optSetups.UseVisualStyleBackColor = False
        '
        'optScript
        '
        Me.optScript.Appearance = System.Windows.Forms.Appearance.Button
        Me.optScript.FlatAppearance.BorderSize = 2
        Me.optScript.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.optScript.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optScript.ForeColor = System.Drawing.Color.White
        Me.optScript.Location = New System.Drawing.Point(450, 0)
        Me.optScript.Name = "optScript"
        Me.optScript.Size = New System.Drawing.Size(90, 23)
        Me.optScript.TabIndex = 7
        Me.optScript.Text = "Script"
        Me.optScript.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.optScript.UseVisualStyleBackColor = False
        '
        'optAttachments
        '
        Me.optAttachments.Appearance = System.Windows.Forms.Appearance.Button
        Me.optAttachments.FlatAppearance.BorderSize = 2
        Me.optAttachments.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.optAttachments.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAttachments.ForeColor = System.Drawing.Color.White
        Me.optAttachments.Location = New System.Drawing.Point(360, 0)
        Me.optAttachments.Name = "optAttachments"
        Me.optAttachments.Size = New System.Drawing.Size(90, 23)
        Me.optAttachments.TabIndex = 6
        Me.optAttachments.Text = "Attachments"
        Me.optAttachments.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.optAttachments.UseVisualStyleBackColor = False
        '
        'optCharacters
        '
        Me.optCharacters.Appearance = System.Windows.Forms.Appearance.Button
        Me.optCharacters.FlatAppearance.BorderSize = 2
        Me.optCharacters.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.optCharacters.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCharacters.ForeColor = System.Drawing.Color.White
        Me.optCharacters.Location = New System.Drawing.Point(270, 0)
        Me.optCharacters.Name = "optCharacters"
        Me.optCharacters.Size = New System.Drawing.Size(90, 23)
        Me.optCharacters.TabIndex = 5
        Me.optCharacters.Text = "Characters"
        Me.optCharacters.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.optCharacters.UseVisualStyleBackColor = False
        '
        'optNotes
        '
        Me.optNotes.Appearance = System.Windows.Forms.Appearance.Button
        Me.optNotes.BackColor = System.Drawing.Color.White
        Me.optNotes.FlatAppearance.BorderSize = 2
        Me.optNotes.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.optNotes.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNotes.ForeColor = System.Drawing.Color.Peru
        Me.optNotes.Location = New System.Drawing.Point(0, 0)
        Me.optNotes.Name = "optNotes"
        Me.optNotes.Size = New System.Drawing.Size(90, 23)
        Me.optNotes.TabIndex = 4
        Me.optNotes.Text = "Notes"
        Me.optNotes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.optNotes.UseVisualStyleBackColor = False
        '
        'lblCloseBigSceneCard
        '
        Me.lblCloseBigSceneCard.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCloseBigSceneCard.AutoSize = True
        Me.lblCloseBigSceneCard.BackColor = System.Drawing.Color.Khaki
        Me.lblCloseBigSceneCard.Font = New System.Drawing.Font("Corbel", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCloseBigSceneCard.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCloseBigSceneCard.Location = New System.Drawing.Point(686, 1)
        Me.lblCloseBigSceneCard.Name = "lblCloseBigSceneCard"
        Me.lblCloseBigSceneCard.Size = New System.Drawing.Size(15, 15)
        Me.lblCloseBigSceneCard.TabIndex = 207
        Me.lblCloseBigSceneCard.Text = "X"
        '
        'lblTitleBar
        '
        Me.lblTitleBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitleBar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTitleBar.Location = New System.Drawing.Point(19, 19)
        Me.lblTitleBar.Name = "lblTitleBar"
        Me.lblTitleBar.Size = New System.Drawing.Size(674, 22)
        Me.lblTitleBar.TabIndex = 209
        '
        'pnlBackground
        '
        Me.pnlBackground.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlBackground.BackColor = System.Drawing.Color.Khaki
        Me.pnlBackground.Controls.Add(Me.lblBeat)
        Me.pnlBackground.Controls.Add(Me.rtfText)
        Me.pnlBackground.Controls.Add(Me.lblCloseBigSceneCard)
        Me.pnlBackground.Controls.Add(Me.ShapeContainer1)
        Me.pnlBackground.Location = New System.Drawing.Point(4, 4)
        Me.pnlBackground.Name = "pnlBackground"
        Me.pnlBackground.Size = New System.Drawing.Size(702, 412)
        Me.pnlBackground.TabIndex = 210
        '
        'lblBeat
        '
        Me.lblBeat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBeat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBeat.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBeat.ForeColor = System.Drawing.Color.Peru
        Me.lblBeat.Location = New System.Drawing.Point(34, 378)
        Me.lblBeat.Name = "lblBeat"
        Me.lblBeat.Size = New System.Drawing.Size(655, 19)
        Me.lblBeat.TabIndex = 208
        Me.lblBeat.Tag = "LabelFont"
        Me.lblBeat.Text = "Current Beat"
        Me.lblBeat.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'rtfText
        '
        Me.rtfText.Location = New System.Drawing.Point(82, 6)
        Me.rtfText.Name = "rtfText"
        Me.rtfText.Size = New System.Drawing.Size(21, 11)
        Me.rtfText.TabIndex = 0
        Me.rtfText.Text = ""
        Me.rtfText.Visible = False
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(702, 412)
        Me.ShapeContainer1.TabIndex = 209
        Me.ShapeContainer1.TabStop = False
        '
        'LineShape1
        '
        Me.LineShape1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.X1 = 688
        Me.LineShape1.X2 = 688
        Me.LineShape1.Y1 = 37
        Me.LineShape1.Y2 = 378
        '
        'lblCardNext
        '
        Me.lblCardNext.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblCardNext.AutoSize = True
        Me.lblCardNext.Font = New System.Drawing.Font("Corbel", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCardNext.Location = New System.Drawing.Point(383, 20)
        Me.lblCardNext.Name = "lblCardNext"
        Me.lblCardNext.Size = New System.Drawing.Size(17, 19)
        Me.lblCardNext.TabIndex = 211
        Me.lblCardNext.Text = ">"
        Me.lblCardNext.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblCardPrevious
        '
        Me.lblCardPrevious.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblCardPrevious.AutoSize = True
        Me.lblCardPrevious.Font = New System.Drawing.Font("Corbel", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCardPrevious.Location = New System.Drawing.Point(310, 20)
        Me.lblCardPrevious.Name = "lblCardPrevious"
        Me.lblCardPrevious.Size = New System.Drawing.Size(17, 19)
        Me.lblCardPrevious.TabIndex = 212
        Me.lblCardPrevious.Text = "<"
        '
        'picThumbTack
        '
        Me.picThumbTack.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.picThumbTack.BackgroundImage = My.Resources.Images.SceneCardThumbDownPeru
        Me.picThumbTack.Location = New System.Drawing.Point(345, 20)
        Me.picThumbTack.Name = "picThumbTack"
        Me.picThumbTack.Size = New System.Drawing.Size(20, 20)
        Me.picThumbTack.TabIndex = 213
        '
        'lblDeleteCard
        '
        Me.lblDeleteCard.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDeleteCard.AutoSize = True
        Me.lblDeleteCard.Font = New System.Drawing.Font("Corbel", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeleteCard.ForeColor = System.Drawing.Color.Red
        Me.lblDeleteCard.Location = New System.Drawing.Point(671, 21)
        Me.lblDeleteCard.Name = "lblDeleteCard"
        Me.lblDeleteCard.Size = New System.Drawing.Size(19, 19)
        Me.lblDeleteCard.TabIndex = 214
        Me.lblDeleteCard.Text = "X"
        '
        'lblCharacters
        '
        Me.lblCharacters.Image = My.Resources.Images.SceneCardCharactersPeru
        Me.lblCharacters.Location = New System.Drawing.Point(47, 20)
        Me.lblCharacters.Name = "lblCharacters"
        Me.lblCharacters.Size = New System.Drawing.Size(20, 20)
        Me.lblCharacters.TabIndex = 215
        '
        'lblSetups
        '
        Me.lblSetups.Image = My.Resources.Images.SetupsWithPayoffs
        Me.lblSetups.Location = New System.Drawing.Point(94, 20)
        Me.lblSetups.Name = "lblSetups"
        Me.lblSetups.Size = New System.Drawing.Size(20, 20)
        Me.lblSetups.TabIndex = 216
        '
        'lblPayoffs
        '
        Me.lblPayoffs.Image = My.Resources.Images.PayoffsWithSetups
        Me.lblPayoffs.Location = New System.Drawing.Point(120, 20)
        Me.lblPayoffs.Name = "lblPayoffs"
        Me.lblPayoffs.Size = New System.Drawing.Size(20, 20)
        Me.lblPayoffs.TabIndex = 217
        '
        'lblHasLocation
        '
        Me.lblHasLocation.Image = My.Resources.Images.AddALocation
        Me.lblHasLocation.Location = New System.Drawing.Point(72, 20)
        Me.lblHasLocation.Name = "lblHasLocation"
        Me.lblHasLocation.Size = New System.Drawing.Size(20, 20)
        Me.lblHasLocation.TabIndex = 218
        '
        'BigSceneCard
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Peru
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.lblHasLocation)
        Me.Controls.Add(Me.lblPayoffs)
        Me.Controls.Add(Me.lblSetups)
        Me.Controls.Add(Me.lblCharacters)
        Me.Controls.Add(Me.lblDeleteCard)
        Me.Controls.Add(Me.picThumbTack)
        Me.Controls.Add(Me.lblCardPrevious)
        Me.Controls.Add(Me.lblCardNext)
        Me.Controls.Add(Me.lblTitleBar)
        Me.Controls.Add(Me.lblColor6)
        Me.Controls.Add(Me.lblColor5)
        Me.Controls.Add(Me.lblColor4)
        Me.Controls.Add(Me.lblColor3)
        Me.Controls.Add(Me.lblColor2)
        Me.Controls.Add(Me.lblColor1)
        Me.Controls.Add(Me.splBigSceneCard)
        Me.Controls.Add(Me.pnlBackground)
        Me.Name = "BigSceneCard"
        Me.Size = New System.Drawing.Size(711, 421)
        Me.splBigSceneCard.Panel1.ResumeLayout(False)
        Me.splBigSceneCard.Panel1.PerformLayout()
        Me.splBigSceneCard.Panel2.ResumeLayout(False)
        Me.splBigSceneCard.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlScript.ResumeLayout(False)
        Me.pnlScriptPageContainer.ResumeLayout(False)
        Me.pnlScriptPage.ResumeLayout(False)
        Me.pnlScriptPage.PerformLayout()
        Me.pnlPayoffs.ResumeLayout(False)
        CType(Me.grdPayoffs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSetups.ResumeLayout(False)
        CType(Me.grdSetups, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAttachments.ResumeLayout(False)
        CType(Me.grdAttachments, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCharacters.ResumeLayout(False)
        CType(Me.grdCharacters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNotes.ResumeLayout(False)
        Me.pnlNotes.PerformLayout()
        Me.pnlBackground.ResumeLayout(False)
        Me.pnlBackground.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
