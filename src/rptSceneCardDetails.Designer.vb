<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class rptSceneCardDetails
    Inherits DataDynamics.ActiveReports.ActiveReport

    Dim WithEvents PageHeader1 As DataDynamics.ActiveReports.PageHeader
    Dim WithEvents Detail1 As DataDynamics.ActiveReports.Detail
    Dim WithEvents PageFooter1 As DataDynamics.ActiveReports.PageFooter
    Protected Overloads Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(rptSceneCardDetails))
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
        Me.Label2 = New DataDynamics.ActiveReports.Label()
        Me.txtNotes = New DataDynamics.ActiveReports.TextBox()
        Me.Label3 = New DataDynamics.ActiveReports.Label()
        Me.Label4 = New DataDynamics.ActiveReports.Label()
        Me.Line3 = New DataDynamics.ActiveReports.Line()
        Me.Line4 = New DataDynamics.ActiveReports.Line()
        Me.Line5 = New DataDynamics.ActiveReports.Line()
        Me.Line6 = New DataDynamics.ActiveReports.Line()
        Me.Label5 = New DataDynamics.ActiveReports.Label()
        Me.Line7 = New DataDynamics.ActiveReports.Line()
        Me.Label6 = New DataDynamics.ActiveReports.Label()
        Me.srptSetups = New DataDynamics.ActiveReports.SubReport()
        Me.srptPayoffs = New DataDynamics.ActiveReports.SubReport()
        Me.srptCharacters = New DataDynamics.ActiveReports.SubReport()
        Me.srptAttachments = New DataDynamics.ActiveReports.SubReport()
        Me.Label7 = New DataDynamics.ActiveReports.Label()
        Me.txtLocation = New DataDynamics.ActiveReports.TextBox()
        Me.Label8 = New DataDynamics.ActiveReports.Label()
        Me.txtStartDateTime = New DataDynamics.ActiveReports.TextBox()
        Me.Label9 = New DataDynamics.ActiveReports.Label()
        Me.txtEndDateTime = New DataDynamics.ActiveReports.TextBox()
        Me.Line8 = New DataDynamics.ActiveReports.Line()
        Me.Line9 = New DataDynamics.ActiveReports.Line()
        Me.Line10 = New DataDynamics.ActiveReports.Line()
        Me.Label10 = New DataDynamics.ActiveReports.Label()
        Me.txtBeat = New DataDynamics.ActiveReports.TextBox()
        Me.Line11 = New DataDynamics.ActiveReports.Line()
        Me.Label11 = New DataDynamics.ActiveReports.Label()
        Me.srptColorCoding = New DataDynamics.ActiveReports.SubReport()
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
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLocation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtStartDateTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEndDateTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBeat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPageNumbering, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader1
        '
        Me.PageHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.Label1, Me.txtReportDate, Me.lblReportTitle, Me.lblTitle, Me.Line1, Me.txtFiltering, Me.picLogo})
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
        Me.lblReportTitle.Text = "SCENE CARD DETAILS"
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
        Me.Line1.LineWeight = 3.0!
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
        Me.txtFiltering.Top = 0.553!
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
        Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.txtHeading, Me.txtPageNumber, Me.txtDescription, Me.lblEmotionalChange, Me.txtEmotionalChange, Me.lblConflict, Me.txtConflict, Me.Line2, Me.Label2, Me.txtNotes, Me.Label3, Me.Label4, Me.Line3, Me.Line4, Me.Line5, Me.Line6, Me.Label5, Me.Line7, Me.Label6, Me.srptSetups, Me.srptPayoffs, Me.srptCharacters, Me.srptAttachments, Me.Label7, Me.txtLocation, Me.Label8, Me.txtStartDateTime, Me.Label9, Me.txtEndDateTime, Me.Line8, Me.Line9, Me.Line10, Me.Label10, Me.txtBeat, Me.Line11, Me.Label11, Me.srptColorCoding})
        Me.Detail1.Height = 4.218916!
        Me.Detail1.KeepTogether = True
        Me.Detail1.Name = "Detail1"
        '
        'txtHeading
        '
        Me.txtHeading.Height = 0.2!
        Me.txtHeading.Left = 0.021!
        Me.txtHeading.Name = "txtHeading"
        Me.txtHeading.Style = "font-size: 12pt; font-weight: bold"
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
        Me.txtDescription.Left = 0.03200001!
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Text = "Description"
        Me.txtDescription.Top = 1.047499!
        Me.txtDescription.Width = 7.271!
        '
        'lblEmotionalChange
        '
        Me.lblEmotionalChange.Height = 0.2!
        Me.lblEmotionalChange.HyperLink = Nothing
        Me.lblEmotionalChange.Left = 0.0!
        Me.lblEmotionalChange.Name = "lblEmotionalChange"
        Me.lblEmotionalChange.Style = "font-size: 9.75pt; font-weight: bold; text-align: center"
        Me.lblEmotionalChange.Text = "+/-"
        Me.lblEmotionalChange.Top = 1.307!
        Me.lblEmotionalChange.Width = 0.424!
        '
        'txtEmotionalChange
        '
        Me.txtEmotionalChange.Height = 0.2!
        Me.txtEmotionalChange.Left = 0.494!
        Me.txtEmotionalChange.MultiLine = False
        Me.txtEmotionalChange.Name = "txtEmotionalChange"
        Me.txtEmotionalChange.Text = "Emotional Change"
        Me.txtEmotionalChange.Top = 1.307!
        Me.txtEmotionalChange.Width = 6.809!
        '
        'lblConflict
        '
        Me.lblConflict.Height = 0.2!
        Me.lblConflict.HyperLink = Nothing
        Me.lblConflict.Left = 0.0!
        Me.lblConflict.Name = "lblConflict"
        Me.lblConflict.Style = "font-size: 9.75pt; font-weight: bold; text-align: center"
        Me.lblConflict.Text = "><"
        Me.lblConflict.Top = 1.581!
        Me.lblConflict.Width = 0.424!
        '
        'txtConflict
        '
        Me.txtConflict.Height = 0.2!
        Me.txtConflict.Left = 0.494!
        Me.txtConflict.MultiLine = False
        Me.txtConflict.Name = "txtConflict"
        Me.txtConflict.Text = "Conflict"
        Me.txtConflict.Top = 1.579!
        Me.txtConflict.Width = 6.809!
        '
        'Line2
        '
        Me.Line2.Height = 0.003082991!
        Me.Line2.Left = 0.031!
        Me.Line2.LineWeight = 3.0!
        Me.Line2.Name = "Line2"
        Me.Line2.Top = 3.896!
        Me.Line2.Width = 7.396667!
        Me.Line2.X1 = 0.031!
        Me.Line2.X2 = 7.427667!
        Me.Line2.Y1 = 3.896!
        Me.Line2.Y2 = 3.899083!
        '
        'Label2
        '
        Me.Label2.Height = 0.2!
        Me.Label2.HyperLink = Nothing
        Me.Label2.Left = 0.02100004!
        Me.Label2.Name = "Label2"
        Me.Label2.Style = "font-size: 9.75pt; font-weight: bold; text-align: left"
        Me.Label2.Text = "Notes"
        Me.Label2.Top = 2.204!
        Me.Label2.Width = 0.494!
        '
        'txtNotes
        '
        Me.txtNotes.Height = 0.2!
        Me.txtNotes.Left = 0.515!
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Text = "Notes"
        Me.txtNotes.Top = 2.212!
        Me.txtNotes.Width = 6.809!
        '
        'Label3
        '
        Me.Label3.Height = 0.2!
        Me.Label3.HyperLink = Nothing
        Me.Label3.Left = 0.02100004!
        Me.Label3.Name = "Label3"
        Me.Label3.Style = "font-size: 9.75pt; font-weight: bold; text-align: left"
        Me.Label3.Text = "Set-ups"
        Me.Label3.Top = 2.4665!
        Me.Label3.Width = 0.7539999!
        '
        'Label4
        '
        Me.Label4.Height = 0.2!
        Me.Label4.HyperLink = Nothing
        Me.Label4.Left = 0.021!
        Me.Label4.Name = "Label4"
        Me.Label4.Style = "font-size: 9.75pt; font-weight: bold; text-align: left"
        Me.Label4.Text = "Pay-offs"
        Me.Label4.Top = 2.829!
        Me.Label4.Width = 0.754!
        '
        'Line3
        '
        Me.Line3.Height = 0.004000068!
        Me.Line3.Left = 0.021!
        Me.Line3.LineWeight = 1.0!
        Me.Line3.Name = "Line3"
        Me.Line3.Top = 1.821!
        Me.Line3.Width = 7.376667!
        Me.Line3.X1 = 0.021!
        Me.Line3.X2 = 7.397667!
        Me.Line3.Y1 = 1.821!
        Me.Line3.Y2 = 1.825!
        '
        'Line4
        '
        Me.Line4.Height = 0.003000975!
        Me.Line4.Left = 0.021!
        Me.Line4.LineWeight = 1.0!
        Me.Line4.Name = "Line4"
        Me.Line4.Top = 2.436!
        Me.Line4.Width = 7.376667!
        Me.Line4.X1 = 0.021!
        Me.Line4.X2 = 7.397667!
        Me.Line4.Y1 = 2.439001!
        Me.Line4.Y2 = 2.436!
        '
        'Line5
        '
        Me.Line5.Height = 0.0!
        Me.Line5.Left = 0.02099996!
        Me.Line5.LineWeight = 1.0!
        Me.Line5.Name = "Line5"
        Me.Line5.Top = 2.8!
        Me.Line5.Width = 7.376667!
        Me.Line5.X1 = 0.02099996!
        Me.Line5.X2 = 7.397667!
        Me.Line5.Y1 = 2.8!
        Me.Line5.Y2 = 2.8!
        '
        'Line6
        '
        Me.Line6.Height = 0.003999949!
        Me.Line6.Left = 0.02099996!
        Me.Line6.LineWeight = 1.0!
        Me.Line6.Name = "Line6"
        Me.Line6.Top = 3.155!
        Me.Line6.Width = 7.376667!
        Me.Line6.X1 = 0.02099996!
        Me.Line6.X2 = 7.397667!
        Me.Line6.Y1 = 3.155!
        Me.Line6.Y2 = 3.159!
        '
        'Label5
        '
        Me.Label5.Height = 0.2!
        Me.Label5.HyperLink = Nothing
        Me.Label5.Left = 0.021!
        Me.Label5.Name = "Label5"
        Me.Label5.Style = "font-size: 9.75pt; font-weight: bold; text-align: left"
        Me.Label5.Text = "Characters"
        Me.Label5.Top = 3.189!
        Me.Label5.Width = 0.7540001!
        '
        'Line7
        '
        Me.Line7.Height = 0.003000021!
        Me.Line7.Left = 0.02099996!
        Me.Line7.LineWeight = 1.0!
        Me.Line7.Name = "Line7"
        Me.Line7.Top = 3.5!
        Me.Line7.Width = 7.376667!
        Me.Line7.X1 = 0.02099996!
        Me.Line7.X2 = 7.397667!
        Me.Line7.Y1 = 3.503!
        Me.Line7.Y2 = 3.5!
        '
        'Label6
        '
        Me.Label6.Height = 0.2!
        Me.Label6.HyperLink = Nothing
        Me.Label6.Left = 0.021!
        Me.Label6.Name = "Label6"
        Me.Label6.Style = "font-size: 9.75pt; font-weight: bold; text-align: left"
        Me.Label6.Text = "Attachments"
        Me.Label6.Top = 3.54!
        Me.Label6.Width = 0.9!
        '
        'srptSetups
        '
        Me.srptSetups.CloseBorder = False
        Me.srptSetups.Height = 0.1039999!
        Me.srptSetups.Left = 0.03200004!
        Me.srptSetups.Name = "srptSetups"
        Me.srptSetups.Report = Nothing
        Me.srptSetups.ReportName = "srptSetups"
        Me.srptSetups.Top = 2.666!
        Me.srptSetups.Width = 7.292!
        '
        'srptPayoffs
        '
        Me.srptPayoffs.CloseBorder = False
        Me.srptPayoffs.Height = 0.09400013!
        Me.srptPayoffs.Left = 0.032!
        Me.srptPayoffs.Name = "srptPayoffs"
        Me.srptPayoffs.Report = Nothing
        Me.srptPayoffs.ReportName = "srptPayoffs"
        Me.srptPayoffs.Top = 3.029!
        Me.srptPayoffs.Width = 7.292!
        '
        'srptCharacters
        '
        Me.srptCharacters.CloseBorder = False
        Me.srptCharacters.Height = 0.08299997!
        Me.srptCharacters.Left = 0.032!
        Me.srptCharacters.Name = "srptCharacters"
        Me.srptCharacters.Report = Nothing
        Me.srptCharacters.ReportName = "srptCharacters"
        Me.srptCharacters.Top = 3.392!
        Me.srptCharacters.Width = 7.292!
        '
        'srptAttachments
        '
        Me.srptAttachments.CloseBorder = False
        Me.srptAttachments.Height = 0.1039999!
        Me.srptAttachments.Left = 0.032!
        Me.srptAttachments.Name = "srptAttachments"
        Me.srptAttachments.Report = Nothing
        Me.srptAttachments.ReportName = "srptAttachments"
        Me.srptAttachments.Top = 3.735!
        Me.srptAttachments.Width = 7.292!
        '
        'Label7
        '
        Me.Label7.Height = 0.2!
        Me.Label7.HyperLink = Nothing
        Me.Label7.Left = 0.02100003!
        Me.Label7.Name = "Label7"
        Me.Label7.Style = "font-size: 9.75pt; font-weight: bold; text-align: left"
        Me.Label7.Text = "Location:"
        Me.Label7.Top = 0.534!
        Me.Label7.Width = 0.684!
        '
        'txtLocation
        '
        Me.txtLocation.Height = 0.2!
        Me.txtLocation.Left = 0.734!
        Me.txtLocation.MultiLine = False
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.Text = "Notes"
        Me.txtLocation.Top = 0.534!
        Me.txtLocation.Width = 6.611001!
        '
        'Label8
        '
        Me.Label8.Height = 0.2!
        Me.Label8.HyperLink = Nothing
        Me.Label8.Left = 0.02100003!
        Me.Label8.Name = "Label8"
        Me.Label8.Style = "font-size: 9.75pt; font-weight: bold; text-align: left"
        Me.Label8.Text = "Start Date/Time:"
        Me.Label8.Top = 0.7965!
        Me.Label8.Width = 1.122!
        '
        'txtStartDateTime
        '
        Me.txtStartDateTime.Height = 0.2!
        Me.txtStartDateTime.Left = 1.143!
        Me.txtStartDateTime.MultiLine = False
        Me.txtStartDateTime.Name = "txtStartDateTime"
        Me.txtStartDateTime.Text = "Notes"
        Me.txtStartDateTime.Top = 0.7960001!
        Me.txtStartDateTime.Width = 1.413!
        '
        'Label9
        '
        Me.Label9.Height = 0.2!
        Me.Label9.HyperLink = Nothing
        Me.Label9.Left = 2.74!
        Me.Label9.Name = "Label9"
        Me.Label9.Style = "font-size: 9.75pt; font-weight: bold; text-align: left"
        Me.Label9.Text = "End Date/Time:"
        Me.Label9.Top = 0.7969999!
        Me.Label9.Width = 1.122!
        '
        'txtEndDateTime
        '
        Me.txtEndDateTime.Height = 0.2!
        Me.txtEndDateTime.Left = 3.862!
        Me.txtEndDateTime.MultiLine = False
        Me.txtEndDateTime.Name = "txtEndDateTime"
        Me.txtEndDateTime.Text = "Notes"
        Me.txtEndDateTime.Top = 0.7965!
        Me.txtEndDateTime.Width = 1.413!
        '
        'Line8
        '
        Me.Line8.Height = 0.004000068!
        Me.Line8.Left = 0.02199996!
        Me.Line8.LineWeight = 1.0!
        Me.Line8.Name = "Line8"
        Me.Line8.Top = 1.017!
        Me.Line8.Width = 7.376667!
        Me.Line8.X1 = 0.02199996!
        Me.Line8.X2 = 7.398667!
        Me.Line8.Y1 = 1.017!
        Me.Line8.Y2 = 1.021!
        '
        'Line9
        '
        Me.Line9.Height = 0.004000068!
        Me.Line9.Left = 0.02199996!
        Me.Line9.LineWeight = 1.0!
        Me.Line9.Name = "Line9"
        Me.Line9.Top = 1.27!
        Me.Line9.Width = 7.376667!
        Me.Line9.X1 = 0.02199996!
        Me.Line9.X2 = 7.398667!
        Me.Line9.Y1 = 1.274!
        Me.Line9.Y2 = 1.27!
        '
        'Line10
        '
        Me.Line10.Height = 0.004000068!
        Me.Line10.Left = 0.02199996!
        Me.Line10.LineWeight = 1.0!
        Me.Line10.Name = "Line10"
        Me.Line10.Top = 1.537!
        Me.Line10.Width = 7.376667!
        Me.Line10.X1 = 0.02199996!
        Me.Line10.X2 = 7.398667!
        Me.Line10.Y1 = 1.541!
        Me.Line10.Y2 = 1.537!
        '
        'Label10
        '
        Me.Label10.Height = 0.2!
        Me.Label10.HyperLink = Nothing
        Me.Label10.Left = 0.021!
        Me.Label10.Name = "Label10"
        Me.Label10.Style = "font-size: 9.75pt; font-weight: bold; text-align: left"
        Me.Label10.Text = "Beat:"
        Me.Label10.Top = 0.296!
        Me.Label10.Width = 0.684!
        '
        'txtBeat
        '
        Me.txtBeat.Height = 0.2!
        Me.txtBeat.Left = 0.734!
        Me.txtBeat.MultiLine = False
        Me.txtBeat.Name = "txtBeat"
        Me.txtBeat.Text = Nothing
        Me.txtBeat.Top = 0.296!
        Me.txtBeat.Width = 6.611001!
        '
        'Line11
        '
        Me.Line11.Height = 0.004001141!
        Me.Line11.Left = 0.02099996!
        Me.Line11.LineWeight = 1.0!
        Me.Line11.Name = "Line11"
        Me.Line11.Top = 2.178!
        Me.Line11.Width = 7.376666!
        Me.Line11.X1 = 0.02099996!
        Me.Line11.X2 = 7.397666!
        Me.Line11.Y1 = 2.178!
        Me.Line11.Y2 = 2.182001!
        '
        'Label11
        '
        Me.Label11.Height = 0.2!
        Me.Label11.HyperLink = Nothing
        Me.Label11.Left = 0.021!
        Me.Label11.Name = "Label11"
        Me.Label11.Style = "font-size: 9.75pt; font-weight: bold; text-align: left"
        Me.Label11.Text = "Color Coding"
        Me.Label11.Top = 1.8525!
        Me.Label11.Width = 1.254!
        '
        'srptColorCoding
        '
        Me.srptColorCoding.CloseBorder = False
        Me.srptColorCoding.Height = 0.1039999!
        Me.srptColorCoding.Left = 0.032!
        Me.srptColorCoding.Name = "srptColorCoding"
        Me.srptColorCoding.Report = Nothing
        Me.srptColorCoding.ReportName = "srptColorCoding"
        Me.srptColorCoding.Top = 2.052!
        Me.srptColorCoding.Width = 7.292!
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
        'rptSceneCardDetails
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
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.PageFooter1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight: normal; fo" &
            "nt-size: 10pt; color: Black; ddo-char-set: 204", "Normal"))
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
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNotes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLocation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtStartDateTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEndDateTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBeat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label11, System.ComponentModel.ISupportInitialize).EndInit()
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
    Private WithEvents Label2 As DataDynamics.ActiveReports.Label
    Private WithEvents txtNotes As DataDynamics.ActiveReports.TextBox
    Private WithEvents Label3 As DataDynamics.ActiveReports.Label
    Private WithEvents Label4 As DataDynamics.ActiveReports.Label
    Private WithEvents Line3 As DataDynamics.ActiveReports.Line
    Private WithEvents Line4 As DataDynamics.ActiveReports.Line
    Private WithEvents Line5 As DataDynamics.ActiveReports.Line
    Private WithEvents Line6 As DataDynamics.ActiveReports.Line
    Private WithEvents Label5 As DataDynamics.ActiveReports.Label
    Private WithEvents Line7 As DataDynamics.ActiveReports.Line
    Private WithEvents Label6 As DataDynamics.ActiveReports.Label
    Private WithEvents srptSetups As DataDynamics.ActiveReports.SubReport
    Private WithEvents srptPayoffs As DataDynamics.ActiveReports.SubReport
    Private WithEvents srptCharacters As DataDynamics.ActiveReports.SubReport
    Private WithEvents srptAttachments As DataDynamics.ActiveReports.SubReport
    Private WithEvents Label7 As DataDynamics.ActiveReports.Label
    Private WithEvents txtLocation As DataDynamics.ActiveReports.TextBox
    Private WithEvents Label8 As DataDynamics.ActiveReports.Label
    Private WithEvents txtStartDateTime As DataDynamics.ActiveReports.TextBox
    Private WithEvents Label9 As DataDynamics.ActiveReports.Label
    Private WithEvents txtEndDateTime As DataDynamics.ActiveReports.TextBox
    Private WithEvents Line8 As DataDynamics.ActiveReports.Line
    Private WithEvents Line9 As DataDynamics.ActiveReports.Line
    Private WithEvents Line10 As DataDynamics.ActiveReports.Line
    Private WithEvents Label10 As DataDynamics.ActiveReports.Label
    Private WithEvents txtBeat As DataDynamics.ActiveReports.TextBox
    Private WithEvents Line11 As DataDynamics.ActiveReports.Line
    Private WithEvents Label11 As DataDynamics.ActiveReports.Label
    Private WithEvents srptColorCoding As DataDynamics.ActiveReports.SubReport
    Private WithEvents txtFiltering As DataDynamics.ActiveReports.TextBox
    Private WithEvents picLogo As DataDynamics.ActiveReports.Picture
End Class
