<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class rptLocationList
  Inherits DataDynamics.ActiveReports.ActiveReport

  'Form overrides dispose to clean up the component list.
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    MyBase.Dispose(disposing)
  End Sub

  'NOTE: The following procedure is required by the ActiveReports Designer
  'It can be modified using the ActiveReports Designer.
  'Do not modify it using the code editor.
  <Global.System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(rptLocationList))
    Me.PageHeader1 = New DataDynamics.ActiveReports.PageHeader()
    Me.Label1 = New DataDynamics.ActiveReports.Label()
    Me.txtReportDate = New DataDynamics.ActiveReports.TextBox()
    Me.lblReportTitle = New DataDynamics.ActiveReports.Label()
    Me.lblTitle = New DataDynamics.ActiveReports.Label()
    Me.Line1 = New DataDynamics.ActiveReports.Line()
    Me.picLogo = New DataDynamics.ActiveReports.Picture()
    Me.Detail1 = New DataDynamics.ActiveReports.Detail()
    Me.picPhoto = New DataDynamics.ActiveReports.Picture()
    Me.txtCharacterName = New DataDynamics.ActiveReports.TextBox()
    Me.txtDescription = New DataDynamics.ActiveReports.TextBox()
    Me.Line2 = New DataDynamics.ActiveReports.Line()
    Me.PageFooter1 = New DataDynamics.ActiveReports.PageFooter()
    Me.txtPageNumbering = New DataDynamics.ActiveReports.ReportInfo()
    CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtReportDate, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblReportTitle, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.picPhoto, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtCharacterName, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtPageNumbering, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
    '
    'PageHeader1
    '
    Me.PageHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.Label1, Me.txtReportDate, Me.lblReportTitle, Me.lblTitle, Me.Line1, Me.picLogo})
    Me.PageHeader1.Height = 0.8333334!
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
    Me.lblReportTitle.Text = "LOCATIONS"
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
    Me.lblTitle.Top = 0.0!
    Me.lblTitle.Width = 5.779!
    '
    'Line1
    '
    Me.Line1.Height = 0.002916574!
    Me.Line1.Left = 0.02083325!
    Me.Line1.LineWeight = 1.0!
    Me.Line1.Name = "Line1"
    Me.Line1.Top = 0.8000834!
    Me.Line1.Width = 7.416667!
    Me.Line1.X1 = 0.02083325!
    Me.Line1.X2 = 7.4375!
    Me.Line1.Y1 = 0.803!
    Me.Line1.Y2 = 0.8000834!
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
    Me.Detail1.CanShrink = True
    Me.Detail1.ColumnSpacing = 0.0!
    Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.picPhoto, Me.txtCharacterName, Me.txtDescription, Me.Line2})
    Me.Detail1.Height = 0.6041667!
    Me.Detail1.Name = "Detail1"
    '
    'picPhoto
    '
    Me.picPhoto.Height = 0.512!
    Me.picPhoto.ImageData = Nothing
    Me.picPhoto.Left = 0.1!
    Me.picPhoto.LineColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
    Me.picPhoto.Name = "picPhoto"
    Me.picPhoto.SizeMode = DataDynamics.ActiveReports.SizeModes.Stretch
    Me.picPhoto.Top = 0.04!
    Me.picPhoto.Visible = False
    Me.picPhoto.Width = 0.672!
    '
    'txtCharacterName
    '
    Me.txtCharacterName.CanGrow = False
    Me.txtCharacterName.Height = 0.208!
    Me.txtCharacterName.Left = 1.031!
    Me.txtCharacterName.Name = "txtCharacterName"
    Me.txtCharacterName.Style = "font-size: 12pt; font-weight: bold"
    Me.txtCharacterName.Text = Nothing
    Me.txtCharacterName.Top = 0.04!
    Me.txtCharacterName.Width = 5.031!
    '
    'txtDescription
    '
    Me.txtDescription.Height = 0.2415!
    Me.txtDescription.Left = 1.031!
    Me.txtDescription.Name = "txtDescription"
    Me.txtDescription.Style = "font-size: 9.75pt; font-weight: normal"
    Me.txtDescription.Text = Nothing
    Me.txtDescription.Top = 0.3105!
    Me.txtDescription.Width = 6.365!
    '
    'Line2
    '
    Me.Line2.AnchorBottom = True
    Me.Line2.Height = 0.002916932!
    Me.Line2.Left = 0.0!
    Me.Line2.LineWeight = 1.0!
    Me.Line2.Name = "Line2"
    Me.Line2.Top = 0.5930831!
    Me.Line2.Width = 7.416667!
    Me.Line2.X1 = 0.0!
    Me.Line2.X2 = 7.416667!
    Me.Line2.Y1 = 0.596!
    Me.Line2.Y2 = 0.5930831!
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
    'rptLocationList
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
    Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight: nor" &
            "mal; font-size: 10pt; color: Black; ddo-char-set: 204", "Normal"))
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
    CType(Me.txtCharacterName, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtPageNumbering, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

  End Sub
  Private WithEvents PageHeader1 As DataDynamics.ActiveReports.PageHeader
  Private WithEvents Detail1 As DataDynamics.ActiveReports.Detail
  Private WithEvents PageFooter1 As DataDynamics.ActiveReports.PageFooter
  Friend WithEvents Label1 As DataDynamics.ActiveReports.Label
  Friend WithEvents txtReportDate As DataDynamics.ActiveReports.TextBox
  Friend WithEvents lblReportTitle As DataDynamics.ActiveReports.Label
  Friend WithEvents lblTitle As DataDynamics.ActiveReports.Label
  Friend WithEvents Line1 As DataDynamics.ActiveReports.Line
  Friend WithEvents picPhoto As DataDynamics.ActiveReports.Picture
  Friend WithEvents txtCharacterName As DataDynamics.ActiveReports.TextBox
  Friend WithEvents txtPageNumbering As DataDynamics.ActiveReports.ReportInfo
  Friend WithEvents txtDescription As DataDynamics.ActiveReports.TextBox
  Friend WithEvents Line2 As DataDynamics.ActiveReports.Line
  Private WithEvents picLogo As DataDynamics.ActiveReports.Picture
End Class
