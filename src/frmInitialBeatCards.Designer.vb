<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInitialBeatCards
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkSetup = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkFun = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkBadGuys = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkFinale = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chkDebate = New System.Windows.Forms.CheckBox()
        Me.cmdProceed = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(47, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(272, 43)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "In addition to the 15 beat scene cards, the following scene cards can also be pla" &
    "ced onto the Board for you."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(18, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(330, 19)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Select those you would like to include."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkSetup
        '
        Me.chkSetup.AutoSize = True
        Me.chkSetup.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSetup.ForeColor = System.Drawing.Color.White
        Me.chkSetup.Location = New System.Drawing.Point(79, 104)
        Me.chkSetup.Name = "chkSetup"
        Me.chkSetup.Size = New System.Drawing.Size(186, 17)
        Me.chkSetup.TabIndex = 2
        Me.chkSetup.Text = "Setup: Home, Work, Play"
        Me.chkSetup.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Image = My.Resources.Images.cat
        Me.Label3.Location = New System.Drawing.Point(26, 103)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(21, 18)
        Me.Label3.TabIndex = 3
        Me.Label3.Tag = "BOARDSECTION1POPUP6"
        '
        'Label4
        '
        Me.Label4.Image = My.Resources.Images.cat
        Me.Label4.Location = New System.Drawing.Point(26, 149)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(21, 18)
        Me.Label4.TabIndex = 5
        Me.Label4.Tag = "BSTORY"
        '
        'chkFun
        '
        Me.chkFun.AutoSize = True
        Me.chkFun.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFun.ForeColor = System.Drawing.Color.White
        Me.chkFun.Location = New System.Drawing.Point(79, 150)
        Me.chkFun.Name = "chkFun"
        Me.chkFun.Size = New System.Drawing.Size(181, 17)
        Me.chkFun.TabIndex = 4
        Me.chkFun.Text = "Fun and Games/B Story"
        Me.chkFun.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Image = My.Resources.Images.cat
        Me.Label5.Location = New System.Drawing.Point(26, 172)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(21, 18)
        Me.Label5.TabIndex = 7
        Me.Label5.Tag = "INTERNALEXTERNAL"
        '
        'chkBadGuys
        '
        Me.chkBadGuys.AutoSize = True
        Me.chkBadGuys.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBadGuys.ForeColor = System.Drawing.Color.White
        Me.chkBadGuys.Location = New System.Drawing.Point(79, 173)
        Me.chkBadGuys.Name = "chkBadGuys"
        Me.chkBadGuys.Size = New System.Drawing.Size(267, 17)
        Me.chkBadGuys.TabIndex = 6
        Me.chkBadGuys.Text = "Bad Guys Close In: External/Internal"
        Me.chkBadGuys.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Image = My.Resources.Images.cat
        Me.Label6.Location = New System.Drawing.Point(26, 195)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(21, 18)
        Me.Label6.TabIndex = 9
        Me.Label6.Tag = "BOARDSECTION4POPUP5"
        '
        'chkFinale
        '
        Me.chkFinale.AutoSize = True
        Me.chkFinale.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFinale.ForeColor = System.Drawing.Color.White
        Me.chkFinale.Location = New System.Drawing.Point(79, 196)
        Me.chkFinale.Name = "chkFinale"
        Me.chkFinale.Size = New System.Drawing.Size(135, 17)
        Me.chkFinale.TabIndex = 8
        Me.chkFinale.Text = "Five Point Finale"
        Me.chkFinale.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Image = My.Resources.Images.cat
        Me.Label7.Location = New System.Drawing.Point(26, 126)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(21, 18)
        Me.Label7.TabIndex = 11
        Me.Label7.Tag = "DEBATEATWORKHOMEPLAY"
        '
        'chkDebate
        '
        Me.chkDebate.AutoSize = True
        Me.chkDebate.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDebate.ForeColor = System.Drawing.Color.White
        Me.chkDebate.Location = New System.Drawing.Point(79, 127)
        Me.chkDebate.Name = "chkDebate"
        Me.chkDebate.Size = New System.Drawing.Size(159, 17)
        Me.chkDebate.TabIndex = 10
        Me.chkDebate.Text = "Debate: Home, Work"
        Me.chkDebate.UseVisualStyleBackColor = True
        '
        'cmdProceed
        '
        Me.cmdProceed.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProceed.Location = New System.Drawing.Point(139, 253)
        Me.cmdProceed.Name = "cmdProceed"
        Me.cmdProceed.Size = New System.Drawing.Size(75, 23)
        Me.cmdProceed.TabIndex = 12
        Me.cmdProceed.Text = "&Proceed"
        Me.cmdProceed.UseVisualStyleBackColor = True
        '
        'frmInitialBeatCards
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Peru
        Me.ClientSize = New System.Drawing.Size(367, 288)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdProceed)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.chkDebate)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.chkFinale)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.chkBadGuys)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.chkFun)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.chkSetup)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmInitialBeatCards"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Starting the Board"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents chkSetup As CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents chkFun As CheckBox
    Friend WithEvents Label5 As Label
    Friend WithEvents chkBadGuys As CheckBox
    Friend WithEvents Label6 As Label
    Friend WithEvents chkFinale As CheckBox
    Friend WithEvents Label7 As Label
    Friend WithEvents chkDebate As CheckBox
    Friend WithEvents cmdProceed As Button
End Class
