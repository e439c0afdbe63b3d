<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class rptAvery3x5
    Inherits DataDynamics.ActiveReports.ActiveReport

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(rptAvery3x5))
        Me.Detail1 = New DataDynamics.ActiveReports.Detail()
        Me.txtDescription = New DataDynamics.ActiveReports.TextBox()
        Me.txtNotes = New DataDynamics.ActiveReports.TextBox()
        Me.txtCharacters = New DataDynamics.ActiveReports.TextBox()
        Me.txtHeading = New DataDynamics.ActiveReports.TextBox()
        Me.Line3 = New DataDynamics.ActiveReports.Line()
        Me.txtPageNumber = New DataDynamics.ActiveReports.TextBox()
        Me.txtNotesLabel = New DataDynamics.ActiveReports.TextBox()
        Me.txtCharactersLabel = New DataDynamics.ActiveReports.TextBox()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCharacters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHeading, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPageNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNotesLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCharactersLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail1
        '
        Me.Detail1.CanGrow = False
        Me.Detail1.ColumnSpacing = 0!
        Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.txtDescription, Me.txtNotes, Me.txtCharacters, Me.txtHeading, Me.Line3, Me.txtPageNumber, Me.txtNotesLabel, Me.txtCharactersLabel})
        Me.Detail1.Height = 3.0!
        Me.Detail1.KeepTogether = True
        Me.Detail1.Name = "Detail1"
        '
        'txtDescription
        '
        Me.txtDescription.CanShrink = True
        Me.txtDescription.Height = 0.177!
        Me.txtDescription.Left = 0!
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Text = Nothing
        Me.txtDescription.Top = 0.291!
        Me.txtDescription.Width = 4.782!
        '
        'txtNotes
        '
        Me.txtNotes.CanShrink = True
        Me.txtNotes.Height = 0.209!
        Me.txtNotes.Left = 0!
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Text = Nothing
        Me.txtNotes.Top = 0.7270001!
        Me.txtNotes.Width = 4.752!
        '
        'txtCharacters
        '
        Me.txtCharacters.CanShrink = True
        Me.txtCharacters.Height = 0.209!
        Me.txtCharacters.Left = 0!
        Me.txtCharacters.Name = "txtCharacters"
        Me.txtCharacters.Text = Nothing
        Me.txtCharacters.Top = 1.188!
        Me.txtCharacters.Width = 4.752!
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
        Me.txtHeading.Top = 0.06!
        Me.txtHeading.Width = 4.187!
        '
        'Line3
        '
        Me.Line3.Height = 0.002916694!
        Me.Line3.Left = 0!
        Me.Line3.LineWeight = 1.0!
        Me.Line3.Name = "Line3"
        Me.Line3.Top = 0.268!
        Me.Line3.Width = 4.8!
        Me.Line3.X1 = 0!
        Me.Line3.X2 = 4.8!
        Me.Line3.Y1 = 0.268!
        Me.Line3.Y2 = 0.2709167!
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
        Me.txtPageNumber.Top = 0.06!
        Me.txtPageNumber.Width = 0.5949998!
        '
        'txtNotesLabel
        '
        Me.txtNotesLabel.CanShrink = True
        Me.txtNotesLabel.Height = 0.209!
        Me.txtNotesLabel.Left = 0!
        Me.txtNotesLabel.Name = "txtNotesLabel"
        Me.txtNotesLabel.Style = "font-size: 9.75pt; font-weight: bold"
        Me.txtNotesLabel.Top = 0.498!
        Me.txtNotesLabel.Width = 4.752!
        '
        'txtCharactersLabel
        '
        Me.txtCharactersLabel.CanShrink = True
        Me.txtCharactersLabel.Height = 0.209!
        Me.txtCharactersLabel.Left = 0!
        Me.txtCharactersLabel.Name = "txtCharactersLabel"
        Me.txtCharactersLabel.Style = "font-size: 9.75pt; font-weight: bold"
        Me.txtCharactersLabel.Top = 0.9600001!
        Me.txtCharactersLabel.Width = 4.752!
        '
        'rptAvery3x5
        '
        Me.MasterReport = False
        Me.PageSettings.DefaultPaperSize = False
        Me.PageSettings.Margins.Bottom = 0.95!
        Me.PageSettings.Margins.Left = 1.85!
        Me.PageSettings.Margins.Right = 1.65!
        Me.PageSettings.Margins.Top = 1.05!
        Me.PageSettings.Orientation = DataDynamics.ActiveReports.Document.PageOrientation.Portrait
        Me.PageSettings.PaperHeight = 11.0!
        Me.PageSettings.PaperWidth = 8.5!
        Me.PrintWidth = 4.966667!
        Me.Sections.Add(Me.Detail1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight: norma" &
            "l; font-size: 10pt; color: Black; ddo-char-set: 204", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style: ita" &
            "lic", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"))
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNotes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCharacters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHeading, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPageNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNotesLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCharactersLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Private WithEvents Detail1 As DataDynamics.ActiveReports.Detail
    Private WithEvents txtHeading As DataDynamics.ActiveReports.TextBox
    Private WithEvents Line3 As DataDynamics.ActiveReports.Line
    Private WithEvents txtDescription As DataDynamics.ActiveReports.TextBox
    Private WithEvents txtNotes As DataDynamics.ActiveReports.TextBox
    Private WithEvents txtPageNumber As DataDynamics.ActiveReports.TextBox
    Private WithEvents txtCharacters As DataDynamics.ActiveReports.TextBox
    Private WithEvents txtNotesLabel As DataDynamics.ActiveReports.TextBox
    Private WithEvents txtCharactersLabel As DataDynamics.ActiveReports.TextBox
End Class
