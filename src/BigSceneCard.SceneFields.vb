' Edits to the large scene card flow from its text boxes into _SceneCard and then into a save of
' _Screenplay. For each box the events run in order: Enter clears the placeholder, Leave puts it
' back if the box is empty, Validating checks and stores the value, and Validated stores it again,
' saves, and refreshes the matching small card. A new page number sets _PageNumberChanged in
' Validating; Validated then moves the card on the board and clears the flag. The characters grid
' is filled on demand from _Characters, and a click on its check column adds the character to the
' scene or removes it. The tab buttons switch panels, and the main card passes its choice on to
' its neighbouring cards.
Imports RensaVan.ScreenplayClasses

Partial Public Class BigSceneCard
    Inherits UserControl

    Private Sub txtEmotionalChange_Leave(sender As Object, e As EventArgs) Handles txtEmotionalChange.Leave

        ' Leave runs before Validating and Validated, so an emptied box already shows its
        ' placeholder again when its value is stored.
        If txtEmotionalChange.Text = String.Empty Then
            ' _Skipit is raised only for the moment the code writes the placeholder, so that write
            ' is marked as not coming from the user.
            _Skipit = True
            txtEmotionalChange.Text = "Emotional Change"
            _Skipit = False
        End If

        With txtEmotionalChange
            ' Moving the caret to the start and scrolling to it shows the beginning of long text
            ' once focus has gone.
            .SelectionStart = 0
            .ScrollToCaret()
        End With

    End Sub

    Private Sub txtConflict_Enter(sender As Object, e As EventArgs) Handles txtConflict.Enter

        ' Only the exact placeholder is cleared, so text the user typed stays when they come back
        ' to the box.
        If txtConflict.Text = "Conflict" Then
            _Skipit = True
            txtConflict.Text = String.Empty
            _Skipit = False
        End If

    End Sub

    Private Sub txtConflict_Leave(sender As Object, e As EventArgs) Handles txtConflict.Leave

        If txtConflict.Text = String.Empty Then
            _Skipit = True
            txtConflict.Text = "Conflict"
            _Skipit = False
        End If

        With txtConflict
            .SelectionStart = 0
            .ScrollToCaret()
        End With

    End Sub

    Private Sub txtEmotionalChange_Enter(sender As Object, e As EventArgs) Handles txtEmotionalChange.Enter
        ' This comparison is case sensitive, so "emotional change" typed by the user is kept as
        ' real text.
        If txtEmotionalChange.Text = "Emotional Change" Then
            _Skipit = True
            txtEmotionalChange.Text = String.Empty
            _Skipit = False
        End If
    End Sub

    ''' <summary>
    ''' Entering a box clears its placeholder, and leaving it empty puts the placeholder back, as on
    ''' the board's cards.
    ''' </summary>
    Private Sub txtSceneHeading_Enter(sender As Object, e As EventArgs) Handles txtSceneHeading.Click, txtSceneHeading.Enter
        ' UCase makes the match case insensitive, so "Scene Heading" in any mix of cases is
        ' treated as the placeholder and cleared. Click is handled as well as Enter, so the
        ' placeholder also goes when the box already has focus.
        If UCase(txtSceneHeading.Text) = "SCENE HEADING" Then
            _Skipit = True
            txtSceneHeading.Text = String.Empty
            _Skipit = False
        End If
    End Sub

    Private Sub txtSceneDescription_Enter(sender As Object, e As EventArgs) Handles txtSceneDescription.Click, txtSceneDescription.Enter
        ' This match is case insensitive like the heading's, while the placeholder restored on
        ' Leave is "Scene Description" in mixed case.
        If UCase(txtSceneDescription.Text) = "SCENE DESCRIPTION" Then
            _Skipit = True
            txtSceneDescription.Text = String.Empty
            _Skipit = False
        End If
    End Sub

    Private Sub txtNotes_Enter(sender As Object, e As EventArgs) Handles txtNotes.Click, txtNotes.Enter
        If txtNotes.Text = "Notes" Then
            _Skipit = True
            txtNotes.Text = String.Empty
            _Skipit = False
        End If
    End Sub

    ''' <summary>
    ''' One handler serves four boxes, and the sender is compared by reference to choose each
    ''' placeholder.
    ''' </summary>
    Private Sub txtSceneHeading_Leave(sender As Object, e As EventArgs) Handles txtSceneHeading.Leave, txtSceneDescription.Leave, txtNotes.Leave, txtPageNumber.Leave
        Dim Box As TextBox = CType(sender, TextBox)
        If Box.Text = String.Empty Then
            _Skipit = True
            If Box Is txtSceneHeading Then Box.Text = "SCENE HEADING"
            If Box Is txtSceneDescription Then Box.Text = "Scene Description"
            If Box Is txtNotes Then Box.Text = "Notes"
            ' An emptied page number box gets the stored page number back, not a placeholder.
            ' Validating then finds the text equal to _SceneCard.PageNumber and exits, so clearing
            ' the box leaves the page unchanged.
            If Box Is txtPageNumber Then Box.Text = _SceneCard.PageNumber
            _Skipit = False
        End If
        Box.SelectionStart = 0
        Box.ScrollToCaret()
    End Sub

    ''' <summary>
    ''' The heading is kept upper case; the text of each box goes to the scene before the save in
    ''' txtSceneHeading_Validated.
    ''' </summary>
    Private Sub txtSceneHeading_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtSceneHeading.Validating, txtSceneDescription.Validating, txtNotes.Validating
        ' The box is upper cased before it is stored. For example, "int. kitchen - day" is shown
        ' and kept as "INT. KITCHEN - DAY".
        If sender Is txtSceneHeading Then
            txtSceneHeading.Text = txtSceneHeading.Text.ToUpper
            _SceneCard.Heading = txtSceneHeading.Text
        End If
        ' Each sender writes only its own field, so validating one box never overwrites another
        ' field of the scene.
        If sender Is txtSceneDescription Then _SceneCard.Description = txtSceneDescription.Text
        If sender Is txtNotes Then _SceneCard.Notes = txtNotes.Text
    End Sub

    ''' <summary>
    ''' A new page number must be a number; it is stored and flagged, so the save that follows
    ''' moves the card to the beat section of that page.
    ''' </summary>
    Private Sub txtPageNumber_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtPageNumber.Validating
        ' The box text is compared as a string with the stored page number. Equal text means
        ' nothing changed, and the flag stays down.
        If txtPageNumber.Text = _SceneCard.PageNumber Then Exit Sub
        If IsNumeric(txtPageNumber.Text) Then
            ' CInt rounds and ToString normalises the number. For example, "12.7" is stored as
            ' "13", and " 7" is stored as "7".
            _SceneCard.PageNumber = CInt(txtPageNumber.Text).ToString
            _PageNumberChanged = True
        Else
            SaveTheCatMain.ShowMessage("The page number must be a number.", 1)
            ' Cancelling keeps focus in the box, so Validated and the move on the board do not run
            ' until a number is entered.
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Start and end take any date and time the system reads; an empty box clears the value.
    ''' </summary>
    Private Sub txtSceneStart_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtSceneStart.Validating, txtSceneEnd.Validating
        Dim Box As TextBox = CType(sender, TextBox)
        ' This time-only value is midnight on the default date, and it is what an empty box
        ' stores.
        Dim Value As DateTime = CDate("12:00:00 am")
        If Box.Text <> String.Empty Then
            If Not IsDate(Box.Text) Then
                ' Format "g" is the short date and short time pattern of the current culture, so
                ' the example in the message matches what the box will accept and show.
                SaveTheCatMain.ShowMessage("Please enter a date and time, for example " & Format(Now, "g") & ".", 1)
                e.Cancel = True
                Exit Sub
            End If
            Value = CDate(Box.Text)
            ' An accepted entry is rewritten in the same "g" pattern, so every filled box reads
            ' the same way after validation.
            Box.Text = Format(Value, "g")
        End If
        ' Any sender that is not txtSceneStart is taken to be txtSceneEnd, because only those two
        ' boxes are wired to this handler.
        If Box Is txtSceneStart Then _SceneCard.StartDateTime = Value Else _SceneCard.EndDateTime = Value
    End Sub

    ''' <summary>
    ''' Every editable box ends here once its value is accepted. Each call stores that box's field,
    ''' moves the card if the page number changed, saves the whole screenplay, and refreshes the
    ''' small card. Because of this, each validated box causes one save.
    ''' </summary>
    Private Sub txtSceneHeading_Validated(sender As Object, e As EventArgs) Handles txtSceneHeading.Validated, txtSceneDescription.Validated, txtPageNumber.Validated, txtSceneStart.Validated, txtSceneEnd.Validated, txtConflict.Validated, txtEmotionalChange.Validated, txtNotes.Validated

        Dim Failure As String = String.Empty
        ' A card being closed is off its form while its boxes are validated once more; Close has
        ' validated them already.
        If FindForm() Is Nothing Then Exit Sub

        Try
            If sender Is txtSceneHeading Then _SceneCard.Heading = txtSceneHeading.Text
            If sender Is txtSceneDescription Then
                _SceneCard.Description = txtSceneDescription.Text

                ' -- We might need to update the beat, too!
                If _SceneCard.BeatCardNumber > 0 Then
                    ' Only the first beat with a matching number is changed, because the loop
                    ' exits after the update.
                    For Each Beat In _Screenplay.Beats
                        If Beat.BeatNumber = _SceneCard.BeatCardNumber Then
                            Beat.Description = txtSceneDescription.Text
                            ' Setting RowCount to zero and then back makes the beats grid rebuild
                            ' its rows so the new description shows. The grid has two rows per
                            ' beat, so five beats give ten rows.
                            CType(FindForm(), frmMain).grdBeats.RowCount = 0
                            CType(FindForm(), frmMain).grdBeats.RowCount = _Screenplay.Beats.Count * 2
                            Exit For
                        End If
                    Next
                End If
            End If

            ' -- We need to adjust where the card goes onto the board
            ' -  Because it's Conditional, we will only run this code if
            ' -  The PageNumber has been changed in some way
            ' -  but passed validation.
            ' -  We aren't supporting the movement of the scene card to a different
            ' -  beat on the board at this time (it is a major pain).
            If sender Is txtPageNumber And _PageNumberChanged Then
                ' -- First the Beat placement
                Cursor.Current = Cursors.WaitCursor
                ' The beat section is chosen from the new page number first, because the width,
                ' left edge and top used below all depend on that section.
                _SceneCard.CurrentBeatSection = _BoardSections.BoardBeatSectionForPageNumber(_SceneCard.PageNumber)

                ' -- Locate the top of the board where we'll be placing this card
                Dim Position As Short = _BoardSections.LeftForPageNumber(_SceneCard.PageNumber)
                _BoardSections.BeginningPercentageForBoardBeat(_SceneCard.CurrentBeatSection)

                ' -- Next, look through the board for any other scene card there
                ' -  with the same page number. This will continue until it goes
                ' -  past our current limit, so start with the top of the board
                For Each SC In _Screenplay.SceneCards
                    ' -- If it's not the scene card we're working now, but it has the same page number,
                    ' -  we want to place this card to the right of that card
                    If SC.SceneCardID <> _SceneCard.SceneCardID Then
                        If SC.PageNumber = _SceneCard.PageNumber Then
                            ' This finds the left edge of the other card in pixels and adds 20, so
                            ' the moved card sits just to the right of it. For example, with a
                            ' section width of 800 and PercentageHorizontal 0.25, the result is 4
                            ' + 200 + 20 = 224. If several cards share the page number, the last
                            ' one reached sets the position.
                            Position = 4 + (_BoardSections.BoardWidthForBoardBeatSection(SC.CurrentBeatSection) *
                                SC.PercentageHorizontal) + 20
                        End If
                    End If

                    ' -- If we've reached the point in the board with a larger page number, we can stop looking
                    If Val(SC.PageNumber) > Val(_SceneCard.PageNumber) Then Exit For
                Next

                ' -- Based on the previous step, we can persist the horizontal position value
                _SceneCard.PositionLeft = Position
                ' The stored fraction takes back the 4 pixel margin before dividing by the section
                ' width. For example, (224 - 4) / 800 gives 0.275, so the position can be
                ' recalculated when the board is resized.
                _SceneCard.PercentageHorizontal = CSng((_SceneCard.PositionLeft - 4) /
                                                    _BoardSections.BoardWidthForBoardBeatSection(_SceneCard.CurrentBeatSection))

                ' The card goes 2 pixels below the top of its beat section.
                _SceneCard.PositionTop = _BoardSections.TopForBoardBeatSection(_SceneCard.CurrentBeatSection) + 2
                ' The vertical fraction is measured against the whole board height. For example, a
                ' top of 302 on a board 1000 high gives 0.302.
                _SceneCard.PercentageVertical = CSng((_SceneCard.PositionTop / _Screenplay.BoardHeight))

                ' -- Change the background and forecolor of the beat label to match its new location
                lblBeat.Text = _BoardSections.BeatLabelForBoardBeat(_SceneCard.CurrentBeatSection)
                ' Labels that contain a hyphen get the dark grey background, and all other labels
                ' get the blue one. The text is white in both cases.
                If lblBeat.Text.Contains("-") Then
                    lblBeat.ForeColor = Color.White
                    lblBeat.BackColor = Color.FromArgb(69, 69, 69)
                Else
                    lblBeat.ForeColor = Color.White
                    lblBeat.BackColor = Color.FromArgb(65, 117, 139)
                End If
                ' The list is sorted again after the move, so its order follows board position.
                ' Both the early exit in the loop above and the on-board sort order depend on that
                ' order.
                _Screenplay.SceneCards.Sort(AddressOf frmMain.SortSceneCardsByLocation)
                _Screenplay.ResetOnBoardSceneCardSortOrder()
            End If

            If sender Is txtNotes Then _SceneCard.Notes = txtNotes.Text
            ' Leave has already put the placeholder back in an empty box, so the placeholder is
            ' turned back into an empty string here and is never saved as content.
            If sender Is txtEmotionalChange Then _SceneCard.EmotionalChange = If(txtEmotionalChange.Text = "Emotional Change", String.Empty, txtEmotionalChange.Text)
            If sender Is txtConflict Then _SceneCard.Conflict = If(txtConflict.Text = "Conflict", String.Empty, txtConflict.Text)

            Try
                ' For a read-only file, Exit Try skips only the save. The in-memory scene keeps
                ' the edit, and the small card is still refreshed.
                If Screenplay.FileIsReadOnly Then Exit Try
                ' Save reports its error through the ByRef Failure string, and that text is shown
                ' to the user.
                If _Screenplay.Save(Failure) = False Then
                    SaveTheCatMain.ShowMessage("Unable to save the screenplay due to: " & Failure, 1)
                End If
            Catch ex As Exception
                ' The inner Try keeps a save exception from reaching the outer handler, so the
                ' small card refresh and the flag reset below still run.
                With frmError
                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = _Screenplay.Database.ConnectionString
                    .ErrorMessage = "Error saving screenplay in Big Scene Card."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try

            Call UpdateSmallSceneCard()
            ' The flag is cleared after any box is validated, not only the page number box, so a
            ' later page move needs a new change.
            _PageNumberChanged = False
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error after fields validated in big scene card."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub

    ''' <summary>
    ''' Setting _CharacterRowInEdit to -1 means no row is being edited, so CellValueNeeded goes back
    ''' to reading every row from _Characters.
    ''' </summary>
    Private Sub grdCharacters_CancelRowEdit(sender As Object, e As QuestionEventArgs) Handles grdCharacters.CancelRowEdit

        _CharacterInEdit = Nothing
        _CharacterRowInEdit = -1

    End Sub

    ''' <summary>
    ''' The row index equal to _Characters.Count is the grid's new row, which has no item behind it
    ''' and is left alone.
    ''' </summary>
    Private Sub grdCharacters_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles grdCharacters.CellBeginEdit

        ' -- Don't do anything if the list is empty
        If _Characters.Count = 0 Or e.RowIndex = _Characters.Count Then Exit Sub

        ' Columns 1 and 2 can never be edited.
        If e.ColumnIndex = 1 Or e.ColumnIndex = 2 Then
            e.Cancel = True
        End If

        ' A character that is not in the scene has ID 0, and only its check column can be used.
        ' For example, editing column 3 on such a row is cancelled until the character is added.
        If _Characters(e.RowIndex).SceneCardCharacterID = 0 And
           e.ColumnIndex <> 0 Then
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' When the big view is open, this looks for the small card in the "SceneCardStrip" panel that
    ''' holds this same scene object. It then assigns the object back to that card's SceneCard
    ''' property, so the property setter runs again with the current values.
    ''' </summary>
    Private Sub UpdateSmallSceneCard(Optional PageNumberChanged As Boolean = False)

        Try
            If _Screenplay.BigSceneView = frmMain.SceneViewType.Big Then
                For Each ctl In Parent.Controls
                    If TypeOf ctl Is Panel Then
                        If CType(ctl, Panel).Name = "SceneCardStrip" Then
                            For Each sctl In CType(ctl, Panel).Controls
                                If TypeOf sctl Is SmallSceneCard Then
                                    ' The match is by reference, not by ID, so only the small card
                                    ' that shares this exact object is updated.
                                    If CType(sctl, SmallSceneCard).SceneCard Is _SceneCard Then
                                        CType(sctl, SmallSceneCard).SceneCard = _SceneCard
                                        Exit For
                                    End If
                                End If
                            Next
                            ' Only the first panel named "SceneCardStrip" is searched.
                            Exit For
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error updating small scene card in big scene card."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    Private Sub grdCharacters_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdCharacters.CellContentClick

        Dim Failure As String = String.Empty

        ' A negative row index is the header row, and clicks on it are ignored.
        If e.ColumnIndex = 0 AndAlso e.RowIndex >= 0 Then
            'check
            If _Characters(e.RowIndex).SceneCardCharacterID = 0 Then
                Try
                    ' -- Adding a new item to the scene card
                    Dim SC As SceneCardCharacter = _Characters(e.RowIndex)
                    ' The row is linked to this scene before it is inserted, so the new record
                    ' belongs to the right scene card.
                    SC.SceneCardID = _SceneCard.SceneCardID
                    If Screenplay.FileIsReadOnly = False Then
                        ' The database insert comes first. If it fails, the method exits before
                        ' either in-memory list is changed.
                        If SC.InsertNewRecord(_SceneCard.Database, Failure) = False Then
                            SaveTheCatMain.ShowMessage("Unable to add character due to: " & Failure, 1)
                            Exit Sub
                        End If
                    End If
                    ' The character is added both to the screenplay's list and to the scene's own
                    ' list, so the two stay in step.
                    _Screenplay.SceneCardCharacters.Add(SC)
                    _SceneCard.SceneCardCharacters.Add(SC)
                    ' The list is rebuilt after the change, so the check column and the
                    ' description show the new state of the character.
                    FillCharactersList()
                    Call ConfigureIndicators()

                    Call UpdateSmallSceneCard()
                Catch ex As Exception
                    With frmError
                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _Screenplay.Database.ConnectionString
                        .ErrorMessage = "Error adding character to the scene."
                        .ex = ex
                        .ShowDialog()
                    End With
                End Try
            Else
                Try
                    ' -- Clicking the "check" will actually remove this character from the scene
                    Dim SC As SceneCardCharacter = _Characters(e.RowIndex)
                    If Screenplay.FileIsReadOnly = False Then
                        ' The record is deleted before the lists are changed. A failed delete
                        ' leaves the character in both lists.
                        If SC.Delete(Failure) = False Then
                            SaveTheCatMain.ShowMessage("Unable to remove the character from the scene due to: " & Failure, 1)
                            Exit Sub
                        End If
                    End If
                    _Screenplay.SceneCardCharacters.Remove(SC)
                    _SceneCard.SceneCardCharacters.Remove(SC)
                    Call UpdateSmallSceneCard()
                    ' Any pending row edit is dropped, because the row indexes change when the
                    ' list is rebuilt.
                    _CharacterInEdit = Nothing
                    _CharacterRowInEdit = -1
                    FillCharactersList()
                    Call ConfigureIndicators()
                Catch ex As Exception
                    With frmError
                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _Screenplay.Database.ConnectionString
                        .ErrorMessage = "Error removing character from scene."
                        .ex = ex
                        .ShowDialog()
                    End With
                End Try
            End If
        End If

    End Sub

    Private Sub grdCharacters_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles grdCharacters.CellEnter
        ' Column 3 is the description column. If the description already has text, a Right arrow
        ' key press moves the current cell one column on, so the filled description is passed
        ' over.
        If e.ColumnIndex = 3 Then
            If _Characters(e.RowIndex).Description.Length > 0 Then
                SendKeys.Send("{RIGHT}")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The grid asks for each cell as it is drawn. The values come from _Characters, or from
    ''' _CharacterInEdit for the row being edited, so changes not yet committed are shown.
    ''' </summary>
    Private Sub grdCharacters_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles grdCharacters.CellValueNeeded

        Dim Failure As String = String.Empty

        Try
            ' -- Don't do anything if the list is empty
            If _Characters.Count = 0 Or e.RowIndex = _Characters.Count Then Exit Sub

            ' -- If we're editing the row, we'll want to get that object with the
            ' -  current value for the screenplay
            Dim Character As SceneCardCharacter = Nothing
            If e.RowIndex = _CharacterRowInEdit Then
                Character = _CharacterInEdit
            Else
                Character = _Characters(e.RowIndex)
            End If

            ' -- Fill in separate columns for things the user can add or change
            Select Case grdCharacters.Columns(e.ColumnIndex).Name
                Case "IncludedInScene"
                    ' The check box is ticked exactly when the character has a scene record, that
                    ' is, when its ID is greater than zero.
                    If Character.SceneCardCharacterID > 0 Then
                        e.Value = True
                    Else
                        e.Value = False
                    End If
                Case "DefaultImage"
                    ' -- Find the default primary image for the object
                    Dim rm As New Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)
                    Try
                        Dim WasFound As Boolean = False
                        For Each CharObject In _Screenplay.CharacterObjects
                            ' Only attached objects flagged as primary, with PrimaryDisplayFlag
                            ' equal to 1, are considered as the character's picture.
                            If CharObject.CharacterID = Character.CharacterID AndAlso
                               CharObject.PrimaryDisplayFlag = 1 Then
                                ' -- Find out if the actual object is an image or text or something else
                                For Each Obj In _Screenplay.AttachedObjects
                                    If Obj.AttachedObjectID = CharObject.AttachedObjectID Then
                                        Select Case Obj.ObjectType
                                            Case AttachedObjectTypes.Image
                                                ' Image objects show their stored thumbnail, which
                                                ' is read from the stream that GetThumbnail returns.
                                                e.Value = Image.FromStream(Obj.GetThumbnail(Failure))
                                            Case AttachedObjectTypes.File
                                                ' For a file object, a small temporary file with the
                                                ' same extension is written, so Windows can supply
                                                ' the icon for that file type. The file is deleted
                                                ' once the icon has been taken.
                                                Dim NewFilePath As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\" &
                                                    "Test" & IO.Path.GetExtension(Obj.FileName)
                                                System.IO.File.WriteAllText(NewFilePath, "Something")
                                                Dim fileIcon As Icon = Icon.ExtractAssociatedIcon(NewFilePath)
                                                e.Value = fileIcon.ToBitmap
                                                System.IO.File.Delete(NewFilePath)
                                        End Select
                                        WasFound = True
                                        Exit For
                                    End If
                                Next
                            End If

                        Next
                        ' If no primary object is found, the built-in generic character picture
                        ' from the resources is shown.
                        If WasFound = False Then e.Value = rm.GetObject("GenericCharacter")
                    Catch ex As Exception
                        With frmError
                            .SerialNumber = My.Settings.SerialNumber
                            .FileName = _Screenplay.Database.ConnectionString
                            .ErrorMessage = "Unable to load image for character."
                            .ex = ex
                            .ShowDialog()
                        End With
                        ' If the picture fails to load, the generic picture is shown after the
                        ' error, so the cell is never left without an image.
                        e.Value = rm.GetObject("GenericCharacter")
                    End Try
                Case "CharacterName"
                    e.Value = _Screenplay.GetCharacterForCharacterID(Character.CharacterID).CharacterName
                Case "Description"
                    ' A character that is not in the scene shows its general description. Once the
                    ' character is in the scene, the description kept on its scene record is
                    ' shown.
                    If Character.SceneCardCharacterID = 0 Then
                        e.Value = _Screenplay.GetCharacterForCharacterID(Character.CharacterID).Description
                    Else
                        e.Value = Character.Description
                    End If
            End Select
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error getting cell value in characters grid in big scene card."
                .ex = ex
                .ShowDialog()
            End With
            ' After an error the cell is shown empty, so the grid can go on drawing.
            e.Value = String.Empty
        End Try
    End Sub

    ''' <summary>
    ''' All seven tab buttons share this handler. It hides every panel and resets every button to
    ''' white text on Peru, then shows the chosen panel and reverses the colours of its button. The
    ''' main card then calls the same handler on its neighbours.
    ''' </summary>
    Private Sub optAttachments_CheckedChanged(sender As Object, e As EventArgs) Handles optAttachments.CheckedChanged, optCharacters.CheckedChanged, optNotes.CheckedChanged, optPayoffs.CheckedChanged, optScript.CheckedChanged, optSetups.CheckedChanged, optStoryboard.CheckedChanged

        ' -- Make sure this happens with the main collapsed image, not one of the children
        If Parent Is Nothing Then Exit Sub

        Try
            pnlAttachments.Visible = False
            pnlCharacters.Visible = False
            pnlNotes.Visible = False
            pnlPayoffs.Visible = False
            pnlScript.Visible = False
            pnlSetups.Visible = False
            pnlStoryboard.Visible = False

            optAttachments.BackColor = Color.Peru
            optAttachments.ForeColor = Color.White
            optCharacters.BackColor = Color.Peru
            optCharacters.ForeColor = Color.White
            optNotes.BackColor = Color.Peru
            optNotes.ForeColor = Color.White
            optPayoffs.BackColor = Color.Peru
            optPayoffs.ForeColor = Color.White
            optScript.BackColor = Color.Peru
            optScript.ForeColor = Color.White
            optSetups.BackColor = Color.Peru
            optSetups.ForeColor = Color.White
            optStoryboard.BackColor = Color.Peru
            optStoryboard.ForeColor = Color.White
            ' The sender is kept as the selected tab, whichever button raised the event.
            _SelectedTab = CType(sender, RadioButton)

            If sender Is optAttachments Then
                pnlAttachments.Visible = True
                optAttachments.BackColor = Color.White
                optAttachments.ForeColor = Color.Peru
                ' -- Set all the other cards on the screen (if any) to this screen as well
                If Me.Tag = "MainCard" Then
                    For Each ctl In Parent.Controls
                        If TypeOf ctl Is BigSceneCard Then
                            If CType(ctl, BigSceneCard).Tag = "PreviousCard" Then
                                ' The neighbour's handler is called directly with that card's own
                                ' matching button as the sender. This changes the neighbour's
                                ' panel and colours without setting the Checked state of its
                                ' button.
                                CType(ctl, BigSceneCard).optAttachments_CheckedChanged(CType(ctl, BigSceneCard).optAttachments, e)
                            End If
                            If CType(ctl, BigSceneCard).Tag = "NextCard" Then
                                CType(ctl, BigSceneCard).optAttachments_CheckedChanged(CType(ctl, BigSceneCard).optAttachments, e)
                            End If
                        End If
                    Next
                End If
            ElseIf sender Is optCharacters Then
                pnlCharacters.Visible = True
                optCharacters.BackColor = Color.White
                optCharacters.ForeColor = Color.Peru
                ' -- Set all the other cards on the screen (if any) to this screen as well
                If Me.Tag = "MainCard" Then
                    For Each ctl In Parent.Controls
                        If TypeOf ctl Is BigSceneCard Then
                            If CType(ctl, BigSceneCard).Tag = "PreviousCard" Then
                                CType(ctl, BigSceneCard).optAttachments_CheckedChanged(CType(ctl, BigSceneCard).optCharacters, e)
                            End If
                            If CType(ctl, BigSceneCard).Tag = "NextCard" Then
                                CType(ctl, BigSceneCard).optAttachments_CheckedChanged(CType(ctl, BigSceneCard).optCharacters, e)
                            End If
                        End If
                    Next
                End If
            ElseIf sender Is optNotes Then
                pnlNotes.Visible = True
                optNotes.BackColor = Color.White
                optNotes.ForeColor = Color.Peru
                ' -- Set all the other cards on the screen (if any) to this screen as well
                If Me.Tag = "MainCard" Then
                    For Each ctl In Parent.Controls
                        If TypeOf ctl Is BigSceneCard Then
                            If CType(ctl, BigSceneCard).Tag = "PreviousCard" Then
                                CType(ctl, BigSceneCard).optAttachments_CheckedChanged(CType(ctl, BigSceneCard).optNotes, e)
                            End If
                            If CType(ctl, BigSceneCard).Tag = "NextCard" Then
                                CType(ctl, BigSceneCard).optAttachments_CheckedChanged(CType(ctl, BigSceneCard).optNotes, e)
                            End If
                        End If
                    Next
                End If
            ElseIf sender Is optPayoffs Then
                pnlPayoffs.Visible = True
                optPayoffs.BackColor = Color.White
                optPayoffs.ForeColor = Color.Peru
                ' -- Set all the other cards on the screen (if any) to this screen as well
                If Me.Tag = "MainCard" Then
                    For Each ctl In Parent.Controls
                        If TypeOf ctl Is BigSceneCard Then
                            If CType(ctl, BigSceneCard).Tag = "PreviousCard" Then
                                CType(ctl, BigSceneCard).optAttachments_CheckedChanged(CType(ctl, BigSceneCard).optPayoffs, e)
                            End If
                            If CType(ctl, BigSceneCard).Tag = "NextCard" Then
                                CType(ctl, BigSceneCard).optAttachments_CheckedChanged(CType(ctl, BigSceneCard).optPayoffs, e)
                            End If
                        End If
                    Next
                End If
            ElseIf sender Is optScript Then
                pnlScript.Visible = True
                optScript.BackColor = Color.White
                optScript.ForeColor = Color.Peru
                ' The script tab puts focus in its first text box with the caret at the start, so
                ' typing can begin at once.
                _TextBoxes(0).Focus()
                _TextBoxes(0).Select(0, 0)
                ' -- Set all the other cards on the screen (if any) to this screen as well
                If Me.Tag = "MainCard" Then
                    For Each ctl In Parent.Controls
                        If TypeOf ctl Is BigSceneCard Then
                            If CType(ctl, BigSceneCard).Tag = "PreviousCard" Then
                                CType(ctl, BigSceneCard).optAttachments_CheckedChanged(CType(ctl, BigSceneCard).optScript, e)
                            End If
                            If CType(ctl, BigSceneCard).Tag = "NextCard" Then
                                CType(ctl, BigSceneCard).optAttachments_CheckedChanged(CType(ctl, BigSceneCard).optScript, e)
                            End If
                        End If
                    Next
                End If
            ElseIf sender Is optSetups Then
                pnlSetups.Visible = True
                optSetups.BackColor = Color.White
                optSetups.ForeColor = Color.Peru
                ' -- Set all the other cards on the screen (if any) to this screen as well
                If Me.Tag = "MainCard" Then
                    For Each ctl In Parent.Controls
                        If TypeOf ctl Is BigSceneCard Then
                            If CType(ctl, BigSceneCard).Tag = "PreviousCard" Then
                                CType(ctl, BigSceneCard).optAttachments_CheckedChanged(CType(ctl, BigSceneCard).optSetups, e)
                            End If
                            If CType(ctl, BigSceneCard).Tag = "NextCard" Then
                                CType(ctl, BigSceneCard).optAttachments_CheckedChanged(CType(ctl, BigSceneCard).optSetups, e)
                            End If
                        End If
                    Next
                End If
            ElseIf sender Is optStoryboard Then
                pnlStoryboard.Visible = True
                optStoryboard.BackColor = Color.White
                optStoryboard.ForeColor = Color.Peru
                ' -- Set all the other cards on the screen (if any) to this screen as well
                If Me.Tag = "MainCard" Then
                    For Each ctl In Parent.Controls
                        If TypeOf ctl Is BigSceneCard Then
                            If CType(ctl, BigSceneCard).Tag = "PreviousCard" Then
                                CType(ctl, BigSceneCard).optAttachments_CheckedChanged(CType(ctl, BigSceneCard).optStoryboard, e)
                            End If
                            If CType(ctl, BigSceneCard).Tag = "NextCard" Then
                                CType(ctl, BigSceneCard).optAttachments_CheckedChanged(CType(ctl, BigSceneCard).optStoryboard, e)
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                ' The error form takes its file name from the screenplay of the main form, which
                ' is found through FindForm.
                .FileName = CType(FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error changing view of data in big scene card."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub

End Class
