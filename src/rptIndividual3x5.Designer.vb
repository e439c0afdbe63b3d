Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class rptIndividual3x5
    Inherits DataDynamics.ActiveReports.ActiveReport

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(rptIndividual3x5))
        Me.Detail1 = New DataDynamics.ActiveReports.Detail()
        Me.txtDescription = New DataDynamics.ActiveReports.TextBox()
        Me.txtNotes = New DataDynamics.ActiveReports.TextBox()
        Me.lblNotes = New DataDynamics.ActiveReports.Label()
        Me.lneNotes = New DataDynamics.ActiveReports.Line()
        Me.lneCharacters = New DataDynamics.ActiveReports.Line()
        Me.txtCharacters = New DataDynamics.ActiveReports.TextBox()
        Me.lblCharacters = New DataDynamics.ActiveReports.Label()
        Me.txtHeading = New DataDynamics.ActiveReports.TextBox()
        Me.Line3 = New DataDynamics.ActiveReports.Line()
        Me.txtPageNumber = New DataDynamics.ActiveReports.TextBox()
        Me.lblEmotionalChange = New DataDynamics.ActiveReports.Label()
        Me.txtEmotionalChange = New DataDynamics.ActiveReports.TextBox()
        Me.txtConflict = New DataDynamics.ActiveReports.TextBox()
        Me.Line1 = New DataDynamics.ActiveReports.Line()
        Me.Line2 = New DataDynamics.ActiveReports.Line()
        Me.Label1 = New DataDynamics.ActiveReports.Label()
        Me.Line4 = New DataDynamics.ActiveReports.Line()
        Me.GroupHeader1 = New DataDynamics.ActiveReports.GroupHeader()
        Me.GroupFooter1 = New DataDynamics.ActiveReports.GroupFooter()
        Me.txtEmotionalChangeType = New DataDynamics.ActiveReports.TextBox()
        Me.Line7 = New DataDynamics.ActiveReports.Line()
        Me.shp1 = New DataDynamics.ActiveReports.Shape()
        Me.shp2 = New DataDynamics.ActiveReports.Shape()
        Me.shp3 = New DataDynamics.ActiveReports.Shape()
        Me.shp4 = New DataDynamics.ActiveReports.Shape()
        Me.shp5 = New DataDynamics.ActiveReports.Shape()
        Me.shp6 = New DataDynamics.ActiveReports.Shape()
        Me.Line5 = New DataDynamics.ActiveReports.Line()
        Me.txtColor1 = New DataDynamics.ActiveReports.TextBox()
        Me.txtColor2 = New DataDynamics.ActiveReports.TextBox()
        Me.txtColor3 = New DataDynamics.ActiveReports.TextBox()
        Me.txtColor4 = New DataDynamics.ActiveReports.TextBox()
        Me.txtColor5 = New DataDynamics.ActiveReports.TextBox()
        Me.txtColor6 = New DataDynamics.ActiveReports.TextBox()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCharacters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblCharacters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHeading, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPageNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblEmotionalChange, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmotionalChange, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtConflict, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmotionalChangeType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtColor1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtColor2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtColor3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtColor4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtColor5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtColor6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail1
        '
        Me.Detail1.ColumnSpacing = 0!
        Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.txtDescription, Me.txtNotes, Me.lblNotes, Me.lneNotes, Me.lneCharacters, Me.txtCharacters, Me.lblCharacters})
        Me.Detail1.Height = 1.74025!
        Me.Detail1.Name = "Detail1"
        '
        'txtDescription
        '
        Me.txtDescription.CanShrink = True
        Me.txtDescription.Height = 0.7090001!
        Me.txtDescription.Left = 0!
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Text = Nothing
        Me.txtDescription.Top = 0!
        Me.txtDescription.Width = 4.782!
        '
        'txtNotes
        '
        Me.txtNotes.CanShrink = True
        Me.txtNotes.Height = 0.209!
        Me.txtNotes.Left = 0.03!
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Text = Nothing
        Me.txtNotes.Top = 0.96!
        Me.txtNotes.Width = 4.752!
        '
        'lblNotes
        '
        Me.lblNotes.Height = 0.1666667!
        Me.lblNotes.HyperLink = Nothing
        Me.lblNotes.Left = 0.014!
        Me.lblNotes.Name = "lblNotes"
        Me.lblNotes.Style = "font-size: 9.75pt; font-weight: bold"
        Me.lblNotes.Text = "Notes:"
        Me.lblNotes.Top = 0.771!
        Me.lblNotes.Width = 0.6354167!
        '
        'lneNotes
        '
        Me.lneNotes.Height = 0.002499998!
        Me.lneNotes.Left = 0!
        Me.lneNotes.LineWeight = 1.0!
        Me.lneNotes.Name = "lneNotes"
        Me.lneNotes.Top = 0.7405!
        Me.lneNotes.Width = 4.8!
        Me.lneNotes.X1 = 0!
        Me.lneNotes.X2 = 4.8!
        Me.lneNotes.Y1 = 0.743!
        Me.lneNotes.Y2 = 0.7405!
        '
        'lneCharacters
        '
        Me.lneCharacters.Height = 0.002499938!
        Me.lneCharacters.Left = 0!
        Me.lneCharacters.LineWeight = 1.0!
        Me.lneCharacters.Name = "lneCharacters"
        Me.lneCharacters.Top = 1.1955!
        Me.lneCharacters.Width = 4.8!
        Me.lneCharacters.X1 = 0!
        Me.lneCharacters.X2 = 4.8!
        Me.lneCharacters.Y1 = 1.198!
        Me.lneCharacters.Y2 = 1.1955!
        '
        'txtCharacters
        '
        Me.txtCharacters.CanShrink = True
        Me.txtCharacters.Height = 0.209!
        Me.txtCharacters.Left = 0.03!
        Me.txtCharacters.Name = "txtCharacters"
        Me.txtCharacters.Text = Nothing
        Me.txtCharacters.Top = 1.421!
        Me.txtCharacters.Width = 4.752!
        '
        'lblCharacters
        '
        Me.lblCharacters.Height = 0.1666667!
        Me.lblCharacters.HyperLink = Nothing
        Me.lblCharacters.Left = 0.014!
        Me.lblCharacters.Name = "lblCharacters"
        Me.lblCharacters.Style = "font-size: 9.75pt; font-weight: bold"
        Me.lblCharacters.Text = "Characters:"
        Me.lblCharacters.Top = 1.2315!
        Me.lblCharacters.Width = 1.226!
        '
        'txtHeading
        '
        Me.txtHeading.CanGrow = False
        Me.txtHeading.DataField = "SceneHeading"
        Me.txtHeading.Height = 0.2083333!
        Me.txtHeading.Left = 0!
        Me.txtHeading.MultiLine = False
        Me.txtHeading.Name = "txtHeading"
        Me.txtHeading.Style = "font-size: 9.75pt; font-weight: bold"
        Me.txtHeading.Text = Nothing
        Me.txtHeading.Top = 0!
        Me.txtHeading.Width = 4.187!
        '
        'Line3
        '
        Me.Line3.Height = 0.002916694!
        Me.Line3.Left = 0!
        Me.Line3.LineWeight = 1.0!
        Me.Line3.Name = "Line3"
        Me.Line3.Top = 0.208!
        Me.Line3.Width = 4.8!
        Me.Line3.X1 = 0!
        Me.Line3.X2 = 4.8!
        Me.Line3.Y1 = 0.208!
        Me.Line3.Y2 = 0.2109167!
        '
        'txtPageNumber
        '
        Me.txtPageNumber.CanGrow = False
        Me.txtPageNumber.DataField = "PageNumber"
        Me.txtPageNumber.Height = 0.2!
        Me.txtPageNumber.Left = 4.187!
        Me.txtPageNumber.Name = "txtPageNumber"
        Me.txtPageNumber.Style = "text-align: right; white-space: nowrap"
        Me.txtPageNumber.Text = Nothing
        Me.txtPageNumber.Top = 0!
        Me.txtPageNumber.Width = 0.5949998!
        '
        'lblEmotionalChange
        '
        Me.lblEmotionalChange.Height = 0.2!
        Me.lblEmotionalChange.HyperLink = Nothing
        Me.lblEmotionalChange.Left = 0.01!
        Me.lblEmotionalChange.Name = "lblEmotionalChange"
        Me.lblEmotionalChange.Style = "text-align: center"
        Me.lblEmotionalChange.Text = "+/-"
        Me.lblEmotionalChange.Top = 0.01!
        Me.lblEmotionalChange.Width = 0.289!
        '
        'txtEmotionalChange
        '
        Me.txtEmotionalChange.CanGrow = False
        Me.txtEmotionalChange.DataField = "EmotionalChange"
        Me.txtEmotionalChange.Height = 0.2!
        Me.txtEmotionalChange.Left = 0.31!
        Me.txtEmotionalChange.Name = "txtEmotionalChange"
        Me.txtEmotionalChange.Style = "white-space: nowrap"
        Me.txtEmotionalChange.Text = Nothing
        Me.txtEmotionalChange.Top = 0!
        Me.txtEmotionalChange.Width = 4.49!
        '
        'txtConflict
        '
        Me.txtConflict.CanGrow = False
        Me.txtConflict.DataField = "Conflict"
        Me.txtConflict.Height = 0.2!
        Me.txtConflict.Left = 0.31!
        Me.txtConflict.Name = "txtConflict"
        Me.txtConflict.Style = "white-space: nowrap"
        Me.txtConflict.Text = Nothing
        Me.txtConflict.Top = 0.222!
        Me.txtConflict.Width = 4.49!
        '
        'Line1
        '
        Me.Line1.Height = 0!
        Me.Line1.Left = 0.008!
        Me.Line1.LineWeight = 1.0!
        Me.Line1.Name = "Line1"
        Me.Line1.Top = 0.21!
        Me.Line1.Width = 4.772!
        Me.Line1.X1 = 0.008!
        Me.Line1.X2 = 4.78!
        Me.Line1.Y1 = 0.21!
        Me.Line1.Y2 = 0.21!
        '
        'Line2
        '
        Me.Line2.Height = 0.422!
        Me.Line2.Left = 0.3!
        Me.Line2.LineWeight = 1.0!
        Me.Line2.Name = "Line2"
        Me.Line2.Top = 2.980232E-08!
        Me.Line2.Width = 0!
        Me.Line2.X1 = 0.3!
        Me.Line2.X2 = 0.3!
        Me.Line2.Y1 = 0.422!
        Me.Line2.Y2 = 2.980232E-08!
        '
        'Label1
        '
        Me.Label1.Height = 0.19!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 0!
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "text-align: center"
        Me.Label1.Text = ">" & Global.Microsoft.VisualBasic.ChrW(60)
        Me.Label1.Top = 0.222!
        Me.Label1.Width = 0.29!
        '
        'Line4
        '
        Me.Line4.Height = 0!
        Me.Line4.Left = -9.313226E-10!
        Me.Line4.LineWeight = 1.0!
        Me.Line4.Name = "Line4"
        Me.Line4.Top = 0!
        Me.Line4.Width = 4.78!
        Me.Line4.X1 = -9.313226E-10!
        Me.Line4.X2 = 4.78!
        Me.Line4.Y1 = 0!
        Me.Line4.Y2 = 0!
        '
        'GroupHeader1
        '
        Me.GroupHeader1.CanGrow = False
        Me.GroupHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.txtHeading, Me.Line3, Me.txtPageNumber})
        Me.GroupHeader1.DataField = "SceneCardID"
        Me.GroupHeader1.GroupKeepTogether = DataDynamics.ActiveReports.GroupKeepTogether.All
        Me.GroupHeader1.Height = 0.21875!
        Me.GroupHeader1.Name = "GroupHeader1"
        Me.GroupHeader1.RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.OnPage
        '
        'GroupFooter1
        '
        Me.GroupFooter1.CanGrow = False
        Me.GroupFooter1.CanShrink = True
        Me.GroupFooter1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.txtEmotionalChange, Me.lblEmotionalChange, Me.txtConflict, Me.Line1, Me.Line2, Me.Label1, Me.Line4, Me.txtEmotionalChangeType, Me.Line7, Me.shp1, Me.shp2, Me.shp3, Me.shp4, Me.shp5, Me.shp6, Me.Line5, Me.txtColor1, Me.txtColor2, Me.txtColor3, Me.txtColor4, Me.txtColor5, Me.txtColor6})
        Me.GroupFooter1.Height = 0.5905278!
        Me.GroupFooter1.KeepTogether = True
        Me.GroupFooter1.Name = "GroupFooter1"
        Me.GroupFooter1.PrintAtBottom = True
        '
        'txtEmotionalChangeType
        '
        Me.txtEmotionalChangeType.CanGrow = False
        Me.txtEmotionalChangeType.DataField = "EmotionalChangeType"
        Me.txtEmotionalChangeType.Height = 0.2!
        Me.txtEmotionalChangeType.Left = 0.23!
        Me.txtEmotionalChangeType.Name = "txtEmotionalChangeType"
        Me.txtEmotionalChangeType.Style = "white-space: nowrap"
        Me.txtEmotionalChangeType.Text = Nothing
        Me.txtEmotionalChangeType.Top = 0.202!
        Me.txtEmotionalChangeType.Visible = False
        Me.txtEmotionalChangeType.Width = 0.2!
        '
        'Line7
        '
        Me.Line7.Height = 0.422!
        Me.Line7.Left = 0.012!
        Me.Line7.LineWeight = 1.0!
        Me.Line7.Name = "Line7"
        Me.Line7.Top = 2.980232E-08!
        Me.Line7.Width = 0!
        Me.Line7.X1 = 0.012!
        Me.Line7.X2 = 0.012!
        Me.Line7.Y1 = 0.422!
        Me.Line7.Y2 = 2.980232E-08!
        '
        'shp1
        '
        Me.shp1.Height = 0.125!
        Me.shp1.Left = 0.01!
        Me.shp1.Name = "shp1"
        Me.shp1.RoundingRadius = 9.999999!
        Me.shp1.Top = 0.423!
        Me.shp1.Width = 0.79!
        '
        'shp2
        '
        Me.shp2.Height = 0.125!
        Me.shp2.Left = 0.8!
        Me.shp2.Name = "shp2"
        Me.shp2.RoundingRadius = 9.999999!
        Me.shp2.Top = 0.423!
        Me.shp2.Width = 0.79!
        '
        'shp3
        '
        Me.shp3.Height = 0.125!
        Me.shp3.Left = 1.59!
        Me.shp3.Name = "shp3"
        Me.shp3.RoundingRadius = 9.999999!
        Me.shp3.Top = 0.423!
        Me.shp3.Width = 0.79!
        '
        'shp4
        '
        Me.shp4.Height = 0.125!
        Me.shp4.Left = 2.38!
        Me.shp4.Name = "shp4"
        Me.shp4.RoundingRadius = 9.999999!
        Me.shp4.Top = 0.423!
        Me.shp4.Width = 0.79!
        '
        'shp5
        '
        Me.shp5.Height = 0.125!
        Me.shp5.Left = 3.17!
        Me.shp5.Name = "shp5"
        Me.shp5.RoundingRadius = 9.999999!
        Me.shp5.Top = 0.423!
        Me.shp5.Width = 0.79!
        '
        'shp6
        '
        Me.shp6.Height = 0.125!
        Me.shp6.Left = 3.96!
        Me.shp6.Name = "shp6"
        Me.shp6.RoundingRadius = 9.999999!
        Me.shp6.Top = 0.423!
        Me.shp6.Width = 0.822!
        '
        'Line5
        '
        Me.Line5.Height = 0.42!
        Me.Line5.Left = 4.78!
        Me.Line5.LineWeight = 1.0!
        Me.Line5.Name = "Line5"
        Me.Line5.Top = 2.980232E-08!
        Me.Line5.Width = 0!
        Me.Line5.X1 = 4.78!
        Me.Line5.X2 = 4.78!
        Me.Line5.Y1 = 0.42!
        Me.Line5.Y2 = 2.980232E-08!
        '
        'txtColor1
        '
        Me.txtColor1.DataField = "Color1"
        Me.txtColor1.Height = 0.1666667!
        Me.txtColor1.Left = 0.4583333!
        Me.txtColor1.Name = "txtColor1"
        Me.txtColor1.Text = Nothing
        Me.txtColor1.Top = 0.7083333!
        Me.txtColor1.Visible = False
        Me.txtColor1.Width = 0.34375!
        '
        'txtColor2
        '
        Me.txtColor2.DataField = "Color2"
        Me.txtColor2.Height = 0.1666667!
        Me.txtColor2.Left = 0.896!
        Me.txtColor2.Name = "txtColor2"
        Me.txtColor2.Text = Nothing
        Me.txtColor2.Top = 0.708!
        Me.txtColor2.Visible = False
        Me.txtColor2.Width = 0.34375!
        '
        'txtColor3
        '
        Me.txtColor3.DataField = "Color3"
        Me.txtColor3.Height = 0.1666667!
        Me.txtColor3.Left = 1.365!
        Me.txtColor3.Name = "txtColor3"
        Me.txtColor3.Text = Nothing
        Me.txtColor3.Top = 0.708!
        Me.txtColor3.Visible = False
        Me.txtColor3.Width = 0.34375!
        '
        'txtColor4
        '
        Me.txtColor4.DataField = "Color4"
        Me.txtColor4.Height = 0.1666667!
        Me.txtColor4.Left = 1.844!
        Me.txtColor4.Name = "txtColor4"
        Me.txtColor4.Text = Nothing
        Me.txtColor4.Top = 0.708!
        Me.txtColor4.Visible = False
        Me.txtColor4.Width = 0.34375!
        '
        'txtColor5
        '
        Me.txtColor5.DataField = "Color5"
        Me.txtColor5.Height = 0.1666667!
        Me.txtColor5.Left = 2.38!
        Me.txtColor5.Name = "txtColor5"
        Me.txtColor5.Text = Nothing
        Me.txtColor5.Top = 0.708!
        Me.txtColor5.Visible = False
        Me.txtColor5.Width = 0.34375!
        '
        'txtColor6
        '
        Me.txtColor6.DataField = "Color6"
        Me.txtColor6.Height = 0.1666667!
        Me.txtColor6.Left = 2.88!
        Me.txtColor6.Name = "txtColor6"
        Me.txtColor6.Text = Nothing
        Me.txtColor6.Top = 0.708!
        Me.txtColor6.Visible = False
        Me.txtColor6.Width = 0.34375!
        '
        'rptIndividual3x5
        '
        Me.MasterReport = False
        Me.PageSettings.DefaultPaperSize = False
        Me.PageSettings.DefaultPaperSource = False
        Me.PageSettings.Margins.Bottom = 0.125!
        Me.PageSettings.Margins.Left = 0.1!
        Me.PageSettings.Margins.Right = 0.1!
        Me.PageSettings.Margins.Top = 0.1!
        Me.PageSettings.Orientation = DataDynamics.ActiveReports.Document.PageOrientation.Landscape
        Me.PageSettings.PaperHeight = 5.0!
        Me.PageSettings.PaperKind = System.Drawing.Printing.PaperKind.Custom
        Me.PageSettings.PaperName = "Custom paper"
        Me.PageSettings.PaperSource = System.Drawing.Printing.PaperSourceKind.FormSource
        Me.PageSettings.PaperWidth = 3.0!
        Me.PrintWidth = 4.8!
        Me.Sections.Add(Me.GroupHeader1)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.GroupFooter1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight: normal; font" &
                    "-size: 10pt; color: Black; ddo-char-set: 204", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style: italic", "Head" &
                    "ing2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"))
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNotes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblNotes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCharacters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCharacters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHeading, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPageNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblEmotionalChange, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEmotionalChange, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtConflict, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEmotionalChangeType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtColor1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtColor2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtColor3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtColor4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtColor5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtColor6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Private WithEvents Detail1 As Detail
    Private WithEvents txtHeading As TextBox
    Private WithEvents Line3 As Line
    Private WithEvents lblEmotionalChange As Label
    Private WithEvents txtEmotionalChange As TextBox
    Private WithEvents txtConflict As TextBox
    Private WithEvents Line1 As Line
    Private WithEvents Line2 As Line
    Private WithEvents Label1 As Label
    Private WithEvents txtDescription As TextBox
    Private WithEvents Line4 As Line
    Private WithEvents txtNotes As TextBox
    Private WithEvents lblNotes As Label
    Private WithEvents lneNotes As Line
    Private WithEvents txtPageNumber As TextBox
    Private WithEvents GroupHeader1 As GroupHeader
    Private WithEvents GroupFooter1 As GroupFooter
    Private WithEvents txtEmotionalChangeType As TextBox
    Private WithEvents Line7 As Line
    Private WithEvents shp1 As Shape
    Private WithEvents shp2 As Shape
    Private WithEvents shp3 As Shape
    Private WithEvents shp4 As Shape
    Private WithEvents shp5 As Shape
    Private WithEvents shp6 As Shape
    Private WithEvents Line5 As Line
    Private WithEvents txtColor1 As TextBox
    Private WithEvents txtColor2 As TextBox
    Private WithEvents txtColor3 As TextBox
    Private WithEvents txtColor4 As TextBox
    Private WithEvents txtColor5 As TextBox
    Private WithEvents txtColor6 As TextBox
    Private WithEvents lneCharacters As Line
    Private WithEvents txtCharacters As TextBox
    Private WithEvents lblCharacters As Label
End Class
