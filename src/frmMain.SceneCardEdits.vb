' Adds, deletes, undoes and redoes scene cards on the main form, and starts character drags from
' the characters grid. DeleteSceneCard removes a card and its attachments and characters from the
' database and from the screenplay's lists, and unlinks its set-ups and pay-offs. It then updates
' the board, big card or litter box and pushes an entry on _UndoStack. Undo takes that entry,
' rebuilds the card from a copy and pushes a matching entry on _RedoStack; Redo hands that copy
' back to DeleteSceneCard, which pushes a fresh undo entry. When the file is read-only, the
' database writes are skipped but the in-memory lists still change.
Imports RensaVan.ScreenplayClasses
Imports RensaVan.GeneralClasses

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Properties "

#End Region 'Properties

#Region " Methods "
    Public Sub NewSceneCard(Description As String, BeatNumber As Int16)


    End Sub

    ''' <summary>
    ''' Returns the description of the first beat in _Screenplay.Beats whose BeatNumber matches, or
    ''' an empty string when no beat matches.
    ''' </summary>
    Private Function DescriptionForBeat(BeatNumber As Int16) As String
        For Each B As Beat In _Screenplay.Beats
            If B.BeatNumber = BeatNumber Then
                Return B.Description
            End If
        Next

        Return String.Empty
    End Function

    ''' <summary>
    ''' The undo entry built here is pushed only after every removal step has run, so an early exit
    ''' on a failed card delete leaves the undo stack unchanged.
    ''' </summary>
    Public Sub DeleteSceneCard(SceneCard As ScreenplayClasses.SceneCard)
        Dim UndoRedo As New UndoRedo()
        UndoRedo.Action = SceneCardActionType.Delete
        UndoRedo.UndoRedoObject = SceneCard
        Dim Msg = String.Empty

        Try
            ' For a read-only file the database delete is skipped, but the card is still removed
            ' from the in-memory lists below.
            If Not _Screenplay.FileIsReadOnly Then
                If Not SceneCard.Delete(Msg) Then 'deletes from database
                    ' Msg carries the reason filled in by SceneCard.Delete; the method stops
                    ' before touching any list or control.
                    ShowMessage("Unable to delete the scene card due to: " & Msg, 1)
                    Exit Sub
                End If
            End If

            'remove the scene card objects from the screenplay
            For Each SceneCardObject As SceneCardObject In SceneCard.SceneCardObjects
                ' OrElse short-circuits, so Delete is not called for a read-only file. When Delete
                ' fails on a writable file, the object stays in the screenplay's list.
                If _Screenplay.FileIsReadOnly OrElse SceneCardObject.Delete(Msg) Then
                    _Screenplay.SceneCardObjects.Remove(SceneCardObject)
                End If
            Next

            'remove the characters in the scene card from the scene card (and the screenplay)
            For Each SceneCardCharacter As SceneCardCharacter In SceneCard.SceneCardCharacters
                If _Screenplay.FileIsReadOnly OrElse SceneCardCharacter.Delete(Msg) Then
                    _Screenplay.SceneCardCharacters.Remove(SceneCardCharacter)
                End If
            Next

            'remove the set-ups in the scene card from the scene card (and the screenplay)
            For Each Setup As SceneSetup In SceneCard.Setups
                ' Set-ups and pay-offs are detached from the card rather than deleted, so they
                ' stay in the screenplay's lists. The card's own Setups and Payoffs collections
                ' are left filled so undo can link them again.
                Setup.SceneCardID = Nothing
                ' The cleared SceneCardID is persisted only for writable files; a Save failure is
                ' not reported here.
                If Not _Screenplay.FileIsReadOnly Then
                    Setup.Save(Msg)
                End If
            Next

            'remove the pay-offs in the scene card from the scene card (and the screenplay)
            For Each Payoff As ScenePayoff In SceneCard.Payoffs
                Payoff.SceneCardID = Nothing
                If Not _Screenplay.FileIsReadOnly Then
                    Payoff.Save(Msg)
                End If
            Next

            ' OnBoard 1 is a card on the board and 2 is a card in the litter box; other values
            ' only reach the undo push below.
            Select Case SceneCard.OnBoard
                Case 1
                    Dim AdjacentSceneCard As ScreenplayClasses.SceneCard = Nothing

                    ' The neighbour is chosen before the card is removed, because IndexOf needs
                    ' the card still in the list. With three cards, deleting index 2 (the last)
                    ' picks index 1, and deleting index 0 also picks index 1.
                    If _BigSceneMode = True Then
                        If SceneCard Is _Screenplay.SceneCards.Last Then
                            If _Screenplay.SceneCards.Count > 1 Then      'don't subtract 1 from zero
                                AdjacentSceneCard = _Screenplay.SceneCards(_Screenplay.SceneCards.IndexOf(SceneCard) - 1)
                            End If
                        Else
                            If _Screenplay.SceneCards.Count <> 1 Then      'can't add 1 to the last card
                                AdjacentSceneCard = _Screenplay.SceneCards(_Screenplay.SceneCards.IndexOf(SceneCard) + 1)
                            End If
                        End If
                    End If

                    _Screenplay.SceneCards.Remove(SceneCard)

                    ' In big card mode the neighbour is opened in place of the deleted card; with
                    ' no neighbour, that is the only card was deleted, the big card view is
                    ' closed.
                    If _BigSceneMode = True Then
                        If Not AdjacentSceneCard Is Nothing Then
                            OpenBigSceneCard(AdjacentSceneCard, True, ScriptElementTypes.SceneHeading)
                        Else
                            CloseBigSceneCard()
                        End If
                    Else
                        Select Case _Screenplay.BoardView
                            ' In the beat board view the card's control is taken off pnlBoard and
                            ' dropped from _SceneCardControls, keyed by SceneCardID.
                            Case 1 ' beat board view
                                Dim SceneCardCtl As SceneCard = _SceneCardControls(SceneCard.SceneCardID)
                                pnlBoard.Controls.Remove(SceneCardCtl)
                                _SceneCardControls.Remove(SceneCard.SceneCardID)
                            ' In the storyboard view the control is only dropped from the lookup
                            ' and the list view is rebuilt from the remaining cards.
                            Case 2 ' storyboard view
                                Dim SceneCardCtl As SceneCard = _SceneCardControls(SceneCard.SceneCardID)
                                _SceneCardControls.Remove(SceneCard.SceneCardID)
                                RefreshBoardListView()
                        End Select
                    End If
                ' Litter box cards have no board control to remove; the litter box is laid out
                ' again without the card.
                Case 2 ' litter box
                    _Screenplay.LitterBoxCards.Remove(SceneCard)
                    LayoutLitterBox()
            End Select

            _UndoStack.Add(UndoRedo)
            mnuSUndoSceneCardDelete.Visible = True
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                ' The error dialog gets the database connection string as its file name.
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error deleting scene card " & SceneCard.SceneCardID & "."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Undo fully handles only Delete entries; Add and Change entries are still taken off the stack
    ''' but change nothing.
    ''' </summary>
    Public Sub Undo()
        Dim Msg = String.Empty

        ' begin with the undo stack
        If _UndoStack.Count > 0 Then
            ' _UndoStack is a list used as a stack: the newest entry is at the end and is removed
            ' after it is handled.
            Dim UndoRedo As UndoRedo = _UndoStack.Last() ' scoops last in item

            Select Case UndoRedo.Action ' the previously applied change
                Case SceneCardActionType.Add

                Case SceneCardActionType.Delete
                    Cursor.Current = Cursors.WaitCursor

                    Dim SceneCard As ScreenplayClasses.SceneCard = CType(UndoRedo.UndoRedoObject, ScreenplayClasses.SceneCard)
                    ' The restored card is a new instance filled by Copy from the deleted one.
                    ' Later steps and the redo entry use this copy, not the object held in the
                    ' undo entry.
                    Dim SceneCardSave As New ScreenplayClasses.SceneCard()
                    SceneCard.Copy(SceneCardSave)

                    Try
                        ' update the screenplay
                        If Not _Screenplay.FileIsReadOnly Then
                            ' A failed insert leaves the card out of every list and exits before
                            ' the entry is removed, so it stays on the undo stack to be tried
                            ' again.
                            If Not SceneCardSave.InsertNewRecord(_Screenplay.Database, Msg) Then
                                Cursor.Current = Cursors.Default
                                ShowMessage("Unable to restore the scene card due to: " & Msg, 1)
                                Exit Sub
                            End If
                        End If

                        ' The copy goes back to the litter box or the board list according to its
                        ' OnBoard value.
                        If SceneCardSave.OnBoard = 2 Then _Screenplay.LitterBoxCards.Add(SceneCardSave) Else _Screenplay.SceneCards.Add(SceneCardSave)
                    Catch ex As Exception
                        Cursor.Current = Cursors.Default
                        With frmError
                            .SerialNumber = My.Settings.SerialNumber
                            .FileName = _Screenplay.Database.ConnectionString
                            .ErrorMessage = "Error restoring scene card " & SceneCard.SceneCardID & "."
                            .ex = ex
                            .ShowDialog()
                        End With
                    End Try

                    ' re-add the scene card objects from the screenplay
                    For Each SCO In SceneCard.SceneCardObjects
                        ' Each attachment is copied and pointed at the restored card's SceneCardID
                        ' as it stands after the card insert above. That is why the card must be
                        ' restored before its children.
                        Dim SCOSave = New SceneCardObject()
                        SCO.Copy(SCOSave)
                        SCOSave.SceneCardID = SceneCardSave.SceneCardID

                        Try
                            ' update the screenplay
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not SCOSave.InsertNewRecord(_Screenplay.Database, Msg) Then
                                    Cursor.Current = Cursors.Default
                                    ShowMessage("Unable to restore an attachment due to: " & Msg, 1)
                                    ' Exit Try skips adding this attachment to the lists, but the
                                    ' loop goes on with the next one.
                                    Exit Try
                                End If
                            End If

                            _Screenplay.SceneCardObjects.Add(SCOSave)
                            SceneCardSave.SceneCardObjects.Add(SCOSave)
                        Catch ex As Exception
                            Cursor.Current = Cursors.Default
                            With frmError
                                .SerialNumber = My.Settings.SerialNumber
                                .FileName = _Screenplay.Database.ConnectionString
                                .ErrorMessage = "Error restoring attachment " & SCO.SceneCardObjectID & "."
                                .ex = ex
                                .ShowDialog()
                            End With
                        End Try
                    Next

                    ' re-add the characters to the scene card
                    For Each SCC In SceneCard.SceneCardCharacters
                        ' Characters are restored the same way as attachments: copy, relink to the
                        ' restored card, insert, then add to both the screenplay list and the
                        ' card's own list.
                        Dim SCCSave = New SceneCardCharacter()
                        SCC.Copy(SCCSave)
                        SCCSave.SceneCardID = SceneCardSave.SceneCardID

                        Try
                            ' update the screenplay
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not SCCSave.InsertNewRecord(_Screenplay.Database, Msg) Then
                                    Cursor.Current = Cursors.Default
                                    ShowMessage("Unable to restore the scene character due to: " & Msg, 1)
                                    Exit Try
                                End If
                            End If

                            _Screenplay.SceneCardCharacters.Add(SCCSave)
                            SceneCardSave.SceneCardCharacters.Add(SCCSave)
                        Catch ex As Exception
                            Cursor.Current = Cursors.Default
                            With frmError
                                .SerialNumber = My.Settings.SerialNumber
                                .FileName = _Screenplay.Database.ConnectionString
                                .ErrorMessage = "Error restoring character to scene " & SCC.SceneCardCharacterID & "."
                                .ex = ex
                                .ShowDialog()
                            End With
                        End Try
                    Next

                    ' The delete left the card's set-ups in the screenplay, unlinked; they are
                    ' linked to the restored card again.
                    Dim SSave As SceneSetup = Nothing
                    ' Set-ups are not copied: the existing objects that the delete kept in the
                    ' screenplay are relinked and saved. Only the restored card's Setups list
                    ' gains them.
                    For Each S In SceneCard.Setups
                        SSave = S
                        SSave.SceneCardID = SceneCardSave.SceneCardID

                        Try
                            ' update the screenplay
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not SSave.Save(Msg) Then
                                    Cursor.Current = Cursors.Default
                                    ShowMessage("Unable to restore the scene set-up due to: " & Msg, 1)
                                    Exit Try
                                End If
                            End If

                            SceneCardSave.Setups.Add(SSave)
                        Catch ex As Exception
                            Cursor.Current = Cursors.Default
                            With frmError
                                .SerialNumber = My.Settings.SerialNumber
                                .FileName = _Screenplay.Database.ConnectionString
                                .ErrorMessage = "Error restoring set-up to scene " & S.SceneSetupID & "."
                                .ex = ex
                                .ShowDialog()
                            End With
                        End Try
                    Next

                    ' The pay-offs are linked to the restored card again the same way.
                    Dim SPSave As ScenePayoff = Nothing
                    ' Pay-offs are relinked and saved like the set-ups and added only to the
                    ' restored card's Payoffs list.
                    For Each SP In SceneCard.Payoffs
                        SPSave = SP
                        SPSave.SceneCardID = SceneCardSave.SceneCardID

                        Try
                            ' update the screenplay
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not SPSave.Save(Msg) Then
                                    Cursor.Current = Cursors.Default
                                    ShowMessage("Unable to restore the scene pay-off due to: " & Msg, 1)
                                    Exit Try
                                End If
                            End If

                            SceneCardSave.Payoffs.Add(SPSave)
                        Catch ex As Exception
                            Cursor.Current = Cursors.Default
                            With frmError
                                .SerialNumber = My.Settings.SerialNumber
                                .FileName = _Screenplay.Database.ConnectionString
                                .ErrorMessage = "Error restoring pay-off to scene " & SP.ScenePayoffID & "."
                                .ex = ex
                                .ShowDialog()
                            End With
                        End Try
                    Next

                    ' Re-sorting by board position and renumbering the on-board sort order puts
                    ' the restored card back in sequence among the others.
                    _Screenplay.SceneCards.Sort(New Comparison(Of ScreenplayClasses.SceneCard)(AddressOf SortSceneCardsByLocation))
                    _Screenplay.ResetOnBoardSceneCardSortOrder()

                    'add the scene card control
                    Dim SceneCardControl = New SceneCard()
                    With SceneCardControl
                        .BoardSections = _BoardSections
                        ' PercentageHorizontal is clamped to 1 so the card cannot start beyond its
                        ' beat section's width.
                        If SceneCardSave.PercentageHorizontal > 1 Then
                            SceneCardSave.PercentageHorizontal = 1F
                        End If
                        ' Left is 4 plus the section width times the stored fraction. For example,
                        ' a section 800 wide and a fraction of 0.5 give Left 404; Top is the panel
                        ' height times PercentageVertical.
                        .Left = 4 + _BoardSections.BoardWidthForBoardBeatSection(SceneCardSave.CurrentBeatSection) * SceneCardSave.PercentageHorizontal
                        .Top = pnlBoard.Height * SceneCardSave.PercentageVertical
                        .Screenplay = _Screenplay
                        .SceneCard = SceneCardSave
                        .Tag = "SceneCard"
                    End With
                    ' The new control is registered under the card's ID so DeleteSceneCard can
                    ' find it again.
                    _SceneCardControls.Add(SceneCardSave.SceneCardID, SceneCardControl)
                    pnlBoard.Controls.Add(SceneCardControl)
                    SceneCardControl.BringToFront()
                    SceneCardControl = Nothing
                    ' A litter box card goes back to the litter box; the list view is rebuilt.
                    If SceneCardSave.OnBoard = 2 Then
                        LayoutLitterBox()
                    ElseIf _Screenplay.BoardView = 2 Then
                        RefreshBoardListView()
                    End If

                    ' add to the redo stack
                    Dim UndoRedoRedo As New UndoRedo()
                    UndoRedoRedo.Action = SceneCardActionType.Delete
                    UndoRedoRedo.UndoRedoObject = SceneCardSave
                    _RedoStack.Add(UndoRedoRedo)
                    mnuSRedoSceneCardDelete.Visible = True
                    UndoRedoRedo = Nothing

                    ' Only board cards are reopened in big card mode; litter box cards are not.
                    If _BigSceneMode = True AndAlso SceneCardSave.OnBoard = 1 Then
                        OpenBigSceneCard(SceneCardSave, True, 1)
                    End If

                    Cursor.Current = Cursors.Default

                Case SceneCardActionType.Change

            End Select

            ' The entry is removed after handling, and the undo menu item stays visible while
            ' entries remain.
            _UndoStack.Remove(UndoRedo) ' remove from the undo stack

            If _UndoStack.Count = 0 Then mnuSUndoSceneCardDelete.Visible = False Else mnuSUndoSceneCardDelete.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Redo replays only Delete entries, through DeleteSceneCard, which pushes a new undo entry so
    ''' undo and redo can alternate.
    ''' </summary>
    Public Sub Redo()
        Dim Msg = String.Empty
        If _RedoStack.Count > 0 Then
            Dim UndoRedo As UndoRedo = _RedoStack.Last()
            ' scoops last in item
            Select Case UndoRedo.Action ' the previously applied change
                Case SceneCardActionType.Add

                Case SceneCardActionType.Delete
                    DeleteSceneCard(CType(UndoRedo.UndoRedoObject, ScreenplayClasses.SceneCard))

                Case SceneCardActionType.Change

            End Select

            _RedoStack.Remove(UndoRedo)

            If _RedoStack.Count = 0 Then mnuSRedoSceneCardDelete.Visible = False Else mnuSRedoSceneCardDelete.Visible = True
        End If
    End Sub

    Private Sub mnuSSceneCardAdd_Click(sender As Object, e As EventArgs) Handles mnuSSceneCardAdd.Click, tbSceneCardAdd.Click
        ' Screenplay is checked here, while the rest of the method works through _Screenplay.
        If Screenplay Is Nothing Then Exit Sub

        Dim Msg = String.Empty

        'demo screenplay limited to 20 sceneCards
        If gbDemo And Screenplay.SceneCards.Count > 20 Then
            ShowMessage("The demo version allows a limited number of scene cards to be added. Thanks for trying RensaVan!", 1)
            System.Diagnostics.Process.Start("https://store.example/collections/software/products/story-structure-software")
            Exit Sub
        End If

        Dim SCSort As ScreenplayClasses.SceneCard = New ScreenplayClasses.SceneCard()
        Dim ActiveSceneCardScreenplay As ScreenplayClasses.SceneCard = Nothing
        ' In big card mode the reference card is the BigSceneCard tagged "MainCard" in
        ' pnlBoardContainer; otherwise it is the ActiveSceneCard control, if it is still on
        ' pnlBoard.
        If _BigSceneMode = True Then
            Dim ctl As Object
            For Each ctl In pnlBoardContainer.Controls
                If TypeOf ctl Is BigSceneCard AndAlso CType(ctl, BigSceneCard).Tag = "MainCard" Then
                    ActiveSceneCardScreenplay = CType(ctl, BigSceneCard).SceneCard
                    Exit For
                End If
            Next

        Else
            If Not ActiveSceneCard Is Nothing Then
                Dim ctl As Object
                For Each ctl In pnlBoard.Controls
                    If TypeOf ctl Is SceneCard AndAlso ctl Is ActiveSceneCard Then
                        ActiveSceneCardScreenplay = CType(ctl, SceneCard).SceneCard
                        Exit For
                    End If
                Next
            End If

            ' An ActiveSceneCard that is no longer among pnlBoard's controls is cleared.
            If ActiveSceneCardScreenplay Is Nothing Then ActiveSceneCard = Nothing
        End If

        SCSort.Heading = "SCENE HEADING"
        SCSort.Description = "Scene Description"

        SCSort.OnBoard = 1

        ' With no active card, the first card in the screenplay is used as the reference for
        ' placement.
        If ActiveSceneCardScreenplay Is Nothing AndAlso _Screenplay.SceneCards.Count > 0 Then ActiveSceneCardScreenplay = _Screenplay.SceneCards(0)

        ' On an empty board the card goes to the top-left corner at offset 4; its vertical
        ' fraction is 4 divided by the panel height.
        If ActiveSceneCardScreenplay Is Nothing Then ' there are no scene cards on the board
            SCSort.PageNumber = 1
            SCSort.PositionLeft = 4
            SCSort.PositionTop = 4
            SCSort.PercentageHorizontal = 0
            SCSort.PercentageVertical = 4 / pnlBoard.Height
            SCSort.CurrentBeatSection = 1
        Else
            SCSort.PageNumber = ActiveSceneCardScreenplay.PageNumber
            ' The new card sits 20 to the right of the reference card. The fraction inverts the
            ' placement formula used in Undo: with PositionLeft 104, the new left is 124, and a
            ' section 600 wide gives (124 - 4) / 600 = 0.2, which maps back to 4 + 600 * 0.2 =
            ' 124.
            SCSort.PositionLeft = ActiveSceneCardScreenplay.PositionLeft + 20
            SCSort.PercentageHorizontal = (SCSort.PositionLeft - 4) / _BoardSections.BoardWidthForBoardBeatSection(ActiveSceneCardScreenplay.CurrentBeatSection)
            SCSort.PositionTop = ActiveSceneCardScreenplay.PositionTop
            SCSort.PercentageVertical = SCSort.PositionTop / pnlBoard.Height
            SCSort.CurrentBeatSection = ActiveSceneCardScreenplay.CurrentBeatSection
        End If

        SCSort.ScreenplayID = _Screenplay.ScreenplayID
        Try
            If Not _Screenplay.FileIsReadOnly Then
                ' The card is inserted before its script part so that SP.SceneCardID below can
                ' take the card's ID.
                If Not SCSort.InsertNewRecord(_Screenplay.Database, Msg) Then
                    ShowMessage("Unable to add the new scene card due to: " & Msg, 1)
                    Exit Sub
                End If
            End If

            ' The card joins the screenplay's list even for read-only files, so in that case it
            ' exists only in memory.
            _Screenplay.SceneCards.Add(SCSort)

        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error adding scene card."
                .ex = ex
                .ShowDialog()
            End With

            ' On an exception the method stops before creating the script part or the control.
            Exit Sub
        End Try

        'add an action script part to the scene card so that the layout is optimized for the user
        'this needs to be added to the database and also the script part list
        Dim SP As ScriptPart = New ScriptPart()
        SP.SceneCardID = SCSort.SceneCardID
        SP.SortOrder = 1
        SP.ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
        Try
            If Not _Screenplay.FileIsReadOnly Then
                ' A failed script part insert exits after the card has already been added, leaving
                ' it without a script part, unsorted and without a control.
                If Not SP.InsertNewRecord(_Screenplay.Database, Msg) Then
                    ShowMessage("Unable to add the new scene card due to: " & Msg, 1)
                    Exit Sub
                End If
            End If

            SCSort.ScriptParts.Add(SP)

        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error adding scene card."
                .ex = ex
                .ShowDialog()
            End With
        End Try

        SP = Nothing
        ' Sorting by location places the new card among the others by its board position, and the
        ' on-board sort order is then renumbered.
        _Screenplay.SceneCards.Sort(New Comparison(Of ScreenplayClasses.SceneCard)(AddressOf SortSceneCardsByLocation))
        _Screenplay.ResetOnBoardSceneCardSortOrder()

        Try
            If Not _Screenplay.FileIsReadOnly Then
                ' A failed save is reported but does not stop the control from being created.
                If Not _Screenplay.Save(Msg) Then
                    ShowMessage("Unable to save screenplay due to: " & Msg, 1)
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


        'view & edit scene card
        Dim SceneCardControl = New SceneCard()
        With SceneCardControl
            .BoardSections = _BoardSections
            .Left = SCSort.PositionLeft
            ' Left is clamped so the card stays inside the panel. With a panel 1000 wide and a
            ' standard card width of 200, Left is at most 796.
            If .Left > pnlBoard.Width - 4 - _BoardSections.STANDARDSCENECARDWIDTH Then
                .Left = pnlBoard.Width - 4 - _BoardSections.STANDARDSCENECARDWIDTH
            End If
            .Top = SCSort.PositionTop
            .Screenplay = _Screenplay
            .SceneCard = SCSort
            .Tag = "SceneCard"
        End With
        ' The control is registered by SceneCardID but not added to pnlBoard here; the new card is
        ' then opened as the big card.
        _SceneCardControls.Add(SCSort.SceneCardID, SceneCardControl)
        SceneCardControl = Nothing


        OpenBigSceneCard(SCSort, True, ScriptElementTypes.SceneHeading)

        ' The help topics are shown only when the count is exactly 32 or exactly 36 after the add.
        If _Screenplay.SceneCards.Count = 32 Then
            Dim frm = New frmHelp With {.HelpType = 1, .Topic = "ATTABOY80"}
            frm.ShowDialog()
        ElseIf _Screenplay.SceneCards.Count = 36 Then
            Dim frm = New frmHelp With {.HelpType = 1, .Topic = "ATTABOY90"}
            frm.ShowDialog()
        End If
    End Sub

    Private Sub grdCharacters_MouseDown(sender As Object, e As MouseEventArgs) Handles grdCharacters.MouseDown
        ' Remembers the mouse-down point so MouseMove can tell a drag from a click.
        characterLocation = New Point(e.X, e.Y)
    End Sub

    Private Sub grdCharacters_MouseMove(sender As Object, e As MouseEventArgs) Handles grdCharacters.MouseMove
        Try
            ' Moves with no button pressed, and a grid with only one row, never start a drag.
            If e.Button = Nothing Then Exit Sub
            If Me.grdCharacters.RowCount = 1 Then Exit Sub

            'start the drag
            If e.Button = MouseButtons.Left And ((e.X - Me.characterLocation.X) > 10 Or (e.X - Me.characterLocation.X) < -10 Or _
      ((e.Y - Me.characterLocation.Y) > 10) Or ((e.Y - Me.characterLocation.Y) < -10)) Then

                Dim rm As System.Resources.ResourceManager = New System.Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)

                Dim FileName = String.Empty
                Dim thumbNail As Image 'thumb of the attached object marked for primary display
                Dim GotThumbnail As Boolean = False
                ' Grid rows map to characters in groups of three through integer division, so rows
                ' 6, 7 and 8 all give character index 2.
                For Each CharacterObject As CharacterObject In _Screenplay.Characters(grdCharacters.SelectedCells(0).RowIndex \ 3).CharacterObjects
                    If CharacterObject.PrimaryDisplayFlag = 1 Then
                        ' Exit For leaves only this inner loop, so if several objects are flagged
                        ' primary, the last one found sets the cursor.
                        For Each AttachedObject As ScreenplayClasses.AttachedObject In _Screenplay.AttachedObjects
                            If AttachedObject.AttachedObjectID = CharacterObject.AttachedObjectID Then
                                thumbNail = GetThumbnailForAttachedObject(AttachedObject.AttachedObjectID)
                                ' The cursor is built from an icon handle taken from a bitmap copy
                                ' of the thumbnail; the bitmap is disposed once the cursor exists.
                                Dim bitmap = New Bitmap(thumbNail)
                                Dim icon = bitmap.GetHicon()
                                CharacterCursor = New Cursor(icon)
                                bitmap.Dispose()
                                GotThumbnail = True
                                Exit For
                            End If
                        Next
                    End If
                Next

                ' Without a primary-flagged attached object, the cursor comes from the
                ' "GenericCharacter" image resource.
                If Not GotThumbnail Then    'show a generic image
                    thumbNail = rm.GetObject("GenericCharacter")
                    Dim bitmap = New Bitmap(thumbNail)
                    Dim icon = bitmap.GetHicon()
                    CharacterCursor = New Cursor(icon)
                    bitmap.Dispose()
                End If

                'use the row index and only return one row
                grdCharacters.DoDragDrop(_Screenplay.Characters(grdCharacters.SelectedCells(0).RowIndex \ 3), DragDropEffects.Link)
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                ' Unlike the other error dialogs here, this one gets _FileName rather than the
                ' database connection string.
                .FileName = _FileName
                .ErrorMessage = "Error dragging in characters grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub

#End Region 'Methods

End Class
