<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class rptLitterBox
    Inherits DataDynamics.ActiveReports.ActiveReport

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(rptLitterBox))
        Me.PageHeader1 = New DataDynamics.ActiveReports.PageHeader
        Me.Label1 = New DataDynamics.ActiveReports.Label
        Me.txtReportDate = New DataDynamics.ActiveReports.TextBox
        Me.lblReportTitle = New DataDynamics.ActiveReports.Label
        Me.lblTitle = New DataDynamics.ActiveReports.Label
        Me.Line1 = New DataDynamics.ActiveReports.Line
        Me.picLogo = New DataDynamics.ActiveReports.Picture
        Me.Detail1 = New DataDynamics.ActiveReports.Detail
        Me.txtHeading = New DataDynamics.ActiveReports.TextBox
        Me.txtPageNumber = New DataDynamics.ActiveReports.TextBox
        Me.txtDescription = New DataDynamics.ActiveReports.TextBox
        Me.lblEmotionalChange = New DataDynamics.ActiveReports.Label
        Me.txtEmotionalChange = New DataDynamics.ActiveReports.TextBox
        Me.lblConflict = New DataDynamics.ActiveReports.Label
        Me.txtConflict = New DataDynamics.ActiveReports.TextBox
        Me.Line2 = New DataDynamics.ActiveReports.Line
        Me.PageFooter1 = New DataDynamics.ActiveReports.PageFooter
        Me.txtPageNumbering = New DataDynamics.ActiveReports.ReportInfo
        Me.GroupHeader1 = New DataDynamics.ActiveReports.GroupHeader
        Me.txtBeat = New DataDynamics.ActiveReports.TextBox
        Me.Line3 = New DataDynamics.ActiveReports.Line
        Me.GroupFooter1 = New DataDynamics.ActiveReports.GroupFooter
        Me.GroupHeader2 = New DataDynamics.ActiveReports.GroupHeader
        Me.TextBox1 = New DataDynamics.ActiveReports.TextBox
        Me.Line4 = New DataDynamics.ActiveReports.Line
        Me.GroupFooter2 = New DataDynamics.ActiveReports.GroupFooter
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtReportDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblReportTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHeading, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPageNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblEmotionalChange, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmotionalChange, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblConflict, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtConflict, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPageNumbering, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBeat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader1
        '
        Me.PageHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.Label1, Me.txtReportDate, Me.lblReportTitle, Me.lblTitle, Me.Line1, Me.picLogo})
        Me.PageHeader1.Height = 0.8336944!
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
        Me.txtReportDate.Top = 0.316!
        Me.txtReportDate.Width = 1.031083!
        '
        'lblReportTitle
        '
        Me.lblReportTitle.Height = 0.26!
        Me.lblReportTitle.HyperLink = Nothing
        Me.lblReportTitle.Left = 1.761!
        Me.lblReportTitle.Name = "lblReportTitle"
        Me.lblReportTitle.Style = "font-size: 14.25pt; font-weight: bold; text-align: center"
        Me.lblReportTitle.Text = "LITTER BOX"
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
        Me.lblTitle.Width = 5.779!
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
        'picLogo
        '
        Me.picLogo.Height = 0.724!
        Me.picLogo.HyperLink = Nothing
        Me.picLogo.ImageData = CType(resources.GetObject("picLogo.ImageData"), System.IO.Stream)
        Me.picLogo.Left = 0!
        Me.picLogo.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.picLogo.LineWeight = 1.0!
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Top = 0!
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
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.txtBeat, Me.Line3})
        Me.GroupHeader1.DataField = "CurrentBeatSection"
        Me.GroupHeader1.Height = 0.3333333!
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'txtBeat
        '
        Me.txtBeat.DataField = "Act"
        Me.txtBeat.Height = 0.242!
        Me.txtBeat.Left = 0.339!
        Me.txtBeat.Name = "txtBeat"
        Me.txtBeat.Style = "font-size: 14.25pt; font-weight: bold; text-align: center"
        Me.txtBeat.Text = "TextBox1"
        Me.txtBeat.Top = 0.02!
        Me.txtBeat.Width = 6.78!
        '
        'Line3
        '
        Me.Line3.Height = 0.002916574!
        Me.Line3.Left = 0.02!
        Me.Line3.LineWeight = 1.0!
        Me.Line3.Name = "Line3"
        Me.Line3.Top = 0.2990834!
        Me.Line3.Width = 7.406667!
        Me.Line3.X1 = 0.02!
        Me.Line3.X2 = 7.426667!
        Me.Line3.Y1 = 0.302!
        Me.Line3.Y2 = 0.2990834!
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Height = 0.25!
        Me.GroupFooter1.Name = "GroupFooter1"
        Me.GroupFooter1.Visible = False
        '
        'GroupHeader2
        '
        Me.GroupHeader2.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.TextBox1, Me.Line4})
        Me.GroupHeader2.Height = 0.25!
        Me.GroupHeader2.Name = "GroupHeader2"
        '
        'TextBox1
        '
        Me.TextBox1.DataField = "BeatDescription"
        Me.TextBox1.Height = 0.2!
        Me.TextBox1.Left = 0.339!
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Style = "font-size: 12pt; font-weight: bold; text-align: center"
        Me.TextBox1.Text = "TextBox1"
        Me.TextBox1.Top = 0.02!
        Me.TextBox1.Width = 6.78!
        '
        'Line4
        '
        Me.Line4.Height = 0.002916604!
        Me.Line4.Left = 0.02!
        Me.Line4.LineWeight = 1.0!
        Me.Line4.Name = "Line4"
        Me.Line4.Top = 0.2400834!
        Me.Line4.Width = 7.406667!
        Me.Line4.X1 = 0.02!
        Me.Line4.X2 = 7.426667!
        Me.Line4.Y1 = 0.243!
        Me.Line4.Y2 = 0.2400834!
        '
        'GroupFooter2
        '
        Me.GroupFooter2.Height = 0.25!
        Me.GroupFooter2.Name = "GroupFooter2"
        Me.GroupFooter2.Visible = False
        '
        'rptLitterBox
        '
        Me.MasterReport = False
        Me.PageSettings.Margins.Bottom = 0.25!
        Me.PageSettings.Margins.Left = 0.5!
        Me.PageSettings.Margins.Right = 0.5!
        Me.PageSettings.Margins.Top = 0.25!
        Me.PageSettings.PaperHeight = 11.0!
        Me.PageSettings.PaperWidth = 8.5!
        Me.PrintWidth = 7.458333!
        Me.Sections.Add(Me.PageHeader1)
        Me.Sections.Add(Me.GroupHeader1)
        Me.Sections.Add(Me.GroupHeader2)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.GroupFooter2)
        Me.Sections.Add(Me.GroupFooter1)
        Me.Sections.Add(Me.PageFooter1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight: normal; font-siz" & _
                    "e: 10pt; color: Black; ddo-char-set: 204", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style: ital" & _
                    "ic", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"))
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReportDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReportTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHeading, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPageNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblEmotionalChange, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEmotionalChange, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblConflict, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtConflict, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPageNumbering, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBeat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Private WithEvents PageHeader1 As DataDynamics.ActiveReports.PageHeader
    Private WithEvents Detail1 As DataDynamics.ActiveReports.Detail
    Private WithEvents PageFooter1 As DataDynamics.ActiveReports.PageFooter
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
    Private WithEvents GroupHeader1 As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents GroupFooter1 As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents txtBeat As DataDynamics.ActiveReports.TextBox
    Private WithEvents Line3 As DataDynamics.ActiveReports.Line
    Private WithEvents GroupHeader2 As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents TextBox1 As DataDynamics.ActiveReports.TextBox
    Private WithEvents GroupFooter2 As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents Line4 As DataDynamics.ActiveReports.Line
    Private WithEvents picLogo As DataDynamics.ActiveReports.Picture
End Class
