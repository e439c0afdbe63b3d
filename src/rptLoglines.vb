''' <summary>
''' Displays the Screenplay loglines - both the current and all the others
''' </summary>
Public Class rptLoglines

    ''' <summary>
    ''' Primary screenplay object.
    ''' </summary>
    Public Screenplay As ScreenplayClasses.Screenplay
    ''' <summary>
    ''' Zero-based position, among the loglines other than the current one, of the next row
    ''' FetchData will fill; it only ever increases.
    ''' </summary>
    Private _RowCounter As Integer = 0
    Public HidePageNumbers As Boolean = False

    Private Sub PageHeader1_Format(sender As Object, e As EventArgs) Handles PageHeader1.Format
        lblTitle.Text = Screenplay.ScreenplayTitle
        ' If the current culture parses this month-first date string, today is shown month-first;
        ' otherwise it is shown day-first.
        If Not IsDate("6/18/2010") Then
            txtReportDate.Text = Format(Today, "dd/MM/yyyy")
        Else
            txtReportDate.Text = Format(Today, "MM/dd/yyyy")
        End If

        lblGenre.Text = Screenplay.Genre
        txtLogline.Text = Screenplay.CurrentLogline.Logline

    End Sub

    Private Sub rptLoglines_FetchData(sender As Object, eArgs As FetchEventArgs) Handles Me.FetchData
        Dim index As Int16 = 0

        ' One row is emitted per non-current logline, so data ends after Count - 1 rows; with 3
        ' loglines, counters 0 and 1 fill rows and 2 > 1 sets EOF.
        If _RowCounter > Screenplay.Loglines.Count - 2 Then
            eArgs.EOF = True
        Else

            For Each log As ScreenplayClasses.Logline In Screenplay.Loglines

                ' index counts only non-current loglines, so the current logline is skipped
                ' without consuming a row.
                If log IsNot Screenplay.CurrentLogline Then
                    If index = _RowCounter Then

                        txtOtherLogline.Text = log.Logline

                        Exit For
                    End If
                    index += 1
                End If

            Next

            _RowCounter += 1
            eArgs.EOF = False
        End If
    End Sub

    Private Sub PageFooter1_Format(sender As Object, e As EventArgs) Handles PageFooter1.Format
        ' The page numbers are only ever hidden here, never made visible again.
        If HidePageNumbers = True Then
            txtPageNumbering.Visible = False
        End If
    End Sub
End Class
