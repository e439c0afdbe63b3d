Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class rptBeatSheet
    Inherits DataDynamics.ActiveReports.ActiveReport

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Private WithEvents PageHeader1 As DataDynamics.ActiveReports.PageHeader
    Private WithEvents Detail1 As DataDynamics.ActiveReports.Detail
    Private WithEvents PageFooter1 As DataDynamics.ActiveReports.PageFooter

#Region "ActiveReports Designer generated code"
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(rptBeatSheet))
        Me.PageHeader1 = New DataDynamics.ActiveReports.PageHeader
        Me.Label1 = New DataDynamics.ActiveReports.Label
        Me.txtReportDate = New DataDynamics.ActiveReports.TextBox
        Me.lblReportTitle = New DataDynamics.ActiveReports.Label
        Me.lblTitle = New DataDynamics.ActiveReports.Label
        Me.lblGenre = New DataDynamics.ActiveReports.Label
        Me.Line1 = New DataDynamics.ActiveReports.Line
        Me.Line2 = New DataDynamics.ActiveReports.Line
        Me.txtLogline = New DataDynamics.ActiveReports.TextBox
        Me.picLogo = New DataDynamics.ActiveReports.Picture
        Me.Detail1 = New DataDynamics.ActiveReports.Detail
        Me.lblBeat = New DataDynamics.ActiveReports.Label
        Me.txtBeat = New DataDynamics.ActiveReports.TextBox
        Me.PageFooter1 = New DataDynamics.ActiveReports.PageFooter
        Me.txtPageNumbering = New DataDynamics.ActiveReports.ReportInfo
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtReportDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblReportTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblGenre, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLogline, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBeat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBeat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPageNumbering, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader1
        '
        Me.PageHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.Label1, Me.txtReportDate, Me.lblReportTitle, Me.lblTitle, Me.lblGenre, Me.Line1, Me.Line2, Me.txtLogline, Me.picLogo})
        Me.PageHeader1.Height = 1.135416!
        Me.PageHeader1.Name = "PageHeader1"
        '
        'Label1
        '
        Me.Label1.Height = 0.2!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 5.911!
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "font-size: 9.75pt; font-weight: bold"
        Me.Label1.Text = "Date:"
        Me.Label1.Top = 0.293!
        Me.Label1.Width = 0.3850001!
        '
        'txtReportDate
        '
        Me.txtReportDate.Height = 0.1770833!
        Me.txtReportDate.Left = 6.369!
        Me.txtReportDate.Name = "txtReportDate"
        Me.txtReportDate.Text = Nothing
        Me.txtReportDate.Top = 0.316!
        Me.txtReportDate.Width = 1.031083!
        '
        'lblReportTitle
        '
        Me.lblReportTitle.Height = 0.26!
        Me.lblReportTitle.HyperLink = Nothing
        Me.lblReportTitle.Left = 1.765!
        Me.lblReportTitle.Name = "lblReportTitle"
        Me.lblReportTitle.Style = "font-size: 14.25pt; font-weight: bold; text-align: center"
        Me.lblReportTitle.Text = "SAVE THE CAT BEAT SHEET"
        Me.lblReportTitle.Top = 0.273!
        Me.lblReportTitle.Width = 3.969!
        '
        'lblTitle
        '
        Me.lblTitle.Height = 0.26!
        Me.lblTitle.HyperLink = Nothing
        Me.lblTitle.Left = 0.9590001!
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Style = "font-size: 14.25pt; font-weight: bold; text-align: center"
        Me.lblTitle.Text = "TITLE"
        Me.lblTitle.Top = 0!
        Me.lblTitle.Width = 5.575!
        '
        'lblGenre
        '
        Me.lblGenre.Height = 0.208!
        Me.lblGenre.HyperLink = Nothing
        Me.lblGenre.Left = 1.547!
        Me.lblGenre.Name = "lblGenre"
        Me.lblGenre.Style = "font-size: 12pt; font-weight: normal; text-align: center"
        Me.lblGenre.Text = "TITLE"
        Me.lblGenre.Top = 0.553!
        Me.lblGenre.Width = 4.364418!
        '
        'Line1
        '
        Me.Line1.Height = 0.002916694!
        Me.Line1.Left = 0.04166667!
        Me.Line1.LineWeight = 1.0!
        Me.Line1.Name = "Line1"
        Me.Line1.Top = 0.82!
        Me.Line1.Width = 7.416667!
        Me.Line1.X1 = 0.04166667!
        Me.Line1.X2 = 7.458333!
        Me.Line1.Y1 = 0.8229167!
        Me.Line1.Y2 = 0.82!
        '
        'Line2
        '
        Me.Line2.Height = 0.002915978!
        Me.Line2.Left = 0.021!
        Me.Line2.LineWeight = 1.0!
        Me.Line2.Name = "Line2"
        Me.Line2.Top = 1.114084!
        Me.Line2.Width = 7.416667!
        Me.Line2.X1 = 0.021!
        Me.Line2.X2 = 7.437667!
        Me.Line2.Y1 = 1.117!
        Me.Line2.Y2 = 1.114084!
        '
        'txtLogline
        '
        Me.txtLogline.Height = 0.1770833!
        Me.txtLogline.Left = 0.239!
        Me.txtLogline.Name = "txtLogline"
        Me.txtLogline.Text = Nothing
        Me.txtLogline.Top = 0.8750001!
        Me.txtLogline.Width = 6.875!
        '
        'picLogo
        '
        Me.picLogo.Height = 0.724!
        Me.picLogo.ImageData = CType(resources.GetObject("picLogo.ImageData"), System.IO.Stream)
        Me.picLogo.Left = 0.094!
        Me.picLogo.LineColor = System.Drawing.Color.Black
        Me.picLogo.LineWeight = 1.0!
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Top = 0!
        Me.picLogo.Width = 0.8650001!
        '
        'Detail1
        '
        Me.Detail1.ColumnSpacing = 0!
        Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.lblBeat, Me.txtBeat})
        Me.Detail1.Height = 0.6250001!
        Me.Detail1.KeepTogether = True
        Me.Detail1.Name = "Detail1"
        '
        'lblBeat
        '
        Me.lblBeat.Height = 0.2!
        Me.lblBeat.HyperLink = Nothing
        Me.lblBeat.Left = 0.292!
        Me.lblBeat.Name = "lblBeat"
        Me.lblBeat.Style = "font-size: 9.75pt; font-weight: bold"
        Me.lblBeat.Text = "1. Opening Image:"
        Me.lblBeat.Top = 0.05!
        Me.lblBeat.Width = 6.541!
        '
        'txtBeat
        '
        Me.txtBeat.CanShrink = True
        Me.txtBeat.Height = 0.1770833!
        Me.txtBeat.Left = 0.2918333!
        Me.txtBeat.Name = "txtBeat"
        Me.txtBeat.Text = Nothing
        Me.txtBeat.Top = 0.344!
        Me.txtBeat.Width = 6.875!
        '
        'PageFooter1
        '
        Me.PageFooter1.CanGrow = False
        Me.PageFooter1.CanShrink = True
        Me.PageFooter1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.txtPageNumbering})
        Me.PageFooter1.Height = 0.25!
        Me.PageFooter1.Name = "PageFooter1"
        '
        'txtPageNumbering
        '
        Me.txtPageNumbering.FormatString = "Page {PageNumber} of {PageCount}"
        Me.txtPageNumbering.Height = 0.2!
        Me.txtPageNumbering.Left = 3.135833!
        Me.txtPageNumbering.Name = "txtPageNumbering"
        Me.txtPageNumbering.Style = "text-align: center"
        Me.txtPageNumbering.Top = 0!
        Me.txtPageNumbering.Width = 1.187!
        '
        'rptBeatSheet
        '
        Me.MasterReport = False
        Me.PageSettings.Margins.Bottom = 0.25!
        Me.PageSettings.Margins.Left = 0.5!
        Me.PageSettings.Margins.Right = 0.5!
        Me.PageSettings.Margins.Top = 0.5!
        Me.PageSettings.PaperHeight = 11.0!
        Me.PageSettings.PaperWidth = 8.5!
        Me.PrintWidth = 7.458667!
        Me.Sections.Add(Me.PageHeader1)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.PageFooter1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight: normal; font" & _
                    "-size: 10pt; color: Black; ddo-char-set: 204", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style: italic", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"))
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReportDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReportTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblGenre, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLogline, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBeat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBeat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPageNumbering, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents Label1 As DataDynamics.ActiveReports.Label
    Friend WithEvents txtReportDate As DataDynamics.ActiveReports.TextBox
    Friend WithEvents lblReportTitle As DataDynamics.ActiveReports.Label
    Friend WithEvents lblTitle As DataDynamics.ActiveReports.Label
    Friend WithEvents lblGenre As DataDynamics.ActiveReports.Label
    Private WithEvents Line1 As DataDynamics.ActiveReports.Line
    Friend WithEvents Line2 As DataDynamics.ActiveReports.Line
    Friend WithEvents txtLogline As DataDynamics.ActiveReports.TextBox
    Friend WithEvents lblBeat As DataDynamics.ActiveReports.Label
    Friend WithEvents picLogo As DataDynamics.ActiveReports.Picture
    Friend WithEvents txtBeat As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtPageNumbering As DataDynamics.ActiveReports.ReportInfo
#End Region

End Class
