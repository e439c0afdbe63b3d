' Lays out the main window around the open screenplay and switches the board between its normal
' views and a big single-card view. A packed decimal WindowState records the full-view choice and
' which sections are shown. The full-view handlers rewrite its second digit, save, and call
' LayoutWindowForScreenplay. That routine rebuilds splitters, menus, grids and card controls, then
' reopens the board, the list or the big card. OpenBigSceneCard and CloseBigSceneCard hide and
' restore the board through ShutDownTheBoard and ShowTheBoard, keeping _Screenplay.BigSceneView,
' BigSceneSceneCardID and _BigSceneMode in step. The _skipit flag stops the splitter and resize
' handlers from storing sizes that the layout code set itself.
Imports System.Xml.Serialization
Imports RensaVan.ScreenplayClasses
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows sender in one large card above a scrolling strip of small cards, one per board card.
    ''' The previous and next labels appear only where a neighbouring card exists. If SceneCards is
    ''' empty, First throws, and the Catch reports the error through frmError instead of opening
    ''' anything.
    ''' </summary>
    Public Sub OpenBigSceneCard(ByVal sender As ScreenplayClasses.SceneCard, Optional ByVal refreshMiniCards As Boolean = False, Optional WhichTab As Short = 1)
        Try
            Dim l_PreviousCard As ScreenplayClasses.SceneCard = Nothing
            Dim l_NextCard As ScreenplayClasses.SceneCard = Nothing
            ' Neighbours are looked up only when sender is not at that end of the list. So the
            ' first card never gets a previous label and the last card never gets a next label.
            If sender IsNot _Screenplay.SceneCards.First Then l_PreviousCard = _Screenplay.SceneCards.Item(_Screenplay.SceneCards.IndexOf(sender) - 1)
            If sender IsNot _Screenplay.SceneCards.Last Then l_NextCard = _Screenplay.SceneCards.Item(_Screenplay.SceneCards.IndexOf(sender) + 1)
            Dim l_BigSceneCard As BigSceneCard = Nothing
            ' Reuses the big card already on the container, found by its MainCard tag. Stepping
            ' from card to card therefore swaps the SceneCard on one control rather than stacking
            ' new ones.
            For Each l_Control In pnlBoardContainer.Controls
                If TypeOf l_Control Is BigSceneCard Then
                    If DirectCast(l_Control, BigSceneCard).Tag = "MainCard" Then
                        l_BigSceneCard = DirectCast(l_Control, BigSceneCard)
                        Exit For
                    End If
                End If
            Next
            If l_BigSceneCard Is Nothing Then l_BigSceneCard = New BigSceneCard
            ' Keeps the card's bottom at container height minus 111. For a container 637 high: 521
            ' high at Top 5. For 437 high: 321 is below the 421 minimum, so the height becomes 421
            ' and Top = 5 - 100 = -95. The bottom then still lands at 326, just above the strip
            ' placed at height minus 106.
            l_BigSceneCard.Height = pnlBoardContainer.Height - 116
            If l_BigSceneCard.Height < 421 Then
                l_BigSceneCard.Height = 421
                l_BigSceneCard.Top = 5 - (421 - (pnlBoardContainer.Height - 116))
            Else
                l_BigSceneCard.Top = 5
            End If

            ' Width is clamped to 700..870. For a container 1200 wide: 1190 is capped to 870, and
            ' Left = 600 - 435 = 165, centring it. For a container 600 wide: 590 rises to 700 with
            ' Left 0, so the card runs past the right edge.
            l_BigSceneCard.Width = pnlBoardContainer.Width - 10
            If l_BigSceneCard.Width > 870 Then l_BigSceneCard.Width = 870
            If l_BigSceneCard.Width < 700 Then
                l_BigSceneCard.Width = 700
                l_BigSceneCard.Left = 0
            Else
                l_BigSceneCard.Left = CInt((pnlBoardContainer.Width / 2) - (l_BigSceneCard.Width / 2))
            End If
            ' The board or list is torn down only when leaving the normal view. Once BigSceneView
            ' is 1, moving to another card skips this and does not shut the board down a second
            ' time.
            If _Screenplay.BigSceneView = 0 Then
                Select Case _Screenplay.BoardView
                    Case 1
                        ShutDownTheBoard()
                    Case 2
                        ShutDownTheBoardListView()
                End Select
            End If

            ' Both labels are reset first because a reused card may still show the previous card's
            ' labels.
            l_BigSceneCard.lblCardPrevious.Visible = False
            l_BigSceneCard.lblCardNext.Visible = False

            If l_PreviousCard IsNot Nothing Then l_BigSceneCard.lblCardPrevious.Visible = True
            If l_NextCard IsNot Nothing Then l_BigSceneCard.lblCardNext.Visible = True
            ' Only tabs 2, 3 and 4 are set. Tab 1, or any other value, leaves SelectedTabID
            ' unchanged, so a reused card keeps the tab it had.
            Select Case WhichTab
                Case 2
                    l_BigSceneCard.SelectedTabID = 2
                Case 3
                    l_BigSceneCard.SelectedTabID = 3
                Case 4
                    l_BigSceneCard.SelectedTabID = 4
            End Select

            l_BigSceneCard.Screenplay = _Screenplay
            l_BigSceneCard.BoardSections = _BoardSections
            pnlBoardContainer.Controls.Add(l_BigSceneCard)
            l_BigSceneCard.SceneCard = sender
            _BigSceneMode = True
            l_BigSceneCard.Tag = "MainCard"
            ' The stored card ID is what LayoutWindowForScreenplay later searches for to reopen
            ' this same card.
            _Screenplay.BigSceneView = 1
            _Screenplay.BigSceneSceneCardID = sender.SceneCardID
            ' With BigSceneView already set to 1, BoardIsVisible shows the add and undo items but
            ' hides the switches between cork board and list.
            BoardIsVisible(True)
            l_BigSceneCard.BringToFront()
            l_BigSceneCard = Nothing

            ' x position of the next small card. Slots are 145 pixels apart, starting at 3, so
            ' card n sits at 3 + 145n.
            Dim l_Left As Integer = 3
            Dim l_BigSceneStrip As Panel = Nothing
            ' With refreshMiniCards the existing strip is removed and disposed. l_BigSceneStrip
            ' stays Nothing, so a new strip is built below from the current cards. The loop stops
            ' right after the removal because the collection has changed.
            For Each l_Control In pnlBoardContainer.Controls
                If TypeOf l_Control Is Panel Then
                    If DirectCast(l_Control, Panel).Tag = "SceneCardStrip" Then
                        If refreshMiniCards Then
                            pnlBoardContainer.Controls.Remove(DirectCast(l_Control, Control))
                            ' Disposing the strip disposes its small cards with it.
                            DirectCast(l_Control, Panel).Dispose()
                            Exit For
                        Else
                            l_BigSceneStrip = DirectCast(l_Control, Panel)
                            Exit For
                        End If
                    End If
                End If
            Next

            ' A new strip is built when none exists or refreshMiniCards removed the old one. Its
            ' width covers every slot, for example 10 cards give 145*10+5 = 1455. Top at container
            ' height minus 106 puts it 5 pixels below the big card.
            If l_BigSceneStrip Is Nothing Then
                l_BigSceneStrip = New Panel
                l_BigSceneStrip.Name = "SceneCardStrip"
                l_BigSceneStrip.Tag = "SceneCardStrip"
                l_BigSceneStrip.BackColor = Color.FromArgb(218, 76, 38)
                l_BigSceneStrip.Height = 91
                l_BigSceneStrip.Width = (145 * _Screenplay.SceneCards.Count) + 5
                Dim l_HeaderDivider As New Label
                l_HeaderDivider.Width = l_BigSceneStrip.Width
                l_HeaderDivider.Top = 0
                l_HeaderDivider.AutoSize = False
                l_HeaderDivider.Text = String.Empty
                l_HeaderDivider.Height = 2
                l_HeaderDivider.Left = 0
                l_HeaderDivider.BackColor = Color.FromArgb(204, 204, 204)
                l_HeaderDivider.BorderStyle = BorderStyle.None
                l_BigSceneStrip.Controls.Add(l_HeaderDivider)

                l_BigSceneStrip.Left = 0
                l_BigSceneStrip.Top = pnlBoardContainer.Height - 106
                l_BigSceneStrip.Anchor = AnchorStyles.Bottom
                Dim l_NewSceneCard As SmallSceneCard = Nothing
                Dim l_NewLabel As Label = Nothing
                For Each l_SceneCard In _Screenplay.SceneCards
                    l_NewSceneCard = New SmallSceneCard
                    l_NewSceneCard.Left = l_Left
                    l_NewSceneCard.Top = 5
                    l_NewSceneCard.Screenplay = _Screenplay
                    l_NewSceneCard.SceneCard = l_SceneCard
                    l_NewSceneCard.BoardSections = _BoardSections
                    ' Only the card being opened is enabled. The loop after this block applies the
                    ' same rule to a reused strip.
                    If sender Is l_SceneCard Then
                        l_NewSceneCard.IsEnabled = True
                    Else
                        l_NewSceneCard.IsEnabled = False
                    End If

                    ' A black label the card's size, offset 2 right and 3 down, acts as a shadow.
                    ' It is added after the card, so it sits below the card in WinForms z-order.
                    l_NewLabel = New Label
                    l_NewLabel.Width = l_NewSceneCard.Width
                    l_NewLabel.Height = l_NewSceneCard.Height
                    l_NewLabel.AutoSize = False
                    l_NewLabel.Text = String.Empty
                    l_NewLabel.BackColor = Color.Black
                    l_NewLabel.Top = 8
                    l_NewLabel.Left = l_NewSceneCard.Left + 2

                    l_BigSceneStrip.Controls.Add(l_NewSceneCard)
                    l_BigSceneStrip.Controls.Add(l_NewLabel)
                    l_Left += 145
                    l_NewSceneCard = Nothing
                Next
                pnlBoardContainer.Controls.Add(l_BigSceneStrip)
                ' A ScrollBar's Value can only reach Maximum - LargeChange + 1, hence the added
                ' LargeChange. Example: strip 1455, bar 1000 and container 1010 give LargeChange
                ' 101 and Maximum 556, so scrolling reaches about 456. That is the strip's
                ' overhang of 455. A strip narrower than the bar gets Maximum 0.
                With sbrBigSceneHorizontal
                    .Visible = True
                    .Minimum = 0
                    .Maximum = 10000
                    .SmallChange = CInt(pnlBoardContainer.Width / 20)
                    .LargeChange = CInt(pnlBoardContainer.Width / 10)
                    If l_BigSceneStrip.Width - .Width < 0 Then
                        .Maximum = 0
                    Else
                        .Maximum = l_BigSceneStrip.Width - .Width + .LargeChange
                    End If
                    .Value = 0
                End With
            End If

            ' Runs for both new and reused strips. It enables only the sender's small card and
            ' scrolls the strip when that card is not fully inside the visible span
            ' Value..Value+container width. Example: card 8 has Left 1163, against a Maximum of
            ' 556. So Value becomes 556-101 = 455, strip.Left becomes -455, and the card shows at
            ' x 708.
            For Each l_Control In l_BigSceneStrip.Controls
                If TypeOf l_Control Is SmallSceneCard Then
                    If DirectCast(l_Control, SmallSceneCard).SceneCard Is sender Then
                        DirectCast(l_Control, SmallSceneCard).IsEnabled = True
                        If Not (DirectCast(l_Control, SmallSceneCard).Left > sbrBigSceneHorizontal.Value And (DirectCast(l_Control, SmallSceneCard).Left + DirectCast(l_Control, SmallSceneCard).Width < sbrBigSceneHorizontal.Value + pnlBoardContainer.Width)) Then
                            If DirectCast(l_Control, SmallSceneCard).Left > sbrBigSceneHorizontal.Maximum Then
                                sbrBigSceneHorizontal.Value = sbrBigSceneHorizontal.Maximum - sbrBigSceneHorizontal.LargeChange
                            Else
                                sbrBigSceneHorizontal.Value = DirectCast(l_Control, SmallSceneCard).Left
                            End If

                            l_BigSceneStrip.Left = sbrBigSceneHorizontal.Value * -1
                        End If
                    Else
                        DirectCast(l_Control, SmallSceneCard).IsEnabled = False
                    End If
                End If
            Next
        Catch ex As Exception
            ' A fresh error form is made for this failure and disposed once its modal dialog
            ' closes.
            Dim rtn As New frmError
            rtn.SerialNumber = My.Settings.SerialNumber
            rtn.FileName = _FileName
            rtn.ErrorMessage = "Error opening big scene view."
            rtn.ex = ex
            rtn.ShowDialog()
            rtn.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Validates the box in edit, under Mono as well; see ValidateBoxInEdit.
    ''' </summary>
    Public Shadows Function Validate() As Boolean
        Return ValidateBoxInEdit(Me)
    End Function
    ''' <summary>
    ''' Validates only the big card tagged MainCard. When the big view is not open, nothing is found
    ''' and nothing happens.
    ''' </summary>
    Public Sub ValidateBigSceneCard()
        For Each l_Control In pnlBoardContainer.Controls
            If TypeOf l_Control Is BigSceneCard Then
                If DirectCast(l_Control, BigSceneCard).Tag = "MainCard" Then
                    DirectCast(l_Control, BigSceneCard).Validate()
                    Exit For
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Removes and disposes every big card and the strip of small cards. It then resets the stored
    ''' big-view state and shows the board or list again, according to BoardView.
    ''' </summary>
    Public Sub CloseBigSceneCard()
        Dim l_FoundCard As Boolean = True
        Dim l_RelativeCardID As Integer = _Screenplay.BigSceneSceneCardID

        ' The For Each is restarted after each removal because the collection it enumerates has
        ' changed. The loop ends when a full pass finds neither a BigSceneCard, whatever its tag,
        ' nor the strip.
        While l_FoundCard
            l_FoundCard = False
            For Each l_Control In pnlBoardContainer.Controls
                If TypeOf l_Control Is BigSceneCard Then
                    pnlBoardContainer.Controls.Remove(DirectCast(l_Control, Control))
                    DirectCast(l_Control, Control).Dispose()
                    l_FoundCard = True
                    Exit For
                ElseIf l_Control.name = "SceneCardStrip" Then
                    ' The strip's children are removed and disposed one per pass, by the same
                    ' restart pattern. The strip itself goes once it is empty.
                    Dim l_FoundSceneCard As Boolean = True
                    While l_FoundSceneCard
                        l_FoundSceneCard = False
                        For Each l_StripControl In DirectCast(l_Control, Panel).Controls
                            DirectCast(l_Control, Panel).Controls.Remove(DirectCast(l_StripControl, Control))
                            DirectCast(l_StripControl, Control).Dispose()
                            l_FoundSceneCard = True
                            Exit For
                        Next
                    End While
                    pnlBoardContainer.Controls.Remove(DirectCast(l_Control, Control))
                    DirectCast(l_Control, Control).Dispose()
                    l_FoundCard = True
                    Exit For
                End If
            Next
        End While
        ' BigSceneView is reset before ShowTheBoard runs, because its closing BoardIsVisible call
        ' shows the board menus only when BigSceneView is 0.
        sbrBigSceneHorizontal.Visible = False
        _Screenplay.BigSceneView = 0
        _Screenplay.BigSceneSceneCardID = 0
        ' 1 restores the cork board and 2 the list. Any other value restores neither, though the
        ' big view is still closed.
        Select Case _Screenplay.BoardView
            Case 1
                ShowTheBoard()
            Case 2
                ShowBoardListView()
        End Select
        _BigSceneMode = False
    End Sub
    ''' <summary>
    ''' Reassigns the same SceneCard object to the control that already shows it, so that control's
    ''' SceneCard setter runs again. Only the first match in each container is touched.
    ''' </summary>
    Public Sub RefreshSceneCard(ByVal SceneCard As ScreenplayClasses.SceneCard)
        Select Case _Screenplay.BoardView
            Case 1
                For Each l_Control In pnlBoard.Controls
                    If TypeOf l_Control Is SceneCard Then
                        If DirectCast(l_Control, SceneCard).SceneCard Is SceneCard Then
                            DirectCast(l_Control, SceneCard).SceneCard = SceneCard
                            Exit For
                        End If
                    End If
                Next
            Case 2
                For Each l_Control In pnlBoardListView.Controls
                    If TypeOf l_Control Is SceneCard Then
                        If DirectCast(l_Control, SceneCard).SceneCard Is SceneCard Then
                            DirectCast(l_Control, SceneCard).SceneCard = SceneCard
                            Exit For
                        End If
                    End If
                Next
        End Select
        ' BigSceneView is tested as a Boolean here, so any nonzero value counts as the big view
        ' being open.
        If _Screenplay.BigSceneView Then
            For Each l_Control In pnlBoardContainer.Controls
                If TypeOf l_Control Is BigSceneCard Then
                    If DirectCast(l_Control, BigSceneCard).SceneCard Is SceneCard Then
                        DirectCast(l_Control, BigSceneCard).SceneCard = SceneCard
                        Exit For
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Unlike RefreshSceneCard, there is no Exit For here. Every control bound to the card, on the
    ''' active board and on the big view, reconfigures its indicators.
    ''' </summary>
    Public Sub RefreshSceneCardIndicators(ByVal SceneCard As ScreenplayClasses.SceneCard)
        Select Case _Screenplay.BoardView
            Case 1
                For Each SceneCardControl In pnlBoard.Controls
                    If TypeOf SceneCardControl Is SceneCard Then
                        If DirectCast(SceneCardControl, SceneCard).SceneCard Is SceneCard Then DirectCast(SceneCardControl, SceneCard).ConfigureIndicators()
                    End If
                Next
            Case 2
                For Each SceneCardControl In pnlBoardListView.Controls
                    If TypeOf SceneCardControl Is SceneCard Then
                        If DirectCast(SceneCardControl, SceneCard).SceneCard Is SceneCard Then DirectCast(SceneCardControl, SceneCard).ConfigureIndicators()
                    End If
                Next
        End Select
        If _Screenplay.BigSceneView Then
            For Each l_Control In pnlBoardContainer.Controls
                If TypeOf l_Control Is BigSceneCard Then
                    If DirectCast(l_Control, BigSceneCard).SceneCard Is SceneCard Then
                        DirectCast(l_Control, BigSceneCard).ConfigureIndicators()
                    End If
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' The Hide/Show text set here doubles as state: splLogline_SplitterMoved reacts only while it
    ''' reads "Hide Title/Logline".
    ''' </summary>
    Private Sub TitleLoglineIsVisible(ByVal isVisible As Boolean)
        tbLogline.Visible = isVisible
        tbLoglineDivider.Visible = isVisible
        mnuSLoglineNew.Visible = isVisible
        mnuSLoglineFromTemplate.Visible = isVisible
        If isVisible Then
            mnuVHideTitleLogline.Text = "Hide Title/Logline"
        Else
            mnuVHideTitleLogline.Text = "Show Title/Logline"
        End If
    End Sub
    ''' <summary>
    ''' When shown, this makes visible the add items for whichever of characters, locations, setups
    ''' or payoffs is selected. Delete items appear only when a character or location is in edit, or
    ''' the setup or payoff list is non-empty. The beats tab gets no items. When hidden, all of them
    ''' are hidden.
    ''' </summary>
    Private Sub BeatSectionIsVisible(ByVal isVisible As Boolean)
        Select Case isVisible
            Case True
                mnuVHideBeats.Text = "Hide Beats"
                If optBeats.Checked = False Then
                    If optCharacters.Checked = True Then
                        mnuSCharacterAdd.Visible = True
                        tbCharacterAdd.Visible = True
                        If _CharacterInEdit IsNot Nothing Then
                            mnuSCharacterDelete.Visible = True
                            tbCharacterDelete.Visible = True
                        End If
                    ElseIf optLocations.Checked = True Then
                        mnuSLocationAdd.Visible = True
                        tbLocationAdd.Visible = True
                        If _LocationInEdit IsNot Nothing Then
                            mnuSLocationDelete.Visible = True
                            tbLocationDelete.Visible = True
                        End If
                    ElseIf optSetups.Checked = True Then
                        mnuSSetupAdd.Visible = True
                        tbSetupAdd.Visible = True
                        If _Screenplay.SceneSetups.Count > 0 Then
                            mnuSSetupDelete.Visible = True
                            tbSetupDelete.Visible = True
                        End If
                    ElseIf optPayoffs.Checked = True Then
                        mnuSPayoffAdd.Visible = True
                        tbPayoffAdd.Visible = True
                        If _Screenplay.ScenePayoffs.Count > 0 Then
                            mnuSPayoffDelete.Visible = True
                            tbPayoffDelete.Visible = True
                        End If
                    End If
                End If
            Case False
                mnuVHideBeats.Text = "Show Beats"
                mnuSCharacterAdd.Visible = False
                mnuSCharacterDelete.Visible = False
                tbCharacterAdd.Visible = False
                tbCharacterDelete.Visible = False
                mnuSLocationAdd.Visible = False
                mnuSLocationDelete.Visible = False
                tbLocationAdd.Visible = False
                tbLocationDelete.Visible = False
                tbSetupAdd.Visible = False
                tbSetupDelete.Visible = False
                mnuSSetupAdd.Visible = False
                mnuSSetupDelete.Visible = False
                tbPayoffAdd.Visible = False
                tbPayoffDelete.Visible = False
                mnuSPayoffAdd.Visible = False
                mnuSPayoffDelete.Visible = False
        End Select
    End Sub
    ''' <summary>
    ''' Undo and redo appear only when their stacks hold entries. Adding cards also needs
    ''' OKToAddSceneCards. Every item is first computed from isVisible, so calling with False hides
    ''' them all.
    ''' </summary>
    Private Sub BoardIsVisible(ByVal isVisible As Boolean)
        mnuSUndoSceneCardDelete.Visible = False
        mnuSRedoSceneCardDelete.Visible = False
        If isVisible And _UndoStack.Count > 0 Then mnuSUndoSceneCardDelete.Visible = True
        If isVisible And _RedoStack.Count > 0 Then mnuSRedoSceneCardDelete.Visible = True
        If isVisible And OKToAddSceneCards() Then
            tbSceneCardAdd.Visible = True
            tbScreenplayDivider.Visible = True
            mnuSSceneCardAdd.Visible = True
        Else
            tbSceneCardAdd.Visible = False
            tbScreenplayDivider.Visible = False
            mnuSSceneCardAdd.Visible = False
        End If
        ' Switching views is offered only outside the big view. The cork board (1) offers the list
        ' switch plus zoom and board size. The list (2) offers the cork-board switch and hides
        ' zoom and board size, which apply only to the cork board.
        If isVisible And _Screenplay.BigSceneView = 0 Then
            Select Case _Screenplay.BoardView
                Case 1
                    tbBoardListView.Visible = True
                    mnuVBListView.Visible = True
                    mnuVBZoom.Visible = True
                    mnuEPBoardSize.Visible = True
                Case 2
                    tbBoardCorkBoardView.Visible = True
                    mnuVBCorkboardView.Visible = True
                    mnuVBZoom.Visible = False
                    mnuEPBoardSize.Visible = False
            End Select
            mnuVBoard.Visible = True
            tbFullViewDivider.Visible = True
        Else
            tbBoardListView.Visible = False
            mnuVBListView.Visible = False
            tbBoardCorkBoardView.Visible = False
            mnuVBCorkboardView.Visible = False
            mnuVBZoom.Visible = False
            mnuVBoard.Visible = False
            tbFullViewDivider.Visible = False
            mnuEPBoardSize.Visible = False
        End If
        If isVisible Then
            ' The separator appears only when a tab other than beats is selected, matching the
            ' optional items placed next to it.
            If _Screenplay.BeatSectionShowing = 0 Then
                mnuSSceneCardSeparator.Visible = False
            Else
                mnuSSceneCardSeparator.Visible = True
            End If
        Else
            mnuSSceneCardSeparator.Visible = False
        End If
    End Sub
    Private Sub GeneralNotesIsVisible(ByVal isVisible As Boolean)
        mnuEPGeneralNotesSize.Visible = isVisible
        If isVisible Then
            mnuVHideGeneralNotes.Text = "Hide General Notes"
        Else
            mnuVHideGeneralNotes.Text = "Show General Notes"
        End If
    End Sub
    ''' <summary>
    ''' LayoutWindowForScreenplay passes Not _SpecialViewConfigured, so the per-section toggles
    ''' disappear while a full view is active.
    ''' </summary>
    Private Sub SetViewMenus(ByVal Show As Boolean)
        mnuVHideBeats.Visible = Show
        mnuVHideGeneralNotes.Visible = Show
        mnuVHideLitterBox.Visible = Show
        mnuVHideTitleLogline.Visible = Show
        tbToggleBeats.Visible = Show
        tbToggleLitterBox.Visible = Show
        tbToggleLogline.Visible = Show
        tbToggleNotes.Visible = Show
        tbToggleDivider.Visible = Show
    End Sub

    ''' <summary>
    ''' Lays the window out for the open screenplay from what it stores. WindowState holds one
    ''' decimal digit per setting: maximized (2) or not (1), the full view (0 none, 1 title, 2
    ''' beats, 3 board, 4 notes), then title/logline, beats, litter box and general notes (1 shown,
    ''' 0 hidden). A new story stores the first digit alone, so the missing ones are filled in as
    ''' no full view with every section shown. A full view shows its own section alone; the board
    ''' keeps its litter box. Splitter distances are percentages of the splitter's length.
    ''' </summary>
    Private Sub LayoutWindowForScreenplay()
        Try
            Dim ws As String = _Screenplay.WindowState.ToString
            ' Pads a short stored value to six digits. For example, "2" becomes "201111" and "231"
            ' becomes "231111", since "01111".Substring(2) is "111".
            If ws.Length < 6 Then
                ' CLng drops a leading 0, so an unset state is stored as not maximized.
                ws = If(ws.StartsWith("2"), "2", "1") & ws.Substring(1) & "01111".Substring(ws.Length - 1)
                _Screenplay.WindowState = CLng(ws)
            End If
            ' The full view digit is read apart from the section digits, which stay stored
            ' untouched. Restoring with digit 0 therefore brings back the sections as they were
            ' before the full view.
            _WhichSpecialView = CShort(ws.Substring(1, 1))
            _SpecialViewConfigured = (_WhichSpecialView <> 0)
            _titleIsVisible = (ws.Substring(2, 1) = "1")
            _beatsIsVisible = (ws.Substring(3, 1) = "1")
            _litterBoxIsVisible = (ws.Substring(4, 1) = "1")
            _notesIsVisible = (ws.Substring(5, 1) = "1")
            _boardIsVisible = True
            ' A full view overrides the section flags for this layout only. Example "231011": view
            ' 3 shows the board, with its litter box kept from digit 5, while title, beats and
            ' notes are hidden.
            If _SpecialViewConfigured Then
                _titleIsVisible = (_WhichSpecialView = 1)
                _beatsIsVisible = (_WhichSpecialView = 2)
                _boardIsVisible = (_WhichSpecialView = 3)
                _litterBoxIsVisible = _litterBoxIsVisible And _boardIsVisible
                _notesIsVisible = (_WhichSpecialView = 4)
            End If

            ' Splitters moved here are not the user's, so their handlers leave them alone.
            _skipit = True
            ' Each splitter first un-collapses one panel, since a SplitContainer keeps at most one
            ' panel collapsed. The next two assignments then decide which side, if either, stays
            ' hidden.
            splLogline.Visible = True
            splLogline.Panel2Collapsed = False
            splLogline.Panel1Collapsed = Not _titleIsVisible
            splLogline.Panel2Collapsed = Not (_beatsIsVisible Or _boardIsVisible Or _notesIsVisible)
            splGeneralNotes.Panel1Collapsed = False
            splGeneralNotes.Panel2Collapsed = Not _notesIsVisible
            splGeneralNotes.Panel1Collapsed = Not (_beatsIsVisible Or _boardIsVisible)
            splBeats.Panel1Collapsed = False
            splBeats.Panel2Collapsed = Not _boardIsVisible
            splBeats.Panel1Collapsed = Not _beatsIsVisible
            splBoard.Panel2Collapsed = Not _litterBoxIsVisible
            ' Stored percentages become pixels. For example, a splitter 800 high at 20 gets
            ' distance 160. Because _skipit is set, the SplitterMoved handlers do not write these
            ' values back.
            splLogline.SplitterDistance = CInt(splLogline.Height * _Screenplay.LogLineSplitterDistance / 100)
            splGeneralNotes.SplitterDistance = CInt(splGeneralNotes.Height * _Screenplay.GeneralNotesSplitterDistance / 100)
            splBeats.SplitterDistance = CInt(splBeats.Width * _Screenplay.BeatsSplitterDistance / 100)
            splBoard.SplitterDistance = CInt(splBoard.Width * _Screenplay.BoardSplitterDistance / 100)

            ' What SetupWindowForEmpty hid comes back with a story.
            lblCloseScreenplay.Visible = True
            menuView.Visible = True
            menuScreenplay.Visible = True
            mnuEProjectPreferences.Visible = True
            mnuFBackup.Visible = True
            mnuFNewVersion.Visible = True
            mnuFExport.Visible = True
            mnuFTransfer.Visible = True
            mnuFSendToiPhone.Visible = True
            tbFileBackup.Visible = True
            menuReports.Visible = True
            tbMainDivider.Visible = True
            mnuFClose.Visible = True
            tbFullViewLogline.Visible = True
            tbFullViewBeats.Visible = True
            tbFullViewBoard.Visible = True
            tbFullViewNotes.Visible = True
            tbFullViewRestore.Visible = _SpecialViewConfigured
            TitleLoglineIsVisible(_titleIsVisible)
            BeatSectionIsVisible(_beatsIsVisible)
            GeneralNotesIsVisible(_notesIsVisible)
            If _litterBoxIsVisible Then mnuVHideLitterBox.Text = "Hide Litter Box" Else mnuVHideLitterBox.Text = "Show Litter Box"
            SetViewMenus(Not _SpecialViewConfigured)

            ' Title, logline, page count and genre.
            txtTitle.Text = _Screenplay.ScreenplayTitle
            ' Beats stay read-only until both title and logline have text, as tested below once
            ' FillInCurrentLogline has run.
            txtLogline.Text = String.Empty
            FillInCurrentLogline()
            txtPageCount.Text = _Screenplay.PageCount.ToString
            cmbGenre.Text = _Screenplay.Genre
            grdBeats.ReadOnly = (txtTitle.Text.Length = 0 Or txtLogline.Text.Length = 0)

            ' The stored font size and zoom.
            SetBeatOptionsFont()
            SetLabelFont()
            SetTextFont()
            SetBeatsGridFont()
            SetCharactersGridFont()
            SetCharacterNeedsFixingGridFont()
            SetCharacterAttachmentsFont()
            SetLocationsGridFont()
            SetLocationAttachmentsFont()
            SetSetupsGridFont()
            SetPayoffsGridFont()
            ' Checks the menu item whose numeric Tag equals the stored setting; a non-numeric Tag
            ' reads as 0 through Val.
            For Each mi As ToolStripMenuItem In New ToolStripMenuItem() {mnuEPPFNormal, mnuEPPFLarger, mnuEPPFBigger, mnuEPPFAsBig}
                mi.Checked = (Val(mi.Tag) = _Screenplay.StandardFontSetting)
            Next
            For Each mi As ToolStripMenuItem In New ToolStripMenuItem() {mnuVBZNormal, mnuVBZLarger, mnuVBZBigger, mnuVBZAsBig}
                mi.Checked = (Val(mi.Tag) = _Screenplay.BoardZoomFactor)
            Next
            ' _BoardSections is updated before the card controls below are handed that same
            ' object.
            _BoardSections.PageCount = _Screenplay.PageCount
            _BoardSections.BoardPanelWidth = _Screenplay.BoardWidth
            _BoardSections.BoardPanelHeight = _Screenplay.BoardHeight
            _BoardSections.BoardZoomFactor = _Screenplay.BoardZoomFactor

            ' The grids: one placeholder row for an empty list, three rows an item otherwise.
            FillInBeats()
            grdBeats.RowCount = _BeatList.Count
            grdCharacters.RowCount = Math.Max(1, _Screenplay.Characters.Count * 3)
            grdLocations.RowCount = Math.Max(1, _Screenplay.SceneLocations.Count * 3)
            grdSetups.RowCount = Math.Max(1, _Screenplay.SceneSetups.Count * 3)
            grdPayoffs.RowCount = Math.Max(1, _Screenplay.ScenePayoffs.Count * 3)
            ' 1 to 4 select characters, locations, setups and payoffs. Any other value selects
            ' beats.
            Select Case _Screenplay.BeatSectionShowing
                Case 1 : optCharacters.Checked = True
                Case 2 : optLocations.Checked = True
                Case 3 : optSetups.Checked = True
                Case 4 : optPayoffs.Checked = True
                Case Else : optBeats.Checked = True
            End Select

            ' One control for every card of the board and the litter box, kept until the story closes.
            For Each card As ScreenplayClasses.SceneCard In _Screenplay.SceneCards.Concat(_Screenplay.LitterBoxCards)
                If Not _SceneCardControls.ContainsKey(card.SceneCardID) Then
                    Dim sc As New SceneCard
                    sc.BoardSections = _BoardSections
                    sc.Screenplay = _Screenplay
                    sc.SceneCard = card
                    sc.Tag = "SceneCard"
                    _SceneCardControls.Add(card.SceneCardID, sc)
                End If
            Next

            ' The board as it was left: a big scene card, the cork board or the list.
            BoardIsVisible(_boardIsVisible)
            If _boardIsVisible Then
                Dim BigCard As ScreenplayClasses.SceneCard = Nothing
                ' Only SceneCards is searched, so a stored card that has moved to the litter box,
                ' or no longer exists, falls back to the list or cork board. BigSceneView is reset
                ' to Normal on that fallback. Each board path shuts down before showing, clearing
                ' controls placed by an earlier layout.
                If _Screenplay.BigSceneView = SceneViewType.Big Then BigCard = _Screenplay.SceneCards.Find(Function(c) c.SceneCardID = _Screenplay.BigSceneSceneCardID)
                If BigCard IsNot Nothing Then
                    OpenBigSceneCard(BigCard, True)
                ElseIf _Screenplay.BoardView = BoardViewType.SceneList Then
                    _Screenplay.BigSceneView = SceneViewType.Normal
                    ShutDownTheBoardListView()
                    ShowBoardListView()
                Else
                    _Screenplay.BigSceneView = SceneViewType.Normal
                    ShutDownTheBoard()
                    ShowTheBoard()
                End If
            End If
            If _litterBoxIsVisible Then LayoutLitterBox()
            If _notesIsVisible Then LayoutGeneralNotes()
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error laying out the window for the screenplay."
                .ex = ex
                .ShowDialog()
            End With
        End Try
        ' Cleared after the Try, so the splitter and resize handlers resume even when the layout
        ' failed.
        _skipit = False
    End Sub

    ''' <summary>
    ''' Commits pending edits, then sets the full view digit to 1. For example, "211011" becomes
    ''' "201011"... corrected: "211011" stays "211011" here and "201011" becomes "211011". The
    ''' result is saved unless the file is read-only, and the window is laid out again. The other
    ''' full-view handlers differ only in the digit written.
    ''' </summary>
    Private Sub mnuVFullTitleView_Click(sender As Object, e As EventArgs) Handles mnuVFullTitleView.Click, tbFullViewLogline.Click
        If Not Me.Screenplay Is Nothing Then
            Me.Validate()
            Dim rtn As String = String.Empty
            Dim wstring As String = _Screenplay.WindowState.ToString

            wstring = wstring.Substring(0, 1) + "1" + wstring.Substring(2)
            _Screenplay.WindowState = CInt(CLng(wstring))
            If _Screenplay.FileIsReadOnly = False Then
                _Screenplay.Save(rtn)
            End If
            LayoutWindowForScreenplay()
        End If
    End Sub
    ''' <summary>
    ''' Same as the title full view, with digit 2 for beats.
    ''' </summary>
    Private Sub mnuVFullBeatsView_Click(sender As Object, e As EventArgs) Handles mnuVFullBeatsView.Click, tbFullViewBeats.Click
        If Not Me.Screenplay Is Nothing Then
            Me.Validate()
            Dim rtn As String = String.Empty
            Dim wstring As String = _Screenplay.WindowState.ToString

            wstring = wstring.Substring(0, 1) + "2" + wstring.Substring(2)
            _Screenplay.WindowState = CInt(CLng(wstring))
            If _Screenplay.FileIsReadOnly = False Then
                _Screenplay.Save(rtn)
            End If
            LayoutWindowForScreenplay()
        End If
    End Sub
    ''' <summary>
    ''' Digit 3, the board full view. LayoutWindowForScreenplay then keeps the litter box only if
    ''' its own digit is 1.
    ''' </summary>
    Private Sub mnuVFullBoardView_Click(sender As Object, e As EventArgs) Handles mnuVFullBoardView.Click, tbFullViewBoard.Click
        If Not Me.Screenplay Is Nothing Then
            Me.Validate()
            Dim rtn As String = String.Empty
            Dim wstring As String = _Screenplay.WindowState.ToString

            wstring = wstring.Substring(0, 1) + "3" + wstring.Substring(2)
            _Screenplay.WindowState = CInt(CLng(wstring))
            If _Screenplay.FileIsReadOnly = False Then
                _Screenplay.Save(rtn)
            End If
            LayoutWindowForScreenplay()
        End If
    End Sub
    ''' <summary>
    ''' Digit 4, the general notes full view.
    ''' </summary>
    Private Sub mnuVFullNotesView_Click(sender As Object, e As EventArgs) Handles mnuVFullNotesView.Click, tbFullViewNotes.Click
        If Not Me.Screenplay Is Nothing Then
            Me.Validate()
            Dim rtn As String = String.Empty
            Dim wstring As String = _Screenplay.WindowState.ToString

            wstring = wstring.Substring(0, 1) + "4" + wstring.Substring(2)
            _Screenplay.WindowState = CInt(CLng(wstring))
            If _Screenplay.FileIsReadOnly = False Then
                _Screenplay.Save(rtn)
            End If
            LayoutWindowForScreenplay()
        End If
    End Sub
    ''' <summary>
    ''' Digit 0 clears the full view, so the section digits kept in WindowState decide the layout
    ''' again.
    ''' </summary>
    Private Sub mnuVRestoreView_Click(sender As Object, e As EventArgs) Handles mnuVRestoreView.Click, tbFullViewRestore.Click
        If Not Me.Screenplay Is Nothing Then
            Me.Validate()
            Dim rtn As String = String.Empty
            Dim wstring As String = _Screenplay.WindowState.ToString
            wstring = wstring.Substring(0, 1) + "0" + wstring.Substring(2)
            _Screenplay.WindowState = CInt(CLng(wstring))
            If _Screenplay.FileIsReadOnly = False Then
                _Screenplay.Save(rtn)
            End If
            LayoutWindowForScreenplay()
        End If
    End Sub
    ''' <summary>
    ''' A move ends any resize in progress. The board panel is reshown only while the board section
    ''' is visible and either no screenplay is open or the cork board is in its normal view.
    ''' </summary>
    Private Sub frmMain_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move
        ResizingWindow = False
        If _boardIsVisible Then
            If _Screenplay Is Nothing Then
                pnlBoard.Visible = True
            Else
                If _Screenplay.BigSceneView = 0 And _Screenplay.BoardView = 1 Then
                    pnlBoard.Visible = True
                Else
                    pnlBoard.Visible = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' While the drag lasts, the splitters are locked with Panel1 fixed, so added or lost space
    ''' goes to each second panel. originalSize keeps the size at the start.
    ''' </summary>
    Private Sub frmMain_ResizeBegin(sender As Object, e As EventArgs) Handles Me.ResizeBegin
        originalSize = Me.Size
        If _boardIsVisible Then
            splBeats.IsSplitterFixed = True
            splBeats.FixedPanel = FixedPanel.Panel1
            splLogline.IsSplitterFixed = True
            splLogline.FixedPanel = FixedPanel.Panel1
            splGeneralNotes.IsSplitterFixed = True
            splGeneralNotes.FixedPanel = FixedPanel.Panel1
        End If
        ResizingWindow = True
    End Sub

    ''' <summary>
    ''' Unlocks the splitters and repairs distances left outside their containers. In the board full
    ''' view (3), the notes splitter is pushed to the full height. Otherwise it is restored from its
    ''' stored percentage. The beats splitter is restored only with no full view.
    ''' </summary>
    Private Sub frmMain_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        ResizingWindow = False
        splBeats.IsSplitterFixed = False
        splLogline.IsSplitterFixed = False
        splGeneralNotes.IsSplitterFixed = False
        Me.ResumeLayout()
        If Not _Screenplay Is Nothing Then
            If Not Me.WindowState = FormWindowState.Minimized Then
                Dim winconfig As Integer = Val(_Screenplay.WindowState.ToString.Substring(1, 1))
                If splGeneralNotes.SplitterDistance > Me.splGeneralNotes.Height Then
                    If winconfig = 3 Then
                        splGeneralNotes.SplitterDistance = splGeneralNotes.Height
                    Else
                        splGeneralNotes.SplitterDistance = CInt((_Screenplay.GeneralNotesSplitterDistance / 100) * Me.splGeneralNotes.Height)
                    End If
                Else
                    If winconfig = 3 Then
                        Me.splGeneralNotes.SplitterDistance = splGeneralNotes.Height
                    End If
                End If
                If Me.splBeats.SplitterDistance > Me.splBeats.Width And winconfig = 0 Then
                    Me.splBeats.SplitterDistance = CInt((_Screenplay.BeatsSplitterDistance / 100) * Me.splBeats.Width)
                End If
                Me.BackColor = Color.DimGray
                Dim boardsized As Boolean

                If Not _Screenplay Is Nothing Then
                    boardsized = False
                    Try
                        ' Skips board sizing while LayoutWindowForScreenplay is still running.
                        If _Screenplay Is Nothing Or _skipit Then Exit Sub

                        ' The stored board size only grows, to the container minus its scrollbar.
                        ' A smaller window never shrinks it.
                        If Me.pnlBoardContainer.Height - Me.sbrBoardHorizontal.Height > pnlBoard.Height Then
                            _Screenplay.BoardHeight = Me.pnlBoardContainer.Height - Me.sbrBoardHorizontal.Height
                            boardsized = True
                        End If

                        If Me.pnlBoardContainer.Width - Me.sbrBoardVertical.Width > pnlBoard.Width Then
                            _Screenplay.BoardWidth = Me.pnlBoardContainer.Width - Me.sbrBoardVertical.Width
                            boardsized = True
                        End If

                        ' _SpecialViewConfigured is true only for a nonzero view. So the refresh
                        ' happens only in the board full view (3), on the cork board outside the
                        ' big view, after the board grew.
                        If _SpecialViewConfigured And (_WhichSpecialView = 0 Or _WhichSpecialView = 3) And boardsized And _Screenplay.BoardView = 1 And _Screenplay.BigSceneView = 0 Then
                            RefreshTheBoard()
                        End If
                    Catch ex As Exception
                        With frmError
                            .SerialNumber = My.Settings.SerialNumber
                            .FileName = _FileName
                            .ErrorMessage = "Error resizing the Board Container."
                            .ex = ex
                            .ShowDialog()
                        End With
                    End Try
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reacts only to user drags outside a full view while the title section is shown. Under 30
    ''' pixels hides the title section, and within 100 of the bottom switches to the title full
    ''' view. Otherwise it stores a percentage, for example 160 of 800 gives 20.
    ''' </summary>
    Private Sub splLogline_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles splLogline.SplitterMoved
        If Not _Screenplay Is Nothing Then
            If _skipit = False And _SpecialViewConfigured = False Then
                If mnuVHideTitleLogline.Text = "Hide Title/Logline" Then
                    If splLogline.SplitterDistance < 30 Then
                        mnuVHideTitleLogline_Click(vbNull, New EventArgs)
                    Else
                        If splLogline.SplitterDistance > splLogline.Height - 100 Then
                            mnuVFullTitleView_Click(vbNull, New EventArgs)
                        Else
                            _Screenplay.LogLineSplitterDistance = CShort((CDbl(splLogline.SplitterDistance) / CDbl(splLogline.Height)) * 100)
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Configures the board before placing cards on it. BoardIsVisible comes last, so the menus
    ''' match the board just shown.
    ''' </summary>
    Private Sub ShowTheBoard()
        pnlBoard.Visible = True
        ConfigureTheBoard()
        LayoutSceneCardsOnBoard()
        BoardSizeMenusEnabled(True)
        sbrBoardVertical.Visible = True
        sbrBoardHorizontal.Visible = True
        BoardIsVisible(True)
    End Sub
    ''' <summary>
    ''' The board panel is hidden while its controls are removed and reconfigured, and shown again
    ''' before the cards are placed.
    ''' </summary>
    Private Sub RefreshTheBoard()
        pnlBoard.Visible = False
        RemoveLayoutControlsFromTheBoard()
        RemoveSceneCardsFromTheBoard()
        ConfigureTheBoard()
        pnlBoard.Visible = True
        LayoutSceneCardsOnBoard()
    End Sub

    ''' <summary>
    ''' Hides the cork board and its scrollbars and takes its controls off. The card controls stay
    ''' in _SceneCardControls, ready for the next ShowTheBoard or RefreshTheBoard.
    ''' </summary>
    Private Sub ShutDownTheBoard()
        tbBoardListView.Visible = False
        mnuVBListView.Visible = False
        tbScreenplayDivider.Visible = False
        BoardSizeMenusEnabled(False)
        pnlBoard.Visible = False
        sbrBoardVertical.Visible = False
        sbrBoardHorizontal.Visible = False
        RemoveSceneCardsFromTheBoard()
        RemoveLayoutControlsFromTheBoard()
    End Sub
    ''' <summary>
    ''' Takes each cached card control off pnlBoard without disposing it. Controls.Remove does
    ''' nothing for a control that is not on the panel, so cards never placed are harmless.
    ''' </summary>
    Private Sub RemoveSceneCardsFromTheBoard()
        For Each l_Control In _SceneCardControls
            pnlBoard.Controls.Remove(l_Control.Value)
        Next
    End Sub
End Class
