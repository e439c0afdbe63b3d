<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class srptSceneCharacters
    Inherits DataDynamics.ActiveReports.ActiveReport

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    Private WithEvents Detail1 As DataDynamics.ActiveReports.Detail
    Private WithEvents picPhoto As DataDynamics.ActiveReports.Picture
    Private WithEvents txtName As DataDynamics.ActiveReports.TextBox
    Private WithEvents txtDescription As DataDynamics.ActiveReports.TextBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(srptSceneCharacters))
        Me.Detail1 = New DataDynamics.ActiveReports.Detail()
        Me.picPhoto = New DataDynamics.ActiveReports.Picture()
        Me.txtName = New DataDynamics.ActiveReports.TextBox()
        Me.txtDescription = New DataDynamics.ActiveReports.TextBox()
        CType(Me.picPhoto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail1
        '
        Me.Detail1.ColumnSpacing = 0.0!
        Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.picPhoto, Me.txtName, Me.txtDescription})
        Me.Detail1.Height = 0.65625!
        Me.Detail1.KeepTogether = True
        Me.Detail1.Name = "Detail1"
        '
        'picPhoto
        '
        Me.picPhoto.Height = 0.512!
        Me.picPhoto.HyperLink = Nothing
        Me.picPhoto.ImageData = Nothing
        Me.picPhoto.Left = 0.03!
        Me.picPhoto.LineColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.picPhoto.Name = "picPhoto"
        Me.picPhoto.SizeMode = DataDynamics.ActiveReports.SizeModes.Stretch
        Me.picPhoto.Top = 0.04!
        Me.picPhoto.Visible = False
        Me.picPhoto.Width = 0.672!
        '
        'txtName
        '
        Me.txtName.CanGrow = False
        Me.txtName.Height = 0.177!
        Me.txtName.Left = 0.989!
        Me.txtName.Name = "txtName"
        Me.txtName.Style = "font-size: 9pt; font-weight: bold"
        Me.txtName.Text = Nothing
        Me.txtName.Top = 0.04!
        Me.txtName.Width = 6.241!
        '
        'txtDescription
        '
        Me.txtDescription.Height = 0.26!
        Me.txtDescription.Left = 0.989!
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Style = "font-size: 9pt; font-weight: normal"
        Me.txtDescription.Text = Nothing
        Me.txtDescription.Top = 0.287!
        Me.txtDescription.Width = 6.241!
        '
        'srptSceneCharacters
        '
        Me.MasterReport = False
        Me.PageSettings.Margins.Left = 0.5!
        Me.PageSettings.Margins.Right = 0.5!
        Me.PageSettings.PaperHeight = 11.0!
        Me.PageSettings.PaperWidth = 8.5!
        Me.PrintWidth = 7.479167!
        Me.Sections.Add(Me.Detail1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight: norma" &
            "l; font-size: 10pt; color: Black; ddo-char-set: 204", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style: ita" &
            "lic", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"))
        CType(Me.picPhoto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
    End Sub

End Class
