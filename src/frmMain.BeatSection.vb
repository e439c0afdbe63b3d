' Code for the main form's beat section. It switches the beats area between the beats, characters,
' locations, setups and payoffs views. It shows or hides the title/logline, beats, notes and
' litter box panes by rewriting single digits of the screenplay's numeric WindowState. It drives
' the virtual-mode beats grid, the general-notes scroll bar, and the page-count and logline
' editors. Most handlers change the in-memory screenplay first and then call _Screenplay.Save
' unless the file is read-only, so every edit is written straight away.
Imports System.Data.SQLite
Imports System.ComponentModel
Imports RensaVan.ScreenplayClasses
Imports System.Runtime.InteropServices
Imports TreeViewMS

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Validates every open frmMain that has a file name, so pending edits in any bound control are
    ''' committed. It then saves this form's screenplay unless it is read-only, and finally closes
    ''' frmStartup. Save failures reported through ErrMessage get a message box. Exceptions go to
    ''' the error dialog with the database connection string as the file name.
    ''' </summary>
    Private Sub mnuFExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFExit.Click
        For Each frm As Form In My.Application.OpenForms
            If TypeOf (frm) Is frmMain Then
                If (DirectCast(frm, frmMain).FileName <> String.Empty) Then
                    DirectCast(frm, frmMain).Validate()
                End If
            End If
        Next
        If _FileName <> String.Empty Then
            Dim ErrMessage As String = String.Empty
            Try
                'Save Screenplay
                If Not _Screenplay.FileIsReadOnly Then
                    If Not _Screenplay.Save(ErrMessage) Then
                        ShowMessage("Unable to save screenplay due to: " & ErrMessage, 1)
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
        End If
        frmStartup.Close()
    End Sub

#Region "boardwork_toggle_portions_of_the_tableLayoutPanel"
    ''' <summary>
    ''' Toggles the title/logline pane by flipping the third digit of WindowState. For example,
    ''' 111111 becomes "11" &amp; "0" &amp; "111" = 110111. WindowState needs at least four digits
    ''' here, otherwise Substring throws and the error dialog is shown.
    ''' </summary>
    Private Sub mnuVHideTitleLogline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuVHideTitleLogline.Click, tbToggleLogline.Click
        If Screenplay IsNot Nothing Then
            ' Validate commits the control being edited before the screenplay is saved.
            Me.Validate()
            Dim ErrMessage As String = String.Empty
            Try
                Dim NewWindowState As String = _Screenplay.WindowState.ToString()
                If _titleIsVisible Then
                    NewWindowState = NewWindowState.Substring(0, 2) & "0" & NewWindowState.Substring(3)
                Else
                    NewWindowState = NewWindowState.Substring(0, 2) & "1" & NewWindowState.Substring(3)
                End If
                _Screenplay.WindowState = CLng(NewWindowState)
                If Not _Screenplay.FileIsReadOnly Then
                    _Screenplay.Save(ErrMessage)
                End If
                ' Re-lays out the window after the new state is stored and saved.
                LayoutWindowForScreenplay()
            Catch ex As Exception
                With frmError
                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = _FileName
                    .ErrorMessage = "Error toggling title/logline section."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Toggles the general notes pane through the sixth digit. Substring(0, 5) keeps only the first
    ''' five digits, so anything after the sixth digit is dropped. For example, 111111 becomes
    ''' 111110.
    ''' </summary>
    Private Sub mnuVHideGeneralNotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuVHideGeneralNotes.Click, tbToggleNotes.Click
        If Screenplay IsNot Nothing Then
            Me.Validate()
            Dim ErrMessage As String = String.Empty
            Try
                Dim NewWindowState As String = _Screenplay.WindowState.ToString()
                If _notesIsVisible Then
                    NewWindowState = NewWindowState.Substring(0, 5) & "0"
                Else
                    NewWindowState = NewWindowState.Substring(0, 5) & "1"
                End If
                _Screenplay.WindowState = CLng(NewWindowState)
                If Not _Screenplay.FileIsReadOnly Then
                    _Screenplay.Save(ErrMessage)
                End If
                LayoutWindowForScreenplay()
            Catch ex As Exception
                With frmError
                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = _FileName
                    .ErrorMessage = "Error toggling general notes section."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Hides every add and delete menu item and toolbar button for characters, locations, setups
    ''' and payoffs. ShowingBeatsSection restores them afterwards.
    ''' </summary>
    Private Sub HidingBeatSection()
        'Hide & Show Character Add & Delete.
        mnuSCharacterAdd.Visible = False
        mnuSCharacterDelete.Visible = False
        tbCharacterAdd.Visible = False
        tbCharacterDelete.Visible = False
        'Hide & Show Location Add & Delete.
        mnuSLocationAdd.Visible = False
        mnuSLocationDelete.Visible = False
        tbLocationAdd.Visible = False
        tbLocationDelete.Visible = False
        'Hide & Show Setup Add
        tbSetupAdd.Visible = False
        tbSetupDelete.Visible = False
        mnuSSetupAdd.Visible = False
        mnuSSetupDelete.Visible = False
        'Hide & Show Payoff Add.
        tbPayoffAdd.Visible = False
        tbPayoffDelete.Visible = False
        mnuSPayoffAdd.Visible = False
        mnuSPayoffDelete.Visible = False
    End Sub
    ''' <summary>
    ''' Re-shows the add/delete commands that fit the current view; nothing is shown while the Beats
    ''' view is checked. Character and location Add appear only when splBeats.SplitterDistance is at
    ''' least 340. Their Delete appears only while an item is being edited. Setups and payoffs show
    ''' both commands without conditions.
    ''' </summary>
    Private Sub ShowingBeatsSection()
        'Show Character Add when not in edit mode and we are showing the grid
        If optBeats.Checked = False Then
            If optCharacters.Checked Then
                If splBeats.SplitterDistance >= 340 Then
                    mnuSCharacterAdd.Visible = True
                    tbCharacterAdd.Visible = True
                End If
                If _CharacterInEdit IsNot Nothing Then
                    mnuSCharacterDelete.Visible = True
                    tbCharacterDelete.Visible = True
                End If
            ElseIf optLocations.Checked Then
                If splBeats.SplitterDistance >= 340 Then
                    mnuSLocationAdd.Visible = True
                    tbLocationAdd.Visible = True
                End If
                If _LocationInEdit IsNot Nothing Then
                    mnuSLocationDelete.Visible = True
                    tbLocationDelete.Visible = True
                End If
            ElseIf optSetups.Checked Then
                mnuSSetupAdd.Visible = True
                tbSetupAdd.Visible = True
                mnuSSetupDelete.Visible = True
                tbSetupDelete.Visible = True
            ElseIf optPayoffs.Checked Then
                mnuSPayoffAdd.Visible = True
                tbPayoffAdd.Visible = True
                mnuSPayoffDelete.Visible = True
                tbPayoffDelete.Visible = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Toggles the beats pane through the fourth digit of WindowState. For example, 111111 becomes
    ''' 110111 only when the beats digit is at index 3, so 101111 would become 100111.
    ''' </summary>
    Private Sub mnuVHideBeats_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuVHideBeats.Click, tbToggleBeats.Click
        If Screenplay IsNot Nothing Then
            Me.Validate()
            Dim ErrMessage As String = String.Empty
            Try
                Dim NewWindowState As String = _Screenplay.WindowState.ToString()
                If _beatsIsVisible Then
                    NewWindowState = NewWindowState.Substring(0, 3) & "0" & NewWindowState.Substring(4)
                Else
                    NewWindowState = NewWindowState.Substring(0, 3) & "1" & NewWindowState.Substring(4)
                End If
                _Screenplay.WindowState = CLng(NewWindowState)
                If Not _Screenplay.FileIsReadOnly Then
                    _Screenplay.Save(ErrMessage)
                End If
                LayoutWindowForScreenplay()
            Catch ex As Exception
                With frmError
                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = _FileName
                    .ErrorMessage = "Error toggling beats section."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Toggles the litter box through the fifth digit of WindowState. Unlike the other toggles,
    ''' this one re-lays out the window without calling Save.
    ''' </summary>
    Private Sub mnuVHideLitterBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuVHideLitterBox.Click, tbToggleLitterBox.Click
        If Screenplay IsNot Nothing Then
            Me.Validate()
            Try
                Dim NewWindowState As String = _Screenplay.WindowState.ToString()
                If _litterBoxIsVisible Then
                    NewWindowState = NewWindowState.Substring(0, 4) & "0" & NewWindowState.Substring(5)
                Else
                    NewWindowState = NewWindowState.Substring(0, 4) & "1" & NewWindowState.Substring(5)
                End If
                _Screenplay.WindowState = CLng(NewWindowState)
                LayoutWindowForScreenplay()
            Catch ex As Exception
                With frmError
                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = _FileName
                    .ErrorMessage = "Error toggling litterbox section."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
        End If
    End Sub
    Private Sub splGeneralNotes_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles splGeneralNotes.DoubleClick
    End Sub
#End Region

#Region "beats workings"
    ''' <summary>
    ''' Shared CheckedChanged handler for all five view buttons. It does not test the sender's
    ''' Checked value, so it runs the same way for whichever button raised the event. It first
    ''' resets every button's colours and hides every grid, panel, scroll bar and add/delete
    ''' command. It then highlights the sender and shows its view. It records the view in
    ''' BeatSectionShowing (0 beats, 1 characters, 2 locations, 3 setups, 4 payoffs) and saves.
    ''' </summary>
    Private Sub optBeats_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optBeats.CheckedChanged, optLocations.CheckedChanged, optCharacters.CheckedChanged, optPayoffs.CheckedChanged, optSetups.CheckedChanged
        Dim ErrorMessage As String = String.Empty
        optBeats.ForeColor = Color.White
        optBeats.BackColor = STCBACKGROUNDCOLOR
        optCharacters.ForeColor = Color.White
        optCharacters.BackColor = STCBACKGROUNDCOLOR
        optLocations.ForeColor = Color.White
        optLocations.BackColor = STCBACKGROUNDCOLOR
        optSetups.BackColor = STCBACKGROUNDCOLOR
        optSetups.ForeColor = Color.White
        optPayoffs.BackColor = STCBACKGROUNDCOLOR
        optPayoffs.ForeColor = Color.White
        grdBeats.Visible = False
        grdCharacters.Visible = False
        pnlCharacter.Visible = False
        grdLocations.Visible = False
        pnlLocation.Visible = False
        sbrCharacterVertical.Visible = False
        sbrLocationVertical.Visible = False
        grdSetups.Visible = False
        grdPayoffs.Visible = False
        'Hide & Show Character Add & Delete.
        mnuSCharacterAdd.Visible = False
        mnuSCharacterDelete.Visible = False
        tbCharacterAdd.Visible = False
        tbCharacterDelete.Visible = False
        'Hide & Show Location Add & Delete.
        mnuSLocationAdd.Visible = False
        mnuSLocationDelete.Visible = False
        tbLocationAdd.Visible = False
        tbLocationDelete.Visible = False
        'Hide & Show Setup Add & Delete.
        mnuSSetupAdd.Visible = False
        mnuSSetupDelete.Visible = False
        tbSetupAdd.Visible = False
        tbSetupDelete.Visible = False
        'Hide & Show Payoff Add & Delete.
        mnuSPayoffAdd.Visible = False
        mnuSPayoffDelete.Visible = False
        tbPayoffAdd.Visible = False
        tbPayoffDelete.Visible = False
        ' The scene-card separator follows board visibility, but the Beats branch below hides it
        ' again.
        If _boardIsVisible Then
            mnuSSceneCardSeparator.Visible = True
        Else
            mnuSSceneCardSeparator.Visible = False
        End If
        ' Late-bound property access on an Object sender. This compiles only with Option Strict
        ' Off and works because every sender is a control. The inverted colours mark the selected
        ' button.
        sender.forecolor = STCBACKGROUNDCOLOR
        sender.backcolor = Color.White
        If sender Is optBeats Then
            grdBeats.Visible = True
            If _Screenplay IsNot Nothing Then
                _Screenplay.BeatSectionShowing = 0
            End If
            mnuSSceneCardSeparator.Visible = False
        ElseIf sender Is optCharacters Then
            mnuSCharacterAdd.Visible = True
            tbCharacterAdd.Visible = True
            If _CharacterInEdit IsNot Nothing Then
                mnuSCharacterDelete.Visible = True
                tbCharacterDelete.Visible = True
            End If
            If _Screenplay IsNot Nothing Then
                _Screenplay.BeatSectionShowing = 1
            End If
            ' With no character in edit the list grid is shown. Otherwise the detail panel is
            ' shown, with its vertical scroll bar only when splBeats is shorter than 730.
            If _CharacterInEdit Is Nothing Then
                grdCharacters.Visible = True
            Else
                pnlCharacter.Visible = True
                If splBeats.Height < 730 Then
                    sbrCharacterVertical.Visible = True
                End If
            End If
        ElseIf sender Is optLocations Then
            mnuSLocationAdd.Visible = True
            tbLocationAdd.Visible = True
            If _LocationInEdit IsNot Nothing Then
                mnuSLocationDelete.Visible = True
                tbLocationDelete.Visible = True
            End If
            If _Screenplay IsNot Nothing Then
                _Screenplay.BeatSectionShowing = 2
            End If
            ' Same list/detail choice as for characters, with a height limit of 580 for the
            ' location scroll bar.
            If _LocationInEdit Is Nothing Then
                grdLocations.Visible = True
            Else
                pnlLocation.Visible = True
                If splBeats.Height < 580 Then
                    sbrLocationVertical.Visible = True
                End If
            End If
        ElseIf sender Is optSetups Then
            grdSetups.Visible = True
            mnuSSetupAdd.Visible = True
            tbSetupAdd.Visible = True
            If _Screenplay IsNot Nothing Then
                _Screenplay.BeatSectionShowing = 3
            End If
            ' Delete is offered only when at least one setup exists.
            If _Screenplay.SceneSetups.Count > 0 Then
                mnuSSetupDelete.Visible = True
                tbSetupDelete.Visible = True
            End If
        ElseIf sender Is optPayoffs Then
            grdPayoffs.Visible = True
            mnuSPayoffAdd.Visible = True
            tbPayoffAdd.Visible = True
            If _Screenplay IsNot Nothing Then
                _Screenplay.BeatSectionShowing = 4
            End If
            If _Screenplay.ScenePayoffs.Count > 0 Then
                mnuSPayoffDelete.Visible = True
                tbPayoffDelete.Visible = True
            End If
            grdPayoffs.Refresh()
        End If
        If _Screenplay IsNot Nothing Then
            Try
                'Save Screenplay
                If Not _Screenplay.FileIsReadOnly Then
                    If Not _Screenplay.Save(ErrorMessage) Then
                        ShowMessage("Unable to save screenplay due to: " & ErrorMessage, 1)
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
        End If
    End Sub
    ''' <summary>
    ''' Clears the in-edit beat. -1 is the "no row in edit" marker that CellValueNeeded compares
    ''' against.
    ''' </summary>
    Private Sub grdBeats_CancelRowEdit(sender As Object, e As QuestionEventArgs) Handles grdBeats.CancelRowEdit
        _BeatInEdit = Nothing
        _BeatRowInEdit = -1
    End Sub
    ''' <summary>
    ''' Even rows are heading rows taken from _BeatList, so only odd rows (the beat descriptions)
    ''' can be edited.
    ''' </summary>
    Private Sub grdBeats_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles grdBeats.CellBeginEdit
        If e.RowIndex Mod 2 = 0 Then
            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' Supplies values for the virtual-mode beats grid, which has one row per entry in _BeatList.
    ''' In column 1, even rows show the _BeatList entry and odd rows show the description of beat
    ''' RowIndex \ 2. For example, row 5 shows beat 2. The row being edited reads from _BeatInEdit
    ''' instead. Other columns show the "cat" image on even rows and "BlankCat" on odd rows.
    ''' </summary>
    Private Sub grdBeats_CellValueNeeded(sender As System.Object, e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles grdBeats.CellValueNeeded
        Try
            ' Stops serving values while the form is closing, and for a row index equal to the
            ' list count or an empty list, so Item is never called out of range there.
            If _isClosing = True Then Exit Sub
            If e.RowIndex = _BeatList.Count Then Exit Sub
            If _BeatList.Count = 0 Then Exit Sub
            If e.ColumnIndex = 1 Then
                If e.RowIndex Mod 2 = 0 Then
                    e.Value = _BeatList.Item(e.RowIndex)
                Else
                    Dim Beat As Beat = Nothing
                    If e.RowIndex = _BeatRowInEdit Then
                        Beat = _BeatInEdit
                    Else
                        Beat = _Screenplay.Beats(e.RowIndex \ 2)
                    End If
                    e.Value = Beat.Description
                End If
            Else
                ' A ResourceManager is created on each call and the images are looked up by name
                ' from the Images resources.
                Dim rm As New Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)
                If e.RowIndex Mod 2 = 0 Then
                    e.Value = rm.GetObject("cat")
                Else
                    e.Value = rm.GetObject("BlankCat")
                End If
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error getting value for cell in beats grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub
    Private Sub grdBeats_RowDirtyStateNeeded(sender As Object, e As QuestionEventArgs) Handles grdBeats.RowDirtyStateNeeded
        ' While _RowScopeCommit is set, the response is left at its default and the current cell's
        ' dirty state is not reported.
        If _RowScopeCommit Then Exit Sub
        e.Response = grdBeats.IsCurrentCellDirty
    End Sub
    Private Sub grdBeats_RowValidated(sender As Object, e As DataGridViewCellEventArgs) Handles grdBeats.RowValidated
    End Sub
    ''' <summary>
    ''' Stores an edited description into beat RowIndex \ 2; a non-string value becomes an empty
    ''' string. It then saves and propagates the text to the board. If the screenplay has no scene
    ''' cards yet, major-turn cards are added and all card controls are rebuilt. Otherwise the first
    ''' scene card whose BeatCardNumber matches the beat's BeatNumber gets the new description, both
    ''' in the model and in its control on pnlBoard.
    ''' </summary>
    Private Sub grdBeats_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs) Handles grdBeats.CellValuePushed
        Dim ErrorMessage As String = String.Empty
        Try
            Dim Value As String = TryCast(e.Value, String)
            If Value Is Nothing Then
                _Screenplay.Beats(e.RowIndex \ 2).Description = String.Empty
            Else
                _Screenplay.Beats(e.RowIndex \ 2).Description = Value
            End If
            Try
                'Save Screenplay
                If Not _Screenplay.FileIsReadOnly Then
                    If Not _Screenplay.Save(ErrorMessage) Then
                        ShowMessage("Unable to save screenplay due to: " & ErrorMessage, 1)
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
            If _Screenplay.SceneCards.Count = 0 Then
                AddMajorTurnCards()
                ' The control collection is cleared first so that each card is added exactly once,
                ' keyed by its SceneCardID, before LayoutSceneCardsOnBoard places them.
                _SceneCardControls.Clear()
                Dim sc As SceneCard = Nothing
                For Each card As ScreenplayClasses.SceneCard In _Screenplay.SceneCards
                    sc = New SceneCard()
                    sc.BoardSections = _BoardSections
                    sc.Screenplay = _Screenplay
                    sc.SceneCard = card
                    sc.Tag = "SceneCard"
                    _SceneCardControls.Add(card.SceneCardID, sc)
                    sc = Nothing
                Next
                LayoutSceneCardsOnBoard()
            Else
                For Each sc As ScreenplayClasses.SceneCard In _Screenplay.SceneCards
                    If sc.BeatCardNumber = _Screenplay.Beats(e.RowIndex \ 2).BeatNumber Then
                        sc.Description = _Screenplay.Beats(e.RowIndex \ 2).Description
                        ' Finds the board control that wraps this exact card object (reference
                        ' comparison) and updates its text box directly.
                        For Each sccard As Control In pnlBoard.Controls
                            If TypeOf (sccard) Is SceneCard Then
                                If CType(sccard, SceneCard).SceneCard Is sc Then
                                    CType(sccard, SceneCard).txtSceneDescription.Text = _Screenplay.Beats(e.RowIndex \ 2).Description
                                    Exit For
                                End If
                            End If
                        Next
                        Try
                            'Save Screenplay
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not _Screenplay.Save(ErrorMessage) Then
                                    ShowMessage("Unable to save screenplay due to: " & ErrorMessage, 1)
                                End If
                            End If
                            ' This Exit For leaves the outer scene-card loop, since the inner
                            ' control loop has already ended. Only the first matching card is
                            ' updated, and the error path exits the same way.
                            Exit For
                        Catch ex As Exception
                            With frmError
                                .SerialNumber = My.Settings.SerialNumber
                                .FileName = _Screenplay.Database.ConnectionString
                                .ErrorMessage = "Error saving screenplay."
                                .ex = ex
                                .ShowDialog()
                            End With
                            Exit For
                        End Try
                    End If
                Next
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error updating value for cell in beats grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub
#End Region

#Region "general_notes"
    ''' <summary>
    ''' Recomputes the general-notes scroll range after a resize. SmallChange and LargeChange are
    ''' 1/20 and 1/10 of the container height. The Double result is rounded when stored in the
    ''' Integer property.
    ''' </summary>
    Private Sub sbrGeneralNotesVertical_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles sbrGeneralNotesVertical.Resize
        sbrGeneralNotesVertical.SmallChange = pnlGeneralNotesContainer.Height / 20
        sbrGeneralNotesVertical.LargeChange = pnlGeneralNotesContainer.Height / 10
        If pnlGeneralNotes.Height - sbrGeneralNotesVertical.Height < 0 Then
            sbrGeneralNotesVertical.Maximum = 0
        Else
            ' The highest value a scroll bar can reach is Maximum - LargeChange + 1, so
            ' LargeChange is added back here. The horizontal bar's height is also added so the
            ' panel's bottom can clear it. Example: panel 1000, bar 400, container 400
            ' (LargeChange 40), horizontal bar 17 gives Maximum 656. The reachable value is then
            ' 617, which is 600 + 17.
            sbrGeneralNotesVertical.Maximum = pnlGeneralNotes.Height - sbrGeneralNotesVertical.Height + sbrGeneralNotesVertical.LargeChange + sbrGeneralNoteHorizontal.Height - 1
            If sbrGeneralNotesVertical.Value = 0 Then
                pnlGeneralNotes.Top = 0
            Else
                ' After a resize the current value may lie beyond the new reachable range. It is
                ' clamped to the last reachable value so the panel does not scroll past its end.
                If sbrGeneralNotesVertical.Value > sbrGeneralNotesVertical.Maximum - sbrGeneralNotesVertical.LargeChange Then
                    sbrGeneralNotesVertical.Value = sbrGeneralNotesVertical.Maximum - sbrGeneralNotesVertical.LargeChange + 1
                End If
                pnlGeneralNotes.Top = sbrGeneralNotesVertical.Value * -1
            End If
        End If
    End Sub
    ''' <summary>
    ''' Scrolling moves the notes panel up by the scroll value. DoEvents repaints it while the thumb
    ''' is being dragged.
    ''' </summary>
    Private Sub sbrGeneralNotesVertical_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles sbrGeneralNotesVertical.Scroll
        pnlGeneralNotes.Top = e.NewValue * -1
        Application.DoEvents()
    End Sub
#End Region

#Region "logline"
    ''' <summary>
    ''' Runs only after Validating has accepted the text, and only when the logline pane is visible
    ''' and the number has changed. It stores the page count on the screenplay and on
    ''' _BoardSections. It then rebuilds the beats, renumbers every scene card and refreshes the
    ''' board. Big-scene cards are re-pointed at the matching SceneCard by ID. BoardView 1 rebuilds
    ''' the layout, 2 refreshes the list view, and other values do nothing. Finally it resizes the
    ''' beats grid to _BeatList and saves.
    ''' </summary>
    Private Sub txtPageCount_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtPageCount.Validated
        If splLogline.Visible Then
            If Val(txtPageCount.Text) <> _Screenplay.PageCount Then
                ' Sets the wait cursor, and DoEvents lets it appear before the long rebuild
                ' starts.
                Cursor.Current = Cursors.WaitCursor
                Application.DoEvents()
                ' Val returns a Double, which CType rounds to Short. Validating limits it to
                ' 4–1000, so it fits. For example, "12.7" passes validation and is stored as 13.
                _Screenplay.PageCount = CType(Val(txtPageCount.Text), Short)
                _BoardSections.PageCount = CType(Val(txtPageCount.Text), Short)
                FillInBeats()
                For Each sccard As SceneCard In _SceneCardControls.Values
                    sccard.SetPageNumber()
                Next
                If _BigSceneMode Then
                    For Each Card As Control In pnlBoardContainer.Controls
                        If TypeOf (Card) Is BigSceneCard Then
                            For Each sc As ScreenplayClasses.SceneCard In _Screenplay.SceneCards
                                If CType(Card, BigSceneCard).SceneCard.SceneCardID = sc.SceneCardID Then
                                    CType(Card, BigSceneCard).SceneCard = sc
                                End If
                            Next
                        End If
                    Next
                Else
                    Select Case _Screenplay.BoardView
                        Case 1
                            RemoveLayoutControlsFromTheBoard()
                            ConfigureTheBoard()
                        Case 2
                            RefreshBoardListView()
                    End Select
                End If
                If _litterBoxIsVisible Then
                    LayoutLitterBox()
                End If
                grdBeats.RowCount = _BeatList.Count
                grdBeats.Refresh()
                Dim ErrMessage As String = String.Empty
                Try
                    'Save Screenplay
                    If Not _Screenplay.FileIsReadOnly Then
                        If Not _Screenplay.Save(ErrMessage) Then
                            ShowMessage("Unable to save screenplay due to: " & ErrMessage, 1)
                        End If
                    End If
                Catch ex As Exception
                    Cursor.Current = Cursors.Default
                    With frmError
                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _Screenplay.Database.ConnectionString
                        .ErrorMessage = "Error saving screenplay."
                        .ex = ex
                        .ShowDialog()
                    End With
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rejects page counts below 4 or above 1000. Val of non-numeric text is 0, so such text is
    ''' rejected as well. Cancel keeps focus in the box and stops Validated from running.
    ''' </summary>
    Private Sub txtPageCount_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPageCount.Validating
        If Val(txtPageCount.Text) < 4 Or Val(txtPageCount.Text) > 1000 Then
            ShowMessage("Please enter a page count from 4 to 1000.", 1)
            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' Shared Leave handler for the title and logline boxes. The beats grid stays read-only until
    ''' the title is non-empty and the trimmed logline is non-empty. When the grid is unlocked and
    ''' no beat has a description yet, a prompt is shown once. If either box is emptied later, the
    ''' grid is locked again; that check uses untrimmed lengths.
    ''' </summary>
    Private Sub txtLogline_Leave(sender As Object, e As EventArgs) Handles txtTitle.Leave, txtLogline.Leave
        If grdBeats.ReadOnly Then
            If txtTitle.Text.Length > 0 And txtLogline.Text.Trim.Length > 0 Then
                Dim hasText As Boolean = False
                For Each beat As Beat In _Screenplay.Beats
                    If beat.Description.Length > 0 Then
                        hasText = True
                        Exit For
                    End If
                Next
                If Not hasText Then
                    ShowMessage("You are ready to beat it.", 1)
                End If
                grdBeats.ReadOnly = False
            End If
        Else
            If txtTitle.Text.Length = 0 Or txtLogline.Text.Length = 0 Then
                grdBeats.ReadOnly = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Auto-selects bracketed placeholders in the logline. When the caret moves forward with no
    ''' selection onto a "[", the text through the next "]" is selected. For example, in "A [NAME]
    ''' goes" the caret at 2 finds "]" at 7, giving a length of 7 - 2 + 1 = 6, which selects
    ''' "[NAME]".
    ''' </summary>
    Private Sub txtLogline_SelectionChanged(sender As Object, e As EventArgs) Handles txtLogline.SelectionChanged
        If txtLogline.SelectionStart <> txtLogline.Text.Length Then
            ' And evaluates both sides, but the outer check keeps SelectionStart below the text
            ' length, so Substring stays in range. Moving backward onto "[" is ignored because the
            ' start must exceed the last recorded position.
            If (txtLogline.SelectionStart > _LastSelectionLocation AndAlso txtLogline.SelectionLength = 0) And txtLogline.Text.Substring(txtLogline.SelectionStart, 1) = "[" Then
                Try
                    ' If there is no closing "]", IndexOf returns -1 and the length goes negative.
                    ' The setter then throws and the empty Catch leaves the selection unchanged.
                    txtLogline.SelectionLength = (txtLogline.Text.IndexOf("]", txtLogline.SelectionStart) - txtLogline.SelectionStart) + 1
                Catch ex As Exception
                End Try
            End If
            ' Recorded only when the caret is not at the end of the text. It is the position the
            ' next forward-move test compares against.
            _LastSelectionLocation = txtLogline.SelectionStart
        End If
    End Sub
#End Region

End Class
