' Fills an unbound ActiveReports report with one row per scene payoff in Screenplay, with each
' payoff beside its set-up. FetchData walks ScenePayoffs by index through _RowCounter and fills
' the two text boxes, while the header shows the title and date. Screenplay must be set before the
' report runs.
Imports DataDynamics.ActiveReports

Public Class rptPayoffList
    Inherits DataDynamics.ActiveReports.ActiveReport

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Screenplay As ScreenplayClasses.Screenplay
    Private _RowCounter As Integer = 0

    Public HidePageNumbers As Boolean = False

    Private Sub PageHeader1_Format(sender As Object, e As EventArgs) Handles PageHeader1.Format
        Me.lblTitle.Text = Screenplay.ScreenplayTitle

        ' The date layout depends on the current culture: if a month-first test string does not
        ' parse as a date, the day-first format is used.
        If IsDate("6/18/2010") = False Then
            Me.txtReportDate.Text = Format(Today, "dd/MM/yyyy")
        Else
            Me.txtReportDate.Text = Format(Today, "MM/dd/yyyy")
        End If

    End Sub

    Private Sub rptPayoffList_FetchData(ByVal sender As Object, ByVal eArgs As ActiveReport.FetchEventArgs) Handles MyBase.FetchData

        ' With 3 payoffs, rows 0, 1 and 2 are fetched, and the fourth call ends the data.
        If Screenplay.ScenePayoffs.Count = 0 Or _RowCounter >= Screenplay.ScenePayoffs.Count Then
            eArgs.EOF = True
        Else

            Dim PayoffText As String = String.Empty
            Dim Payoff As ScreenplayClasses.ScenePayoff = Screenplay.ScenePayoffs(_RowCounter)
            ' A SceneCardID above zero links the text to a scene, so that scene's heading and page
            ' are put on a line above it.
            If Payoff.SceneCardID > 0 Then
                PayoffText = Screenplay.GetSceneForSceneCardID(Payoff.SceneCardID).Heading & " (p. " & Screenplay.GetSceneForSceneCardID(Payoff.SceneCardID).PageNumber & ")" & vbCrLf & Payoff.ScenePayoff
            Else
                PayoffText = Payoff.ScenePayoff
            End If

            Me.txtPayoff.Text = PayoffText

            Dim Setup As ScreenplayClasses.SceneSetup = Screenplay.GetSetupForPayoff(Payoff.ScenePayoffID)
            If Setup Is Nothing Then
                Me.txtSetup.Text = "NO SET-UP"
            Else

                Dim SetupText As String = String.Empty
                If Setup.SceneCardID > 0 Then
                    SetupText = Screenplay.GetSceneForSceneCardID(Setup.SceneCardID).Heading & " (p. " & Screenplay.GetSceneForSceneCardID(Setup.SceneCardID).PageNumber & ")" & vbCrLf & Setup.SceneSetup
                Else
                    SetupText = Setup.SceneSetup
                End If

                Me.txtSetup.Text = SetupText

            End If

            ' The index advances before each row is returned, so the next FetchData call reads the
            ' next payoff.
            _RowCounter += 1

            eArgs.EOF = False

        End If

    End Sub

    Private Sub PageFooter1_Format(sender As Object, e As EventArgs) Handles PageFooter1.Format

        ' This only hides the page numbers and never shows them again, so HidePageNumbers must be
        ' set before the report runs.
        If HidePageNumbers Then
            Me.txtPageNumbering.Visible = False
        End If

    End Sub

End Class
