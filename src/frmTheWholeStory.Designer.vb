<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTheWholeStory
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
        Me.chkBeats = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkOtherLoglines = New System.Windows.Forms.CheckBox()
        Me.chkCharacterList = New System.Windows.Forms.CheckBox()
        Me.chkCharacterBiographies = New System.Windows.Forms.CheckBox()
        Me.chkLocationList = New System.Windows.Forms.CheckBox()
        Me.chkLocationsDetails = New System.Windows.Forms.CheckBox()
        Me.chkSetups = New System.Windows.Forms.CheckBox()
        Me.chkPayoffs = New System.Windows.Forms.CheckBox()
        Me.chkSceneCardSummary = New System.Windows.Forms.CheckBox()
        Me.chkSceneCardsDetails = New System.Windows.Forms.CheckBox()
        Me.chkLitterBox = New System.Windows.Forms.CheckBox()
        Me.chkAttachments = New System.Windows.Forms.CheckBox()
        Me.cmdProceed = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'chkBeats
        '
        Me.chkBeats.AutoSize = True
        Me.chkBeats.Checked = True
        Me.chkBeats.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBeats.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBeats.ForeColor = System.Drawing.Color.White
        Me.chkBeats.Location = New System.Drawing.Point(73, 47)
        Me.chkBeats.Name = "chkBeats"
        Me.chkBeats.Size = New System.Drawing.Size(154, 17)
        Me.chkBeats.TabIndex = 4
        Me.chkBeats.Text = "Title, Logline, Beats"
        Me.chkBeats.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(13, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(330, 19)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Select the information you would like to include."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkOtherLoglines
        '
        Me.chkOtherLoglines.AutoSize = True
        Me.chkOtherLoglines.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOtherLoglines.ForeColor = System.Drawing.Color.White
        Me.chkOtherLoglines.Location = New System.Drawing.Point(73, 70)
        Me.chkOtherLoglines.Name = "chkOtherLoglines"
        Me.chkOtherLoglines.Size = New System.Drawing.Size(120, 17)
        Me.chkOtherLoglines.TabIndex = 5
        Me.chkOtherLoglines.Text = "Other Loglines"
        Me.chkOtherLoglines.UseVisualStyleBackColor = True
        '
        'chkCharacterList
        '
        Me.chkCharacterList.AutoSize = True
        Me.chkCharacterList.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCharacterList.ForeColor = System.Drawing.Color.White
        Me.chkCharacterList.Location = New System.Drawing.Point(73, 93)
        Me.chkCharacterList.Name = "chkCharacterList"
        Me.chkCharacterList.Size = New System.Drawing.Size(117, 17)
        Me.chkCharacterList.TabIndex = 6
        Me.chkCharacterList.Text = "Character List"
        Me.chkCharacterList.UseVisualStyleBackColor = True
        '
        'chkCharacterBiographies
        '
        Me.chkCharacterBiographies.AutoSize = True
        Me.chkCharacterBiographies.Checked = True
        Me.chkCharacterBiographies.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCharacterBiographies.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCharacterBiographies.ForeColor = System.Drawing.Color.White
        Me.chkCharacterBiographies.Location = New System.Drawing.Point(73, 116)
        Me.chkCharacterBiographies.Name = "chkCharacterBiographies"
        Me.chkCharacterBiographies.Size = New System.Drawing.Size(171, 17)
        Me.chkCharacterBiographies.TabIndex = 7
        Me.chkCharacterBiographies.Text = "Character Biographies"
        Me.chkCharacterBiographies.UseVisualStyleBackColor = True
        '
        'chkLocationList
        '
        Me.chkLocationList.AutoSize = True
        Me.chkLocationList.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLocationList.ForeColor = System.Drawing.Color.White
        Me.chkLocationList.Location = New System.Drawing.Point(73, 139)
        Me.chkLocationList.Name = "chkLocationList"
        Me.chkLocationList.Size = New System.Drawing.Size(115, 17)
        Me.chkLocationList.TabIndex = 8
        Me.chkLocationList.Text = "Locations List"
        Me.chkLocationList.UseVisualStyleBackColor = True
        '
        'chkLocationsDetails
        '
        Me.chkLocationsDetails.AutoSize = True
        Me.chkLocationsDetails.Checked = True
        Me.chkLocationsDetails.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLocationsDetails.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLocationsDetails.ForeColor = System.Drawing.Color.White
        Me.chkLocationsDetails.Location = New System.Drawing.Point(73, 162)
        Me.chkLocationsDetails.Name = "chkLocationsDetails"
        Me.chkLocationsDetails.Size = New System.Drawing.Size(137, 17)
        Me.chkLocationsDetails.TabIndex = 9
        Me.chkLocationsDetails.Text = "Locations Details"
        Me.chkLocationsDetails.UseVisualStyleBackColor = True
        '
        'chkSetups
        '
        Me.chkSetups.AutoSize = True
        Me.chkSetups.Checked = True
        Me.chkSetups.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSetups.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSetups.ForeColor = System.Drawing.Color.White
        Me.chkSetups.Location = New System.Drawing.Point(73, 185)
        Me.chkSetups.Name = "chkSetups"
        Me.chkSetups.Size = New System.Drawing.Size(70, 17)
        Me.chkSetups.TabIndex = 10
        Me.chkSetups.Text = "Setups"
        Me.chkSetups.UseVisualStyleBackColor = True
        '
        'chkPayoffs
        '
        Me.chkPayoffs.AutoSize = True
        Me.chkPayoffs.Checked = True
        Me.chkPayoffs.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPayoffs.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPayoffs.ForeColor = System.Drawing.Color.White
        Me.chkPayoffs.Location = New System.Drawing.Point(73, 208)
        Me.chkPayoffs.Name = "chkPayoffs"
        Me.chkPayoffs.Size = New System.Drawing.Size(75, 17)
        Me.chkPayoffs.TabIndex = 11
        Me.chkPayoffs.Text = "Payoffs"
        Me.chkPayoffs.UseVisualStyleBackColor = True
        '
        'chkSceneCardSummary
        '
        Me.chkSceneCardSummary.AutoSize = True
        Me.chkSceneCardSummary.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSceneCardSummary.ForeColor = System.Drawing.Color.White
        Me.chkSceneCardSummary.Location = New System.Drawing.Point(73, 231)
        Me.chkSceneCardSummary.Name = "chkSceneCardSummary"
        Me.chkSceneCardSummary.Size = New System.Drawing.Size(172, 17)
        Me.chkSceneCardSummary.TabIndex = 12
        Me.chkSceneCardSummary.Text = "Scene Cards Summary"
        Me.chkSceneCardSummary.UseVisualStyleBackColor = True
        '
        'chkSceneCardsDetails
        '
        Me.chkSceneCardsDetails.AutoSize = True
        Me.chkSceneCardsDetails.Checked = True
        Me.chkSceneCardsDetails.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSceneCardsDetails.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSceneCardsDetails.ForeColor = System.Drawing.Color.White
        Me.chkSceneCardsDetails.Location = New System.Drawing.Point(73, 254)
        Me.chkSceneCardsDetails.Name = "chkSceneCardsDetails"
        Me.chkSceneCardsDetails.Size = New System.Drawing.Size(155, 17)
        Me.chkSceneCardsDetails.TabIndex = 13
        Me.chkSceneCardsDetails.Text = "Scene Cards Details"
        Me.chkSceneCardsDetails.UseVisualStyleBackColor = True
        '
        'chkLitterBox
        '
        Me.chkLitterBox.AutoSize = True
        Me.chkLitterBox.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLitterBox.ForeColor = System.Drawing.Color.White
        Me.chkLitterBox.Location = New System.Drawing.Point(73, 277)
        Me.chkLitterBox.Name = "chkLitterBox"
        Me.chkLitterBox.Size = New System.Drawing.Size(89, 17)
        Me.chkLitterBox.TabIndex = 14
        Me.chkLitterBox.Text = "Litter Box"
        Me.chkLitterBox.UseVisualStyleBackColor = True
        '
        'chkAttachments
        '
        Me.chkAttachments.AutoSize = True
        Me.chkAttachments.Checked = True
        Me.chkAttachments.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAttachments.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAttachments.ForeColor = System.Drawing.Color.White
        Me.chkAttachments.Location = New System.Drawing.Point(73, 300)
        Me.chkAttachments.Name = "chkAttachments"
        Me.chkAttachments.Size = New System.Drawing.Size(208, 17)
        Me.chkAttachments.TabIndex = 15
        Me.chkAttachments.Text = "General Notes/Attachments"
        Me.chkAttachments.UseVisualStyleBackColor = True
        '
        'cmdProceed
        '
        Me.cmdProceed.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProceed.Location = New System.Drawing.Point(189, 347)
        Me.cmdProceed.Name = "cmdProceed"
        Me.cmdProceed.Size = New System.Drawing.Size(75, 23)
        Me.cmdProceed.TabIndex = 16
        Me.cmdProceed.Text = "&Proceed"
        Me.cmdProceed.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(270, 347)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 17
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmTheWholeStory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Peru
        Me.ClientSize = New System.Drawing.Size(357, 382)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdProceed)
        Me.Controls.Add(Me.chkAttachments)
        Me.Controls.Add(Me.chkLitterBox)
        Me.Controls.Add(Me.chkSceneCardsDetails)
        Me.Controls.Add(Me.chkSceneCardSummary)
        Me.Controls.Add(Me.chkPayoffs)
        Me.Controls.Add(Me.chkSetups)
        Me.Controls.Add(Me.chkLocationsDetails)
        Me.Controls.Add(Me.chkLocationList)
        Me.Controls.Add(Me.chkCharacterBiographies)
        Me.Controls.Add(Me.chkCharacterList)
        Me.Controls.Add(Me.chkOtherLoglines)
        Me.Controls.Add(Me.chkBeats)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmTheWholeStory"
        Me.Text = "The Whole Story"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents chkBeats As Windows.Forms.CheckBox
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents chkOtherLoglines As Windows.Forms.CheckBox
    Friend WithEvents chkCharacterList As Windows.Forms.CheckBox
    Friend WithEvents chkCharacterBiographies As Windows.Forms.CheckBox
    Friend WithEvents chkLocationList As Windows.Forms.CheckBox
    Friend WithEvents chkLocationsDetails As Windows.Forms.CheckBox
    Friend WithEvents chkSetups As Windows.Forms.CheckBox
    Friend WithEvents chkPayoffs As Windows.Forms.CheckBox
    Friend WithEvents chkSceneCardSummary As Windows.Forms.CheckBox
    Friend WithEvents chkSceneCardsDetails As Windows.Forms.CheckBox
    Friend WithEvents chkLitterBox As Windows.Forms.CheckBox
    Friend WithEvents chkAttachments As Windows.Forms.CheckBox
    Friend WithEvents cmdProceed As Windows.Forms.Button
    Friend WithEvents cmdCancel As Windows.Forms.Button
End Class
