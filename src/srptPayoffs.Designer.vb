<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class srptPayoffs
    Inherits DataDynamics.ActiveReports.ActiveReport

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent() 
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(srptPayoffs))
        Me.Detail1 = New DataDynamics.ActiveReports.Detail
        Me.txtPayoff = New DataDynamics.ActiveReports.TextBox
        Me.txtSetup = New DataDynamics.ActiveReports.TextBox
        CType(Me.txtPayoff, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSetup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail1
        '
        Me.Detail1.ColumnSpacing = 0!
        Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.txtPayoff, Me.txtSetup})
        Me.Detail1.Height = 0.6770834!
        Me.Detail1.KeepTogether = true
        Me.Detail1.Name = "Detail1"
        '
        'txtPayoff
        '
        Me.txtPayoff.CanShrink = true
        Me.txtPayoff.Height = 0.208!
        Me.txtPayoff.Left = 0.02!
        Me.txtPayoff.Name = "txtPayoff"
        Me.txtPayoff.Style = "font-size: 9.75pt; font-weight: bold"
        Me.txtPayoff.Text = Nothing
        Me.txtPayoff.Top = 0.03!
        Me.txtPayoff.Width = 7.042!
        '
        'txtSetup
        '
        Me.txtSetup.CanShrink = true
        Me.txtSetup.Height = 0.208!
        Me.txtSetup.Left = 0.02!
        Me.txtSetup.Name = "txtSetup"
        Me.txtSetup.Style = "font-size: 9.75pt; font-weight: normal"
        Me.txtSetup.Text = Nothing
        Me.txtSetup.Top = 0.3005!
        Me.txtSetup.Width = 7.042!
        '
        'srptPayoffs
        '
        Me.MasterReport = false
        Me.PageSettings.Margins.Left = 0.5!
        Me.PageSettings.Margins.Right = 0.5!
        Me.PageSettings.PaperHeight = 11!
        Me.PageSettings.PaperWidth = 8.5!
        Me.PrintWidth = 7.46875!
        Me.Sections.Add(Me.Detail1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight: norma"& _ 
                    "l; font-size: 10pt; color: Black; ddo-char-set: 204", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style: ital"& _ 
                    "ic", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"))
        CType(Me.txtPayoff, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSetup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Private WithEvents Detail1 As DataDynamics.ActiveReports.Detail
    Private WithEvents txtPayoff As DataDynamics.ActiveReports.TextBox
    Private WithEvents txtSetup As DataDynamics.ActiveReports.TextBox
End Class
