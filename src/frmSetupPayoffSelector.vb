''' <summary>
''' Picks what a set-up or pay-off is linked to. SelectionType (ScreenplayComponents) says what is
''' listed: the set-ups that have no pay-off, or the pay-offs no set-up points to. After OK,
''' SelectedObject is the chosen SceneSetup or ScenePayoff.
''' </summary>
Public Class frmSetupPayoffSelector

    Public Property Screenplay As ScreenplayClasses.Screenplay
    Public Property BoardSections As GeneralClasses.BoardSections
    Public Property SelectionType As Short
    Public Property SelectedObject As Object

    ''' <summary>
    ''' Each item shows its text, and the heading and page of its scene when it is on one.
    ''' </summary>
    Private Sub frmSetupPayoffSelector_Load(sender As Object, e As EventArgs) Handles Me.Load
        lstItems.Items.Clear()
        If SelectionType = ScreenplayComponents.Setup Then
            lblPrompt.Text = "Choose the set-up for this pay-off:"
            For Each Setup As ScreenplayClasses.SceneSetup In Screenplay.SceneSetups.FindAll(Function(s) s.ScenePayoffID = 0)
                lstItems.Items.Add(New GeneralClasses.SetupPayoffSelector With {.ItemType = SelectionType, .ItemObject = Setup, .Description = Setup.SceneSetup & SceneText(Setup.SceneCardID)})
            Next
        Else
            lblPrompt.Text = "Choose the pay-off for this set-up:"
            For Each Payoff As ScreenplayClasses.ScenePayoff In Screenplay.ScenePayoffs.FindAll(Function(p) Screenplay.GetSetupForPayoff(p.ScenePayoffID) Is Nothing)
                lstItems.Items.Add(New GeneralClasses.SetupPayoffSelector With {.ItemType = SelectionType, .ItemObject = Payoff, .Description = Payoff.ScenePayoff & SceneText(Payoff.SceneCardID)})
            Next
        End If
        If lstItems.Items.Count > 0 Then lstItems.SelectedIndex = 0
    End Sub

    Private Function SceneText(ByVal SceneCardID As Integer) As String
        Dim Scene As ScreenplayClasses.SceneCard = Screenplay.GetSceneForSceneCardID(SceneCardID)
        If Scene Is Nothing Then Return String.Empty
        Return "  IN: " & Scene.Heading & " (p. " & Scene.PageNumber & ")"
    End Function

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click, lstItems.DoubleClick
        If lstItems.SelectedItem Is Nothing Then Exit Sub
        SelectedObject = CType(lstItems.SelectedItem, GeneralClasses.SetupPayoffSelector).ItemObject
        DialogResult = DialogResult.OK
    End Sub

End Class
