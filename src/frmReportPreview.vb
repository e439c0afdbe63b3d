''' <summary>
''' Shows an ActiveReports report in the arvMain viewer and adds PDF, Excel and text export buttons
''' to the viewer's toolbar. Setting Report hands the report's Document to the viewer, and
''' CurrentPage pushes its value straight to the viewer as well. The viewer's Load handler inserts
''' three buttons with ids 333, 334 and 335. The ToolClick handler dispatches on those ids, asks for
''' a file name and runs the matching exporter on the viewer's document. Window preferences are
''' loaded on open and saved on close under the current user's name, and closing also disposes the
''' report.
''' </summary>
Public Class frmReportPreview

    Private _report As DataDynamics.ActiveReports.ActiveReport
    Private _CurrentPage As Short
    Public IsShowingScript As Boolean = False

    Public ScenePageNumbers As List(Of String)

    Public Property Report() As DataDynamics.ActiveReports.ActiveReport
        Get
            Return _report
        End Get
        Set(ByVal value As DataDynamics.ActiveReports.ActiveReport)
            _report = value
            ' The viewer displays the report's Document, not the report object, so assigning a new
            ' Report replaces what the viewer shows.
            arvMain.Document = _report.Document
        End Set
    End Property

    Public Property CurrentPage() As Short
        Get
            Return _CurrentPage
        End Get
        Set(ByVal value As Short)
            _CurrentPage = value
            ' Reading the property returns the last value set here, not a page the user has since
            ' moved to inside the viewer.
            arvMain.ReportViewer.CurrentPage = value
        End Set
    End Property

    Private Sub frmReportPreview_FormClosing(ByVal sender As Object,
        ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Releases the report and its rendered document as the form closes, then clears the field
        ' so the form no longer holds them.
        _report.Dispose()
        _report.Document.Dispose()

        _report = Nothing
        ' Saves the form's preferences keyed by the user name, the counterpart of the load in the
        ' Load handler.
        ToolKitNET.SavePreferences(Me, My.User.Name)

    End Sub

    Private Sub frmReportPreview_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ToolKitNET.LoadPreferences(Me, My.User.Name)
    End Sub

    Private Sub arvMain_Load(sender As Object, e As EventArgs) Handles arvMain.Load
        ' Icons come from the Images resource set in this program's assembly and are fetched by
        ' name with GetObject.
        Dim rm As New System.Resources.ResourceManager("RensaVan.Images", GetType(Global.RensaVan.My.Resources.Images).Assembly)

        ' The buttons below rely on this add order: Excel, PDF and NotePad take consecutive
        ' positions, which the buttons address as 14, 15 and 16.
        arvMain.Toolbar.Images.Images.Add(rm.GetObject("ExcelIcon")) ' pic can be replace with the new pic 
        arvMain.Toolbar.Images.Images.Add(rm.GetObject("PDFIcon")) ' pic can be replace with the new pic 
        arvMain.Toolbar.Images.Images.Add(rm.GetObject("NotePad")) ' pic can be replace with the new pic 

        'Creating  toolbar button for PDF Export
        Dim btnExportToPDF As New DataDynamics.ActiveReports.Toolbar.Button
        btnExportToPDF.Caption = "Export to pdf"
        btnExportToPDF.ToolTip = "Export to pdf"
        ' 15 is the PDF icon, the second image added above.
        btnExportToPDF.ImageIndex = 15
        btnExportToPDF.ButtonStyle = DataDynamics.ActiveReports.Toolbar.ButtonStyle.TextAndIcon
        ' arvMain_ToolClick identifies this button by its Id, so 333 must match the test there.
        btnExportToPDF.Id = 333
        ' Inserting at 2, 3 and 4 places the three export buttons side by side after the toolbar's
        ' first two tools.
        arvMain.Toolbar.Tools.Insert(2, btnExportToPDF)
        ' Clearing the local variable does not remove the button, because the toolbar keeps its
        ' own reference.
        btnExportToPDF = Nothing

        'Creating  toolbar button for Excel Export
        Dim btnExportToExcel As New DataDynamics.ActiveReports.Toolbar.Button
        btnExportToExcel.Caption = "Export to Excel"
        btnExportToExcel.ToolTip = "Export to Excel"
        ' 14 is the Excel icon, the first image added, and Id 334 selects the Excel branch in
        ' arvMain_ToolClick.
        btnExportToExcel.ImageIndex = 14
        btnExportToExcel.Id = 334
        arvMain.Toolbar.Tools.Insert(3, btnExportToExcel)
        btnExportToExcel = Nothing

        'Creating  toolbar button for Text Export
        Dim btnExportToText As New DataDynamics.ActiveReports.Toolbar.Button
        btnExportToText.Caption = "Export to Text"
        btnExportToText.ToolTip = "Export to Text"
        ' 16 is the NotePad icon, and Id 335 selects the text branch in arvMain_ToolClick.
        btnExportToText.ImageIndex = 16
        btnExportToText.Id = 335
        arvMain.Toolbar.Tools.Insert(4, btnExportToText)
        btnExportToText = Nothing
    End Sub

    Private Sub arvMain_ToolClick(ByVal sender As Object, ByVal e As DataDynamics.ActiveReports.Toolbar.ToolClickEventArgs) Handles arvMain.ToolClick

        Try
            ' One dialog serves all three formats. Each branch sets a title, a default name and a
            ' filter before showing it, and Cancel leaves without exporting. Clicks on any other
            ' tool match no branch and do nothing here.
            Dim dlgFileToExport As New SaveFileDialog
            If e.Tool.Id = 333 Then
                dlgFileToExport.Title = "Export to PDF"
                dlgFileToExport.FileName = "RensaVanReport.pdf"
                dlgFileToExport.Filter = "pdf Files (*.pdf)|*.pdf"
                If dlgFileToExport.ShowDialog = DialogResult.Cancel Then
                    Exit Sub
                End If
                ' Exports whatever the viewer currently holds, which is the document passed in
                ' through Report.
                PdfExport1.Export(arvMain.Document, dlgFileToExport.FileName)
            ElseIf e.Tool.Id = 334 Then
                dlgFileToExport.Title = "Export to Excel"
                dlgFileToExport.FileName = "RensaVanReport.xls"
                dlgFileToExport.Filter = "Excel Files (*.xls)|*.xls"
                If dlgFileToExport.ShowDialog = DialogResult.Cancel Then
                    Exit Sub
                End If
                XlsExport1.Export(arvMain.Document, dlgFileToExport.FileName)

            ElseIf e.Tool.Id = 335 Then
                dlgFileToExport.Title = "Export to Text"
                dlgFileToExport.FileName = "RensaVanReport.txt"
                dlgFileToExport.Filter = "Text Files (*.txt)|*.txt"
                If dlgFileToExport.ShowDialog = DialogResult.Cancel Then
                    Exit Sub
                End If

                TextExport1.Export(arvMain.Document, dlgFileToExport.FileName)
            End If

        Catch ex As Exception
            ' Any failure from the dialog or an exporter is shown in frmError, along with the
            ' serial number and the report's connection string.
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                ' Every report keeps the story it was run on in its Screenplay field.
                .FileName = CObj(_report).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error exporting report."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub

End Class
