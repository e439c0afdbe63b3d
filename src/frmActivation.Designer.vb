<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActivation
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmActivation))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.optInternet = New System.Windows.Forms.RadioButton()
        Me.optEmail = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSerialNumber = New System.Windows.Forms.TextBox()
        Me.pnlInternet = New System.Windows.Forms.Panel()
        Me.txtSN5 = New System.Windows.Forms.TextBox()
        Me.txtSN4 = New System.Windows.Forms.TextBox()
        Me.txtSN3 = New System.Windows.Forms.TextBox()
        Me.txtSN2 = New System.Windows.Forms.TextBox()
        Me.cmdRegister = New System.Windows.Forms.Button()
        Me.cmdActivate = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtState = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtCity = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtLastName = New System.Windows.Forms.TextBox()
        Me.txtFirstName = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.pnlEmail = New System.Windows.Forms.Panel()
        Me.txtEmailSerial5 = New System.Windows.Forms.TextBox()
        Me.txtEmailSerial4 = New System.Windows.Forms.TextBox()
        Me.txtEmailSerial3 = New System.Windows.Forms.TextBox()
        Me.txtEmailSerial2 = New System.Windows.Forms.TextBox()
        Me.txtEmailSerialNumber = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtActivationCode = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lblMachineCode = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmdActivateEmail = New System.Windows.Forms.Button()
        Me.cmdDemo = New System.Windows.Forms.Button()
        Me.cmdPurchase = New System.Windows.Forms.Button()
        Me.pnlInternet.SuspendLayout()
        Me.pnlEmail.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(32, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(824, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Thank you for your purchase of RensaVan! software!"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(123, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(430, 26)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "You must now activate your software."
        '
        'optInternet
        '
        Me.optInternet.AutoSize = True
        Me.optInternet.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optInternet.Location = New System.Drawing.Point(158, 85)
        Me.optInternet.Name = "optInternet"
        Me.optInternet.Size = New System.Drawing.Size(352, 30)
        Me.optInternet.TabIndex = 0
        Me.optInternet.TabStop = True
        Me.optInternet.Text = "Activate via the Internet"
        Me.optInternet.UseVisualStyleBackColor = True
        '
        'optEmail
        '
        Me.optEmail.AutoSize = True
        Me.optEmail.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optEmail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEmail.Location = New System.Drawing.Point(158, 116)
        Me.optEmail.Name = "optEmail"
        Me.optEmail.Size = New System.Drawing.Size(267, 30)
        Me.optEmail.TabIndex = 1
        Me.optEmail.TabStop = True
        Me.optEmail.Text = "Activate via Email"
        Me.optEmail.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(114, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(331, 26)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Enter your Serial Number"
        '
        'txtSerialNumber
        '
        Me.txtSerialNumber.Location = New System.Drawing.Point(64, 37)
        Me.txtSerialNumber.MaxLength = 5
        Me.txtSerialNumber.Name = "txtSerialNumber"
        Me.txtSerialNumber.Size = New System.Drawing.Size(50, 34)
        Me.txtSerialNumber.TabIndex = 2
        '
        'pnlInternet
        '
        Me.pnlInternet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlInternet.Controls.Add(Me.txtSN5)
        Me.pnlInternet.Controls.Add(Me.txtSN4)
        Me.pnlInternet.Controls.Add(Me.txtSN3)
        Me.pnlInternet.Controls.Add(Me.txtSN2)
        Me.pnlInternet.Controls.Add(Me.cmdRegister)
        Me.pnlInternet.Controls.Add(Me.cmdActivate)
        Me.pnlInternet.Controls.Add(Me.Label9)
        Me.pnlInternet.Controls.Add(Me.txtEmail)
        Me.pnlInternet.Controls.Add(Me.Label8)
        Me.pnlInternet.Controls.Add(Me.txtState)
        Me.pnlInternet.Controls.Add(Me.Label7)
        Me.pnlInternet.Controls.Add(Me.txtCity)
        Me.pnlInternet.Controls.Add(Me.Label6)
        Me.pnlInternet.Controls.Add(Me.txtLastName)
        Me.pnlInternet.Controls.Add(Me.txtFirstName)
        Me.pnlInternet.Controls.Add(Me.Label5)
        Me.pnlInternet.Controls.Add(Me.Label4)
        Me.pnlInternet.Controls.Add(Me.txtSerialNumber)
        Me.pnlInternet.Controls.Add(Me.Label3)
        Me.pnlInternet.Location = New System.Drawing.Point(36, 181)
        Me.pnlInternet.Name = "pnlInternet"
        Me.pnlInternet.Size = New System.Drawing.Size(397, 321)
        Me.pnlInternet.TabIndex = 6
        Me.pnlInternet.Visible = False
        '
        'txtSN5
        '
        Me.txtSN5.Location = New System.Drawing.Point(288, 37)
        Me.txtSN5.MaxLength = 5
        Me.txtSN5.Name = "txtSN5"
        Me.txtSN5.Size = New System.Drawing.Size(50, 34)
        Me.txtSN5.TabIndex = 6
        '
        'txtSN4
        '
        Me.txtSN4.Location = New System.Drawing.Point(232, 37)
        Me.txtSN4.MaxLength = 5
        Me.txtSN4.Name = "txtSN4"
        Me.txtSN4.Size = New System.Drawing.Size(50, 34)
        Me.txtSN4.TabIndex = 5
        '
        'txtSN3
        '
        Me.txtSN3.Location = New System.Drawing.Point(176, 37)
        Me.txtSN3.MaxLength = 5
        Me.txtSN3.Name = "txtSN3"
        Me.txtSN3.Size = New System.Drawing.Size(50, 34)
        Me.txtSN3.TabIndex = 4
        '
        'txtSN2
        '
        Me.txtSN2.Location = New System.Drawing.Point(120, 37)
        Me.txtSN2.MaxLength = 5
        Me.txtSN2.Name = "txtSN2"
        Me.txtSN2.Size = New System.Drawing.Size(50, 34)
        Me.txtSN2.TabIndex = 3
        '
        'cmdRegister
        '
        Me.cmdRegister.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdRegister.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRegister.Location = New System.Drawing.Point(32, 259)
        Me.cmdRegister.Name = "cmdRegister"
        Me.cmdRegister.Size = New System.Drawing.Size(160, 25)
        Me.cmdRegister.TabIndex = 12
        Me.cmdRegister.Tag = "4"
        Me.cmdRegister.Text = "Activate and Register"
        Me.cmdRegister.UseVisualStyleBackColor = False
        '
        'cmdActivate
        '
        Me.cmdActivate.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdActivate.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdActivate.Location = New System.Drawing.Point(203, 259)
        Me.cmdActivate.Name = "cmdActivate"
        Me.cmdActivate.Size = New System.Drawing.Size(160, 25)
        Me.cmdActivate.TabIndex = 13
        Me.cmdActivate.Tag = "3"
        Me.cmdActivate.Text = "Activate Only"
        Me.cmdActivate.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Verdana", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(13, 199)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(371, 50)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "* Register to receive notices of RensaVan program updates, seminars and works" &
    "hops in your area, and other special offers."
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(56, 149)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(329, 34)
        Me.txtEmail.TabIndex = 11
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(10, 152)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 26)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Email"
        '
        'txtState
        '
        Me.txtState.Location = New System.Drawing.Point(288, 121)
        Me.txtState.Name = "txtState"
        Me.txtState.Size = New System.Drawing.Size(96, 34)
        Me.txtState.TabIndex = 10
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(241, 124)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(71, 26)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "State"
        '
        'txtCity
        '
        Me.txtCity.Location = New System.Drawing.Point(56, 121)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(174, 34)
        Me.txtCity.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 124)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(55, 26)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "City"
        '
        'txtLastName
        '
        Me.txtLastName.Location = New System.Drawing.Point(192, 93)
        Me.txtLastName.Name = "txtLastName"
        Me.txtLastName.Size = New System.Drawing.Size(192, 34)
        Me.txtLastName.TabIndex = 8
        '
        'txtFirstName
        '
        Me.txtFirstName.Location = New System.Drawing.Point(56, 93)
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.Size = New System.Drawing.Size(130, 34)
        Me.txtFirstName.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 96)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 26)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Name"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(10, 69)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(481, 26)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Registration Information * (optional)"
        '
        'pnlEmail
        '
        Me.pnlEmail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlEmail.Controls.Add(Me.txtEmailSerial5)
        Me.pnlEmail.Controls.Add(Me.txtEmailSerial4)
        Me.pnlEmail.Controls.Add(Me.txtEmailSerial3)
        Me.pnlEmail.Controls.Add(Me.txtEmailSerial2)
        Me.pnlEmail.Controls.Add(Me.txtEmailSerialNumber)
        Me.pnlEmail.Controls.Add(Me.Label17)
        Me.pnlEmail.Controls.Add(Me.txtActivationCode)
        Me.pnlEmail.Controls.Add(Me.Label16)
        Me.pnlEmail.Controls.Add(Me.Label15)
        Me.pnlEmail.Controls.Add(Me.Label14)
        Me.pnlEmail.Controls.Add(Me.lblMachineCode)
        Me.pnlEmail.Controls.Add(Me.Label13)
        Me.pnlEmail.Controls.Add(Me.Label12)
        Me.pnlEmail.Controls.Add(Me.Label11)
        Me.pnlEmail.Controls.Add(Me.Label10)
        Me.pnlEmail.Controls.Add(Me.cmdActivateEmail)
        Me.pnlEmail.Location = New System.Drawing.Point(36, 181)
        Me.pnlEmail.Name = "pnlEmail"
        Me.pnlEmail.Size = New System.Drawing.Size(397, 321)
        Me.pnlEmail.TabIndex = 7
        Me.pnlEmail.Visible = False
        '
        'txtEmailSerial5
        '
        Me.txtEmailSerial5.Location = New System.Drawing.Point(286, 203)
        Me.txtEmailSerial5.MaxLength = 5
        Me.txtEmailSerial5.Name = "txtEmailSerial5"
        Me.txtEmailSerial5.Size = New System.Drawing.Size(50, 34)
        Me.txtEmailSerial5.TabIndex = 14
        '
        'txtEmailSerial4
        '
        Me.txtEmailSerial4.Location = New System.Drawing.Point(230, 203)
        Me.txtEmailSerial4.MaxLength = 5
        Me.txtEmailSerial4.Name = "txtEmailSerial4"
        Me.txtEmailSerial4.Size = New System.Drawing.Size(50, 34)
        Me.txtEmailSerial4.TabIndex = 13
        '
        'txtEmailSerial3
        '
        Me.txtEmailSerial3.Location = New System.Drawing.Point(174, 203)
        Me.txtEmailSerial3.MaxLength = 5
        Me.txtEmailSerial3.Name = "txtEmailSerial3"
        Me.txtEmailSerial3.Size = New System.Drawing.Size(50, 34)
        Me.txtEmailSerial3.TabIndex = 12
        '
        'txtEmailSerial2
        '
        Me.txtEmailSerial2.Location = New System.Drawing.Point(118, 203)
        Me.txtEmailSerial2.MaxLength = 5
        Me.txtEmailSerial2.Name = "txtEmailSerial2"
        Me.txtEmailSerial2.Size = New System.Drawing.Size(50, 34)
        Me.txtEmailSerial2.TabIndex = 11
        '
        'txtEmailSerialNumber
        '
        Me.txtEmailSerialNumber.Location = New System.Drawing.Point(62, 203)
        Me.txtEmailSerialNumber.MaxLength = 5
        Me.txtEmailSerialNumber.Name = "txtEmailSerialNumber"
        Me.txtEmailSerialNumber.Size = New System.Drawing.Size(50, 34)
        Me.txtEmailSerialNumber.TabIndex = 10
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(152, 184)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(192, 26)
        Me.Label17.TabIndex = 28
        Me.Label17.Text = "Serial Number"
        '
        'txtActivationCode
        '
        Me.txtActivationCode.Location = New System.Drawing.Point(62, 255)
        Me.txtActivationCode.Name = "txtActivationCode"
        Me.txtActivationCode.Size = New System.Drawing.Size(274, 34)
        Me.txtActivationCode.TabIndex = 15
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(149, 236)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(207, 26)
        Me.Label16.TabIndex = 26
        Me.Label16.Text = "Activation Code"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(23, 165)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(675, 26)
        Me.Label15.TabIndex = 25
        Me.Label15.Text = "You will receive an activation code via email. Enter it below."
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Verdana", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(11, 105)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(371, 60)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "* Register to receive notices of RensaVan! program updates, seminars and work" &
    "shops in your area, plus other special offers."
        '
        'lblMachineCode
        '
        Me.lblMachineCode.Location = New System.Drawing.Point(180, 79)
        Me.lblMachineCode.Name = "lblMachineCode"
        Me.lblMachineCode.Size = New System.Drawing.Size(206, 15)
        Me.lblMachineCode.TabIndex = 23
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(43, 79)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(343, 13)
        Me.Label13.TabIndex = 22
        Me.Label13.Text = "Your Computer Code"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(43, 59)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(226, 26)
        Me.Label12.TabIndex = 21
        Me.Label12.Text = "Your Serial Number"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(36, 36)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(536, 26)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "In the body of the email, include the following:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(24, 15)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(517, 26)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "Send an email to tech@vendor.example"
        '
        'cmdActivateEmail
        '
        Me.cmdActivateEmail.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdActivateEmail.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdActivateEmail.Location = New System.Drawing.Point(121, 285)
        Me.cmdActivateEmail.Name = "cmdActivateEmail"
        Me.cmdActivateEmail.Size = New System.Drawing.Size(160, 25)
        Me.cmdActivateEmail.TabIndex = 16
        Me.cmdActivateEmail.Tag = "6"
        Me.cmdActivateEmail.Text = "Activate"
        Me.cmdActivateEmail.UseVisualStyleBackColor = False
        '
        'cmdDemo
        '
        Me.cmdDemo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdDemo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDemo.Location = New System.Drawing.Point(127, 152)
        Me.cmdDemo.Name = "cmdDemo"
        Me.cmdDemo.Size = New System.Drawing.Size(96, 23)
        Me.cmdDemo.TabIndex = 20
        Me.cmdDemo.Text = "&Demo Mode"
        Me.cmdDemo.UseVisualStyleBackColor = False
        '
        'cmdPurchase
        '
        Me.cmdPurchase.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPurchase.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPurchase.Location = New System.Drawing.Point(253, 152)
        Me.cmdPurchase.Name = "cmdPurchase"
        Me.cmdPurchase.Size = New System.Drawing.Size(96, 23)
        Me.cmdPurchase.TabIndex = 21
        Me.cmdPurchase.Text = "&Purchase"
        Me.cmdPurchase.UseVisualStyleBackColor = False
        '
        'frmActivation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Peru
        Me.ClientSize = New System.Drawing.Size(471, 520)
        Me.Controls.Add(Me.cmdPurchase)
        Me.Controls.Add(Me.cmdDemo)
        Me.Controls.Add(Me.optEmail)
        Me.Controls.Add(Me.optInternet)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pnlEmail)
        Me.Controls.Add(Me.pnlInternet)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(477, 548)
        Me.Name = "frmActivation"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Activation and Registration"
        Me.pnlInternet.ResumeLayout(False)
        Me.pnlInternet.PerformLayout()
        Me.pnlEmail.ResumeLayout(False)
        Me.pnlEmail.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents optInternet As System.Windows.Forms.RadioButton
    Friend WithEvents optEmail As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents pnlInternet As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtState As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtLastName As System.Windows.Forms.TextBox
    Friend WithEvents txtFirstName As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdActivate As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents cmdRegister As System.Windows.Forms.Button
    Friend WithEvents pnlEmail As System.Windows.Forms.Panel
    Friend WithEvents cmdActivateEmail As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblMachineCode As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtActivationCode As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtEmailSerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cmdDemo As System.Windows.Forms.Button
    Friend WithEvents txtSN5 As System.Windows.Forms.TextBox
    Friend WithEvents txtSN4 As System.Windows.Forms.TextBox
    Friend WithEvents txtSN3 As System.Windows.Forms.TextBox
    Friend WithEvents txtSN2 As System.Windows.Forms.TextBox
    Friend WithEvents txtEmailSerial5 As System.Windows.Forms.TextBox
    Friend WithEvents txtEmailSerial4 As System.Windows.Forms.TextBox
    Friend WithEvents txtEmailSerial3 As System.Windows.Forms.TextBox
    Friend WithEvents txtEmailSerial2 As System.Windows.Forms.TextBox
    Friend WithEvents cmdPurchase As System.Windows.Forms.Button
End Class
