Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class srptSetups
    Inherits DataDynamics.ActiveReports.ActiveReport

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
    End Sub
    'Component overrides dispose to clean up the component list. 
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    'Required by the ActiveReports Designer
    Private WithEvents Detail1 As DataDynamics.ActiveReports.Detail
    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(srptSetups))
        Me.Detail1 = New DataDynamics.ActiveReports.Detail
        Me.txtSetup = New DataDynamics.ActiveReports.TextBox
        Me.txtPayoff = New DataDynamics.ActiveReports.TextBox
        CType(Me.txtSetup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPayoff, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail1
        '
        Me.Detail1.ColumnSpacing = 0.0!
        Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.txtSetup, Me.txtPayoff})
        Me.Detail1.Height = 0.6770834!
        Me.Detail1.KeepTogether = true
        Me.Detail1.Name = "Detail1"
        '
        'txtSetup
        '
        Me.txtSetup.CanShrink = true
        Me.txtSetup.Height = 0.208!
        Me.txtSetup.Left = 0.02!
        Me.txtSetup.Name = "txtSetup"
        Me.txtSetup.Style = "font-size: 9.75pt; font-weight: bold"
        Me.txtSetup.Text = Nothing
        Me.txtSetup.Top = 0.03!
        Me.txtSetup.Width = 7.042!
        '
        'txtPayoff
        '
        Me.txtPayoff.CanShrink = true
        Me.txtPayoff.Height = 0.208!
        Me.txtPayoff.Left = 0.02!
        Me.txtPayoff.Name = "txtPayoff"
        Me.txtPayoff.Style = "font-size: 9.75pt; font-weight: normal"
        Me.txtPayoff.Text = Nothing
        Me.txtPayoff.Top = 0.3005!
        Me.txtPayoff.Width = 7.042!
        '
        'srptSetups
        '
        Me.MasterReport = false
        Me.PageSettings.Margins.Left = 0.5!
        Me.PageSettings.Margins.Right = 0.5!
        Me.PageSettings.PaperHeight = 11.0!
        Me.PageSettings.PaperWidth = 8.5!
        Me.PrintWidth = 7.46875!
        Me.Sections.Add(Me.Detail1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight: normal; fon"& _ 
                    "t-size: 10pt; color: Black; ddo-char-set: 204", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style: italic", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"))
        CType(Me.txtSetup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPayoff, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Private WithEvents txtSetup As DataDynamics.ActiveReports.TextBox
    Private WithEvents txtPayoff As DataDynamics.ActiveReports.TextBox
End Class
