Public Class srptPayoffs

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Both must be assigned before the report runs, because FetchData reads them directly.
    ''' </summary>
    Public Screenplay As ScreenplayClasses.Screenplay
    Public SceneCard As ScreenplayClasses.SceneCard
    Private _RowCounter As Integer = 0

    ''' <summary>
    ''' Called once per row: each call shows the payoff at _RowCounter and advances it, and EOF ends
    ''' the report once every payoff is shown, so two payoffs give rows 0 and 1, then EOF on the
    ''' third call.
    ''' </summary>
    Private Sub srptPayoffs_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData
        If SceneCard.Payoffs.Count = 0 Or _RowCounter >= SceneCard.Payoffs.Count Then
            eArgs.EOF = True
            Exit Sub
        Else
            Dim ScenePayoff As ScreenplayClasses.ScenePayoff = SceneCard.Payoffs.Item(_RowCounter)
            Me.txtPayoff.Text = ScenePayoff.ScenePayoff
            Dim SceneSetup As ScreenplayClasses.SceneSetup = Me.Screenplay.GetSetupForPayoff(ScenePayoff.ScenePayoffID)
            If SceneSetup Is Nothing Then
                Me.txtSetup.Text = "NO SET-UP"
            Else
                Dim strSceneSetup As String = String.Empty
                ' A setup linked to a scene card (ID above zero) is prefixed with that scene's
                ' heading and page on a separate line.
                If SceneSetup.SceneCardID > 0 Then
                    strSceneSetup = Me.Screenplay.GetSceneForSceneCardID(SceneSetup.SceneCardID).Heading & " (p. " & Me.Screenplay.GetSceneForSceneCardID(SceneSetup.SceneCardID).PageNumber & ")" & vbNewLine & SceneSetup.SceneSetup
                Else
                    strSceneSetup = SceneSetup.SceneSetup
                End If
                Me.txtSetup.Text = strSceneSetup
            End If
            _RowCounter += 1
            eArgs.EOF = False
        End If
    End Sub

End Class
