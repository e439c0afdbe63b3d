<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVersion2SerialNumber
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVersion2SerialNumber))
        Me.txtSN5 = New System.Windows.Forms.TextBox()
        Me.txtSN4 = New System.Windows.Forms.TextBox()
        Me.txtSN3 = New System.Windows.Forms.TextBox()
        Me.txtSN2 = New System.Windows.Forms.TextBox()
        Me.txtSN1 = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdProceed = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtSN5
        '
        Me.txtSN5.Location = New System.Drawing.Point(279, 64)
        Me.txtSN5.MaxLength = 5
        Me.txtSN5.Name = "txtSN5"
        Me.txtSN5.Size = New System.Drawing.Size(50, 20)
        Me.txtSN5.TabIndex = 33
        '
        'txtSN4
        '
        Me.txtSN4.Location = New System.Drawing.Point(223, 64)
        Me.txtSN4.MaxLength = 5
        Me.txtSN4.Name = "txtSN4"
        Me.txtSN4.Size = New System.Drawing.Size(50, 20)
        Me.txtSN4.TabIndex = 32
        '
        'txtSN3
        '
        Me.txtSN3.Location = New System.Drawing.Point(167, 64)
        Me.txtSN3.MaxLength = 5
        Me.txtSN3.Name = "txtSN3"
        Me.txtSN3.Size = New System.Drawing.Size(50, 20)
        Me.txtSN3.TabIndex = 31
        '
        'txtSN2
        '
        Me.txtSN2.Location = New System.Drawing.Point(111, 64)
        Me.txtSN2.MaxLength = 5
        Me.txtSN2.Name = "txtSN2"
        Me.txtSN2.Size = New System.Drawing.Size(50, 20)
        Me.txtSN2.TabIndex = 30
        '
        'txtSN1
        '
        Me.txtSN1.Location = New System.Drawing.Point(55, 64)
        Me.txtSN1.MaxLength = 5
        Me.txtSN1.Name = "txtSN1"
        Me.txtSN1.Size = New System.Drawing.Size(50, 20)
        Me.txtSN1.TabIndex = 29
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(32, 21)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(322, 31)
        Me.Label17.TabIndex = 34
        Me.Label17.Text = "Enter the Save the Cat! Serial Number that you entered into the iPhone version."
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(303, 113)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 35
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdProceed
        '
        Me.cmdProceed.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProceed.Location = New System.Drawing.Point(222, 113)
        Me.cmdProceed.Name = "cmdProceed"
        Me.cmdProceed.Size = New System.Drawing.Size(75, 23)
        Me.cmdProceed.TabIndex = 36
        Me.cmdProceed.Text = "&Proceed"
        Me.cmdProceed.UseVisualStyleBackColor = True
        '
        'frmVersion2SerialNumber
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkOrange
        Me.ClientSize = New System.Drawing.Size(390, 149)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdProceed)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.txtSN5)
        Me.Controls.Add(Me.txtSN4)
        Me.Controls.Add(Me.txtSN3)
        Me.Controls.Add(Me.txtSN2)
        Me.Controls.Add(Me.txtSN1)
        Me.Controls.Add(Me.Label17)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVersion2SerialNumber"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Save the Cat! iPhone Version 1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtSN5 As TextBox
    Friend WithEvents txtSN4 As TextBox
    Friend WithEvents txtSN3 As TextBox
    Friend WithEvents txtSN2 As TextBox
    Friend WithEvents txtSN1 As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdProceed As Button
End Class
