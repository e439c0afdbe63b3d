' Creates, selects and validates the open screenplay's loglines. Each of the three "new logline"
' handlers runs the same steps. It clears the current flag on the previous logline and flags the
' new one. It inserts the record unless the file is read-only, adds the logline to
' _Screenplay.Loglines and makes it CurrentLogline, then saves the screenplay. Finally it shows
' the loglines button once two or more exist. FillInCurrentLogline restores the flagged logline
' into the text box, and two helper functions check scene-card state.
Partial Public Class frmMain

#Region "LOGLINES"

  Private Sub mnuSLoglineNew_Click(sender As Object, e As EventArgs) Handles mnuSLoglineNew.Click, mnuLBlankLogline.Click

    'Adds a new blank logine
    Dim Errmsg As String = String.Empty

    ' Clearing the old logline's flag first keeps the previous logline from also carrying
    ' CurrentLoglineFlag = 1 alongside the new one.
    If Not _Screenplay.CurrentLogline Is Nothing Then _Screenplay.CurrentLogline.CurrentLoglineFlag = 0
    'Create and save the new logline
    Dim NewLogline As New ScreenplayClasses.Logline
    NewLogline.ScreenplayID = _Screenplay.ScreenplayID
    NewLogline.Logline = String.Empty
    NewLogline.CurrentLoglineFlag = 1
    Try
      ' In a read-only file no record is inserted, but the logline is still added to the in-memory
      ' list and made current for the rest of the session.
      If Not _Screenplay.FileIsReadOnly Then
        If Not NewLogline.InsertNewRecord(_Screenplay.Database, Errmsg) Then
          ShowMessage("Unable to add the logline due to: " & Errmsg, 1)
          Exit Sub
        End If
      End If
      _Screenplay.Loglines.Add(NewLogline)
      _Screenplay.CurrentLogline = NewLogline
      txtLogline.Text = String.Empty
    Catch ex As Exception
      With frmError
        .SerialNumber = My.Settings.SerialNumber
        .FileName = _Screenplay.Database.ConnectionString
        .ErrorMessage = "Error adding new logline."
        .ex = ex
        .ShowDialog()
      End With
      ' Leaving here skips the save, the button update and the focus change when adding the
      ' logline threw.
      Exit Sub
    End Try
    ' The save runs in its own Try, so a failed save reports an error but keeps the logline
    ' already added in memory.
    Try
      If Not _Screenplay.FileIsReadOnly Then
        If Not _Screenplay.Save(Errmsg) Then
          ShowMessage("Unable to save screenplay due to: " & Errmsg, 1)
        End If
      End If
    Catch ex As Exception
      With frmError
        .SerialNumber = My.Settings.SerialNumber
        .FileName = _Screenplay.Database.ConnectionString
        .ErrorMessage = "Error saving screenplay."
        .ex = ex
        .ShowDialog()
      End With
    End Try

    ' The button is shown only with at least two loglines. For example, the first new logline
    ' gives Count = 1, so the button stays hidden.
    If _Screenplay.Loglines.Count < 2 Then
      cmdMyLoglines.Visible = False
    Else
      cmdMyLoglines.Visible = True
    End If

    txtLogline.Focus()

  End Sub
  Public Sub FillInCurrentLogline()

    ' Every logline is checked, not just the first match. If two were flagged, the later one in
    ' the list would end up current and shown.
    For Each OneLogline As ScreenplayClasses.Logline In _Screenplay.Loglines
      If OneLogline.CurrentLoglineFlag = 1 Then
        _Screenplay.CurrentLogline = OneLogline
        txtLogline.Text = OneLogline.Logline
      End If
    Next

  End Sub
  Private Sub mnuSLTShortForm_Click(sender As Object, e As EventArgs) Handles mnuSLTShortForm.Click, mnuLShortForm.Click
    'Shortform logline template

    'Adds a new blank logine
    Dim Errmsg As String = String.Empty

    If Not _Screenplay.CurrentLogline Is Nothing Then _Screenplay.CurrentLogline.CurrentLoglineFlag = 0
    'Create and save the new logline
    Dim NewLogline As New ScreenplayClasses.Logline
    NewLogline.ScreenplayID = _Screenplay.ScreenplayID
    NewLogline.Logline = String.Empty
    NewLogline.CurrentLoglineFlag = 1
    ' The bracketed phrases are placeholders for the writer to replace with the story's own beats.
    Dim LoglineText As String = "On the verge of a [Stasis = Death moment], [a flawed protagonist] [Breaks Into Two]; but when the [Midpoint] happens, he/she must learn the [Theme Stated], before [All Is Lost]."
    NewLogline.Logline = LoglineText
    Try
      If Not _Screenplay.FileIsReadOnly Then
        If Not NewLogline.InsertNewRecord(_Screenplay.Database, Errmsg) Then
          ShowMessage("Unable to add the logline due to: " & Errmsg, 1)
          Exit Sub
        End If
      End If
      _Screenplay.Loglines.Add(NewLogline)
      _Screenplay.CurrentLogline = NewLogline
      ' The box is blanked here and filled with the template only after the save. If the insert
      ' fails and the handler exits, the box keeps whatever text it had.
      txtLogline.Text = String.Empty
    Catch ex As Exception
      With frmError
        .SerialNumber = My.Settings.SerialNumber
        .FileName = _Screenplay.Database.ConnectionString
        .ErrorMessage = "Error adding new logline from short form template."
        .ex = ex
        .ShowDialog()
      End With
      Exit Sub
    End Try
    Try
      If Not _Screenplay.FileIsReadOnly Then
        If Not _Screenplay.Save(Errmsg) Then
          ShowMessage("Unable to save screenplay due to: " & Errmsg, 1)
        End If
      End If
    Catch ex As Exception
      With frmError
        .SerialNumber = My.Settings.SerialNumber
        .FileName = _Screenplay.Database.ConnectionString
        .ErrorMessage = "Error saving screenplay."
        .ex = ex
        .ShowDialog()
      End With
    End Try

    If _Screenplay.Loglines.Count < 2 Then
      cmdMyLoglines.Visible = False
    Else
      cmdMyLoglines.Visible = True
    End If

    txtLogline.Text = LoglineText
    txtLogline.Focus()

  End Sub

  Private Sub mnuSLTLongForm_Click(sender As Object, e As EventArgs) Handles mnuSLTLongForm.Click, mnuLLongForm.Click
    'Long form logline template

    'Adds a new blank logine
    Dim Errmsg As String = String.Empty

    If Not _Screenplay.CurrentLogline Is Nothing Then _Screenplay.CurrentLogline.CurrentLoglineFlag = 0
    'Create and save the new logline
    Dim NewLogline As New ScreenplayClasses.Logline
    NewLogline.ScreenplayID = _Screenplay.ScreenplayID
    NewLogline.Logline = String.Empty
    NewLogline.CurrentLoglineFlag = 1
    ' Same as the short form, with extra clauses for the Catalyst, the B Story and the antagonist.
    Dim LoglineText As String = "On the verge of a [Stasis = Death moment], [a flawed protagonist] has a [Catalyst] and [Breaks Into Two] with the [B Story]; but when the [Midpoint] happens, he/she must learn the [Theme Stated], before [All Is Lost], to defeat (or stop) the [flawed antagonist] (from getting away with his/her plan)."
    NewLogline.Logline = LoglineText
    Try
      If Not _Screenplay.FileIsReadOnly Then
        If Not NewLogline.InsertNewRecord(_Screenplay.Database, Errmsg) Then
          ShowMessage("Unable to add the logline due to: " & Errmsg, 1)
          Exit Sub
        End If
      End If
      _Screenplay.Loglines.Add(NewLogline)
      _Screenplay.CurrentLogline = NewLogline
      txtLogline.Text = String.Empty
    Catch ex As Exception
      With frmError
        .SerialNumber = My.Settings.SerialNumber
        .FileName = _Screenplay.Database.ConnectionString
        .ErrorMessage = "Error adding new logline from long form template."
        .ex = ex
        .ShowDialog()
      End With
      Exit Sub
    End Try
    Try
      If Not _Screenplay.FileIsReadOnly Then
        If Not _Screenplay.Save(Errmsg) Then
          ShowMessage("Unable to save screenplay due to: " & Errmsg, 1)
        End If
      End If
    Catch ex As Exception
      With frmError
        .SerialNumber = My.Settings.SerialNumber
        .FileName = _Screenplay.Database.ConnectionString
        .ErrorMessage = "Error saving screenplay."
        .ex = ex
        .ShowDialog()
      End With
    End Try

    If _Screenplay.Loglines.Count < 2 Then
      cmdMyLoglines.Visible = False
    Else
      cmdMyLoglines.Visible = True
    End If

    txtLogline.Text = LoglineText
    txtLogline.Focus()

  End Sub
  ''' <summary>
  ''' Returns True at the first card whose OnBoard is 1. It returns False for an empty card list or
  ''' when no card is flagged.
  ''' </summary>
  Private Function AnySceneCardsOnBoard() As Boolean

    For Each OneSceneCard As ScreenplayClasses.SceneCard In _Screenplay.SceneCards
      If OneSceneCard.OnBoard = 1 Then Return True
    Next

    Return False

  End Function
  Private Function OKToAddSceneCards() As Boolean

    ' The checks apply only before the first scene card exists. Once any card is present the
    ' function returns True regardless of title, logline, genre or beats.
    If _Screenplay.SceneCards.Count = 0 Then
      ' Testing for a missing current logline first matters, because the next test reads
      ' CurrentLogline.Logline with Or, which evaluates both sides.
      If _Screenplay.CurrentLogline Is Nothing Then
        Return False
      ElseIf _Screenplay.ScreenplayTitle = String.Empty Or _Screenplay.CurrentLogline.Logline = String.Empty Then
        Return False
      ElseIf _Screenplay.Genre = String.Empty Then
        'We don't have a genre
        Return False
      Else
        'Are all the beats in the screenplay filled in?
        For Each OneBeat As ScreenplayClasses.Beat In _Screenplay.Beats
          If OneBeat.Description = String.Empty Then Return False
        Next
      End If
    End If

    Return True

  End Function

#End Region

End Class
