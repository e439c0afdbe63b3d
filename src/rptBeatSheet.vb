' Builds a beat-sheet report. The page header shows the screenplay's title, genre, logline and
' today's date, and each FetchData call fills one row for beat numbers 1 to 15. Screenplay and
' BoardSections must be set before the report runs.
Option Strict On

Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document

Public Class rptBeatSheet

    Public Screenplay As ScreenplayClasses.Screenplay
    Public BoardSections As GeneralClasses.BoardSections
    Private _RowCounter As Integer = 1
    Public HidePageNumbers As Boolean = False

    Private Sub PageHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader1.Format
        lblTitle.Text = Me.Screenplay.ScreenplayTitle
        ' If a fixed month-first date string fails to parse, the current culture reads day first,
        ' so the date is shown day/month/year.
        If Not IsDate("6/18/2010") Then
            txtReportDate.Text = Format(Today, "dd/MM/yyyy")
        Else
            txtReportDate.Text = Format(Today, "MM/dd/yyyy")
        End If
        lblGenre.Text = Me.Screenplay.Genre
        txtLogline.Text = Me.Screenplay.CurrentLogline.Logline
    End Sub

    Private Sub rptBeatSheet_FetchData(sender As Object, eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData
        ' The counter starts at 1 and rises once per row, so fifteen rows are produced and the
        ' sixteenth call ends the data.
        If _RowCounter > 15 Then
            eArgs.EOF = True
        Else
            lblBeat.Text = BoardSections.BeatLabelForBeat(CShort(_RowCounter))
            txtBeat.Text = String.Empty
            ' Every beat is scanned, so if two beats share this number, the last one's description
            ' wins.
            For Each BeatItem As ScreenplayClasses.Beat In Me.Screenplay.Beats
                ' With no beat for this number, the row keeps its label and an empty description.
                If BeatItem.BeatNumber = _RowCounter Then
                    lblBeat.Text = BoardSections.BeatLabelForBeat(CShort(_RowCounter))
                    txtBeat.Text = BeatItem.Description
                End If
            Next
            _RowCounter += 1
            eArgs.EOF = False
        End If
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        If HidePageNumbers Then
            txtPageNumbering.Visible = False
        End If
    End Sub

End Class
