<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class rptLoglines
    Inherits DataDynamics.ActiveReports.ActiveReport

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    Private WithEvents PageHeader1 As DataDynamics.ActiveReports.PageHeader
    Private WithEvents Detail1 As DataDynamics.ActiveReports.Detail
    Private WithEvents PageFooter1 As DataDynamics.ActiveReports.PageFooter
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(rptLoglines))
        Me.PageHeader1 = New DataDynamics.ActiveReports.PageHeader()
        Me.Label1 = New DataDynamics.ActiveReports.Label()
        Me.txtReportDate = New DataDynamics.ActiveReports.TextBox()
        Me.lblReportTitle = New DataDynamics.ActiveReports.Label()
        Me.lblTitle = New DataDynamics.ActiveReports.Label()
        Me.lblGenre = New DataDynamics.ActiveReports.Label()
        Me.Line1 = New DataDynamics.ActiveReports.Line()
        Me.txtLogline = New DataDynamics.ActiveReports.TextBox()
        Me.Line2 = New DataDynamics.ActiveReports.Line()
        Me.Label2 = New DataDynamics.ActiveReports.Label()
        Me.picLogo = New DataDynamics.ActiveReports.Picture()
        Me.Detail1 = New DataDynamics.ActiveReports.Detail()
        Me.txtOtherLogline = New DataDynamics.ActiveReports.TextBox()
        Me.Line3 = New DataDynamics.ActiveReports.Line()
        Me.PageFooter1 = New DataDynamics.ActiveReports.PageFooter()
        Me.txtPageNumbering = New DataDynamics.ActiveReports.ReportInfo()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtReportDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblReportTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblGenre, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLogline, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOtherLogline, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPageNumbering, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader1
        '
        Me.PageHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.Label1, Me.txtReportDate, Me.lblReportTitle, Me.lblTitle, Me.lblGenre, Me.Line1, Me.txtLogline, Me.Line2, Me.Label2, Me.picLogo})
        Me.PageHeader1.Height = 1.385417!
        Me.PageHeader1.Name = "PageHeader1"
        '
        'Label1
        '
        Me.Label1.Height = 0.2!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 5.91!
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "font-size: 9.75pt; font-weight: bold"
        Me.Label1.Text = "Date:"
        Me.Label1.Top = 0.3!
        Me.Label1.Width = 0.3850001!
        '
        'txtReportDate
        '
        Me.txtReportDate.Height = 0.1770833!
        Me.txtReportDate.Left = 6.368001!
        Me.txtReportDate.Name = "txtReportDate"
        Me.txtReportDate.Text = Nothing
        Me.txtReportDate.Top = 0.323!
        Me.txtReportDate.Width = 1.031083!
        '
        'lblReportTitle
        '
        Me.lblReportTitle.Height = 0.26!
        Me.lblReportTitle.HyperLink = Nothing
        Me.lblReportTitle.Left = 1.733!
        Me.lblReportTitle.Name = "lblReportTitle"
        Me.lblReportTitle.Style = "font-size: 14.25pt; font-weight: bold; text-align: center"
        Me.lblReportTitle.Text = "LOGLINES"
        Me.lblReportTitle.Top = 0.273!
        Me.lblReportTitle.Width = 3.969!
        '
        'lblTitle
        '
        Me.lblTitle.Height = 0.26!
        Me.lblTitle.HyperLink = Nothing
        Me.lblTitle.Left = 0.8650001!
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Style = "font-size: 14.25pt; font-weight: bold; text-align: center"
        Me.lblTitle.Text = "TITLE"
        Me.lblTitle.Top = 0.01300001!
        Me.lblTitle.Width = 5.731!
        '
        'lblGenre
        '
        Me.lblGenre.Height = 0.208!
        Me.lblGenre.HyperLink = Nothing
        Me.lblGenre.Left = 1.546!
        Me.lblGenre.Name = "lblGenre"
        Me.lblGenre.Style = "font-size: 12pt; font-weight: normal; text-align: center"
        Me.lblGenre.Text = "TITLE"
        Me.lblGenre.Top = 0.563!
        Me.lblGenre.Width = 4.364418!
        '
        'Line1
        '
        Me.Line1.Height = 0.002916574!
        Me.Line1.Left = 0.04066706!
        Me.Line1.LineWeight = 1.0!
        Me.Line1.Name = "Line1"
        Me.Line1.Top = 0.8200001!
        Me.Line1.Width = 7.416667!
        Me.Line1.X1 = 0.04066706!
        Me.Line1.X2 = 7.457334!
        Me.Line1.Y1 = 0.8229167!
        Me.Line1.Y2 = 0.8200001!
        '
        'txtLogline
        '
        Me.txtLogline.Height = 0.1770833!
        Me.txtLogline.Left = 0.3020832!
        Me.txtLogline.Name = "txtLogline"
        Me.txtLogline.Text = Nothing
        Me.txtLogline.Top = 1.1!
        Me.txtLogline.Width = 6.875!
        '
        'Line2
        '
        Me.Line2.Height = 0.002915025!
        Me.Line2.Left = 0.03000002!
        Me.Line2.LineWeight = 1.0!
        Me.Line2.Name = "Line2"
        Me.Line2.Top = 1.339084!
        Me.Line2.Width = 7.416668!
        Me.Line2.X1 = 0.03000002!
        Me.Line2.X2 = 7.446668!
        Me.Line2.Y1 = 1.341999!
        Me.Line2.Y2 = 1.339084!
        '
        'Label2
        '
        Me.Label2.Height = 0.2!
        Me.Label2.HyperLink = Nothing
        Me.Label2.Left = 0.2480001!
        Me.Label2.Name = "Label2"
        Me.Label2.Style = "font-size: 9.75pt; font-weight: bold"
        Me.Label2.Text = "Current Logline:"
        Me.Label2.Top = 0.9!
        Me.Label2.Width = 1.35!
        '
        'picLogo
        '
        Me.picLogo.Height = 0.724!
        Me.picLogo.HyperLink = Nothing
        Me.picLogo.ImageData = CType(resources.GetObject("picLogo.ImageData"), System.IO.Stream)
        Me.picLogo.Left = 0.0!
        Me.picLogo.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.picLogo.LineWeight = 1.0!
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Top = 0.0!
        Me.picLogo.Width = 0.865!
        '
        'Detail1
        '
        Me.Detail1.ColumnSpacing = 0.0!
        Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.txtOtherLogline, Me.Line3})
        Me.Detail1.Height = 0.2604166!
        Me.Detail1.Name = "Detail1"
        '
        'txtOtherLogline
        '
        Me.txtOtherLogline.Height = 0.1770833!
        Me.txtOtherLogline.Left = 0.302!
        Me.txtOtherLogline.Name = "txtOtherLogline"
        Me.txtOtherLogline.Text = Nothing
        Me.txtOtherLogline.Top = 0.01!
        Me.txtOtherLogline.Width = 6.875!
        '
        'Line3
        '
        Me.Line3.Height = 0.003000006!
        Me.Line3.Left = 0.3!
        Me.Line3.LineWeight = 1.0!
        Me.Line3.Name = "Line3"
        Me.Line3.Top = 0.24!
        Me.Line3.Width = 6.877001!
        Me.Line3.X1 = 0.3!
        Me.Line3.X2 = 7.177001!
        Me.Line3.Y1 = 0.243!
        Me.Line3.Y2 = 0.24!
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
        Me.txtPageNumbering.Left = 3.146083!
        Me.txtPageNumbering.Name = "txtPageNumbering"
        Me.txtPageNumbering.Style = "text-align: center"
        Me.txtPageNumbering.Top = 0.0!
        Me.txtPageNumbering.Width = 1.187!
        '
        'rptLoglines
        '
        Me.MasterReport = False
        Me.PageSettings.Margins.Bottom = 0.25!
        Me.PageSettings.Margins.Left = 0.5!
        Me.PageSettings.Margins.Right = 0.5!
        Me.PageSettings.Margins.Top = 0.5!
        Me.PageSettings.PaperHeight = 11.0!
        Me.PageSettings.PaperWidth = 8.5!
        Me.PrintWidth = 7.479167!
        Me.Sections.Add(Me.PageHeader1)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.PageFooter1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight: normal; " & _
                    "font-size: 10pt; color: Black; ddo-char-set: 204", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style: ita" & _
                    "lic", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"))
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReportDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReportTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblGenre, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLogline, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOtherLogline, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPageNumbering, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents Label1 As DataDynamics.ActiveReports.Label
    Friend WithEvents txtReportDate As DataDynamics.ActiveReports.TextBox
    Friend WithEvents lblReportTitle As DataDynamics.ActiveReports.Label
    Friend WithEvents lblTitle As DataDynamics.ActiveReports.Label
    Friend WithEvents lblGenre As DataDynamics.ActiveReports.Label
    Friend WithEvents Line1 As DataDynamics.ActiveReports.Line
    Friend WithEvents txtLogline As DataDynamics.ActiveReports.TextBox
    Friend WithEvents Line2 As DataDynamics.ActiveReports.Line
    Friend WithEvents Label2 As DataDynamics.ActiveReports.Label
    Friend WithEvents txtOtherLogline As DataDynamics.ActiveReports.TextBox
    Friend WithEvents Line3 As DataDynamics.ActiveReports.Line
    Friend WithEvents txtPageNumbering As DataDynamics.ActiveReports.ReportInfo
    Private WithEvents picLogo As DataDynamics.ActiveReports.Picture
End Class
