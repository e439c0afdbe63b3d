' Fills one report row per setup of SceneCard: the reporting engine raises FetchData repeatedly,
' each call writes the setup at _RowCounter and its pay-off, then advances the counter until EOF
' is set. Screenplay and SceneCard must be assigned before the report runs.
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document

Imports RensaVan.ScreenplayClasses
Public Class srptSetups

    Public Screenplay As Screenplay

    Public SceneCard As ScreenplayClasses.SceneCard

    'holds the row number of the result set.
    Private _RowCounter As Integer = 0

    Private Sub srptSetups_FetchData(ByVal sender As Object, _
                                     ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) _
                                     Handles Me.FetchData
        Dim Setup As ScreenplayClasses.SceneSetup
        Dim Payoff As ScreenplayClasses.ScenePayoff

        ' Ends the data once every setup is printed; _RowCounter is never reset, so rerunning the
        ' same instance yields no rows.
        If SceneCard.Setups.Count = 0 Or _RowCounter >= SceneCard.Setups.Count Then
            eArgs.EOF = True
            Return
        End If

        Setup = SceneCard.Setups(_RowCounter)

        txtSetup.Text = Setup.SceneSetup
        'now set the pay-off
        If Setup.ScenePayoffID = 0 Then
            txtPayoff.Text = "NO PAY-OFF"
        Else
            Dim strPayoff As String = String.Empty
            Payoff = Screenplay.GetPayoffForPayoffID(Setup.ScenePayoffID)

            ' A pay-off tied to a scene is prefixed by that scene's heading and page, e.g.
            ' "heading (p. 12)" then the pay-off on a new line.
            If Payoff.SceneCardID > 0 Then
                strPayoff = Screenplay.GetSceneForSceneCardID(Payoff.SceneCardID).Heading & _
                            " (p. " & Screenplay.GetSceneForSceneCardID(Payoff.SceneCardID).PageNumber & ")" & vbNewLine & Payoff.ScenePayoff

            Else
                strPayoff = Payoff.ScenePayoff
            End If

            txtPayoff.Text = strPayoff

        End If

        _RowCounter += 1
        eArgs.EOF = False
    End Sub
End Class
