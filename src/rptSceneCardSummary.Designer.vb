<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class rptSceneCardSummary
    Inherits DataDynamics.ActiveReports.ActiveReport
    Private WithEvents PageHeader1 As DataDynamics.ActiveReports.PageHeader
    Private WithEvents Detail1 As DataDynamics.ActiveReports.Detail
    Private WithEvents PageFooter1 As DataDynamics.ActiveReports.PageFooter
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    ' NOTE: The following procedure is required by the Active Reports Designer
    ' It can be modified using the Active Reports Designer.
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(rptSceneCardSummary))
        Me.PageHeader1 = New DataDynamics.ActiveReports.PageHeader()
        Me.Label1 = New DataDynamics.ActiveReports.Label()
        Me.txtReportDate = New DataDynamics.ActiveReports.TextBox()
        Me.lblReportTitle = New DataDynamics.ActiveReports.Label()
        Me.lblTitle = New DataDynamics.ActiveReports.Label()
        Me.Line1 = New DataDynamics.ActiveReports.Line()
        Me.txtFiltering = New DataDynamics.ActiveReports.TextBox()
        Me.picLogo = New DataDynamics.ActiveReports.Picture()
        Me.Detail1 = New DataDynamics.ActiveReports.Detail()
        Me.txtHeading = New DataDynamics.ActiveReports.TextBox()
        Me.txtPageNumber = New DataDynamics.ActiveReports.TextBox()
        Me.txtDescription = New DataDynamics.ActiveReports.TextBox()
        Me.lblEmotionalChange = New DataDynamics.ActiveReports.Label()
        Me.txtEmotionalChange = New DataDynamics.ActiveReports.TextBox()
        Me.lblConflict = New DataDynamics.ActiveReports.Label()
        Me.txtConflict = New DataDynamics.ActiveReports.TextBox()
        Me.Line2 = New DataDynamics.ActiveReports.Line()
        Me.PageFooter1 = New DataDynamics.ActiveReports.PageFooter()
        Me.txtPageNumbering = New DataDynamics.ActiveReports.ReportInfo()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtReportDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblReportTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFiltering, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHeading, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPageNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblEmotionalChange, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmotionalChange, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblConflict, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtConflict, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPageNumbering, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader1
        '
        Me.PageHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.Label1, Me.txtReportDate, Me.lblReportTitle, Me.lblTitle, Me.Line1, Me.txtFiltering, Me.picLogo})
        Me.PageHeader1.Height = 0.8138334!
        Me.PageHeader1.Name = "PageHeader1"
        '
        'Label1
        '
        Me.Label1.Height = 0.2!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 5.907!
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "font-size: 9.75pt; font-weight: bold"
        Me.Label1.Text = "Date:"
        Me.Label1.Top = 0.293!
        Me.Label1.Width = 0.3850001!
        '
        'txtReportDate
        '
        Me.txtReportDate.Height = 0.1770833!
        Me.txtReportDate.Left = 6.365!
        Me.txtReportDate.Name = "txtReportDate"
        Me.txtReportDate.Text = Nothing
        Me.txtReportDate.Top = 0.306!
        Me.txtReportDate.Width = 1.031083!
        '
        'lblReportTitle
        '
        Me.lblReportTitle.Height = 0.26!
        Me.lblReportTitle.HyperLink = Nothing
        Me.lblReportTitle.Left = 1.761!
        Me.lblReportTitle.Name = "lblReportTitle"
        Me.lblReportTitle.Style = "font-size: 14.25pt; font-weight: bold; text-align: center"
        Me.lblReportTitle.Text = "SCENE CARD SUMMARY"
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
        Me.lblTitle.Top = 0!
        Me.lblTitle.Width = 5.748!
        '
        'Line1
        '
        Me.Line1.Height = 0.002916694!
        Me.Line1.Left = 0.02083302!
        Me.Line1.LineWeight = 1.0!
        Me.Line1.Name = "Line1"
        Me.Line1.Top = 0.8000833!
        Me.Line1.Width = 7.416667!
        Me.Line1.X1 = 0.02083302!
        Me.Line1.X2 = 7.4375!
        Me.Line1.Y1 = 0.803!
        Me.Line1.Y2 = 0.8000833!
        '
        'txtFiltering
        '
        Me.txtFiltering.CanShrink = True
        Me.txtFiltering.Height = 0.2!
        Me.txtFiltering.Left = 0.8650001!
        Me.txtFiltering.Name = "txtFiltering"
        Me.txtFiltering.Style = "text-align: center"
        Me.txtFiltering.Text = "Description"
        Me.txtFiltering.Top = 0.55!
        Me.txtFiltering.Visible = False
        Me.txtFiltering.Width = 5.748!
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
        Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.txtHeading, Me.txtPageNumber, Me.txtDescription, Me.lblEmotionalChange, Me.txtEmotionalChange, Me.lblConflict, Me.txtConflict, Me.Line2})
        Me.Detail1.Height = 0.979167!
        Me.Detail1.KeepTogether = True
        Me.Detail1.Name = "Detail1"
        '
        'txtHeading
        '
        Me.txtHeading.Height = 0.2!
        Me.txtHeading.Left = 0.021!
        Me.txtHeading.Name = "txtHeading"
        Me.txtHeading.Style = "font-size: 9.75pt; font-weight: bold"
        Me.txtHeading.Text = "TextBox1"
        Me.txtHeading.Top = 0.0!
        Me.txtHeading.Width = 6.78!
        '
        'txtPageNumber
        '
        Me.txtPageNumber.Height = 0.2!
        Me.txtPageNumber.Left = 6.801!
        Me.txtPageNumber.Name = "txtPageNumber"
        Me.txtPageNumber.Style = "font-size: 9.75pt; font-weight: normal; text-align: right"
        Me.txtPageNumber.Text = "TextBox1"
        Me.txtPageNumber.Top = 0.0!
        Me.txtPageNumber.Width = 0.6360002!
        '
        'txtDescription
        '
        Me.txtDescription.CanShrink = True
        Me.txtDescription.Height = 0.2!
        Me.txtDescription.Left = 0.504!
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Text = "Description"
        Me.txtDescription.Top = 0.21!
        Me.txtDescription.Width = 6.809!
        '
        'lblEmotionalChange
        '
        Me.lblEmotionalChange.Height = 0.2!
        Me.lblEmotionalChange.HyperLink = Nothing
        Me.lblEmotionalChange.Left = 0.01!
        Me.lblEmotionalChange.Name = "lblEmotionalChange"
        Me.lblEmotionalChange.Style = "font-size: 9.75pt; font-weight: bold; text-align: center"
        Me.lblEmotionalChange.Text = "+/-"
        Me.lblEmotionalChange.Top = 0.459!
        Me.lblEmotionalChange.Width = 0.385!
        '
        'txtEmotionalChange
        '
        Me.txtEmotionalChange.Height = 0.2!
        Me.txtEmotionalChange.Left = 0.504!
        Me.txtEmotionalChange.MultiLine = False
        Me.txtEmotionalChange.Name = "txtEmotionalChange"
        Me.txtEmotionalChange.Text = "Emotional Change"
        Me.txtEmotionalChange.Top = 0.459!
        Me.txtEmotionalChange.Width = 6.809!
        '
        'lblConflict
        '
        Me.lblConflict.Height = 0.2!
        Me.lblConflict.HyperLink = Nothing
        Me.lblConflict.Left = 0.01!
        Me.lblConflict.Name = "lblConflict"
        Me.lblConflict.Style = "font-size: 9.75pt; font-weight: bold; text-align: center"
        Me.lblConflict.Text = "><"
        Me.lblConflict.Top = 0.7235!
        Me.lblConflict.Width = 0.385!
        '
        'txtConflict
        '
        Me.txtConflict.Height = 0.2!
        Me.txtConflict.Left = 0.5040003!
        Me.txtConflict.MultiLine = False
        Me.txtConflict.Name = "txtConflict"
        Me.txtConflict.Text = "Conflict"
        Me.txtConflict.Top = 0.7215!
        Me.txtConflict.Width = 6.809!
        '
        'Line2
        '
        Me.Line2.Height = 0.002917051!
        Me.Line2.Left = 0.0!
        Me.Line2.LineWeight = 1.0!
        Me.Line2.Name = "Line2"
        Me.Line2.Top = 0.958083!
        Me.Line2.Width = 7.416667!
        Me.Line2.X1 = 0.0!
        Me.Line2.X2 = 7.416667!
        Me.Line2.Y1 = 0.961!
        Me.Line2.Y2 = 0.958083!
        '
        'PageFooter1
        '
        Me.PageFooter1.CanGrow = False
        Me.PageFooter1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.txtPageNumbering})
        Me.PageFooter1.Height = 0.25!
        Me.PageFooter1.Name = "PageFooter1"
        '
        'txtPageNumbering
        '
        Me.txtPageNumbering.FormatString = "Page {PageNumber} of {PageCount}"
        Me.txtPageNumbering.Height = 0.2!
        Me.txtPageNumbering.Left = 3.135667!
        Me.txtPageNumbering.Name = "txtPageNumbering"
        Me.txtPageNumbering.Style = "text-align: center"
        Me.txtPageNumbering.Top = 0.0!
        Me.txtPageNumbering.Width = 1.187!
        '
        'rptSceneCardSummary
        '
        Me.MasterReport = False
        Me.PageSettings.Margins.Bottom = 0.25!
        Me.PageSettings.Margins.Left = 0.5!
        Me.PageSettings.Margins.Right = 0.5!
        Me.PageSettings.Margins.Top = 0.25!
        Me.PageSettings.PaperHeight = 11.0!
        Me.PageSettings.PaperWidth = 8.5!
        Me.PrintWidth = 7.4595!
        Me.Sections.Add(Me.PageHeader1)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.PageFooter1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight: norm" &
            "al; font-size: 10pt; color: Black; ddo-char-set: 204", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style: ita" &
            "lic", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"))
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReportDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReportTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFiltering, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHeading, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPageNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblEmotionalChange, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEmotionalChange, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblConflict, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtConflict, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPageNumbering, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Private WithEvents Label1 As DataDynamics.ActiveReports.Label
    Private WithEvents txtReportDate As DataDynamics.ActiveReports.TextBox
    Private WithEvents lblReportTitle As DataDynamics.ActiveReports.Label
    Private WithEvents lblTitle As DataDynamics.ActiveReports.Label
    Private WithEvents Line1 As DataDynamics.ActiveReports.Line
    Private WithEvents txtPageNumbering As DataDynamics.ActiveReports.ReportInfo
    Private WithEvents txtHeading As DataDynamics.ActiveReports.TextBox
    Private WithEvents txtPageNumber As DataDynamics.ActiveReports.TextBox
    Private WithEvents txtDescription As DataDynamics.ActiveReports.TextBox
    Private WithEvents lblEmotionalChange As DataDynamics.ActiveReports.Label
    Private WithEvents txtEmotionalChange As DataDynamics.ActiveReports.TextBox
    Private WithEvents lblConflict As DataDynamics.ActiveReports.Label
    Private WithEvents txtConflict As DataDynamics.ActiveReports.TextBox
    Private WithEvents Line2 As DataDynamics.ActiveReports.Line
    Private WithEvents txtFiltering As DataDynamics.ActiveReports.TextBox
    Private WithEvents picLogo As DataDynamics.ActiveReports.Picture
End Class
