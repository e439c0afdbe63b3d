<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScriptPopUpInsertMenu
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
        Me.cmdInsertBefore = New System.Windows.Forms.Button()
        Me.cmdInsertAfter = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmdInsertBefore
        '
        Me.cmdInsertBefore.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdInsertBefore.AutoSize = True
        Me.cmdInsertBefore.FlatAppearance.BorderSize = 0
        Me.cmdInsertBefore.Location = New System.Drawing.Point(0, 0)
        Me.cmdInsertBefore.Name = "cmdInsertBefore"
        Me.cmdInsertBefore.Size = New System.Drawing.Size(122, 23)
        Me.cmdInsertBefore.TabIndex = 0
        Me.cmdInsertBefore.Text = "Insert Before"
        Me.cmdInsertBefore.UseVisualStyleBackColor = True
        '
        'cmdInsertAfter
        '
        Me.cmdInsertAfter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdInsertAfter.AutoSize = True
        Me.cmdInsertAfter.FlatAppearance.BorderSize = 0
        Me.cmdInsertAfter.Location = New System.Drawing.Point(0, 22)
        Me.cmdInsertAfter.Name = "cmdInsertAfter"
        Me.cmdInsertAfter.Size = New System.Drawing.Size(122, 23)
        Me.cmdInsertAfter.TabIndex = 1
        Me.cmdInsertAfter.Text = "Insert After"
        Me.cmdInsertAfter.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.AutoSize = True
        Me.cmdCancel.FlatAppearance.BorderSize = 0
        Me.cmdCancel.Location = New System.Drawing.Point(0, 66)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(122, 23)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClear.AutoSize = True
        Me.cmdClear.FlatAppearance.BorderSize = 0
        Me.cmdClear.Location = New System.Drawing.Point(0, 44)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(122, 23)
        Me.cmdClear.TabIndex = 3
        Me.cmdClear.Text = "Clear Selected"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'frmScriptPopUpInsertMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(122, 89)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdInsertAfter)
        Me.Controls.Add(Me.cmdInsertBefore)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmScriptPopUpInsertMenu"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmdInsertBefore As Button
    Friend WithEvents cmdInsertAfter As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdClear As Button
End Class
