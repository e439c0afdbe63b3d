<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportPreview
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReportPreview))
        Me.arvMain = New DataDynamics.ActiveReports.Viewer.Viewer()
        Me.PdfExport1 = New DataDynamics.ActiveReports.Export.Pdf.PdfExport()
        Me.XlsExport1 = New DataDynamics.ActiveReports.Export.Xls.XlsExport()
        Me.TextExport1 = New DataDynamics.ActiveReports.Export.Text.TextExport()
        Me.SuspendLayout()
        '
        'arvMain
        '
        Me.arvMain.BackColor = System.Drawing.SystemColors.Control
        Me.arvMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.arvMain.Document = New DataDynamics.ActiveReports.Document.Document("ARNet Document")
        Me.arvMain.Location = New System.Drawing.Point(0, 0)
        Me.arvMain.Name = "arvMain"
        Me.arvMain.ReportViewer.CurrentPage = 0
        Me.arvMain.ReportViewer.MultiplePageCols = 3
        Me.arvMain.ReportViewer.MultiplePageRows = 2
        Me.arvMain.ReportViewer.ViewType = DataDynamics.ActiveReports.Viewer.ViewType.Normal
        Me.arvMain.Size = New System.Drawing.Size(837, 611)
        Me.arvMain.TabIndex = 2
        Me.arvMain.TableOfContents.Text = "Contents"
        Me.arvMain.TableOfContents.Width = 200
        Me.arvMain.TabTitleLength = 35
        Me.arvMain.Toolbar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'XlsExport1
        '
        Me.XlsExport1.Tweak = 0
        '
        'TextExport1
        '
        Me.TextExport1.Encoding = CType(resources.GetObject("TextExport1.Encoding"), System.Text.Encoding)
        '
        'frmReportPreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(837, 611)
        Me.Controls.Add(Me.arvMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmReportPreview"
        Me.Text = "Report Preview"
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents arvMain As DataDynamics.ActiveReports.Viewer.Viewer
    Friend WithEvents PdfExport1 As DataDynamics.ActiveReports.Export.Pdf.PdfExport
    Friend WithEvents XlsExport1 As DataDynamics.ActiveReports.Export.Xls.XlsExport
    Friend WithEvents TextExport1 As DataDynamics.ActiveReports.Export.Text.TextExport
End Class
