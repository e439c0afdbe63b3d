' Feeds scene cards to an ActiveReports layout, one scene per detail record. The caller fills
' Scenes and the include flags before the run, and FetchData hands out scenes in list order until
' the list is used up. For each scene it writes the description, and optionally the notes and
' characters, into the detail text boxes, and sets three unbound fields for ID, heading and page
' number. The Notes and Characters labels show only when that text starts on the current card.
' After each detail is laid out, BeforePrint copies text box heights and bottom edges into public
' fields.
Partial Public Class rptAveryBusinessCards

    Public Screenplay As ScreenplayClasses.Screenplay
    Public Scenes As List(Of ScreenplayClasses.SceneCard) = New List(Of ScreenplayClasses.SceneCard)

    ''' <summary>
    ''' Index of the next scene FetchData will hand out; it advances once per record.
    ''' </summary>
    Private _RowCounter As Short = 0
    Private _CurrentScene As ScreenplayClasses.SceneCard

    Public IncludeNotes As Boolean
    Public IncludeCharacters As Boolean
    ''' <summary>
    ''' Set by Detail1_BeforePrint from the detail just laid out, so they hold the measurements of
    ''' the most recent card.
    ''' </summary>
    Public DescriptionHeight As Single
    Public NotesLabelBottom As Single
    Public NotesBottom As Single
    Public CharacterLabelBottom As Single
    Public CharactersBottom As Single
    Public CharactersDescription As String

    Private Sub rptAveryBusinessCards_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize
        ' Declares unbound fields; FetchData assigns their values for each record.
        Fields.Add("SceneCardID")
        Fields.Add("SceneHeading")
        Fields.Add("PageNumber")
    End Sub

    Private Sub rptAveryBusinessCards_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles MyBase.FetchData
        ' Ends the data when the list is empty or every scene has been fetched; with 3 scenes,
        ' indexes 0 to 2 become records and the fourth call sets EOF.
        If Scenes.Count = 0 Or _RowCounter >= Scenes.Count Then
            eArgs.EOF = True
        Else
            Dim CurrentScene As ScreenplayClasses.SceneCard = Scenes.Item(_RowCounter)
            _CurrentScene = CurrentScene
            txtDescription.Text = CurrentScene.Description
            If IncludeNotes Then
                txtNotes.Text = CurrentScene.Notes
                ' A card that continues notes from the previous card shows the text without the
                ' label.
                If CurrentScene.Notes.Length > 0 And Not CurrentScene.NotesStartedOnPreviousCard Then
                    txtNotesLabel.Text = "Notes:"
                Else
                    txtNotesLabel.Text = String.Empty
                End If
            Else
                txtNotesLabel.Text = String.Empty
                txtNotes.Text = String.Empty
            End If

            If IncludeCharacters Then
                txtCharacters.Text = CurrentScene.CharactersInSceneDescription
                If CurrentScene.CharactersInSceneDescription.Length > 0 And Not CurrentScene.CharactersStartedOnPreviousCard Then
                    txtCharactersLabel.Text = "Characters:"
                Else
                    txtCharactersLabel.Text = String.Empty
                End If
            Else
                txtCharactersLabel.Text = String.Empty
                txtCharacters.Text = String.Empty
            End If

            Fields("SceneCardID").Value = CurrentScene.SceneCardID
            ' Without a footer the extended count is appended, so heading X with count 2 reads "X
            ' (2)".
            If CurrentScene.DrawSceneCardFooter = False Then
                Fields("SceneHeading").Value = CurrentScene.Heading & " (" & CurrentScene.ExtendedSceneCount.ToString & ")"
            Else
                Fields("SceneHeading").Value = CurrentScene.Heading
            End If
            Fields("PageNumber").Value = CurrentScene.PageNumber
            _RowCounter += 1
            eArgs.EOF = False
        End If
    End Sub

    Private Sub rptAveryBusinessCards_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart

    End Sub

    Private Sub GroupFooter1_Format(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Detail1_BeforePrint(ByVal sender As Object, ByVal e As EventArgs) Handles Detail1.BeforePrint
        DescriptionHeight = txtDescription.Height
        NotesLabelBottom = txtNotesLabel.Top + txtNotesLabel.Height
        NotesBottom = txtNotes.Top + txtNotes.Height
        CharacterLabelBottom = txtCharactersLabel.Top + txtCharactersLabel.Height
        CharactersBottom = txtCharacters.Top + txtCharacters.Height
    End Sub

    Private Sub GroupHeader1_Format(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Detail1_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Detail1.Format
        If Scenes.Count = 0 Or _RowCounter >= Scenes.Count Then
        Else
        End If

    End Sub


End Class
