<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class srptColorCoding
    Inherits DataDynamics.ActiveReports.ActiveReport

    'NOTE: The following procedure is required by ActiveReports Developer 6.0
    'It can be modified using the ActiveReports Developer 6.0 
    'Do not modify it using the code editor.
    Private WithEvents Detail1 As DataDynamics.ActiveReports.Detail
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(srptColorCoding))
        Me.Detail1 = New DataDynamics.ActiveReports.Detail()
        Me.txtDescription = New DataDynamics.ActiveReports.TextBox()
        Me.shpColor = New DataDynamics.ActiveReports.Shape()
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail1
        '
        Me.Detail1.ColumnCount = 2
        Me.Detail1.ColumnDirection = DataDynamics.ActiveReports.ColumnDirection.AcrossDown
        Me.Detail1.ColumnSpacing = 0.0!
        Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.txtDescription, Me.shpColor})
        Me.Detail1.Height = 0.3020834!
        Me.Detail1.KeepTogether = True
        Me.Detail1.Name = "Detail1"
        '
        'txtDescription
        '
        Me.txtDescription.CanShrink = True
        Me.txtDescription.Height = 0.208!
        Me.txtDescription.Left = 0.8010001!
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Style = "font-size: 9.75pt; font-weight: normal"
        Me.txtDescription.Text = Nothing
        Me.txtDescription.Top = 0.0470417!
        Me.txtDescription.Width = 2.729!
        '
        'shpColor
        '
        Me.shpColor.Height = 0.1979167!
        Me.shpColor.Left = 0.09399994!
        Me.shpColor.Name = "shpColor"
        Me.shpColor.RoundingRadius = 9.999999!
        Me.shpColor.Top = 0.0470417!
        Me.shpColor.Width = 0.5729167!
        '
        'srptColorCoding
        '
        Me.MasterReport = False
        Me.PageSettings.Margins.Left = 0.5!
        Me.PageSettings.Margins.Right = 0.5!
        Me.PageSettings.PaperHeight = 11.0!
        Me.PageSettings.PaperWidth = 8.5!
        Me.PrintWidth = 7.46875!
        Me.Sections.Add(Me.Detail1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight: normal; font-s" & _
                    "ize: 10pt; color: Black; ddo-char-set: 204", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style: italic", "He" & _
                    "ading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"))
        CType(Me.txtDescription, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Private WithEvents txtDescription As DataDynamics.ActiveReports.TextBox
    Private WithEvents shpColor As DataDynamics.ActiveReports.Shape
End Class
