<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class rptCharacterBiographies
    Inherits DataDynamics.ActiveReports.ActiveReport

    'Report overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Private WithEvents PageHeader1 As DataDynamics.ActiveReports.PageHeader
    Private WithEvents Detail1 As DataDynamics.ActiveReports.Detail
    Private WithEvents PageFooter1 As DataDynamics.ActiveReports.PageFooter
    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(rptCharacterBiographies))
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
        Me.Label2 = New DataDynamics.ActiveReports.Label()
        Me.txtGender = New DataDynamics.ActiveReports.TextBox()
        Me.Label3 = New DataDynamics.ActiveReports.Label()
        Me.txtAge = New DataDynamics.ActiveReports.TextBox()
        Me.Label4 = New DataDynamics.ActiveReports.Label()
        Me.txtWants = New DataDynamics.ActiveReports.TextBox()
        Me.lblWants = New DataDynamics.ActiveReports.Label()
        Me.txtNeeds = New DataDynamics.ActiveReports.TextBox()
        Me.lblNeeds = New DataDynamics.ActiveReports.Label()
        Me.txtFix1 = New DataDynamics.ActiveReports.TextBox()
        Me.lblFix1 = New DataDynamics.ActiveReports.Label()
        Me.txtFix2 = New DataDynamics.ActiveReports.TextBox()
        Me.lblFix2 = New DataDynamics.ActiveReports.Label()
        Me.txtFix3 = New DataDynamics.ActiveReports.TextBox()
        Me.lblFix3 = New DataDynamics.ActiveReports.Label()
        Me.txtFix4 = New DataDynamics.ActiveReports.TextBox()
        Me.lblFix4 = New DataDynamics.ActiveReports.Label()
        Me.txtFix5 = New DataDynamics.ActiveReports.TextBox()
        Me.lblFix5 = New DataDynamics.ActiveReports.Label()
        Me.txtFix6 = New DataDynamics.ActiveReports.TextBox()
        Me.lblFix6 = New DataDynamics.ActiveReports.Label()
        Me.txtNotes = New DataDynamics.ActiveReports.TextBox()
        Me.lblNotes = New DataDynamics.ActiveReports.Label()
        Me.txtFix1Notes = New DataDynamics.ActiveReports.TextBox()
        Me.txtFix2Notes = New DataDynamics.ActiveReports.TextBox()
        Me.txtFix3Notes = New DataDynamics.ActiveReports.TextBox()
        Me.txtFix4Notes = New DataDynamics.ActiveReports.TextBox()
        Me.txtFix5Notes = New DataDynamics.ActiveReports.TextBox()
        Me.txtFix6Notes = New DataDynamics.ActiveReports.TextBox()
        Me.Label5 = New DataDynamics.ActiveReports.Label()
        Me.subAttachments = New DataDynamics.ActiveReports.SubReport()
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
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGender, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWants, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblWants, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNeeds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblNeeds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFix1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblFix1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFix2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblFix2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFix3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblFix3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFix4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblFix4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFix5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblFix5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFix6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblFix6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFix1Notes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFix2Notes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFix3Notes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFix4Notes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFix5Notes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFix6Notes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.lblReportTitle.Text = "CHARACTER BIOGRAPHIES"
        Me.lblReportTitle.Top = 0.273!
        Me.lblReportTitle.Width = 3.969!
        '
        'lblTitle
        '
        Me.lblTitle.Height = 0.26!
        Me.lblTitle.HyperLink = Nothing
        Me.lblTitle.Left = 0.873!
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Style = "font-size: 14.25pt; font-weight: bold; text-align: center"
        Me.lblTitle.Text = "TITLE"
        Me.lblTitle.Top = 0!
        Me.lblTitle.Width = 5.74!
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
        Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.picPhoto, Me.txtCharacterName, Me.txtDescription, Me.Line2, Me.Label2, Me.txtGender, Me.Label3, Me.txtAge, Me.Label4, Me.txtWants, Me.lblWants, Me.txtNeeds, Me.lblNeeds, Me.txtFix1, Me.lblFix1, Me.txtFix2, Me.lblFix2, Me.txtFix3, Me.lblFix3, Me.txtFix4, Me.lblFix4, Me.txtFix5, Me.lblFix5, Me.txtFix6, Me.lblFix6, Me.txtNotes, Me.lblNotes, Me.txtFix1Notes, Me.txtFix2Notes, Me.txtFix3Notes, Me.txtFix4Notes, Me.txtFix5Notes, Me.txtFix6Notes, Me.Label5, Me.subAttachments})
        Me.Detail1.Height = 6.3125!
        Me.Detail1.KeepTogether = True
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
        Me.txtCharacterName.Left = 1.03!
        Me.txtCharacterName.Name = "txtCharacterName"
        Me.txtCharacterName.Style = "font-size: 12pt; font-weight: bold"
        Me.txtCharacterName.Text = Nothing
        Me.txtCharacterName.Top = 0.04!
        Me.txtCharacterName.Width = 6.366!
        '
        'txtDescription
        '
        Me.txtDescription.CanShrink = True
        Me.txtDescription.Height = 0.189!
        Me.txtDescription.Left = 0.051!
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Style = "font-size: 9pt; font-weight: normal; ddo-char-set: 0"
        Me.txtDescription.Text = Nothing
        Me.txtDescription.Top = 0.772!
        Me.txtDescription.Width = 7.345!
        '
        'Line2
        '
        Me.Line2.AnchorBottom = True
        Me.Line2.Height = 0.002915859!
        Me.Line2.Left = 0.021!
        Me.Line2.LineWeight = 1.0!
        Me.Line2.Name = "Line2"
        Me.Line2.Top = 6.260084!
        Me.Line2.Width = 7.416667!
        Me.Line2.X1 = 0.021!
        Me.Line2.X2 = 7.437667!
        Me.Line2.Y1 = 6.263!
        Me.Line2.Y2 = 6.260084!
        '
        'Label2
        '
        Me.Label2.Height = 0.2!
        Me.Label2.HyperLink = Nothing
        Me.Label2.Left = 1.03!
        Me.Label2.Name = "Label2"
        Me.Label2.Style = "font-size: 9pt; font-weight: bold"
        Me.Label2.Text = "Gender:"
        Me.Label2.Top = 0.351!
        Me.Label2.Width = 0.6049998!
        '
        'txtGender
        '
        Me.txtGender.Height = 0.1970833!
        Me.txtGender.Left = 1.635!
        Me.txtGender.Name = "txtGender"
        Me.txtGender.Style = "font-size: 9pt; ddo-char-set: 0"
        Me.txtGender.Text = Nothing
        Me.txtGender.Top = 0.355!
        Me.txtGender.Width = 0.2290001!
        '
        'Label3
        '
        Me.Label3.Height = 0.2!
        Me.Label3.HyperLink = Nothing
        Me.Label3.Left = 2.038!
        Me.Label3.Name = "Label3"
        Me.Label3.Style = "font-size: 9pt; font-weight: bold"
        Me.Label3.Text = "Age:"
        Me.Label3.Top = 0.351!
        Me.Label3.Width = 0.386!
        '
        'txtAge
        '
        Me.txtAge.Height = 0.1970833!
        Me.txtAge.Left = 2.424!
        Me.txtAge.Name = "txtAge"
        Me.txtAge.Style = "font-size: 9pt; ddo-char-set: 0"
        Me.txtAge.Text = Nothing
        Me.txtAge.Top = 0.355!
        Me.txtAge.Width = 1.335!
        '
        'Label4
        '
        Me.Label4.Height = 0.19!
        Me.Label4.HyperLink = Nothing
        Me.Label4.Left = 0.05099998!
        Me.Label4.Name = "Label4"
        Me.Label4.Style = "font-size: 9pt; font-weight: bold"
        Me.Label4.Text = "Description:"
        Me.Label4.Top = 0.582!
        Me.Label4.Width = 0.822!
        '
        'txtWants
        '
        Me.txtWants.CanShrink = True
        Me.txtWants.Height = 0.19!
        Me.txtWants.Left = 0.051!
        Me.txtWants.Name = "txtWants"
        Me.txtWants.Style = "font-size: 9pt; font-weight: normal; ddo-char-set: 0"
        Me.txtWants.Text = Nothing
        Me.txtWants.Top = 1.183!
        Me.txtWants.Width = 7.345!
        '
        'lblWants
        '
        Me.lblWants.Height = 0.19!
        Me.lblWants.HyperLink = Nothing
        Me.lblWants.Left = 0.05099997!
        Me.lblWants.Name = "lblWants"
        Me.lblWants.Style = "font-size: 9pt; font-weight: bold"
        Me.lblWants.Text = "Wants:"
        Me.lblWants.Top = 0.9930003!
        Me.lblWants.Width = 0.822!
        '
        'txtNeeds
        '
        Me.txtNeeds.CanShrink = True
        Me.txtNeeds.Height = 0.19!
        Me.txtNeeds.Left = 0.051!
        Me.txtNeeds.Name = "txtNeeds"
        Me.txtNeeds.Style = "font-size: 9pt; font-weight: normal; ddo-char-set: 0"
        Me.txtNeeds.Text = Nothing
        Me.txtNeeds.Top = 1.595!
        Me.txtNeeds.Width = 7.345!
        '
        'lblNeeds
        '
        Me.lblNeeds.Height = 0.19!
        Me.lblNeeds.HyperLink = Nothing
        Me.lblNeeds.Left = 0.05099997!
        Me.lblNeeds.Name = "lblNeeds"
        Me.lblNeeds.Style = "font-size: 9pt; font-weight: bold"
        Me.lblNeeds.Text = "Needs:"
        Me.lblNeeds.Top = 1.405!
        Me.lblNeeds.Width = 0.822!
        '
        'txtFix1
        '
        Me.txtFix1.CanShrink = True
        Me.txtFix1.Height = 0.19!
        Me.txtFix1.Left = 0.051!
        Me.txtFix1.Name = "txtFix1"
        Me.txtFix1.Style = "font-size: 9pt; font-weight: normal; ddo-char-set: 0"
        Me.txtFix1.Text = Nothing
        Me.txtFix1.Top = 1.996!
        Me.txtFix1.Width = 7.345!
        '
        'lblFix1
        '
        Me.lblFix1.Height = 0.19!
        Me.lblFix1.HyperLink = Nothing
        Me.lblFix1.Left = 0.05099997!
        Me.lblFix1.Name = "lblFix1"
        Me.lblFix1.Style = "font-size: 9pt; font-weight: bold"
        Me.lblFix1.Text = "First Thing That Needs Fixing:"
        Me.lblFix1.Top = 1.816!
        Me.lblFix1.Width = 5.384!
        '
        'txtFix2
        '
        Me.txtFix2.CanShrink = True
        Me.txtFix2.Height = 0.19!
        Me.txtFix2.Left = 0.051!
        Me.txtFix2.Name = "txtFix2"
        Me.txtFix2.Style = "font-size: 9pt; font-weight: normal; ddo-char-set: 0"
        Me.txtFix2.Text = Nothing
        Me.txtFix2.Top = 2.606!
        Me.txtFix2.Width = 7.345!
        '
        'lblFix2
        '
        Me.lblFix2.Height = 0.19!
        Me.lblFix2.HyperLink = Nothing
        Me.lblFix2.Left = 0.05099997!
        Me.lblFix2.Name = "lblFix2"
        Me.lblFix2.Style = "font-size: 9pt; font-weight: bold"
        Me.lblFix2.Text = "Second Thing That Needs Fixing:"
        Me.lblFix2.Top = 2.416!
        Me.lblFix2.Width = 5.384!
        '
        'txtFix3
        '
        Me.txtFix3.CanShrink = True
        Me.txtFix3.Height = 0.19!
        Me.txtFix3.Left = 0.051!
        Me.txtFix3.Name = "txtFix3"
        Me.txtFix3.Style = "font-size: 9pt; font-weight: normal; ddo-char-set: 0"
        Me.txtFix3.Text = Nothing
        Me.txtFix3.Top = 3.204!
        Me.txtFix3.Width = 7.345!
        '
        'lblFix3
        '
        Me.lblFix3.Height = 0.19!
        Me.lblFix3.HyperLink = Nothing
        Me.lblFix3.Left = 0.05099997!
        Me.lblFix3.Name = "lblFix3"
        Me.lblFix3.Style = "font-size: 9pt; font-weight: bold"
        Me.lblFix3.Text = "Third Thing That Needs Fixing:"
        Me.lblFix3.Top = 3.024!
        Me.lblFix3.Width = 5.384!
        '
        'txtFix4
        '
        Me.txtFix4.CanShrink = True
        Me.txtFix4.Height = 0.19!
        Me.txtFix4.Left = 0.051!
        Me.txtFix4.Name = "txtFix4"
        Me.txtFix4.Style = "font-size: 9pt; font-weight: normal; ddo-char-set: 0"
        Me.txtFix4.Text = Nothing
        Me.txtFix4.Top = 3.808!
        Me.txtFix4.Width = 7.345!
        '
        'lblFix4
        '
        Me.lblFix4.Height = 0.19!
        Me.lblFix4.HyperLink = Nothing
        Me.lblFix4.Left = 0.05099997!
        Me.lblFix4.Name = "lblFix4"
        Me.lblFix4.Style = "font-size: 9pt; font-weight: bold"
        Me.lblFix4.Text = "Fourth Thing That Needs Fixing:"
        Me.lblFix4.Top = 3.628!
        Me.lblFix4.Width = 5.384!
        '
        'txtFix5
        '
        Me.txtFix5.CanShrink = True
        Me.txtFix5.Height = 0.19!
        Me.txtFix5.Left = 0.051!
        Me.txtFix5.Name = "txtFix5"
        Me.txtFix5.Style = "font-size: 9pt; font-weight: normal; ddo-char-set: 0"
        Me.txtFix5.Text = Nothing
        Me.txtFix5.Top = 4.42!
        Me.txtFix5.Width = 7.345!
        '
        'lblFix5
        '
        Me.lblFix5.Height = 0.19!
        Me.lblFix5.HyperLink = Nothing
        Me.lblFix5.Left = 0.05099997!
        Me.lblFix5.Name = "lblFix5"
        Me.lblFix5.Style = "font-size: 9pt; font-weight: bold"
        Me.lblFix5.Text = "Fifth Thing That Needs Fixing:"
        Me.lblFix5.Top = 4.23!
        Me.lblFix5.Width = 5.384!
        '
        'txtFix6
        '
        Me.txtFix6.CanShrink = True
        Me.txtFix6.Height = 0.19!
        Me.txtFix6.Left = 0.051!
        Me.txtFix6.Name = "txtFix6"
        Me.txtFix6.Style = "font-size: 9pt; font-weight: normal; ddo-char-set: 0"
        Me.txtFix6.Text = Nothing
        Me.txtFix6.Top = 5.019!
        Me.txtFix6.Width = 7.345!
        '
        'lblFix6
        '
        Me.lblFix6.Height = 0.19!
        Me.lblFix6.HyperLink = Nothing
        Me.lblFix6.Left = 0.05099997!
        Me.lblFix6.Name = "lblFix6"
        Me.lblFix6.Style = "font-size: 9pt; font-weight: bold"
        Me.lblFix6.Text = "Sixth Thing That Needs Fixing:"
        Me.lblFix6.Top = 4.829!
        Me.lblFix6.Width = 5.384!
        '
        'txtNotes
        '
        Me.txtNotes.CanShrink = True
        Me.txtNotes.Height = 0.19!
        Me.txtNotes.Left = 0.051!
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Style = "font-size: 9pt; font-weight: normal; ddo-char-set: 0"
        Me.txtNotes.Text = Nothing
        Me.txtNotes.Top = 5.623!
        Me.txtNotes.Width = 7.345!
        '
        'lblNotes
        '
        Me.lblNotes.Height = 0.19!
        Me.lblNotes.HyperLink = Nothing
        Me.lblNotes.Left = 0.05099997!
        Me.lblNotes.Name = "lblNotes"
        Me.lblNotes.Style = "font-size: 9pt; font-weight: bold"
        Me.lblNotes.Text = "Notes:"
        Me.lblNotes.Top = 5.432999!
        Me.lblNotes.Width = 5.384!
        '
        'txtFix1Notes
        '
        Me.txtFix1Notes.CanShrink = True
        Me.txtFix1Notes.Height = 0.19!
        Me.txtFix1Notes.Left = 0.051!
        Me.txtFix1Notes.Name = "txtFix1Notes"
        Me.txtFix1Notes.Style = "font-size: 9pt; font-weight: normal; ddo-char-set: 0"
        Me.txtFix1Notes.Text = Nothing
        Me.txtFix1Notes.Top = 2.198!
        Me.txtFix1Notes.Width = 7.345!
        '
        'txtFix2Notes
        '
        Me.txtFix2Notes.CanShrink = True
        Me.txtFix2Notes.Height = 0.19!
        Me.txtFix2Notes.Left = 0.051!
        Me.txtFix2Notes.Name = "txtFix2Notes"
        Me.txtFix2Notes.Style = "font-size: 9pt; font-weight: normal; ddo-char-set: 0"
        Me.txtFix2Notes.Text = Nothing
        Me.txtFix2Notes.Top = 2.798!
        Me.txtFix2Notes.Width = 7.345!
        '
        'txtFix3Notes
        '
        Me.txtFix3Notes.CanShrink = True
        Me.txtFix3Notes.Height = 0.19!
        Me.txtFix3Notes.Left = 0.051!
        Me.txtFix3Notes.Name = "txtFix3Notes"
        Me.txtFix3Notes.Style = "font-size: 9pt; font-weight: normal; ddo-char-set: 0"
        Me.txtFix3Notes.Text = Nothing
        Me.txtFix3Notes.Top = 3.406!
        Me.txtFix3Notes.Width = 7.345!
        '
        'txtFix4Notes
        '
        Me.txtFix4Notes.CanShrink = True
        Me.txtFix4Notes.Height = 0.19!
        Me.txtFix4Notes.Left = 0.051!
        Me.txtFix4Notes.Name = "txtFix4Notes"
        Me.txtFix4Notes.Style = "font-size: 9pt; font-weight: normal; ddo-char-set: 0"
        Me.txtFix4Notes.Text = Nothing
        Me.txtFix4Notes.Top = 4.01!
        Me.txtFix4Notes.Width = 7.345!
        '
        'txtFix5Notes
        '
        Me.txtFix5Notes.CanShrink = True
        Me.txtFix5Notes.Height = 0.19!
        Me.txtFix5Notes.Left = 0.051!
        Me.txtFix5Notes.Name = "txtFix5Notes"
        Me.txtFix5Notes.Style = "font-size: 9pt; font-weight: normal; ddo-char-set: 0"
        Me.txtFix5Notes.Text = Nothing
        Me.txtFix5Notes.Top = 4.613!
        Me.txtFix5Notes.Width = 7.345!
        '
        'txtFix6Notes
        '
        Me.txtFix6Notes.CanShrink = True
        Me.txtFix6Notes.Height = 0.19!
        Me.txtFix6Notes.Left = 0.051!
        Me.txtFix6Notes.Name = "txtFix6Notes"
        Me.txtFix6Notes.Style = "font-size: 9pt; font-weight: normal; ddo-char-set: 0"
        Me.txtFix6Notes.Text = Nothing
        Me.txtFix6Notes.Top = 5.221!
        Me.txtFix6Notes.Width = 7.345!
        '
        'Label5
        '
        Me.Label5.Height = 0.19!
        Me.Label5.HyperLink = Nothing
        Me.Label5.Left = 0.051!
        Me.Label5.Name = "Label5"
        Me.Label5.Style = "font-size: 9pt; font-weight: bold"
        Me.Label5.Text = "Attachments:"
        Me.Label5.Top = 5.846!
        Me.Label5.Width = 5.384!
        '
        'subAttachments
        '
        Me.subAttachments.CloseBorder = False
        Me.subAttachments.Height = 0.1145833!
        Me.subAttachments.Left = 0.064!
        Me.subAttachments.Name = "subAttachments"
        Me.subAttachments.Report = Nothing
        Me.subAttachments.ReportName = "SubReport1"
        Me.subAttachments.Top = 6.054!
        Me.subAttachments.Width = 7.332!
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
        'rptCharacterBiographies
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
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPhoto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCharacterName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGender, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWants, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblWants, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNeeds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblNeeds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFix1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblFix1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFix2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblFix2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFix3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblFix3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFix4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblFix4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFix5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblFix5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFix6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblFix6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNotes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblNotes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFix1Notes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFix2Notes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFix3Notes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFix4Notes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFix5Notes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFix6Notes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPageNumbering, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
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
    Friend WithEvents Label2 As DataDynamics.ActiveReports.Label
    Friend WithEvents txtGender As DataDynamics.ActiveReports.TextBox
    Friend WithEvents Label3 As DataDynamics.ActiveReports.Label
    Friend WithEvents txtAge As DataDynamics.ActiveReports.TextBox
    Friend WithEvents Label4 As DataDynamics.ActiveReports.Label
    Friend WithEvents txtWants As DataDynamics.ActiveReports.TextBox
    Friend WithEvents lblWants As DataDynamics.ActiveReports.Label
    Friend WithEvents txtNeeds As DataDynamics.ActiveReports.TextBox
    Friend WithEvents lblNeeds As DataDynamics.ActiveReports.Label
    Friend WithEvents txtFix1 As DataDynamics.ActiveReports.TextBox
    Friend WithEvents lblFix1 As DataDynamics.ActiveReports.Label
    Friend WithEvents txtFix2 As DataDynamics.ActiveReports.TextBox
    Friend WithEvents lblFix2 As DataDynamics.ActiveReports.Label
    Friend WithEvents txtFix3 As DataDynamics.ActiveReports.TextBox
    Friend WithEvents lblFix3 As DataDynamics.ActiveReports.Label
    Friend WithEvents txtFix4 As DataDynamics.ActiveReports.TextBox
    Friend WithEvents lblFix4 As DataDynamics.ActiveReports.Label
    Friend WithEvents txtFix5 As DataDynamics.ActiveReports.TextBox
    Friend WithEvents lblFix5 As DataDynamics.ActiveReports.Label
    Friend WithEvents txtFix6 As DataDynamics.ActiveReports.TextBox
    Friend WithEvents lblFix6 As DataDynamics.ActiveReports.Label
    Friend WithEvents txtNotes As DataDynamics.ActiveReports.TextBox
    Friend WithEvents lblNotes As DataDynamics.ActiveReports.Label
    Friend WithEvents txtFix1Notes As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtFix2Notes As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtFix3Notes As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtFix4Notes As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtFix5Notes As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtFix6Notes As DataDynamics.ActiveReports.TextBox
    Friend WithEvents Label5 As DataDynamics.ActiveReports.Label
    Private WithEvents subAttachments As DataDynamics.ActiveReports.SubReport
    Private WithEvents picLogo As DataDynamics.ActiveReports.Picture
End Class
