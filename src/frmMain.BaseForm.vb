Imports System.Data.SQLite
Imports System.Drawing.Drawing2D
Imports System.Web.UI
Imports ActiveReports
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document.Section
Imports GrapeCity.ActiveReports.Export.Html.Section
Imports GrapeCity.ActiveReports.Export.Pdf.Section
Imports GrapeCity.ActiveReports.Export.Text.Section
Imports Microsoft.VisualBasic.PowerPacks
Imports RensaVan.Beats

Partial Public Class frmMain

    Inherits System.Windows.Forms.Form


End Class
