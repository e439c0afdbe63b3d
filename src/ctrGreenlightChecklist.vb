''' <summary>
''' The greenlight checklist on the general notes panel: the story's GreenlightChecklistQuestion rows,
''' one check box a question. A ticked question is answered "Y", an unticked one "N", and each change
''' is saved at once unless the file is read-only.
''' </summary>
Public Class ctrGreenlightChecklist
    Inherits UserControl

    Private _Screenplay As ScreenplayClasses.Screenplay
    ''' <summary>
    ''' Kept in the same order as the items in lstQuestions, so an item's index is also the index of
    ''' its question here.
    ''' </summary>
    Private ReadOnly _Questions As New List(Of ScreenplayClasses.GreenlightChecklistQuestion)
    ''' <summary>
    ''' CheckOnClick ticks a box on the first click rather than needing the item to be selected
    ''' first.
    ''' </summary>
    Friend WithEvents lstQuestions As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True, .IntegralHeight = False}
    Friend lblTitle As New Label With {.Dock = DockStyle.Top, .Text = "Greenlight Checklist", .TextAlign = ContentAlignment.MiddleCenter,
                                       .Font = New Font("Verdana", 8.25!, FontStyle.Bold)}

    Public Sub New()
        Size = New Size(220, 320)
        BorderStyle = BorderStyle.FixedSingle
        BackColor = Color.PaleGreen
        Controls.Add(lstQuestions)
        Controls.Add(lblTitle)
    End Sub

    ''' <summary>
    ''' The story whose questions are shown; setting it loads them in question order.
    ''' </summary>
    Public Property Screenplay() As ScreenplayClasses.Screenplay
        Get
            Return _Screenplay
        End Get
        Set(ByVal value As ScreenplayClasses.Screenplay)
            Dim ErrMessage As String = String.Empty
            Dim IDs As New List(Of Integer)
            _Screenplay = value
            _Questions.Clear()
            lstQuestions.Items.Clear()
            ' Only the keys are read here. Each question then loads its own row through InitWithID
            ' after the reader has been closed.
            Dim command As New SQLite.SQLiteCommand("SELECT GreenlightChecklistQuestionID FROM GreenlightChecklistQuestion WHERE ScreenplayID = @ScreenplayID ORDER BY QuestionNumber", _Screenplay.Database)
            command.Parameters.AddWithValue("@ScreenplayID", _Screenplay.ScreenplayID)
            Using reader As SQLite.SQLiteDataReader = command.ExecuteReader
                While reader.Read
                    IDs.Add(reader.GetInt32(0))
                End While
            End Using
            For Each ID As Integer In IDs
                Dim Question As New ScreenplayClasses.GreenlightChecklistQuestion
                ' A question that fails to load is left out of both lists and its message is
                ' discarded, which keeps the indexes of the two lists aligned.
                If Question.InitWithID(ID, _Screenplay.Database, ErrMessage) Then _Questions.Add(Question)
            Next
            For Each Question As ScreenplayClasses.GreenlightChecklistQuestion In _Questions
                ' Each item shows "Question " and its number, for example "Question 3". It is
                ' ticked only when the stored answer is exactly "Y", so any other answer shows
                ' unticked.
                lstQuestions.Items.Add("Question " & Question.QuestionNumber, Question.Answer = "Y")
            Next
        End Set
    End Property

    Private Sub lstQuestions_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles lstQuestions.ItemCheck
        Dim ErrMessage As String = String.Empty
        ' ItemCheck fires before the box changes, so e.NewValue gives the new answer rather than
        ' the item's current state.
        Dim Question As ScreenplayClasses.GreenlightChecklistQuestion = _Questions(e.Index)
        Question.Answer = If(e.NewValue = CheckState.Checked, "Y", "N")
        Try
            ' When the file is read-only, the answer still changes on the question object but is
            ' not saved.
            If Not _Screenplay.FileIsReadOnly AndAlso Not Question.Save(ErrMessage) Then
                ShowMessage("Unable to save the answer due to: " & ErrMessage, 1)
            End If
        Catch ex As Exception
            ' Exceptions thrown by Save are reported here instead of leaving the event handler.
            ShowErrorMessage(_Screenplay.Database.ConnectionString, "Error saving greenlight checklist question " & Question.QuestionNumber & ".", ex)
        End Try
    End Sub
End Class
