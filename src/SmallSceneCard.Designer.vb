<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SmallSceneCard
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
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
        Me.lblHeading = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblColor1 = New System.Windows.Forms.Label()
        Me.lblColor2 = New System.Windows.Forms.Label()
        Me.lblColor3 = New System.Windows.Forms.Label()
        Me.lblColor4 = New System.Windows.Forms.Label()
        Me.lblColor5 = New System.Windows.Forms.Label()
        Me.lblColor6 = New System.Windows.Forms.Label()
        Me.lblEmotionalChangeType = New System.Windows.Forms.Label()
        Me.lblEmotionalChange = New System.Windows.Forms.Label()
        Me.lblConflict = New System.Windows.Forms.Label()
        Me.lblConflictLabel = New System.Windows.Forms.Label()
        Me.lblPageNumber = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblHeading
        '
        Me.lblHeading.AutoEllipsis = True
        Me.lblHeading.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHeading.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeading.Location = New System.Drawing.Point(3, -1)
        Me.lblHeading.Name = "lblHeading"
        Me.lblHeading.Size = New System.Drawing.Size(105, 16)
        Me.lblHeading.TabIndex = 0
        Me.lblHeading.Text = "Label1"
        '
        'lblDescription
        '
        Me.lblDescription.AutoEllipsis = True
        Me.lblDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDescription.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(3, 14)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(135, 38)
        Me.lblDescription.TabIndex = 1
        Me.lblDescription.Text = "Label2"
        '
        'lblColor1
        '
        Me.lblColor1.BackColor = System.Drawing.Color.White
        Me.lblColor1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor1.Location = New System.Drawing.Point(-1, -1)
        Me.lblColor1.Name = "lblColor1"
        Me.lblColor1.Size = New System.Drawing.Size(5, 14)
        Me.lblColor1.TabIndex = 56
        '
        'lblColor2
        '
        Me.lblColor2.BackColor = System.Drawing.Color.White
        Me.lblColor2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor2.Location = New System.Drawing.Point(-1, 12)
        Me.lblColor2.Name = "lblColor2"
        Me.lblColor2.Size = New System.Drawing.Size(5, 14)
        Me.lblColor2.TabIndex = 57
        '
        'lblColor3
        '
        Me.lblColor3.BackColor = System.Drawing.Color.White
        Me.lblColor3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor3.Location = New System.Drawing.Point(-1, 25)
        Me.lblColor3.Name = "lblColor3"
        Me.lblColor3.Size = New System.Drawing.Size(5, 15)
        Me.lblColor3.TabIndex = 58
        '
        'lblColor4
        '
        Me.lblColor4.BackColor = System.Drawing.Color.White
        Me.lblColor4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor4.Location = New System.Drawing.Point(-1, 39)
        Me.lblColor4.Name = "lblColor4"
        Me.lblColor4.Size = New System.Drawing.Size(5, 15)
        Me.lblColor4.TabIndex = 59
        '
        'lblColor5
        '
        Me.lblColor5.BackColor = System.Drawing.Color.White
        Me.lblColor5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor5.Location = New System.Drawing.Point(-1, 53)
        Me.lblColor5.Name = "lblColor5"
        Me.lblColor5.Size = New System.Drawing.Size(5, 15)
        Me.lblColor5.TabIndex = 60
        '
        'lblColor6
        '
        Me.lblColor6.BackColor = System.Drawing.Color.White
        Me.lblColor6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor6.Location = New System.Drawing.Point(-1, 67)
        Me.lblColor6.Name = "lblColor6"
        Me.lblColor6.Size = New System.Drawing.Size(5, 16)
        Me.lblColor6.TabIndex = 61
        '
        'lblEmotionalChangeType
        '
        Me.lblEmotionalChangeType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblEmotionalChangeType.BackColor = System.Drawing.Color.White
        Me.lblEmotionalChangeType.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblEmotionalChangeType.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmotionalChangeType.Location = New System.Drawing.Point(3, 51)
        Me.lblEmotionalChangeType.Name = "lblEmotionalChangeType"
        Me.lblEmotionalChangeType.Size = New System.Drawing.Size(20, 16)
        Me.lblEmotionalChangeType.TabIndex = 62
        Me.lblEmotionalChangeType.Tag = "EMOTIONALCHANGE"
        Me.lblEmotionalChangeType.Text = "+/-"
        Me.lblEmotionalChangeType.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblEmotionalChange
        '
        Me.lblEmotionalChange.AutoEllipsis = True
        Me.lblEmotionalChange.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblEmotionalChange.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmotionalChange.Location = New System.Drawing.Point(22, 51)
        Me.lblEmotionalChange.Name = "lblEmotionalChange"
        Me.lblEmotionalChange.Size = New System.Drawing.Size(116, 16)
        Me.lblEmotionalChange.TabIndex = 63
        Me.lblEmotionalChange.Text = "Label1"
        '
        'lblConflict
        '
        Me.lblConflict.AutoEllipsis = True
        Me.lblConflict.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblConflict.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConflict.Location = New System.Drawing.Point(22, 66)
        Me.lblConflict.Name = "lblConflict"
        Me.lblConflict.Size = New System.Drawing.Size(116, 17)
        Me.lblConflict.TabIndex = 64
        Me.lblConflict.Text = "Label2"
        '
        'lblConflictLabel
        '
        Me.lblConflictLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblConflictLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblConflictLabel.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConflictLabel.Location = New System.Drawing.Point(3, 66)
        Me.lblConflictLabel.Name = "lblConflictLabel"
        Me.lblConflictLabel.Size = New System.Drawing.Size(20, 17)
        Me.lblConflictLabel.TabIndex = 65
        Me.lblConflictLabel.Tag = "EMOTIONALCHANGE"
        Me.lblConflictLabel.Text = "><"
        Me.lblConflictLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblPageNumber
        '
        Me.lblPageNumber.AutoEllipsis = True
        Me.lblPageNumber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPageNumber.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPageNumber.Location = New System.Drawing.Point(107, -1)
        Me.lblPageNumber.Name = "lblPageNumber"
        Me.lblPageNumber.Size = New System.Drawing.Size(31, 16)
        Me.lblPageNumber.TabIndex = 66
        Me.lblPageNumber.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SmallSceneCard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.lblPageNumber)
        Me.Controls.Add(Me.lblConflictLabel)
        Me.Controls.Add(Me.lblConflict)
        Me.Controls.Add(Me.lblEmotionalChange)
        Me.Controls.Add(Me.lblEmotionalChangeType)
        Me.Controls.Add(Me.lblColor6)
        Me.Controls.Add(Me.lblColor5)
        Me.Controls.Add(Me.lblColor4)
        Me.Controls.Add(Me.lblColor3)
        Me.Controls.Add(Me.lblColor2)
        Me.Controls.Add(Me.lblColor1)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.lblHeading)
        Me.Name = "SmallSceneCard"
        Me.Size = New System.Drawing.Size(137, 82)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblHeading As Label
    Friend WithEvents lblDescription As Label
    Friend WithEvents lblColor1 As Label
    Friend WithEvents lblColor2 As Label
    Friend WithEvents lblColor3 As Label
    Friend WithEvents lblColor4 As Label
    Friend WithEvents lblColor5 As Label
    Friend WithEvents lblColor6 As Label
    Friend WithEvents lblEmotionalChangeType As Label
    Friend WithEvents lblEmotionalChange As Label
    Friend WithEvents lblConflict As Label
    Friend WithEvents lblConflictLabel As Label
    Friend WithEvents lblPageNumber As System.Windows.Forms.Label
End Class
