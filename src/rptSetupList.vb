' Lists each scene set-up beside its paired pay-off, filling one detail row per FetchData call and
' using _RowCounter as a cursor into Screenplay.SceneSetups. Screenplay must be set before the
' report runs, because the header and every row read from it. The footer hides page numbering when
' HidePageNumbers is set.
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document

Public Class rptSetupList
    Public Screenplay As ScreenplayClasses.Screenplay
    Private _RowCounter As Integer = 0
    Public HidePageNumbers As Boolean = False

    Private Sub PageHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader1.Format
        lblTitle.Text = Screenplay.ScreenplayTitle
        ' If the current culture cannot parse this fixed month-first string, the date is shown
        ' day-first; otherwise month-first.
        If Not IsDate("6/18/2010") Then
            txtReportDate.Text = Format(Today, "dd/MM/yyyy")
        Else
            txtReportDate.Text = Format(Today, "MM/dd/yyyy")
        End If
    End Sub

    'displays set-ups attached to requested scene card scene and paired pay-off
    Private Sub rptSetupList_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles MyBase.FetchData

        ' Ends the data once the cursor passes the last set-up, or at once for an empty list.
        If Screenplay.SceneSetups.Count = 0 Or _RowCounter >= Screenplay.SceneSetups.Count Then
            eArgs.EOF = True
            Exit Sub
        End If

        'setup
        Dim strSetup As String = String.Empty
        Dim SceneSetup As ScreenplayClasses.SceneSetup = Screenplay.SceneSetups.Item(_RowCounter)

        'setup moments
        If SceneSetup.SceneCardID > 0 Then
            ' A set-up tied to a scene card gets a prefix such as "heading (p. 12)" and a line
            ' break before its text.
            strSetup = Screenplay.GetSceneForSceneCardID(SceneSetup.SceneCardID).Heading & " (p. " & Screenplay.GetSceneForSceneCardID(SceneSetup.SceneCardID).PageNumber & ")" & vbCrLf & SceneSetup.SceneSetup
        Else
            strSetup = SceneSetup.SceneSetup
        End If

        txtSetup.Text = strSetup

        'does set-up have a pay-off?
        If SceneSetup.ScenePayoffID = 0 Then

            ' A ScenePayoffID of zero means the set-up has no pay-off.
            txtPayoff.Text = "NO PAY-OFF"

        Else

            'payoff
            Dim strPayoff As String = String.Empty
            Dim ScenePayoff As ScreenplayClasses.ScenePayoff = Screenplay.GetPayoffForPayoffID(SceneSetup.ScenePayoffID)

            If ScenePayoff.SceneCardID > 0 Then
                strPayoff = Screenplay.GetSceneForSceneCardID(ScenePayoff.SceneCardID).Heading & " (p. " & Screenplay.GetSceneForSceneCardID(ScenePayoff.SceneCardID).PageNumber & ")" & vbCrLf & ScenePayoff.ScenePayoff
            Else
                strPayoff = ScenePayoff.ScenePayoff
            End If

            txtPayoff.Text = strPayoff

        End If

        ' The cursor advances only after this row's fields are filled, so the next call reads the
        ' next set-up.
        _RowCounter += 1

        ' EOF False makes the engine print this row and request another.
        eArgs.EOF = False

    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        ' This only hides the numbering and never shows it again.
        If HidePageNumbers Then txtPageNumbering.Visible = False
    End Sub


End Class
