<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class rptShowScript
    Inherits DataDynamics.ActiveReports.ActiveReport

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(rptShowScript))
        Me.Detail1 = New DataDynamics.ActiveReports.Detail()
        Me.txtFirstLine = New DataDynamics.ActiveReports.TextBox()
        Me.txtSecondLine = New DataDynamics.ActiveReports.TextBox()
        Me.txtThirdLine = New DataDynamics.ActiveReports.TextBox()
        Me.txtFirstLine2 = New DataDynamics.ActiveReports.TextBox()
        Me.txtSecondLine2 = New DataDynamics.ActiveReports.TextBox()
        Me.txtThirdLine2 = New DataDynamics.ActiveReports.TextBox()
        Me.PageHeader1 = New DataDynamics.ActiveReports.PageHeader()
        Me.txtTitle = New DataDynamics.ActiveReports.TextBox()
        Me.ReportInfo1 = New DataDynamics.ActiveReports.ReportInfo()
        Me.PageFooter1 = New DataDynamics.ActiveReports.PageFooter()
        CType(Me.txtFirstLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSecondLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtThirdLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFirstLine2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSecondLine2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtThirdLine2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ReportInfo1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail1
        '
        Me.Detail1.CanShrink = True
        Me.Detail1.ColumnSpacing = 0!
        Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.txtFirstLine, Me.txtSecondLine, Me.txtThirdLine, Me.txtFirstLine2, Me.txtSecondLine2, Me.txtThirdLine2})
        Me.Detail1.Height = 0.8750001!
        Me.Detail1.KeepTogether = True
        Me.Detail1.Name = "Detail1"
        '
        'txtFirstLine
        '
        Me.txtFirstLine.Height = 0.17!
        Me.txtFirstLine.Left = 0!
        Me.txtFirstLine.Name = "txtFirstLine"
        Me.txtFirstLine.Style = "font-family: Courier Final Draft; font-size: 12pt"
        Me.txtFirstLine.Text = "TextBox1"
        Me.txtFirstLine.Top = 0.156!
        Me.txtFirstLine.Width = 3.0!
        '
        'txtSecondLine
        '
        Me.txtSecondLine.Height = 0.17!
        Me.txtSecondLine.Left = 0!
        Me.txtSecondLine.Name = "txtSecondLine"
        Me.txtSecondLine.Style = "font-family: Courier Final Draft; font-size: 12pt"
        Me.txtSecondLine.Text = "TextBox1"
        Me.txtSecondLine.Top = 0.325!
        Me.txtSecondLine.Width = 2.760833!
        '
        'txtThirdLine
        '
        Me.txtThirdLine.Height = 0.17!
        Me.txtThirdLine.Left = 0!
        Me.txtThirdLine.Name = "txtThirdLine"
        Me.txtThirdLine.Style = "font-family: Courier Final Draft; font-size: 12pt"
        Me.txtThirdLine.Text = "TextBox1"
        Me.txtThirdLine.Top = 0.485!
        Me.txtThirdLine.Width = 2.885833!
        '
        'txtFirstLine2
        '
        Me.txtFirstLine2.Height = 0.17!
        Me.txtFirstLine2.Left = 4.02!
        Me.txtFirstLine2.Name = "txtFirstLine2"
        Me.txtFirstLine2.Style = "font-family: Courier Final Draft; font-size: 12pt"
        Me.txtFirstLine2.Text = "TextBox1"
        Me.txtFirstLine2.Top = 0.1555832!
        Me.txtFirstLine2.Width = 3.0!
        '
        'txtSecondLine2
        '
        Me.txtSecondLine2.Height = 0.17!
        Me.txtSecondLine2.Left = 4.02!
        Me.txtSecondLine2.Name = "txtSecondLine2"
        Me.txtSecondLine2.Style = "font-family: Courier Final Draft; font-size: 12pt"
        Me.txtSecondLine2.Text = "TextBox1"
        Me.txtSecondLine2.Top = 0.325!
        Me.txtSecondLine2.Width = 2.760834!
        '
        'txtThirdLine2
        '
        Me.txtThirdLine2.Height = 0.17!
        Me.txtThirdLine2.Left = 4.02!
        Me.txtThirdLine2.Name = "txtThirdLine2"
        Me.txtThirdLine2.Style = "font-family: Courier Final Draft; font-size: 12pt"
        Me.txtThirdLine2.Text = "TextBox1"
        Me.txtThirdLine2.Top = 0.485!
        Me.txtThirdLine2.Width = 2.885834!
        '
        'PageHeader1
        '
        Me.PageHeader1.CanGrow = False
        Me.PageHeader1.CanShrink = True
        Me.PageHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.txtTitle, Me.ReportInfo1})
        Me.PageHeader1.Height = 0.3854166!
        Me.PageHeader1.Name = "PageHeader1"
        '
        'txtTitle
        '
        Me.txtTitle.CanShrink = True
        Me.txtTitle.Height = 0.188!
        Me.txtTitle.Left = 1.979136!
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Style = "font-family: Courier New; font-size: 12pt; text-align: center"
        Me.txtTitle.Text = "TextBox1"
        Me.txtTitle.Top = 0!
        Me.txtTitle.Width = 4.531313!
        '
        'ReportInfo1
        '
        Me.ReportInfo1.CanShrink = True
        Me.ReportInfo1.FormatString = "Page {PageNumber} of {PageCount}"
        Me.ReportInfo1.Height = 0.1875!
        Me.ReportInfo1.Left = 6.646!
        Me.ReportInfo1.Name = "ReportInfo1"
        Me.ReportInfo1.Style = "font-family: Courier New; font-size: 12pt; text-align: right"
        Me.ReportInfo1.Top = 0!
        Me.ReportInfo1.Width = 1.323!
        '
        'PageFooter1
        '
        Me.PageFooter1.Height = 0!
        Me.PageFooter1.Name = "PageFooter1"
        Me.PageFooter1.Visible = False
        '
        'rptShowScript
        '
        Me.MasterReport = False
        Me.PageSettings.Margins.Left = 0!
        Me.PageSettings.Margins.Right = 0!
        Me.PageSettings.Margins.Top = 0.5!
        Me.PageSettings.PaperHeight = 11.0!
        Me.PageSettings.PaperWidth = 8.5!
        Me.PrintWidth = 8.489584!
        Me.Sections.Add(Me.PageHeader1)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.PageFooter1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight: normal; fo" &
            "nt-size: 10pt; color: Black; ddo-char-set: 204", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style: italic", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"))
        CType(Me.txtFirstLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSecondLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtThirdLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFirstLine2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSecondLine2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtThirdLine2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ReportInfo1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Private WithEvents Detail1 As DataDynamics.ActiveReports.Detail
    Private WithEvents txtFirstLine As DataDynamics.ActiveReports.TextBox
    Private WithEvents txtSecondLine As DataDynamics.ActiveReports.TextBox
    Private WithEvents txtThirdLine As DataDynamics.ActiveReports.TextBox
    Private WithEvents PageHeader1 As DataDynamics.ActiveReports.PageHeader
    Private WithEvents PageFooter1 As DataDynamics.ActiveReports.PageFooter
    Private WithEvents txtTitle As DataDynamics.ActiveReports.TextBox
    Private WithEvents ReportInfo1 As DataDynamics.ActiveReports.ReportInfo
    Private WithEvents txtFirstLine2 As DataDynamics.ActiveReports.TextBox
    Private WithEvents txtSecondLine2 As DataDynamics.ActiveReports.TextBox
    Private WithEvents txtThirdLine2 As DataDynamics.ActiveReports.TextBox
End Class
