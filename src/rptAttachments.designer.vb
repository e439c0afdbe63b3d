<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class rptAttachments
    Inherits DataDynamics.ActiveReports.ActiveReport

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the ActiveReports Designer
    Private WithEvents PageHeader1 As DataDynamics.ActiveReports.PageHeader
    Private WithEvents Detail1 As DataDynamics.ActiveReports.Detail
    Private WithEvents PageFooter1 As DataDynamics.ActiveReports.PageFooter

    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(rptAttachments))
        Me.PageHeader1 = New DataDynamics.ActiveReports.PageHeader()
        Me.Label1 = New DataDynamics.ActiveReports.Label()
        Me.txtReportDate = New DataDynamics.ActiveReports.TextBox()
        Me.lblReportTitle = New DataDynamics.ActiveReports.Label()
        Me.lblTitle = New DataDynamics.ActiveReports.Label()
        Me.Line1 = New DataDynamics.ActiveReports.Line()
        Me.picLogo = New DataDynamics.ActiveReports.Picture()
        Me.Detail1 = New DataDynamics.ActiveReports.Detail()
        Me.Line2 = New DataDynamics.ActiveReports.Line()
        Me.picPhoto = New DataDynamics.ActiveReports.Picture()
        Me.txtTitle = New DataDynamics.ActiveReports.TextBox()
        Me.txtDescription = New DataDynamics.ActiveReports.RichTextBox()
        Me.Line3 = New DataDynamics.ActiveReports.Line()
        Me.Line4 = New DataDynamics.ActiveReports.Line()
        Me.PageFooter1 = New DataDynamics.ActiveReports.PageFooter()
        Me.txtPageNumbering = New DataDynamics.ActiveReports.ReportInfo()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtReportDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblReportTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPhoto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPageNumbering, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader1
        '
        Me.PageHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.Label1, Me.txtReportDate, Me.lblReportTitle, Me.lblTitle, Me.Line1, Me.picLogo})
        Me.PageHeader1.Height = 0.8125001!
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
        Me.lblReportTitle.Text = "GENERAL NOTES/ATTACHMENTS"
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
        Me.lblTitle.Width = 5.758!
        '
        'Line1
        '
        Me.Line1.Height = 0.002916455!
        Me.Line1.Left = 0!
        Me.Line1.LineWeight = 1.0!
        Me.Line1.Name = "Line1"
        Me.Line1.Top = 0.8000835!
        Me.Line1.Width = 7.44!
        Me.Line1.X1 = 0.0!
        Me.Line1.X2 = 7.44!
        Me.Line1.Y1 = 0.803!
        Me.Line1.Y2 = 0.8000835!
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
        Me.Detail1.CanShrink = True
        Me.Detail1.ColumnSpacing = 0.0!
        Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.Line2, Me.picPhoto, Me.txtTitle, Me.txtDescription, Me.Line3, Me.Line4})
        Me.Detail1.Height = 0.666667!
        Me.Detail1.KeepTogether = True
        Me.Detail1.Name = "Detail1"
        '
        'Line2
        '
        Me.Line2.AnchorBottom = True
        Me.Line2.Height = 0.0!
        Me.Line2.Left = 0.011!
        Me.Line2.LineWeight = 1.0!
        Me.Line2.Name = "Line2"
        Me.Line2.Top = 0.66!
        Me.Line2.Width = 7.429!
        Me.Line2.X1 = 0.011!
        Me.Line2.X2 = 7.44!
        Me.Line2.Y1 = 0.66!
        Me.Line2.Y2 = 0.66!
        '
        'picPhoto
        '
        Me.picPhoto.Height = 0.512!
        Me.picPhoto.ImageData = Nothing
        Me.picPhoto.Left = 0.03!
        Me.picPhoto.LineColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.picPhoto.Name = "picPhoto"
        Me.picPhoto.SizeMode = DataDynamics.ActiveReports.SizeModes.Zoom
        Me.picPhoto.Top = 0.04!
        Me.picPhoto.Visible = False
        Me.picPhoto.Width = 0.672!
        '
        'txtTitle
        '
        Me.txtTitle.CanGrow = False
        Me.txtTitle.Height = 0.177!
        Me.txtTitle.Left = 0.781!
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Style = "font-size: 9pt; font-weight: bold"
        Me.txtTitle.Text = Nothing
        Me.txtTitle.Top = 0.04!
        Me.txtTitle.Width = 6.449!
        '
        'txtDescription
        '
        Me.txtDescription.AutoReplaceFields = True
        Me.txtDescription.DataField = "Description"
        Me.txtDescription.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.txtDescription.Height = 0.2291667!
        Me.txtDescription.Left = 0.7820001!
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.RTF = resources.GetString("txtDescription.RTF")
        Me.txtDescription.Top = 0.323!
        Me.txtDescription.Width = 6.448!
        '
        'Line3
        '
        Me.Line3.AnchorBottom = True
        Me.Line3.Height = 0.8!
        Me.Line3.Left = 7.440001!
        Me.Line3.LineWeight = 1.0!
        Me.Line3.Name = "Line3"
        Me.Line3.Top = 0.0!
        Me.Line3.Width = 0.0!
        Me.Line3.X1 = 7.440001!
        Me.Line3.X2 = 7.440001!
        Me.Line3.Y1 = 0.0!
        Me.Line3.Y2 = 0.8!
        '
        'Line4
        '
        Me.Line4.AnchorBottom = True
        Me.Line4.Height = 0.8!
        Me.Line4.Left = 0!
        Me.Line4.LineWeight = 1.0!
        Me.Line4.Name = "Line4"
        Me.Line4.Top = 0.0!
        Me.Line4.Width = 0.0!
        Me.Line4.X1 = 0.0!
        Me.Line4.X2 = 0.0!
        Me.Line4.Y1 = 0.0!
        Me.Line4.Y2 = 0.8!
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
        'rptAttachments
        '
        Me.MasterReport = False
        Me.PageSettings.Margins.Bottom = 0.25!
        Me.PageSettings.Margins.Left = 0.5!
        Me.PageSettings.Margins.Right = 0.5!
        Me.PageSettings.Margins.Top = 0.5!
        Me.PageSettings.PaperHeight = 11.0!
        Me.PageSettings.PaperWidth = 8.5!
        Me.PrintWidth = 7.458333!
        Me.Sections.Add(Me.PageHeader1)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.PageFooter1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight: norma" &
            "l; font-size: 10pt; color: Black; ddo-char-set: 204", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style: ita" &
            "lic", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"))
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReportDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblReportTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPhoto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPageNumbering, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents Label1 As DataDynamics.ActiveReports.Label
    Friend WithEvents txtReportDate As DataDynamics.ActiveReports.TextBox
    Friend WithEvents lblReportTitle As DataDynamics.ActiveReports.Label
    Friend WithEvents lblTitle As DataDynamics.ActiveReports.Label
    Friend WithEvents Line1 As DataDynamics.ActiveReports.Line
    Friend WithEvents txtPageNumbering As DataDynamics.ActiveReports.ReportInfo
    Friend WithEvents Line2 As DataDynamics.ActiveReports.Line
    Friend WithEvents picPhoto As DataDynamics.ActiveReports.Picture
    Friend WithEvents txtTitle As DataDynamics.ActiveReports.TextBox
    Private WithEvents txtDescription As DataDynamics.ActiveReports.RichTextBox
    Private WithEvents Line3 As DataDynamics.ActiveReports.Line
    Friend WithEvents Line4 As DataDynamics.ActiveReports.Line
    Private WithEvents picLogo As DataDynamics.ActiveReports.Picture
End Class
