' Lists scene cards in an ActiveReports report: the caller sets Screenplay, Scenes, Filtering and
' HidePageNumbers, then FetchData supplies one card per record while the header and footer Format
' events fill in the title, date, filter text and page-number visibility.
Option Explicit On

Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports RensaVan.ScreenplayClasses
Imports SaveTheCat.StorageClasses

Public Class rptSceneCardSummary
    Public Screenplay As Screenplay
    Dim _RowCounter As Integer = 0
    Public Scenes As List(Of ScreenplayClasses.SceneCard)
    Public Filtering As String = String.Empty
    Public HidePageNumbers As Boolean = False

    Private Sub PageHeader1_Format(sender As Object, e As EventArgs) Handles PageHeader1.Format
        lblTitle.Text = Screenplay.ScreenplayTitle
        ' IsDate follows the current culture, and 18 cannot be a month, so this is true only where
        ' dates parse month-first, choosing MM/dd/yyyy there and dd/MM/yyyy elsewhere.
        If IsDate("6/18/2010") Then
            txtReportDate.Text = Format(Today, "MM/dd/yyyy")
        Else
            txtReportDate.Text = Format(Today, "dd/MM/yyyy")
        End If
        txtFiltering.Text = Filtering
        If Filtering <> String.Empty Then
            txtFiltering.Visible = True
        End If
    End Sub

    Private Sub rptSceneCardSummary_FetchData(sender As Object, eArgs As ActiveReport.FetchEventArgs) Handles Me.FetchData
        ' _RowCounter walks Scenes in order; with three cards, calls one to three bind indexes 0
        ' to 2 and the fourth call sets EOF.
        If (Scenes.Count = 0) Or (_RowCounter >= Scenes.Count) Then
            eArgs.EOF = True
            Exit Sub
        End If
        Dim SC As ScreenplayClasses.SceneCard = Scenes(_RowCounter)
        txtHeading.Text = SC.Heading
        txtDescription.Text = SC.Description
        txtEmotionalChange.Text = SC.EmotionalChange
        txtConflict.Text = SC.Conflict
        txtPageNumber.Text = SC.PageNumber
        _RowCounter += 1
        eArgs.EOF = False

    End Sub

    Private Sub PageFooter1_Format(sender As Object, e As EventArgs) Handles PageFooter1.Format
        If HidePageNumbers Then
            txtPageNumbering.Visible = False
        End If
    End Sub
End Class
