Imports ActiveReports
Imports System.Windows
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Data.SQLite

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Lays out the fifteen numbered beat cards in beat order. After each beat it adds that beat's
    ''' sub-cards when the matching box in frmInitialBeatCards is ticked, and at the end it saves
    ''' the screenplay. Every card gets one empty Action script part. When the file is read-only
    ''' nothing is written to the database, and the cards exist only in the in-memory collections.
    ''' Beats map to board sections as 1→1, 2→3, 3→4, 4→5, 5→6, 6→7, 7→10, 8→11, 9→12, 10→14, 11→15,
    ''' 12→16, 13→17, 14→19 and 15→20. Sections 2, 8, 9, 13 and 18 get no card from this method.
    ''' </summary>
    Private Sub AddMajorTurnCards()

        'no point in trying to add new cards to a form you aren't allowed to change
        If OKToAddSceneCards() Then

            ' dlg is declared before the Try and starts as Nothing, so the Finally can tell
            ' whether a dialog was ever made. If the constructor throws, the assignment never
            ' happens, dlg stays Nothing and the Finally skips the Dispose.
            Dim dlg As frmInitialBeatCards = Nothing
            ' This Try spans the whole run: the dialog, every card and script part, and the final
            ' save. Its Catch handles only what the inner Try blocks do not. Its Finally runs on
            ' every way out, including the Exit Sub statements inside the part inserts.
            Try

                ' The dialog is modal. After it closes, only its five checkboxes are read:
                ' chkSetup, chkDebate, chkFun, chkBadGuys and chkFinale. The fifteen numbered
                ' cards are added however the dialog was closed.
                dlg = New frmInitialBeatCards
                ' Control returns here only once the dialog closes. The checkbox states the user
                ' left behind are read further down, each one just before the group it controls is
                ' built.
                dlg.ShowDialog()

                ' Every insert and the final save are handed this variable. The failure messages
                ' show its content after "due to:", as it stands once the failing call returns.
                Dim sql As String = String.Empty
                ' This counts up by one for every card in creation order, numbered cards and
                ' sub-cards alike. Because sub-cards are made straight after their parent beat,
                ' they sort directly behind it. At most 33 cards are made: 15 numbered plus 3, 2,
                ' 4, 4 and 5 sub-cards. That is well inside Int16.
                Dim sortOrder As Int16 = 0

                ' This is the page step between a section's sub-cards. It equals the section's
                ' page span divided by one more than the number of sub-cards: 4 for Set-Up, 3 for
                ' Debate, 5 for Fun and Games and for Bad Guys Close In, and 6 for Finale.
                ' Sub-card k lands at the beginning page plus k times the step. That keeps every
                ' sub-card strictly inside the span, never on the first page where the numbered
                ' card sits and never on the ending page. The step is recomputed at the top of
                ' each group, so a group never uses the previous group's value.
                Dim addEveryFour As Single = 0
                ' The horizontal step follows the same pattern: (width × ending percentage − width
                ' × beginning percentage) / divisor. It is added k times to the section's left
                ' edge. For a width of 1000, percentages 0.20 and 0.30 and a divisor of 4, the
                ' step is (300 − 200) / 4 = 25. That gives offsets of 25, 50 and 75.
                Dim addHorizontal As Single = 0

                ' Numbered beat 1, in section 1. Unlike the other numbered cards, its page is the
                ' literal 1 rather than the section's beginning page.
                Dim sc As New ScreenplayClasses.SceneCard
                ' Inside this With block a leading dot means sc, the card for beat 1. The insert
                ' and the script part below both refer to this same object.
                With sc

                    ' The ID is copied from the open screenplay onto each card, so every card made
                    ' in this run belongs to that one screenplay.
                    .ScreenplayID = _Screenplay.ScreenplayID
                    ' Once any card from this run is in SceneCards, AnySceneCardsOnBoard finds
                    ' OnBoard = 1 and returns True. OKToAddSceneCards also returns True from then
                    ' on, because SceneCards is no longer empty, and it skips the title, logline,
                    ' genre and beat checks.
                    .OnBoard = 1
                    ' Every card made here gets this same placeholder heading.
                    .Heading = "SCENE HEADING"
                    ' The beat name is put on its own line in front of the stored text, unless the
                    ' text already starts with it. For a description "Dawn over the city" the card
                    ' reads "Opening Image", a line break, then "Dawn over the city". The test is
                    ' case-sensitive and follows the current culture, so text starting "opening
                    ' image" still gets the prefix. If DescriptionForBeat returns Nothing,
                    ' StartsWith throws, and the outer Catch ends the run before this card is
                    ' made.
                    If DescriptionForBeat(1).StartsWith("Opening Image") Then
                        ' When the stored text already begins with the beat name, it is used
                        ' unchanged. DescriptionForBeat is called again here rather than reusing
                        ' the value just tested, so the card holds the result of this second call.
                        .Description = DescriptionForBeat(1)
                    Else
                        ' vbCrLf puts a carriage return and a line feed between the name and the
                        ' text. With an empty stored description, StartsWith returns False, so the
                        ' card reads "Opening Image" followed by a line break and nothing else.
                        .Description = "Opening Image" + vbCrLf + DescriptionForBeat(1)
                    End If
                    ' All fifteen numbered cards get 1 here, including those placed in sections 7
                    ' to 20 whose lines carry no act comment. Only the sub-cards get a different
                    ' value.
                    .ColorLegend1ID = 1 'Act1
                    ' Numbered cards take 1 to 15 in beat order, and this card is the first.
                    .BeatCardNumber = 1
                    ' Beat 1 with section 1 is the only pair in this method where the beat number
                    ' and the section number match.
                    .CurrentBeatSection = 1
                    ' Page numbers are stored as strings.
                    .PageNumber = CStr(1)
                    ' Beats 1 to 5 repeat their section number as a literal on each lookup line.
                    ' Moving one of these cards means changing CurrentBeatSection and every one of
                    ' these literals together.
                    .PositionLeft = _BoardSections.LeftForBoardBeatSection(1)
                    ' A card at the very start of its section takes the section's beginning
                    ' percentage directly. No division by the board width is involved, unlike the
                    ' sub-cards further down.
                    .PercentageHorizontal = _BoardSections.BeginningPercentageForBoardBeat(1)
                    ' Every card, numbered or sub-card, sits 2 below its section's top. All cards
                    ' of a section therefore share one row and differ only in their left position.
                    .PositionTop = _BoardSections.TopForBoardBeatSection(1) + 2
                    ' This is a fraction of the board panel's height at the moment the card is
                    ' made. It depends on pnlBoard's current size when this runs.
                    .PercentageVertical = .PositionTop / pnlBoard.Height

                    ' sortOrder becomes 1 here. It is raised before the insert is tried, so if
                    ' this insert fails, the next card still gets 2 and no stored card carries 1.
                    sortOrder += 1
                    .SortOrder = sortOrder

                    ' Only the insert and the list add are inside this Try. An exception from
                    ' InsertNewRecord is reported, and the run moves on to this card's script
                    ' part.
                    Try
                        ' For a read-only file the card goes into SceneCards without any insert.
                        If Not _Screenplay.FileIsReadOnly Then
                            ' A False return shows the message and keeps the card out of
                            ' SceneCards. The method then goes on to this card's script part and
                            ' the following cards.
                            If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                ' The message shows whatever InsertNewRecord left in sql. The card
                                ' is dropped from SceneCards, but the method does not stop.
                                ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                            Else
                                ' A card joins SceneCards only after a True return. When every
                                ' insert succeeds, the order in SceneCards matches the order of
                                ' the SortOrder values.
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Else
                            ' On a read-only file every card joins SceneCards. The list can then
                            ' hold all fifteen numbered cards plus every ticked sub-card, although
                            ' none of them was stored.
                            _Screenplay.SceneCards.Add(sc)
                        End If
                    Catch ex As Exception
                        ' My.Forms.frmError is the default instance. Every report in this method
                        ' reuses the same form object and overwrites its properties before showing
                        ' it.
                        Dim err As frmError = My.Forms.frmError
                        ' Each field is set one by one on the shared form, replacing whatever an
                        ' earlier report in this run left there.
                        err.SerialNumber = My.Settings.SerialNumber
                        err.FileName = _Screenplay.Database.ConnectionString
                        ' The message names the beat number, so a report shows which numbered card
                        ' failed. Sub-card reports name their group instead.
                        err.ErrorMessage = "Error adding beat 1 card."
                        err.ex = ex
                        ' ShowDialog blocks until the user closes the error form. Execution then
                        ' continues with this card's script part, not with the next card.
                        err.ShowDialog()
                    End Try

                    ' This is the card's single script part, an empty Action element. It reads
                    ' SceneCardID from sc after the card's insert. In read-only mode no insert has
                    ' run, so the value is whatever a new SceneCard starts with.
                    Dim sp As New ScreenplayClasses.ScriptPart
                    With sp
                        ' Inside With sp a leading dot means sp, so the card has to be named as sc
                        ' here. If the card insert returned False or threw, sc never joined
                        ' SceneCards, yet this part is still built with sc's ID and, on success,
                        ' stored and listed.
                        .SceneCardID = sc.SceneCardID
                        ' Each card gets exactly one part, so its place inside the card is always
                        ' 1.
                        .SortOrder = 1    'first
                        ' This lookup sits outside the Try below. An exception here reaches only
                        ' the outer Catch, which ends the whole run after this card has already
                        ' been added.
                        .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                        ' This Try guards the part insert and the two list adds. A throw here is
                        ' reported, and the run then moves on to the next card.
                        Try
                            ' FileIsReadOnly is read again for every card and every part, not once
                            ' at the start, so each check sees the property as it stands at that
                            ' moment.
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ' The wording matches the card-insert message apart from
                                    ' "new". Only a False return from the part insert reaches this
                                    ' line, and the method ends straight after it.
                                    ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                    ' Exit Sub ends the whole method, not just this card. No
                                    ' further numbered cards or sub-cards are made, and the
                                    ' screenplay Save at the end is not reached. Cards and parts
                                    ' already inserted stay in the database. A failed card insert,
                                    ' by contrast, only shows a message and the run goes on.
                                    Exit Sub
                                Else
                                    ' The part is kept in two lists: the card's own list and the
                                    ' screenplay-wide list.
                                    sc.ScriptParts.Add(sp)
                                    ' Parts join the screenplay-wide list in the order they are
                                    ' created, which is also the order of their cards' SortOrder
                                    ' values.
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Else
                                ' For a read-only file the part goes into both lists without any
                                ' insert.
                                sc.ScriptParts.Add(sp)
                                ' On a read-only file the part joins both lists even though no
                                ' insert ran, matching the card's handling above.
                                _Screenplay.ScriptParts.Add(sp)
                            End If
                        Catch ex As Exception
                            ' A part insert that throws lands here, unlike one that returns False.
                            ' After the report closes, the run goes on with beat 2.
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            ' Every part-insert report in this method uses this same text, so ex
                            ' is what tells the reports apart.
                            err.ErrorMessage = "Error adding scene card."
                            err.ex = ex
                            ' Once the user closes this report, execution leaves the With sp block
                            ' and the next numbered card is built.
                            err.ShowDialog()
                        End Try
                    End With
                    ' This only drops the local reference. The part stays reachable through both
                    ' ScriptParts lists.
                    sp = Nothing

                End With
                ' sc is reused for the next card. The card just made stays reachable through
                ' SceneCards whenever it was added there.
                sc = Nothing

                ' Numbered beat 2, in section 3. Section 2 gets no card.
                sc = New ScreenplayClasses.SceneCard
                ' Beat 2 follows the same steps as beat 1, changing only the name, the numbers and
                ' the section lookups. A change to the card's shape has to be repeated in every
                ' block.
                With sc

                    ' The screenplay ID is read from _Screenplay again for each card. It is not
                    ' held in a local.
                    .ScreenplayID = _Screenplay.ScreenplayID
                    .OnBoard = 1
                    .Heading = "SCENE HEADING"
                    ' The test needs "Theme Stated" at the very first character. " Theme Stated"
                    ' with a leading space, or "Theme stated", does not match and gets the name
                    ' put in front.
                    If DescriptionForBeat(2).StartsWith("Theme Stated") Then
                        .Description = DescriptionForBeat(2)
                    Else
                        ' For a stored text "Hero ignores the lesson" the card reads "Theme
                        ' Stated", a line break, then "Hero ignores the lesson".
                        .Description = "Theme Stated" + vbCrLf + DescriptionForBeat(2)
                    End If
                    .ColorLegend1ID = 1 'Act1
                    ' BeatCardNumber is the beat's place among the fifteen, and CurrentBeatSection
                    ' is its board section. The two differ from this beat on.
                    .BeatCardNumber = 2
                    ' This is the only card in section 3. The lookups below name 3 as a literal,
                    ' matching this value.
                    .CurrentBeatSection = 3
                    ' A numbered card takes its section's beginning page, its left edge and its
                    ' beginning percentage, so it sits at the very start of its section.
                    .PageNumber = CStr(_BoardSections.BeginningPageNumberForBoardBeat(3))
                    ' The section's left edge is used unchanged, so the card sits flush with the
                    ' start of section 3.
                    .PositionLeft = _BoardSections.LeftForBoardBeatSection(3)
                    .PercentageHorizontal = _BoardSections.BeginningPercentageForBoardBeat(3)
                    ' If section 3's top is 120, PositionTop is 122.
                    .PositionTop = _BoardSections.TopForBoardBeatSection(3) + 2
                    ' This is floating-point division. With a top of 122 and a board height of
                    ' 610, the value is 0.2.
                    .PercentageVertical = .PositionTop / pnlBoard.Height

                    ' sortOrder is 2 here whether or not beat 1's insert succeeded, because the
                    ' count is raised regardless of the outcome.
                    sortOrder += 1
                    .SortOrder = sortOrder

                    ' On a writable file, a False return and a thrown exception differ only in how
                    ' they are reported. In both cases the card stays out of SceneCards and the
                    ' run carries on.
                    Try
                        If Not _Screenplay.FileIsReadOnly Then
                            If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Else
                            _Screenplay.SceneCards.Add(sc)
                        End If
                    Catch ex As Exception
                        Dim err As frmError = My.Forms.frmError
                        err.SerialNumber = My.Settings.SerialNumber
                        err.FileName = _Screenplay.Database.ConnectionString
                        ' A failure here is reported under beat 2, even though the card sits in
                        ' section 3.
                        err.ErrorMessage = "Error adding beat 2 card."
                        err.ex = ex
                        err.ShowDialog()
                    End Try

                    Dim sp As New ScreenplayClasses.ScriptPart
                    With sp
                        ' The part points at sc's ID. Because the failed-insert path does not stop
                        ' here, a part can be stored for a card that never joined SceneCards.
                        .SceneCardID = sc.SceneCardID
                        .SortOrder = 1    'first
                        ' ElementForType is reached through Screenplay, not through the
                        ' _Screenplay field used everywhere else in this method. Its
                        ' ScriptElementID becomes the part's element type.
                        .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                        ' The element lookup above sits outside this Try. Only a failure in
                        ' InsertNewRecord or in the Add calls lands in this Catch.
                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                    ' Exit Sub still runs the outer Finally, so the dialog is
                                    ' disposed on this path. Beats 3 to 15 and every sub-card are
                                    ' not made.
                                    Exit Sub
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Else
                                sc.ScriptParts.Add(sp)
                                _Screenplay.ScriptParts.Add(sp)
                            End If
                        Catch ex As Exception
                            ' As with beat 1, a throwing part insert is reported and the run
                            ' continues, here with beat 3.
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            err.ErrorMessage = "Error adding scene card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try
                    End With
                    sp = Nothing

                End With
                sc = Nothing

                ' Numbered beat 3, in section 4, the section its Set-Up sub-cards share.
                sc = New ScreenplayClasses.SceneCard
                ' Beat 3 is built before the Set-Up group is considered, so it is made whether or
                ' not chkSetup is ticked.
                With sc

                    .ScreenplayID = _Screenplay.ScreenplayID
                    .OnBoard = 1
                    .Heading = "SCENE HEADING"
                    ' "Set-Up" includes the hyphen and two capitals. Text starting "Setup" or "Set
                    ' up" does not match and gets the prefix.
                    If DescriptionForBeat(3).StartsWith("Set-Up") Then
                        .Description = DescriptionForBeat(3)
                    Else
                        ' With an empty stored text, the card reads "Set-Up" and a line break
                        ' only.
                        .Description = "Set-Up" + vbCrLf + DescriptionForBeat(3)
                    End If
                    .ColorLegend1ID = 1 'Act1
                    .BeatCardNumber = 3
                    ' Section 4 holds this card and, when ticked, the three Set-Up sub-cards, so
                    ' up to four cards share it.
                    .CurrentBeatSection = 4
                    ' If section 4 begins on page 1, PageNumber is "1". Numbered cards turn the
                    ' beginning page straight into text, without the CInt step the sub-cards use.
                    .PageNumber = CStr(_BoardSections.BeginningPageNumberForBoardBeat(4))
                    .PositionLeft = _BoardSections.LeftForBoardBeatSection(4)
                    .PercentageHorizontal = _BoardSections.BeginningPercentageForBoardBeat(4)
                    .PositionTop = _BoardSections.TopForBoardBeatSection(4) + 2
                    ' With a top of 60 plus 2 and a board height of 620, the value is 0.1.
                    .PercentageVertical = .PositionTop / pnlBoard.Height

                    ' sortOrder is 3 here. If ticked, the Set-Up sub-cards take 4 to 6, so
                    ' Catalyst gets 7 with Set-Up and 4 without.
                    sortOrder += 1
                    .SortOrder = sortOrder

                    Try
                        If Not _Screenplay.FileIsReadOnly Then
                            If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Else
                            _Screenplay.SceneCards.Add(sc)
                        End If
                    Catch ex As Exception
                        Dim err As frmError = My.Forms.frmError
                        err.SerialNumber = My.Settings.SerialNumber
                        err.FileName = _Screenplay.Database.ConnectionString
                        ' The report names beat 3. The sub-cards that follow report as set-up beat
                        ' cards instead.
                        err.ErrorMessage = "Error adding beat 3 card."
                        err.ex = ex
                        err.ShowDialog()
                    End Try

                    Dim sp As New ScreenplayClasses.ScriptPart
                    With sp
                        .SceneCardID = sc.SceneCardID
                        .SortOrder = 1    'first
                        ' The lookup is repeated for every part rather than done once before the
                        ' first card. A throw here on any card ends the run through the outer
                        ' Catch.
                        .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                    ' An exit here leaves the Set-Up sub-cards unmade, even when
                                    ' chkSetup is ticked.
                                    Exit Sub
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Else
                                sc.ScriptParts.Add(sp)
                                _Screenplay.ScriptParts.Add(sp)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            err.ErrorMessage = "Error adding scene card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try
                    End With
                    sp = Nothing

                End With
                sc = Nothing

                ' The Set-Up sub-cards HOME, WORK and PLAY sit at a quarter, a half and three
                ' quarters of section 4, behind the numbered Set-Up card. If the section runs from
                ' page 1 to page 12, the step is 11 / 4 = 2.75. The pages are then CInt(3.75) = 4,
                ' CInt(6.5) = 6 and CInt(9.25) = 9. CInt rounds halves to the even integer, so 6.5
                ' becomes 6, not 7.
                If dlg.chkSetup.Checked Then
                    ' If the section's ending page equals its beginning page, the step is 0 and
                    ' every sub-card gets the numbered card's page. Equal percentages likewise
                    ' give a horizontal step of 0, which stacks the sub-cards at the section's
                    ' left edge.
                    addEveryFour = (_BoardSections.EndingPageNumberForBoardBeat(4) - _BoardSections.BeginningPageNumberForBoardBeat(4)) / 4
                    ' This is width × (ending percentage − beginning percentage) / 4, the
                    ' horizontal share of one quarter of the section.
                    addHorizontal = ((_BoardSections.BoardWidthForBoardBeatSection(4) * _BoardSections.EndingPercentageForBoardBeat(4)) - (_BoardSections.BoardWidthForBoardBeatSection(4) * _BoardSections.BeginningPercentageForBoardBeat(4))) / 4

                    ' Sub-cards get BeatCardNumber 0 and ColorLegend1ID 0, which sets them apart
                    ' from the fifteen numbered beats. They keep their parent's
                    ' CurrentBeatSection.
                    sc = New ScreenplayClasses.SceneCard
                    ' This is a fresh SceneCard. Nothing carries over from the numbered Set-Up
                    ' card except what is set again below.
                    With sc

                        .ScreenplayID = _Screenplay.ScreenplayID
                        .OnBoard = 1
                        .Heading = "SCENE HEADING"
                        ' The text is "Set-Up", a space, a line break, then "HOME", so the first
                        ' line ends in a space. Sub-card texts are fixed and get no StartsWith
                        ' test.
                        .Description = "Set-Up " + vbCrLf + "HOME"
                        .ColorLegend1ID = 0
                        .BeatCardNumber = 0
                        ' Section 4 here means the page and position lookups for this card all
                        ' read section 4, through literals.
                        .CurrentBeatSection = 4
                        ' CInt turns the fractional page into a whole number, rounding halves to
                        ' even, before it is stored as the page string.
                        .PageNumber = CStr(CInt(_BoardSections.BeginningPageNumberForBoardBeat(4) + addEveryFour))
                        ' Sub-card k sits k steps right of the section's left edge. This first one
                        ' is one step in.
                        .PositionLeft = _BoardSections.LeftForBoardBeatSection(4) + addHorizontal
                        ' Sub-cards compute their percentage from their own left position divided
                        ' by the section width. Numbered cards instead take the section's
                        ' beginning percentage. With a left edge of 200, a step of 25 and a width
                        ' of 1000, this card gets 225 / 1000 = 0.225.
                        .PercentageHorizontal = .PositionLeft / _BoardSections.BoardWidthForBoardBeatSection(4)
                        .PositionTop = _BoardSections.TopForBoardBeatSection(4) + 2
                        ' All three Set-Up sub-cards share the top of section 4 plus 2, so this
                        ' value is the same for each of them.
                        .PercentageVertical = .PositionTop / pnlBoard.Height

                        ' With Set-Up ticked, HOME gets 4, WORK 5 and PLAY 6, directly behind the
                        ' numbered Set-Up card's 3.
                        sortOrder += 1
                        .SortOrder = sortOrder

                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ' A failed insert drops only HOME. WORK and PLAY are still
                                    ' attempted at their own planned slots, so the first quarter
                                    ' of the section stays empty.
                                    ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                                Else
                                    _Screenplay.SceneCards.Add(sc)
                                End If
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            ' All three Set-Up sub-cards report with this same text, so ex is what
                            ' tells them apart.
                            err.ErrorMessage = "Error adding set-up beat card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try

                        Dim sp As New ScreenplayClasses.ScriptPart
                        With sp
                            ' Each sub-card gets its own part, tied to its own ID, exactly as the
                            ' numbered cards do.
                            .SceneCardID = sc.SceneCardID
                            .SortOrder = 1    'first
                            .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                            Try
                                If Not _Screenplay.FileIsReadOnly Then
                                    If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                        ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                        ' Stopping here also skips the remaining Set-Up sub-cards
                                        ' and every later card.
                                        Exit Sub
                                    Else
                                        sc.ScriptParts.Add(sp)
                                        _Screenplay.ScriptParts.Add(sp)
                                    End If
                                Else
                                    ' On a read-only file the part joins both lists with no
                                    ' insert, as for the numbered cards.
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Catch ex As Exception
                                Dim err As frmError = My.Forms.frmError
                                err.SerialNumber = My.Settings.SerialNumber
                                err.FileName = _Screenplay.Database.ConnectionString
                                err.ErrorMessage = "Error adding scene card."
                                err.ex = ex
                                err.ShowDialog()
                            End Try
                        End With
                        sp = Nothing

                    End With
                    sc = Nothing

                    ' WORK, at twice the step, the middle of section 4.
                    sc = New ScreenplayClasses.SceneCard
                    ' WORK is built only after HOME's part succeeded or was reported, because a
                    ' False part return for HOME exits first.
                    With sc

                        .ScreenplayID = _Screenplay.ScreenplayID
                        .OnBoard = 1
                        .Heading = "SCENE HEADING"
                        ' The same pattern as HOME: "Set-Up", a space, a line break, then "WORK".
                        .Description = "Set-Up " + vbCrLf + "WORK"
                        .ColorLegend1ID = 0
                        .BeatCardNumber = 0
                        .CurrentBeatSection = 4
                        ' Two steps past the beginning page. With the 1-to-12 example, 1 + 5.5 =
                        ' 6.5, which CInt turns into 6.
                        .PageNumber = CStr(CInt(_BoardSections.BeginningPageNumberForBoardBeat(4) + (addEveryFour * 2)))
                        ' Two steps right of the section's left edge. With a left edge of 200 and
                        ' a step of 25, this is 250.
                        .PositionLeft = _BoardSections.LeftForBoardBeatSection(4) + (addHorizontal * 2)
                        ' With those figures and a width of 1000, 250 / 1000 gives 0.25.
                        .PercentageHorizontal = .PositionLeft / _BoardSections.BoardWidthForBoardBeatSection(4)
                        .PositionTop = _BoardSections.TopForBoardBeatSection(4) + 2
                        .PercentageVertical = .PositionTop / pnlBoard.Height

                        ' sortOrder is 5 here, right behind HOME's 4.
                        sortOrder += 1
                        .SortOrder = sortOrder

                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                                Else
                                    _Screenplay.SceneCards.Add(sc)
                                End If
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            ' This is the same report text as HOME's.
                            err.ErrorMessage = "Error adding set-up beat card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try

                        Dim sp As New ScreenplayClasses.ScriptPart
                        With sp
                            .SceneCardID = sc.SceneCardID
                            .SortOrder = 1    'first
                            .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                            Try
                                If Not _Screenplay.FileIsReadOnly Then
                                    If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                        ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                        ' An exit here leaves PLAY and every later card unmade.
                                        Exit Sub
                                    Else
                                        sc.ScriptParts.Add(sp)
                                        _Screenplay.ScriptParts.Add(sp)
                                    End If
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Catch ex As Exception
                                Dim err As frmError = My.Forms.frmError
                                err.SerialNumber = My.Settings.SerialNumber
                                err.FileName = _Screenplay.Database.ConnectionString
                                err.ErrorMessage = "Error adding scene card."
                                err.ex = ex
                                err.ShowDialog()
                            End Try
                        End With
                        sp = Nothing

                    End With
                    sc = Nothing

                    ' PLAY, at three times the step, the last Set-Up sub-card. A fourth step would
                    ' land on the section's ending page.
                    sc = New ScreenplayClasses.SceneCard
                    ' PLAY is the last of the three Set-Up sub-cards. Catalyst follows once it is
                    ' done.
                    With sc

                        .ScreenplayID = _Screenplay.ScreenplayID
                        .OnBoard = 1
                        .Heading = "SCENE HEADING"
                        ' The second line is "PLAY". The first line again ends in a space.
                        .Description = "Set-Up " + vbCrLf + "PLAY"
                        .ColorLegend1ID = 0
                        .BeatCardNumber = 0
                        .CurrentBeatSection = 4
                        ' Three steps past the beginning page. For a section from page 10 to page
                        ' 30 the step is 5, so HOME, WORK and PLAY land on 15, 20 and 25.
                        .PageNumber = CStr(CInt(_BoardSections.BeginningPageNumberForBoardBeat(4) + (addEveryFour * 3)))
                        ' With a left edge of 200 and a step of 25, this is 275. A fourth step
                        ' would reach 300, the section's end at 0.30 of a 1000-wide board.
                        .PositionLeft = _BoardSections.LeftForBoardBeatSection(4) + (addHorizontal * 3)
                        ' 275 / 1000 gives 0.275, the largest horizontal percentage in this group.
                        .PercentageHorizontal = .PositionLeft / _BoardSections.BoardWidthForBoardBeatSection(4)
                        .PositionTop = _BoardSections.TopForBoardBeatSection(4) + 2
                        .PercentageVertical = .PositionTop / pnlBoard.Height

                        ' sortOrder is 6 here, the last number the Set-Up group uses.
                        sortOrder += 1
                        .SortOrder = sortOrder

                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                                Else
                                    _Screenplay.SceneCards.Add(sc)
                                End If
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            err.ErrorMessage = "Error adding set-up beat card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try

                        Dim sp As New ScreenplayClasses.ScriptPart
                        With sp
                            .SceneCardID = sc.SceneCardID
                            .SortOrder = 1    'first
                            .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                            Try
                                If Not _Screenplay.FileIsReadOnly Then
                                    If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                        ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                        ' An exit here, on the last Set-Up part, skips Catalyst
                                        ' and everything after it.
                                        Exit Sub
                                    Else
                                        sc.ScriptParts.Add(sp)
                                        _Screenplay.ScriptParts.Add(sp)
                                    End If
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Catch ex As Exception
                                Dim err As frmError = My.Forms.frmError
                                err.SerialNumber = My.Settings.SerialNumber
                                err.FileName = _Screenplay.Database.ConnectionString
                                err.ErrorMessage = "Error adding scene card."
                                err.ex = ex
                                err.ShowDialog()
                            End Try
                        End With
                        sp = Nothing

                    End With
                    sc = Nothing
                End If

                ' Numbered beat 4, in section 5.
                sc = New ScreenplayClasses.SceneCard
                ' Beat 4 is built whether or not the Set-Up group ran. Only its sort number
                ' changes.
                With sc

                    .ScreenplayID = _Screenplay.ScreenplayID
                    .OnBoard = 1
                    .Heading = "SCENE HEADING"
                    ' "Catalyst" must be the first word, with a capital C.
                    If DescriptionForBeat(4).StartsWith("Catalyst") Then
                        .Description = DescriptionForBeat(4)
                    Else
                        .Description = "Catalyst" + vbCrLf + DescriptionForBeat(4)
                    End If
                    .ColorLegend1ID = 1 'Act1
                    .BeatCardNumber = 4
                    ' Section 5 lies between the Set-Up section 4 and the Debate section 6, and
                    ' this is its only card.
                    .CurrentBeatSection = 5
                    ' If section 5 begins on page 12, PageNumber is "12".
                    .PageNumber = CStr(_BoardSections.BeginningPageNumberForBoardBeat(5))
                    .PositionLeft = _BoardSections.LeftForBoardBeatSection(5)
                    .PercentageHorizontal = _BoardSections.BeginningPercentageForBoardBeat(5)
                    .PositionTop = _BoardSections.TopForBoardBeatSection(5) + 2
                    .PercentageVertical = .PositionTop / pnlBoard.Height

                    ' sortOrder is 7 with Set-Up ticked and 4 without.
                    sortOrder += 1
                    .SortOrder = sortOrder

                    Try
                        If Not _Screenplay.FileIsReadOnly Then
                            If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Else
                            _Screenplay.SceneCards.Add(sc)
                        End If
                    Catch ex As Exception
                        Dim err As frmError = My.Forms.frmError
                        err.SerialNumber = My.Settings.SerialNumber
                        err.FileName = _Screenplay.Database.ConnectionString
                        ' The report names beat 4, whichever sort number the card took.
                        err.ErrorMessage = "Error adding beat 4 card."
                        err.ex = ex
                        err.ShowDialog()
                    End Try

                    Dim sp As New ScreenplayClasses.ScriptPart
                    With sp
                        .SceneCardID = sc.SceneCardID
                        .SortOrder = 1    'first
                        .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                    ' An exit here skips the Debate card and its sub-cards.
                                    Exit Sub
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Else
                                sc.ScriptParts.Add(sp)
                                _Screenplay.ScriptParts.Add(sp)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            err.ErrorMessage = "Error adding scene card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try
                    End With
                    sp = Nothing

                End With
                sc = Nothing

                ' Numbered beat 5, in section 6, the section its Debate sub-cards share.
                sc = New ScreenplayClasses.SceneCard
                ' Beat 5 comes before the Debate group, so the numbered Debate card always sorts
                ' first within section 6.
                With sc

                    .ScreenplayID = _Screenplay.ScreenplayID
                    .OnBoard = 1
                    .Heading = "SCENE HEADING"
                    ' "Debate" must be the first word, with a capital D.
                    If DescriptionForBeat(5).StartsWith("Debate") Then
                        .Description = DescriptionForBeat(5)
                    Else
                        .Description = "Debate" + vbCrLf + DescriptionForBeat(5)
                    End If
                    .ColorLegend1ID = 1 'Act1
                    .BeatCardNumber = 5
                    .CurrentBeatSection = 6
                    ' If section 6 begins on page 12, PageNumber is "12", and the Debate sub-cards
                    ' step forward from that page.
                    .PageNumber = CStr(_BoardSections.BeginningPageNumberForBoardBeat(6))
                    .PositionLeft = _BoardSections.LeftForBoardBeatSection(6)
                    .PercentageHorizontal = _BoardSections.BeginningPercentageForBoardBeat(6)
                    .PositionTop = _BoardSections.TopForBoardBeatSection(6) + 2
                    .PercentageVertical = .PositionTop / pnlBoard.Height

                    ' sortOrder is 8 with Set-Up ticked and 5 without.
                    sortOrder += 1
                    .SortOrder = sortOrder

                    Try
                        If Not _Screenplay.FileIsReadOnly Then
                            If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Else
                            _Screenplay.SceneCards.Add(sc)
                        End If
                    Catch ex As Exception
                        Dim err As frmError = My.Forms.frmError
                        err.SerialNumber = My.Settings.SerialNumber
                        err.FileName = _Screenplay.Database.ConnectionString
                        ' The report names beat 5.
                        err.ErrorMessage = "Error adding beat 5 card."
                        err.ex = ex
                        err.ShowDialog()
                    End Try

                    Dim sp As New ScreenplayClasses.ScriptPart
                    With sp
                        .SceneCardID = sc.SceneCardID
                        .SortOrder = 1    'first
                        .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                    ' An exit here leaves the Debate sub-cards unmade.
                                    Exit Sub
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Else
                                sc.ScriptParts.Add(sp)
                                _Screenplay.ScriptParts.Add(sp)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            err.ErrorMessage = "Error adding scene card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try
                    End With
                    sp = Nothing

                End With
                sc = Nothing

                ' The Debate sub-cards HOME and WORK sit at a third and two thirds of section 6,
                ' so the divisor is 3. If the section runs from page 12 to page 24, the step is 12
                ' / 3 = 4 and the pages are 16 and 20.
                If dlg.chkDebate.Checked Then
                    ' The divisor here is 3, not 4, because only two sub-cards divide this
                    ' section.
                    addEveryFour = (_BoardSections.EndingPageNumberForBoardBeat(6) - _BoardSections.BeginningPageNumberForBoardBeat(6)) / 3
                    ' This is the horizontal counterpart with divisor 3. For a width of 1000 and
                    ' percentages 0.35 and 0.41, the step is (410 − 350) / 3 = 20, giving offsets
                    ' of 20 and 40.
                    addHorizontal = ((_BoardSections.BoardWidthForBoardBeatSection(6) * _BoardSections.EndingPercentageForBoardBeat(6)) - (_BoardSections.BoardWidthForBoardBeatSection(6) * _BoardSections.BeginningPercentageForBoardBeat(6))) / 3

                    ' First Debate sub-card, one third into section 6.
                    sc = New ScreenplayClasses.SceneCard
                    ' This is the first of two Debate sub-cards, built fresh like the Set-Up ones.
                    With sc

                        .ScreenplayID = _Screenplay.ScreenplayID
                        .OnBoard = 1
                        .Heading = "SCENE HEADING"
                        ' The text is "Debate", a space, a line break, then "HOME".
                        .Description = "Debate " + vbCrLf + "HOME"
                        .ColorLegend1ID = 0
                        .BeatCardNumber = 0
                        .CurrentBeatSection = 6
                        ' With pages 12 to 24 this is 16. With pages 12 to 25 the step is about
                        ' 4.33, and CInt(16.33) gives 16.
                        .PageNumber = CStr(CInt(_BoardSections.BeginningPageNumberForBoardBeat(6) + addEveryFour))
                        ' With a left edge of 350 and a step of 20, this is 370.
                        .PositionLeft = _BoardSections.LeftForBoardBeatSection(6) + addHorizontal
                        ' 370 / 1000 gives 0.37.
                        .PercentageHorizontal = .PositionLeft / _BoardSections.BoardWidthForBoardBeatSection(6)
                        .PositionTop = _BoardSections.TopForBoardBeatSection(6) + 2
                        .PercentageVertical = .PositionTop / pnlBoard.Height

                        ' sortOrder is 9 with Set-Up ticked and 6 without, directly behind the
                        ' numbered Debate card.
                        sortOrder += 1
                        .SortOrder = sortOrder

                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                                Else
                                    _Screenplay.SceneCards.Add(sc)
                                End If
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            ' Both Debate sub-cards report with this text.
                            err.ErrorMessage = "Error adding debate beat card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try

                        Dim sp As New ScreenplayClasses.ScriptPart
                        With sp
                            .SceneCardID = sc.SceneCardID
                            .SortOrder = 1    'first
                            .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                            Try
                                If Not _Screenplay.FileIsReadOnly Then
                                    If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                        ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                        ' An exit here leaves the second Debate sub-card unmade.
                                        Exit Sub
                                    Else
                                        sc.ScriptParts.Add(sp)
                                        _Screenplay.ScriptParts.Add(sp)
                                    End If
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Catch ex As Exception
                                Dim err As frmError = My.Forms.frmError
                                err.SerialNumber = My.Settings.SerialNumber
                                err.FileName = _Screenplay.Database.ConnectionString
                                err.ErrorMessage = "Error adding scene card."
                                err.ex = ex
                                err.ShowDialog()
                            End Try
                        End With
                        sp = Nothing

                    End With
                    sc = Nothing

                    ' Second and last Debate sub-card, two thirds into section 6.
                    sc = New ScreenplayClasses.SceneCard
                    ' This is the second Debate sub-card. There is no third, because the divisor
                    ' of 3 leaves only two interior slots.
                    With sc

                        .ScreenplayID = _Screenplay.ScreenplayID
                        .OnBoard = 1
                        .Heading = "SCENE HEADING"
                        ' The text is "Debate", a space, a line break, then "WORK".
                        .Description = "Debate " + vbCrLf + "WORK"
                        .ColorLegend1ID = 0
                        .BeatCardNumber = 0
                        .CurrentBeatSection = 6
                        ' With pages 12 to 24, 12 + 8 = 20. With 12 to 25, 12 + 8.67 = 20.67,
                        ' which CInt turns into 21.
                        .PageNumber = CStr(CInt(_BoardSections.BeginningPageNumberForBoardBeat(6) + (addEveryFour * 2)))
                        ' With the example figures, 350 + 40 = 390, still short of 410 where the
                        ' section ends.
                        .PositionLeft = _BoardSections.LeftForBoardBeatSection(6) + (addHorizontal * 2)
                        .PercentageHorizontal = .PositionLeft / _BoardSections.BoardWidthForBoardBeatSection(6)
                        .PositionTop = _BoardSections.TopForBoardBeatSection(6) + 2
                        .PercentageVertical = .PositionTop / pnlBoard.Height

                        ' sortOrder is 10 with Set-Up ticked and 7 without.
                        sortOrder += 1
                        .SortOrder = sortOrder

                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                                Else
                                    _Screenplay.SceneCards.Add(sc)
                                End If
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            ' This is the same report text as the first Debate sub-card.
                            err.ErrorMessage = "Error adding debate beat card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try

                        Dim sp As New ScreenplayClasses.ScriptPart
                        With sp
                            .SceneCardID = sc.SceneCardID
                            .SortOrder = 1    'first
                            .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                            Try
                                If Not _Screenplay.FileIsReadOnly Then
                                    If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                        ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                        ' An exit here stops before beat 6.
                                        Exit Sub
                                    Else
                                        sc.ScriptParts.Add(sp)
                                        _Screenplay.ScriptParts.Add(sp)
                                    End If
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Catch ex As Exception
                                Dim err As frmError = My.Forms.frmError
                                err.SerialNumber = My.Settings.SerialNumber
                                err.FileName = _Screenplay.Database.ConnectionString
                                err.ErrorMessage = "Error adding scene card."
                                err.ex = ex
                                err.ShowDialog()
                            End Try
                        End With
                        sp = Nothing

                    End With
                    sc = Nothing
                End If

                ' Numbered beat 6, in section 7. From here on, the section number is written once,
                ' in CurrentBeatSection, and the page and position lookups read it back. Changing
                ' that one value moves the card.
                sc = New ScreenplayClasses.SceneCard
                ' Beat 6 is the first block whose lookups read the section back from the card
                ' instead of naming it as a literal.
                With sc

                    .ScreenplayID = _Screenplay.ScreenplayID
                    .OnBoard = 1
                    .Heading = "SCENE HEADING"
                    ' The name uses a lower-case "into". Stored text starting "Break Into Two"
                    ' does not match, so the card reads "Break into Two", a line break, then that
                    ' text.
                    If DescriptionForBeat(6).StartsWith("Break into Two") Then
                        .Description = DescriptionForBeat(6)
                    Else
                        .Description = "Break into Two" + vbCrLf + DescriptionForBeat(6)
                    End If
                    ' This is the same value as the earlier numbered cards, without the act
                    ' comment.
                    .ColorLegend1ID = 1
                    .BeatCardNumber = 6
                    .CurrentBeatSection = 7
                    ' Inside With sc, .CurrentBeatSection reads sc's own property, which was just
                    ' set to 7. BeginningPageNumberForBoardBeat(7) is called.
                    .PageNumber = CStr(_BoardSections.BeginningPageNumberForBoardBeat(.CurrentBeatSection))
                    .PositionLeft = _BoardSections.LeftForBoardBeatSection(.CurrentBeatSection)
                    .PercentageHorizontal = _BoardSections.BeginningPercentageForBoardBeat(.CurrentBeatSection)
                    ' With a section 7 top of 40, PositionTop is 42.
                    .PositionTop = _BoardSections.TopForBoardBeatSection(.CurrentBeatSection) + 2
                    .PercentageVertical = .PositionTop / pnlBoard.Height

                    ' sortOrder is 11 with both Set-Up and Debate ticked, 8 with only Set-Up, 9
                    ' with only Debate, and 6 with neither.
                    sortOrder += 1
                    .SortOrder = sortOrder

                    Try
                        If Not _Screenplay.FileIsReadOnly Then
                            If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Else
                            _Screenplay.SceneCards.Add(sc)
                        End If
                    Catch ex As Exception
                        Dim err As frmError = My.Forms.frmError
                        err.SerialNumber = My.Settings.SerialNumber
                        err.FileName = _Screenplay.Database.ConnectionString
                        ' The report names beat 6.
                        err.ErrorMessage = "Error adding beat 6 card."
                        err.ex = ex
                        err.ShowDialog()
                    End Try

                    Dim sp As New ScreenplayClasses.ScriptPart
                    With sp
                        .SceneCardID = sc.SceneCardID
                        .SortOrder = 1    'first
                        .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                    ' An exit here skips beat 7 onward.
                                    Exit Sub
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Else
                                sc.ScriptParts.Add(sp)
                                _Screenplay.ScriptParts.Add(sp)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            err.ErrorMessage = "Error adding scene card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try
                    End With
                    sp = Nothing

                End With
                sc = Nothing

                ' Numbered beat 7, in section 10. Sections 8 and 9 get no card.
                sc = New ScreenplayClasses.SceneCard
                ' Beat 7 is built whatever the checkboxes say, and it has no sub-cards of its own.
                With sc

                    .ScreenplayID = _Screenplay.ScreenplayID
                    .OnBoard = 1
                    .Heading = "SCENE HEADING"
                    ' "B Story" needs a capital B, a space and a capital S.
                    If DescriptionForBeat(7).StartsWith("B Story") Then
                        .Description = DescriptionForBeat(7)
                    Else
                        .Description = "B Story" + vbCrLf + DescriptionForBeat(7)
                    End If
                    .ColorLegend1ID = 1
                    .BeatCardNumber = 7
                    ' Section 10 is the only place the numbered B Story card appears.
                    .CurrentBeatSection = 10
                    ' The beginning page of section 10 becomes this card's page text unchanged.
                    .PageNumber = CStr(_BoardSections.BeginningPageNumberForBoardBeat(.CurrentBeatSection))
                    .PositionLeft = _BoardSections.LeftForBoardBeatSection(.CurrentBeatSection)
                    .PercentageHorizontal = _BoardSections.BeginningPercentageForBoardBeat(.CurrentBeatSection)
                    .PositionTop = _BoardSections.TopForBoardBeatSection(.CurrentBeatSection) + 2
                    .PercentageVertical = .PositionTop / pnlBoard.Height

                    ' sortOrder is 12 with both earlier groups ticked and 7 with neither.
                    sortOrder += 1
                    .SortOrder = sortOrder

                    Try
                        If Not _Screenplay.FileIsReadOnly Then
                            If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Else
                            _Screenplay.SceneCards.Add(sc)
                        End If
                    Catch ex As Exception
                        Dim err As frmError = My.Forms.frmError
                        err.SerialNumber = My.Settings.SerialNumber
                        err.FileName = _Screenplay.Database.ConnectionString
                        ' The report names beat 7.
                        err.ErrorMessage = "Error adding beat 7 card."
                        err.ex = ex
                        err.ShowDialog()
                    End Try

                    Dim sp As New ScreenplayClasses.ScriptPart
                    With sp
                        .SceneCardID = sc.SceneCardID
                        .SortOrder = 1    'first
                        .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                    ' An exit here skips beat 8 and the Fun group.
                                    Exit Sub
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Else
                                sc.ScriptParts.Add(sp)
                                _Screenplay.ScriptParts.Add(sp)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            err.ErrorMessage = "Error adding scene card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try
                    End With
                    sp = Nothing

                End With
                sc = Nothing

                ' Numbered beat 8, in section 11, the section its four sub-cards share.
                sc = New ScreenplayClasses.SceneCard
                ' Beat 8 opens section 11. The Fun sub-cards that follow share this section.
                With sc

                    .ScreenplayID = _Screenplay.ScreenplayID
                    .OnBoard = 1
                    .Heading = "SCENE HEADING"
                    ' The name uses a lower-case "and". Stored text starting "Fun And Games" gets
                    ' the prefix.
                    If DescriptionForBeat(8).StartsWith("Fun and Games") Then
                        .Description = DescriptionForBeat(8)
                    Else
                        .Description = "Fun and Games" + vbCrLf + DescriptionForBeat(8)
                    End If
                    .ColorLegend1ID = 1
                    .BeatCardNumber = 8
                    ' Section 11 comes straight after section 10, where the numbered B Story card
                    ' sits.
                    .CurrentBeatSection = 11
                    .PageNumber = CStr(_BoardSections.BeginningPageNumberForBoardBeat(.CurrentBeatSection))
                    .PositionLeft = _BoardSections.LeftForBoardBeatSection(.CurrentBeatSection)
                    .PercentageHorizontal = _BoardSections.BeginningPercentageForBoardBeat(.CurrentBeatSection)
                    .PositionTop = _BoardSections.TopForBoardBeatSection(.CurrentBeatSection) + 2
                    .PercentageVertical = .PositionTop / pnlBoard.Height

                    ' sortOrder is 13 with both earlier groups ticked and 8 with neither.
                    sortOrder += 1
                    .SortOrder = sortOrder

                    Try
                        If Not _Screenplay.FileIsReadOnly Then
                            If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Else
                            _Screenplay.SceneCards.Add(sc)
                        End If
                    Catch ex As Exception
                        Dim err As frmError = My.Forms.frmError
                        err.SerialNumber = My.Settings.SerialNumber
                        err.FileName = _Screenplay.Database.ConnectionString
                        ' The report names beat 8.
                        err.ErrorMessage = "Error adding beat 8 card."
                        err.ex = ex
                        err.ShowDialog()
                    End Try

                    Dim sp As New ScreenplayClasses.ScriptPart
                    With sp
                        .SceneCardID = sc.SceneCardID
                        .SortOrder = 1    'first
                        .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                    ' An exit here leaves the Fun sub-cards unmade.
                                    Exit Sub
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Else
                                sc.ScriptParts.Add(sp)
                                _Screenplay.ScriptParts.Add(sp)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            err.ErrorMessage = "Error adding scene card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try
                    End With
                    sp = Nothing

                End With
                sc = Nothing

                ' Four sub-cards in section 11, alternating "B Story" and "Fun and Games", at
                ' fifths of the section, so the divisor is 5. If the section runs from page 30 to
                ' page 55, the step is 25 / 5 = 5 and the pages are 35, 40, 45 and 50.
                If dlg.chkFun.Checked Then
                    ' For a section from page 30 to page 52 the step is 4.4. That gives 34.4,
                    ' 38.8, 43.2 and 47.6, which CInt turns into 34, 39, 43 and 48.
                    addEveryFour = (_BoardSections.EndingPageNumberForBoardBeat(11) - _BoardSections.BeginningPageNumberForBoardBeat(11)) / 5
                    ' For a width of 1000 and percentages 0.45 and 0.60, the step is (600 − 450) /
                    ' 5 = 30, giving offsets of 30, 60, 90 and 120.
                    addHorizontal = ((_BoardSections.BoardWidthForBoardBeatSection(11) * _BoardSections.EndingPercentageForBoardBeat(11)) - (_BoardSections.BoardWidthForBoardBeatSection(11) * _BoardSections.BeginningPercentageForBoardBeat(11))) / 5

                    ' All four of these sub-cards sit in section 11, including the B Story ones,
                    ' and not in section 10 where the numbered B Story card is.
                    sc = New ScreenplayClasses.SceneCard
                    ' This is the first of four sub-cards in section 11, and it carries the B
                    ' Story text.
                    With sc

                        .ScreenplayID = _Screenplay.ScreenplayID
                        .OnBoard = 1
                        .Heading = "SCENE HEADING"
                        ' This text is a single line, "B Story" with a trailing space and no line
                        ' break, unlike the two-line texts of the other groups.
                        .Description = "B Story "
                        .ColorLegend1ID = 0
                        .BeatCardNumber = 0
                        ' This sub-card is placed in section 11, not in section 10 where the
                        ' numbered B Story card sits.
                        .CurrentBeatSection = 11
                        ' With the 30-to-52 example, 30 + 4.4 = 34.4, which CInt turns into 34.
                        .PageNumber = CStr(CInt(_BoardSections.BeginningPageNumberForBoardBeat(.CurrentBeatSection) + addEveryFour))
                        ' With a left edge of 450 and a step of 30, this is 480.
                        .PositionLeft = _BoardSections.LeftForBoardBeatSection(.CurrentBeatSection) + addHorizontal
                        ' The width lookup names section 11 as a literal, while the other lookups
                        ' read CurrentBeatSection. Both have to change together if this card
                        ' moves. The same holds for each sub-card in this group.
                        .PercentageHorizontal = .PositionLeft / _BoardSections.BoardWidthForBoardBeatSection(11)
                        .PositionTop = _BoardSections.TopForBoardBeatSection(.CurrentBeatSection) + 2
                        ' Every Fun sub-card gets the same vertical percentage as the numbered Fun
                        ' and Games card.
                        .PercentageVertical = .PositionTop / pnlBoard.Height

                        ' With both earlier groups ticked, the four Fun sub-cards take 14 to 17.
                        ' With neither ticked, they take 9 to 12.
                        sortOrder += 1
                        .SortOrder = sortOrder

                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ' A failed insert drops only this card. The other three keep
                                    ' their planned slots, so the first fifth of the section stays
                                    ' empty.
                                    ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                                Else
                                    _Screenplay.SceneCards.Add(sc)
                                End If
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            ' The two B Story sub-cards report under the B Story name, although
                            ' both sit in section 11.
                            err.ErrorMessage = "Error adding B Story beat card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try

                        Dim sp As New ScreenplayClasses.ScriptPart
                        With sp
                            .SceneCardID = sc.SceneCardID
                            .SortOrder = 1    'first
                            .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                            Try
                                If Not _Screenplay.FileIsReadOnly Then
                                    If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                        ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                        ' An exit here leaves the other three Fun sub-cards
                                        ' unmade.
                                        Exit Sub
                                    Else
                                        sc.ScriptParts.Add(sp)
                                        _Screenplay.ScriptParts.Add(sp)
                                    End If
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Catch ex As Exception
                                Dim err As frmError = My.Forms.frmError
                                err.SerialNumber = My.Settings.SerialNumber
                                err.FileName = _Screenplay.Database.ConnectionString
                                err.ErrorMessage = "Error adding scene card."
                                err.ex = ex
                                err.ShowDialog()
                            End Try
                        End With
                        sp = Nothing

                    End With
                    sc = Nothing

                    ' Second Fun and Games sub-card, two fifths into the section.
                    sc = New ScreenplayClasses.SceneCard
                    ' This is the second Fun sub-card, the first one carrying the Fun and Games
                    ' text.
                    With sc

                        .ScreenplayID = _Screenplay.ScreenplayID
                        .OnBoard = 1
                        .Heading = "SCENE HEADING"
                        ' The text is the single line "Fun and Games", with no line break.
                        .Description = "Fun and Games"
                        .ColorLegend1ID = 0
                        .BeatCardNumber = 0
                        .CurrentBeatSection = 11
                        ' With the 30-to-52 example, 30 + 8.8 = 38.8, which CInt turns into 39.
                        .PageNumber = CStr(CInt(_BoardSections.BeginningPageNumberForBoardBeat(.CurrentBeatSection) + (addEveryFour * 2)))
                        ' With the example figures, 450 + 60 = 510.
                        .PositionLeft = _BoardSections.LeftForBoardBeatSection(.CurrentBeatSection) + (addHorizontal * 2)
                        ' 510 / 1000 gives 0.51.
                        .PercentageHorizontal = .PositionLeft / _BoardSections.BoardWidthForBoardBeatSection(11)
                        .PositionTop = _BoardSections.TopForBoardBeatSection(.CurrentBeatSection) + 2
                        .PercentageVertical = .PositionTop / pnlBoard.Height

                        sortOrder += 1
                        .SortOrder = sortOrder

                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                                Else
                                    _Screenplay.SceneCards.Add(sc)
                                End If
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            ' Both Fun and Games sub-cards report with this text.
                            err.ErrorMessage = "Error adding Fun and Games beat card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try

                        Dim sp As New ScreenplayClasses.ScriptPart
                        With sp
                            .SceneCardID = sc.SceneCardID
                            .SortOrder = 1    'first
                            .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                            Try
                                If Not _Screenplay.FileIsReadOnly Then
                                    If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                        ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                        ' An exit here leaves the third and fourth Fun sub-cards
                                        ' unmade.
                                        Exit Sub
                                    Else
                                        sc.ScriptParts.Add(sp)
                                        _Screenplay.ScriptParts.Add(sp)
                                    End If
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Catch ex As Exception
                                Dim err As frmError = My.Forms.frmError
                                err.SerialNumber = My.Settings.SerialNumber
                                err.FileName = _Screenplay.Database.ConnectionString
                                err.ErrorMessage = "Error adding scene card."
                                err.ex = ex
                                err.ShowDialog()
                            End Try
                        End With
                        sp = Nothing

                    End With
                    sc = Nothing

                    ' Third sub-card, three fifths into the section.
                    sc = New ScreenplayClasses.SceneCard
                    ' The third sub-card returns to the B Story text.
                    With sc

                        .ScreenplayID = _Screenplay.ScreenplayID
                        .OnBoard = 1
                        .Heading = "SCENE HEADING"
                        ' Here the text is "B Story" without the trailing space the first sub-card
                        ' has.
                        .Description = "B Story"
                        .ColorLegend1ID = 0
                        .BeatCardNumber = 0
                        .CurrentBeatSection = 11
                        ' With the 30-to-52 example, 30 + 13.2 = 43.2, which CInt turns into 43.
                        .PageNumber = CStr(CInt(_BoardSections.BeginningPageNumberForBoardBeat(.CurrentBeatSection) + (addEveryFour * 3)))
                        ' With the example figures, 450 + 90 = 540.
                        .PositionLeft = _BoardSections.LeftForBoardBeatSection(.CurrentBeatSection) + (addHorizontal * 3)
                        .PercentageHorizontal = .PositionLeft / _BoardSections.BoardWidthForBoardBeatSection(11)
                        .PositionTop = _BoardSections.TopForBoardBeatSection(.CurrentBeatSection) + 2
                        .PercentageVertical = .PositionTop / pnlBoard.Height

                        sortOrder += 1
                        .SortOrder = sortOrder

                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                                Else
                                    _Screenplay.SceneCards.Add(sc)
                                End If
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            ' This is the same report text as the first B Story sub-card.
                            err.ErrorMessage = "Error adding B Story beat card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try

                        Dim sp As New ScreenplayClasses.ScriptPart
                        With sp
                            .SceneCardID = sc.SceneCardID
                            .SortOrder = 1    'first
                            .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                            Try
                                If Not _Screenplay.FileIsReadOnly Then
                                    If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                        ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                        ' An exit here leaves the last Fun sub-card unmade.
                                        Exit Sub
                                    Else
                                        sc.ScriptParts.Add(sp)
                                        _Screenplay.ScriptParts.Add(sp)
                                    End If
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Catch ex As Exception
                                Dim err As frmError = My.Forms.frmError
                                err.SerialNumber = My.Settings.SerialNumber
                                err.FileName = _Screenplay.Database.ConnectionString
                                err.ErrorMessage = "Error adding scene card."
                                err.ex = ex
                                err.ShowDialog()
                            End Try
                        End With
                        sp = Nothing

                    End With
                    sc = Nothing

                    ' Fourth and last sub-card, four fifths into the section. A fifth step would
                    ' land on the ending page.
                    sc = New ScreenplayClasses.SceneCard
                    ' The fourth and last Fun sub-card carries the Fun and Games text again.
                    With sc

                        .ScreenplayID = _Screenplay.ScreenplayID
                        .OnBoard = 1
                        .Heading = "SCENE HEADING"
                        ' This text is a single line, identical to the second sub-card's.
                        .Description = "Fun and Games"
                        .ColorLegend1ID = 0
                        .BeatCardNumber = 0
                        .CurrentBeatSection = 11
                        ' With the 30-to-52 example, 30 + 17.6 = 47.6, which CInt turns into 48.
                        .PageNumber = CStr(CInt(_BoardSections.BeginningPageNumberForBoardBeat(.CurrentBeatSection) + (addEveryFour * 4)))
                        ' With the example figures, 450 + 120 = 570, which is 30 short of the
                        ' section's end at 600.
                        .PositionLeft = _BoardSections.LeftForBoardBeatSection(.CurrentBeatSection) + (addHorizontal * 4)
                        .PercentageHorizontal = .PositionLeft / _BoardSections.BoardWidthForBoardBeatSection(11)
                        .PositionTop = _BoardSections.TopForBoardBeatSection(.CurrentBeatSection) + 2
                        .PercentageVertical = .PositionTop / pnlBoard.Height

                        ' sortOrder is 17 with both earlier groups ticked and 12 with neither.
                        sortOrder += 1
                        .SortOrder = sortOrder

                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                                Else
                                    _Screenplay.SceneCards.Add(sc)
                                End If
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            ' This is the same report text as the second sub-card.
                            err.ErrorMessage = "Error adding Fun and Games beat card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try

                        Dim sp As New ScreenplayClasses.ScriptPart
                        With sp
                            .SceneCardID = sc.SceneCardID
                            .SortOrder = 1    'first
                            .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                            Try
                                If Not _Screenplay.FileIsReadOnly Then
                                    If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                        ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                        ' An exit here skips the Midpoint card and everything
                                        ' after it.
                                        Exit Sub
                                    Else
                                        sc.ScriptParts.Add(sp)
                                        _Screenplay.ScriptParts.Add(sp)
                                    End If
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Catch ex As Exception
                                Dim err As frmError = My.Forms.frmError
                                err.SerialNumber = My.Settings.SerialNumber
                                err.FileName = _Screenplay.Database.ConnectionString
                                err.ErrorMessage = "Error adding scene card."
                                err.ex = ex
                                err.ShowDialog()
                            End Try
                        End With
                        sp = Nothing

                    End With
                    sc = Nothing

                End If

                ' Numbered beat 9, in section 12.
                sc = New ScreenplayClasses.SceneCard
                ' Beat 9 is built whatever the checkboxes say.
                With sc

                    .ScreenplayID = _Screenplay.ScreenplayID
                    .OnBoard = 1
                    .Heading = "SCENE HEADING"
                    ' "Midpoint" is one word with a capital M. Text starting "Mid-point" or "Mid
                    ' Point" gets the prefix.
                    If DescriptionForBeat(9).StartsWith("Midpoint") Then
                        .Description = DescriptionForBeat(9)
                    Else
                        .Description = "Midpoint" + vbCrLf + DescriptionForBeat(9)
                    End If
                    .ColorLegend1ID = 1
                    .BeatCardNumber = 9
                    ' Section 12 comes straight after the Fun section 11.
                    .CurrentBeatSection = 12
                    ' The page text is section 12's beginning page, unrounded.
                    .PageNumber = CStr(_BoardSections.BeginningPageNumberForBoardBeat(.CurrentBeatSection))
                    .PositionLeft = _BoardSections.LeftForBoardBeatSection(.CurrentBeatSection)
                    .PercentageHorizontal = _BoardSections.BeginningPercentageForBoardBeat(.CurrentBeatSection)
                    .PositionTop = _BoardSections.TopForBoardBeatSection(.CurrentBeatSection) + 2
                    .PercentageVertical = .PositionTop / pnlBoard.Height

                    ' sortOrder is 18 with all three earlier groups ticked and 9 with none.
                    sortOrder += 1
                    .SortOrder = sortOrder

                    Try
                        If Not _Screenplay.FileIsReadOnly Then
                            If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Else
                            _Screenplay.SceneCards.Add(sc)
                        End If
                    Catch ex As Exception
                        Dim err As frmError = My.Forms.frmError
                        err.SerialNumber = My.Settings.SerialNumber
                        err.FileName = _Screenplay.Database.ConnectionString
                        ' The report names beat 9.
                        err.ErrorMessage = "Error adding beat 9 card."
                        err.ex = ex
                        err.ShowDialog()
                    End Try

                    Dim sp As New ScreenplayClasses.ScriptPart
                    With sp
                        .SceneCardID = sc.SceneCardID
                        .SortOrder = 1    'first
                        .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                    ' An exit here skips beat 10 onward.
                                    Exit Sub
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Else
                                sc.ScriptParts.Add(sp)
                                _Screenplay.ScriptParts.Add(sp)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            err.ErrorMessage = "Error adding scene card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try
                    End With
                    sp = Nothing

                End With
                sc = Nothing

                ' Numbered beat 10, in section 14. Section 13 gets no card.
                sc = New ScreenplayClasses.SceneCard
                ' Beat 10 opens section 14. The Bad Guys Close In sub-cards that follow share this
                ' section.
                With sc

                    .ScreenplayID = _Screenplay.ScreenplayID
                    .OnBoard = 1
                    .Heading = "SCENE HEADING"
                    ' Every word of "Bad Guys Close In" is capitalised. Other casings get the
                    ' prefix.
                    If DescriptionForBeat(10).StartsWith("Bad Guys Close In") Then
                        .Description = DescriptionForBeat(10)
                    Else
                        .Description = "Bad Guys Close In" + vbCrLf + DescriptionForBeat(10)
                    End If
                    .ColorLegend1ID = 1
                    .BeatCardNumber = 10
                    ' Section 14 is reached after skipping section 13, which gets no card from
                    ' this method.
                    .CurrentBeatSection = 14
                    .PageNumber = CStr(_BoardSections.BeginningPageNumberForBoardBeat(.CurrentBeatSection))
                    .PositionLeft = _BoardSections.LeftForBoardBeatSection(.CurrentBeatSection)
                    .PercentageHorizontal = _BoardSections.BeginningPercentageForBoardBeat(.CurrentBeatSection)
                    .PositionTop = _BoardSections.TopForBoardBeatSection(.CurrentBeatSection) + 2
                    .PercentageVertical = .PositionTop / pnlBoard.Height

                    ' sortOrder is 19 with all three earlier groups ticked and 10 with none.
                    sortOrder += 1
                    .SortOrder = sortOrder

                    Try
                        If Not _Screenplay.FileIsReadOnly Then
                            If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Else
                            _Screenplay.SceneCards.Add(sc)
                        End If
                    Catch ex As Exception
                        Dim err As frmError = My.Forms.frmError
                        err.SerialNumber = My.Settings.SerialNumber
                        err.FileName = _Screenplay.Database.ConnectionString
                        ' The report names beat 10.
                        err.ErrorMessage = "Error adding beat 10 card."
                        err.ex = ex
                        err.ShowDialog()
                    End Try

                    Dim sp As New ScreenplayClasses.ScriptPart
                    With sp
                        .SceneCardID = sc.SceneCardID
                        .SortOrder = 1    'first
                        .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                    ' An exit here leaves the Bad Guys Close In sub-cards unmade.
                                    Exit Sub
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Else
                                sc.ScriptParts.Add(sp)
                                _Screenplay.ScriptParts.Add(sp)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            err.ErrorMessage = "Error adding scene card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try
                    End With
                    sp = Nothing

                End With
                sc = Nothing

                ' Four Bad Guys Close In sub-cards in section 14, alternating EXTERNAL and
                ' INTERNAL, at fifths of the section. If the section runs from page 55 to page 75,
                ' the step is 20 / 5 = 4 and the pages are 59, 63, 67 and 71.
                If dlg.chkBadGuys.Checked Then
                    ' For a section from page 55 to page 78 the step is 4.6. That gives 59.6,
                    ' 64.2, 68.8 and 73.4, which CInt turns into 60, 64, 69 and 73.
                    addEveryFour = (_BoardSections.EndingPageNumberForBoardBeat(14) - _BoardSections.BeginningPageNumberForBoardBeat(14)) / 5
                    ' For a width of 1000 and percentages 0.65 and 0.75, the step is (750 − 650) /
                    ' 5 = 20, giving offsets of 20, 40, 60 and 80.
                    addHorizontal = ((_BoardSections.BoardWidthForBoardBeatSection(14) * _BoardSections.EndingPercentageForBoardBeat(14)) - (_BoardSections.BoardWidthForBoardBeatSection(14) * _BoardSections.BeginningPercentageForBoardBeat(14))) / 5

                    sc = New ScreenplayClasses.SceneCard
                    With sc

                        .ScreenplayID = _Screenplay.ScreenplayID
                        .OnBoard = 1
                        .Heading = "SCENE HEADING"
                        ' The first line has no trailing space before the break, unlike the Set-Up
                        ' and Debate sub-cards.
                        .Description = "Bad Guys Close In" + vbCrLf + "EXTERNAL"
                        .ColorLegend1ID = 0
                        .BeatCardNumber = 0
                        .CurrentBeatSection = 14
                        ' With the 55-to-78 example, 55 + 4.6 = 59.6, which CInt turns into 60.
                        .PageNumber = CStr(CInt(_BoardSections.BeginningPageNumberForBoardBeat(.CurrentBeatSection) + addEveryFour))
                        ' With a left edge of 650 and a step of 20, this is 670.
                        .PositionLeft = _BoardSections.LeftForBoardBeatSection(.CurrentBeatSection) + addHorizontal
                        ' The width lookup names section 14 as a literal, while the other lookups
                        ' read CurrentBeatSection. Both have to change together for every sub-card
                        ' in this group.
                        .PercentageHorizontal = .PositionLeft / _BoardSections.BoardWidthForBoardBeatSection(14)
                        .PositionTop = _BoardSections.TopForBoardBeatSection(.CurrentBeatSection) + 2
                        .PercentageVertical = .PositionTop / pnlBoard.Height

                        ' With every earlier group ticked, these four sub-cards take 20 to 23.
                        ' With none ticked, they take 11 to 14.
                        sortOrder += 1
                        .SortOrder = sortOrder

                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ' A failed insert drops only this EXTERNAL card. The other
                                    ' three keep their planned slots.
                                    ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                                Else
                                    _Screenplay.SceneCards.Add(sc)
                                End If
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            ' The report names EXTERNAL, so it can be told apart from an INTERNAL
                            ' failure.
                            err.ErrorMessage = "Error adding Bad Guys Close In External beat card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try

                        Dim sp As New ScreenplayClasses.ScriptPart
                        With sp
                            .SceneCardID = sc.SceneCardID
                            .SortOrder = 1    'first
                            .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                            Try
                                If Not _Screenplay.FileIsReadOnly Then
                                    If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                        ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                        ' An exit here leaves the other three sub-cards unmade.
                                        Exit Sub
                                    Else
                                        sc.ScriptParts.Add(sp)
                                        _Screenplay.ScriptParts.Add(sp)
                                    End If
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Catch ex As Exception
                                Dim err As frmError = My.Forms.frmError
                                err.SerialNumber = My.Settings.SerialNumber
                                err.FileName = _Screenplay.Database.ConnectionString
                                err.ErrorMessage = "Error adding scene card."
                                err.ex = ex
                                err.ShowDialog()
                            End Try
                        End With
                        sp = Nothing

                    End With
                    sc = Nothing

                    ' INTERNAL, two fifths into section 14.
                    sc = New ScreenplayClasses.SceneCard
                    With sc

                        .ScreenplayID = _Screenplay.ScreenplayID
                        .OnBoard = 1
                        .Heading = "SCENE HEADING"
                        ' The second line is "INTERNAL".
                        .Description = "Bad Guys Close In" + vbCrLf + "INTERNAL"
                        .ColorLegend1ID = 0
                        .BeatCardNumber = 0
                        .CurrentBeatSection = 14
                        ' With the 55-to-78 example, 55 + 9.2 = 64.2, which CInt turns into 64.
                        .PageNumber = CStr(CInt(_BoardSections.BeginningPageNumberForBoardBeat(.CurrentBeatSection) + (addEveryFour * 2)))
                        ' With the example figures, 650 + 40 = 690.
                        .PositionLeft = _BoardSections.LeftForBoardBeatSection(.CurrentBeatSection) + (addHorizontal * 2)
                        .PercentageHorizontal = .PositionLeft / _BoardSections.BoardWidthForBoardBeatSection(14)
                        .PositionTop = _BoardSections.TopForBoardBeatSection(.CurrentBeatSection) + 2
                        .PercentageVertical = .PositionTop / pnlBoard.Height

                        sortOrder += 1
                        .SortOrder = sortOrder

                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                                Else
                                    _Screenplay.SceneCards.Add(sc)
                                End If
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            ' Both INTERNAL sub-cards share this report text.
                            err.ErrorMessage = "Error adding Bad Guys Close In Internal beat card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try

                        Dim sp As New ScreenplayClasses.ScriptPart
                        With sp
                            .SceneCardID = sc.SceneCardID
                            .SortOrder = 1    'first
                            .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                            Try
                                If Not _Screenplay.FileIsReadOnly Then
                                    If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                        ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                        ' An exit here leaves the third and fourth sub-cards
                                        ' unmade.
                                        Exit Sub
                                    Else
                                        sc.ScriptParts.Add(sp)
                                        _Screenplay.ScriptParts.Add(sp)
                                    End If
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Catch ex As Exception
                                Dim err As frmError = My.Forms.frmError
                                err.SerialNumber = My.Settings.SerialNumber
                                err.FileName = _Screenplay.Database.ConnectionString
                                err.ErrorMessage = "Error adding scene card."
                                err.ex = ex
                                err.ShowDialog()
                            End Try
                        End With
                        sp = Nothing

                    End With
                    sc = Nothing

                    ' EXTERNAL again, three fifths into section 14.
                    sc = New ScreenplayClasses.SceneCard
                    With sc

                        .ScreenplayID = _Screenplay.ScreenplayID
                        .OnBoard = 1
                        .Heading = "SCENE HEADING"
                        ' This is the same text as the first sub-card, placed at three fifths of
                        ' the section.
                        .Description = "Bad Guys Close In" + vbCrLf + "EXTERNAL"
                        .ColorLegend1ID = 0
                        .BeatCardNumber = 0
                        .CurrentBeatSection = 14
                        ' With the 55-to-78 example, 55 + 13.8 = 68.8, which CInt turns into 69.
                        .PageNumber = CStr(CInt(_BoardSections.BeginningPageNumberForBoardBeat(.CurrentBeatSection) + (addEveryFour * 3)))
                        ' With the example figures, 650 + 60 = 710.
                        .PositionLeft = _BoardSections.LeftForBoardBeatSection(.CurrentBeatSection) + (addHorizontal * 3)
                        .PercentageHorizontal = .PositionLeft / _BoardSections.BoardWidthForBoardBeatSection(14)
                        .PositionTop = _BoardSections.TopForBoardBeatSection(.CurrentBeatSection) + 2
                        .PercentageVertical = .PositionTop / pnlBoard.Height

                        sortOrder += 1
                        .SortOrder = sortOrder

                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                                Else
                                    _Screenplay.SceneCards.Add(sc)
                                End If
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            ' Both EXTERNAL sub-cards share this report text.
                            err.ErrorMessage = "Error adding Bad Guys Close In External beat card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try

                        Dim sp As New ScreenplayClasses.ScriptPart
                        With sp
                            .SceneCardID = sc.SceneCardID
                            .SortOrder = 1    'first
                            .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                            Try
                                If Not _Screenplay.FileIsReadOnly Then
                                    If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                        ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                        ' An exit here leaves the last sub-card unmade.
                                        Exit Sub
                                    Else
                                        sc.ScriptParts.Add(sp)
                                        _Screenplay.ScriptParts.Add(sp)
                                    End If
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Catch ex As Exception
                                Dim err As frmError = My.Forms.frmError
                                err.SerialNumber = My.Settings.SerialNumber
                                err.FileName = _Screenplay.Database.ConnectionString
                                err.ErrorMessage = "Error adding scene card."
                                err.ex = ex
                                err.ShowDialog()
                            End Try
                        End With
                        sp = Nothing

                    End With
                    sc = Nothing

                    ' INTERNAL, four fifths in, the last sub-card of this group.
                    sc = New ScreenplayClasses.SceneCard
                    With sc

                        .ScreenplayID = _Screenplay.ScreenplayID
                        .OnBoard = 1
                        .Heading = "SCENE HEADING"
                        ' This is the same text as the second sub-card.
                        .Description = "Bad Guys Close In" + vbCrLf + "INTERNAL"
                        .ColorLegend1ID = 0
                        .BeatCardNumber = 0
                        .CurrentBeatSection = 14
                        ' With the 55-to-78 example, 55 + 18.4 = 73.4, which CInt turns into 73.
                        .PageNumber = CStr(CInt(_BoardSections.BeginningPageNumberForBoardBeat(.CurrentBeatSection) + (addEveryFour * 4)))
                        ' With the example figures, 650 + 80 = 730, which is 20 short of the
                        ' section's end at 750.
                        .PositionLeft = _BoardSections.LeftForBoardBeatSection(.CurrentBeatSection) + (addHorizontal * 4)
                        .PercentageHorizontal = .PositionLeft / _BoardSections.BoardWidthForBoardBeatSection(14)
                        .PositionTop = _BoardSections.TopForBoardBeatSection(.CurrentBeatSection) + 2
                        .PercentageVertical = .PositionTop / pnlBoard.Height

                        ' sortOrder is 23 with every earlier group ticked and 14 with none.
                        sortOrder += 1
                        .SortOrder = sortOrder

                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                                Else
                                    _Screenplay.SceneCards.Add(sc)
                                End If
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            err.ErrorMessage = "Error adding Bad Guys Close In Internal beat card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try

                        Dim sp As New ScreenplayClasses.ScriptPart
                        With sp
                            .SceneCardID = sc.SceneCardID
                            .SortOrder = 1    'first
                            .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                            Try
                                If Not _Screenplay.FileIsReadOnly Then
                                    If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                        ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                        ' An exit here skips beat 11 onward.
                                        Exit Sub
                                    Else
                                        sc.ScriptParts.Add(sp)
                                        _Screenplay.ScriptParts.Add(sp)
                                    End If
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Catch ex As Exception
                                Dim err As frmError = My.Forms.frmError
                                err.SerialNumber = My.Settings.SerialNumber
                                err.FileName = _Screenplay.Database.ConnectionString
                                err.ErrorMessage = "Error adding scene card."
                                err.ex = ex
                                err.ShowDialog()
                            End Try
                        End With
                        sp = Nothing

                    End With
                    sc = Nothing

                End If

                ' Numbered beat 11, in section 15.
                sc = New ScreenplayClasses.SceneCard
                ' Beat 11 is built whatever the checkboxes say.
                With sc

                    .ScreenplayID = _Screenplay.ScreenplayID
                    .OnBoard = 1
                    .Heading = "SCENE HEADING"
                    If DescriptionForBeat(11).StartsWith("All Is Lost") Then
                        .Description = DescriptionForBeat(11)
                    Else
                        .Description = "All Is Lost" + vbCrLf + DescriptionForBeat(11)
                    End If
                    .ColorLegend1ID = 1
                    .BeatCardNumber = 11
                    ' Section 15 comes straight after the Bad Guys section 14.
                    .CurrentBeatSection = 15
                    .PageNumber = CStr(_BoardSections.BeginningPageNumberForBoardBeat(.CurrentBeatSection))
                    .PositionLeft = _BoardSections.LeftForBoardBeatSection(.CurrentBeatSection)
                    .PercentageHorizontal = _BoardSections.BeginningPercentageForBoardBeat(.CurrentBeatSection)
                    .PositionTop = _BoardSections.TopForBoardBeatSection(.CurrentBeatSection) + 2
                    .PercentageVertical = .PositionTop / pnlBoard.Height

                    ' sortOrder is 24 with all four earlier groups ticked and 11 with none.
                    sortOrder += 1
                    .SortOrder = sortOrder

                    Try
                        If Not _Screenplay.FileIsReadOnly Then
                            If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Else
                            _Screenplay.SceneCards.Add(sc)
                        End If
                    Catch ex As Exception
                        Dim err As frmError = My.Forms.frmError
                        err.SerialNumber = My.Settings.SerialNumber
                        err.FileName = _Screenplay.Database.ConnectionString
                        ' The report names beat 11.
                        err.ErrorMessage = "Error adding beat 11 card."
                        err.ex = ex
                        err.ShowDialog()
                    End Try

                    Dim sp As New ScreenplayClasses.ScriptPart
                    With sp
                        .SceneCardID = sc.SceneCardID
                        .SortOrder = 1    'first
                        .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                    ' An exit here skips beat 12 onward.
                                    Exit Sub
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Else
                                sc.ScriptParts.Add(sp)
                                _Screenplay.ScriptParts.Add(sp)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            err.ErrorMessage = "Error adding scene card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try
                    End With
                    sp = Nothing

                End With
                sc = Nothing

                ' Numbered beat 12, in section 16.
                sc = New ScreenplayClasses.SceneCard
                With sc

                    .ScreenplayID = _Screenplay.ScreenplayID
                    .OnBoard = 1
                    .Heading = "SCENE HEADING"
                    ' "of" and "the" are lower case in the name. Other casings get the prefix.
                    If DescriptionForBeat(12).StartsWith("Dark Night of the Soul") Then
                        .Description = DescriptionForBeat(12)
                    Else
                        .Description = "Dark Night of the Soul" + vbCrLf + DescriptionForBeat(12)
                    End If
                    .ColorLegend1ID = 1
                    .BeatCardNumber = 12
                    ' Section 16 gets this card and no sub-cards.
                    .CurrentBeatSection = 16
                    .PageNumber = CStr(_BoardSections.BeginningPageNumberForBoardBeat(.CurrentBeatSection))
                    .PositionLeft = _BoardSections.LeftForBoardBeatSection(.CurrentBeatSection)
                    .PercentageHorizontal = _BoardSections.BeginningPercentageForBoardBeat(.CurrentBeatSection)
                    .PositionTop = _BoardSections.TopForBoardBeatSection(.CurrentBeatSection) + 2
                    .PercentageVertical = .PositionTop / pnlBoard.Height

                    ' sortOrder is 25 with all four earlier groups ticked and 12 with none.
                    sortOrder += 1
                    .SortOrder = sortOrder

                    Try
                        If Not _Screenplay.FileIsReadOnly Then
                            If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Else
                            _Screenplay.SceneCards.Add(sc)
                        End If
                    Catch ex As Exception
                        Dim err As frmError = My.Forms.frmError
                        err.SerialNumber = My.Settings.SerialNumber
                        err.FileName = _Screenplay.Database.ConnectionString
                        ' The report names beat 12.
                        err.ErrorMessage = "Error adding beat 12 card."
                        err.ex = ex
                        err.ShowDialog()
                    End Try

                    Dim sp As New ScreenplayClasses.ScriptPart
                    With sp
                        .SceneCardID = sc.SceneCardID
                        .SortOrder = 1    'first
                        .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                    ' An exit here skips beat 13 onward.
                                    Exit Sub
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Else
                                sc.ScriptParts.Add(sp)
                                _Screenplay.ScriptParts.Add(sp)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            err.ErrorMessage = "Error adding scene card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try
                    End With
                    sp = Nothing

                End With
                sc = Nothing

                ' Numbered beat 13, in section 17. Section 18 gets no card.
                sc = New ScreenplayClasses.SceneCard
                With sc

                    .ScreenplayID = _Screenplay.ScreenplayID
                    .OnBoard = 1
                    .Heading = "SCENE HEADING"
                    ' The name uses a lower-case "into", as with Break into Two.
                    If DescriptionForBeat(13).StartsWith("Break into Three") Then
                        .Description = DescriptionForBeat(13)
                    Else
                        .Description = "Break into Three" + vbCrLf + DescriptionForBeat(13)
                    End If
                    .ColorLegend1ID = 1
                    .BeatCardNumber = 13
                    ' Section 17 is the last section before the gap at 18.
                    .CurrentBeatSection = 17
                    .PageNumber = CStr(_BoardSections.BeginningPageNumberForBoardBeat(.CurrentBeatSection))
                    .PositionLeft = _BoardSections.LeftForBoardBeatSection(.CurrentBeatSection)
                    .PercentageHorizontal = _BoardSections.BeginningPercentageForBoardBeat(.CurrentBeatSection)
                    .PositionTop = _BoardSections.TopForBoardBeatSection(.CurrentBeatSection) + 2
                    .PercentageVertical = .PositionTop / pnlBoard.Height

                    ' sortOrder is 26 with all four earlier groups ticked and 13 with none.
                    sortOrder += 1
                    .SortOrder = sortOrder

                    Try
                        If Not _Screenplay.FileIsReadOnly Then
                            If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Else
                            _Screenplay.SceneCards.Add(sc)
                        End If
                    Catch ex As Exception
                        Dim err As frmError = My.Forms.frmError
                        err.SerialNumber = My.Settings.SerialNumber
                        err.FileName = _Screenplay.Database.ConnectionString
                        ' The report names beat 13.
                        err.ErrorMessage = "Error adding beat 13 card."
                        err.ex = ex
                        err.ShowDialog()
                    End Try

                    Dim sp As New ScreenplayClasses.ScriptPart
                    With sp
                        .SceneCardID = sc.SceneCardID
                        .SortOrder = 1    'first
                        .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                    ' An exit here skips the Finale card, its sub-cards and the
                                    ' closing image.
                                    Exit Sub
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Else
                                sc.ScriptParts.Add(sp)
                                _Screenplay.ScriptParts.Add(sp)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            err.ErrorMessage = "Error adding scene card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try
                    End With
                    sp = Nothing

                End With
                sc = Nothing

                ' Numbered beat 14, in section 19, the section its five Finale sub-cards share.
                sc = New ScreenplayClasses.SceneCard
                ' Beat 14 opens section 19. The Finale sub-cards that follow share this section.
                With sc

                    .ScreenplayID = _Screenplay.ScreenplayID
                    .OnBoard = 1
                    .Heading = "SCENE HEADING"
                    ' "Finale" must be the first word, with a capital F.
                    If DescriptionForBeat(14).StartsWith("Finale") Then
                        .Description = DescriptionForBeat(14)
                    Else
                        .Description = "Finale" + vbCrLf + DescriptionForBeat(14)
                    End If
                    .ColorLegend1ID = 1
                    .BeatCardNumber = 14
                    ' Section 19 is reached after skipping section 18.
                    .CurrentBeatSection = 19
                    .PageNumber = CStr(_BoardSections.BeginningPageNumberForBoardBeat(.CurrentBeatSection))
                    .PositionLeft = _BoardSections.LeftForBoardBeatSection(.CurrentBeatSection)
                    .PercentageHorizontal = _BoardSections.BeginningPercentageForBoardBeat(.CurrentBeatSection)
                    .PositionTop = _BoardSections.TopForBoardBeatSection(.CurrentBeatSection) + 2
                    .PercentageVertical = .PositionTop / pnlBoard.Height

                    ' sortOrder is 27 with all four earlier groups ticked and 14 with none.
                    sortOrder += 1
                    .SortOrder = sortOrder

                    Try
                        If Not _Screenplay.FileIsReadOnly Then
                            If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Else
                            _Screenplay.SceneCards.Add(sc)
                        End If
                    Catch ex As Exception
                        Dim err As frmError = My.Forms.frmError
                        err.SerialNumber = My.Settings.SerialNumber
                        err.FileName = _Screenplay.Database.ConnectionString
                        ' The report names beat 14.
                        err.ErrorMessage = "Error adding beat 14 card."
                        err.ex = ex
                        err.ShowDialog()
                    End Try

                    Dim sp As New ScreenplayClasses.ScriptPart
                    With sp
                        .SceneCardID = sc.SceneCardID
                        .SortOrder = 1    'first
                        .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                    ' An exit here leaves the Finale sub-cards and beat 15 unmade.
                                    Exit Sub
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Else
                                sc.ScriptParts.Add(sp)
                                _Screenplay.ScriptParts.Add(sp)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            err.ErrorMessage = "Error adding scene card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try
                    End With
                    sp = Nothing

                End With
                sc = Nothing

                ' Five Finale sub-cards at sixths of section 19, so the divisor is 6. If the
                ' section runs from page 84 to page 108, the step is 24 / 6 = 4 and the pages are
                ' 88, 92, 96, 100 and 104.
                If dlg.chkFinale.Checked Then
                    ' For a section from page 84 to page 110 the step is about 4.33. That gives
                    ' about 88.33, 92.67, 97, 101.33 and 105.67, which CInt turns into 88, 93, 97,
                    ' 101 and 106.
                    addEveryFour = (_BoardSections.EndingPageNumberForBoardBeat(19) - _BoardSections.BeginningPageNumberForBoardBeat(19)) / 6
                    ' For a width of 1000 and percentages 0.80 and 0.92, the step is (920 − 800) /
                    ' 6 = 20, giving offsets of 20, 40, 60, 80 and 100.
                    addHorizontal = ((_BoardSections.BoardWidthForBoardBeatSection(19) * _BoardSections.EndingPercentageForBoardBeat(19)) - (_BoardSections.BoardWidthForBoardBeatSection(19) * _BoardSections.BeginningPercentageForBoardBeat(19))) / 6

                    sc = New ScreenplayClasses.SceneCard
                    With sc

                        .ScreenplayID = _Screenplay.ScreenplayID
                        .OnBoard = 1
                        .Heading = "SCENE HEADING"
                        ' The second line is "Gathering the Team", with no trailing space on the
                        ' first line.
                        .Description = "Finale" + vbCrLf + "Gathering the Team"
                        .ColorLegend1ID = 0
                        .BeatCardNumber = 0
                        .CurrentBeatSection = 19
                        ' With the 84-to-110 example, 84 + 4.33 is about 88.33, which CInt turns
                        ' into 88.
                        .PageNumber = CStr(CInt(_BoardSections.BeginningPageNumberForBoardBeat(.CurrentBeatSection) + addEveryFour))
                        ' With a left edge of 800 and a step of 20, this is 820.
                        .PositionLeft = _BoardSections.LeftForBoardBeatSection(.CurrentBeatSection) + addHorizontal
                        ' The width lookup names section 19 as a literal, while the other lookups
                        ' read CurrentBeatSection. Both have to change together for every sub-card
                        ' in this group.
                        .PercentageHorizontal = .PositionLeft / _BoardSections.BoardWidthForBoardBeatSection(19)
                        .PositionTop = _BoardSections.TopForBoardBeatSection(.CurrentBeatSection) + 2
                        .PercentageVertical = .PositionTop / pnlBoard.Height

                        ' With every earlier group ticked, the five Finale sub-cards take 28 to
                        ' 32. With no earlier group ticked, they take 15 to 19.
                        sortOrder += 1
                        .SortOrder = sortOrder

                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ' A failed insert drops only this card. The other four keep
                                    ' their planned slots.
                                    ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                                Else
                                    _Screenplay.SceneCards.Add(sc)
                                End If
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            ' All five Finale sub-cards share this report text, so ex is what
                            ' tells them apart.
                            err.ErrorMessage = "Error adding Finale beat card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try

                        Dim sp As New ScreenplayClasses.ScriptPart
                        With sp
                            .SceneCardID = sc.SceneCardID
                            .SortOrder = 1    'first
                            .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                            Try
                                If Not _Screenplay.FileIsReadOnly Then
                                    If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                        ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                        ' An exit here leaves the other four Finale sub-cards and
                                        ' beat 15 unmade.
                                        Exit Sub
                                    Else
                                        sc.ScriptParts.Add(sp)
                                        _Screenplay.ScriptParts.Add(sp)
                                    End If
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Catch ex As Exception
                                Dim err As frmError = My.Forms.frmError
                                err.SerialNumber = My.Settings.SerialNumber
                                err.FileName = _Screenplay.Database.ConnectionString
                                err.ErrorMessage = "Error adding scene card."
                                err.ex = ex
                                err.ShowDialog()
                            End Try
                        End With
                        sp = Nothing

                    End With
                    sc = Nothing

                    ' Second Finale sub-card, two sixths into the section.
                    sc = New ScreenplayClasses.SceneCard
                    With sc

                        .ScreenplayID = _Screenplay.ScreenplayID
                        .OnBoard = 1
                        .Heading = "SCENE HEADING"
                        ' The second line is "Executing the Plan".
                        .Description = "Finale" + vbCrLf + "Executing the Plan"
                        .ColorLegend1ID = 0
                        .BeatCardNumber = 0
                        .CurrentBeatSection = 19
                        ' With the 84-to-110 example, 84 + 8.67 is about 92.67, which CInt turns
                        ' into 93.
                        .PageNumber = CStr(CInt(_BoardSections.BeginningPageNumberForBoardBeat(.CurrentBeatSection) + (addEveryFour * 2)))
                        ' With the example figures, 800 + 40 = 840.
                        .PositionLeft = _BoardSections.LeftForBoardBeatSection(.CurrentBeatSection) + (addHorizontal * 2)
                        .PercentageHorizontal = .PositionLeft / _BoardSections.BoardWidthForBoardBeatSection(19)
                        .PositionTop = _BoardSections.TopForBoardBeatSection(.CurrentBeatSection) + 2
                        .PercentageVertical = .PositionTop / pnlBoard.Height

                        sortOrder += 1
                        .SortOrder = sortOrder

                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                                Else
                                    _Screenplay.SceneCards.Add(sc)
                                End If
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            err.ErrorMessage = "Error adding Finale beat card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try

                        Dim sp As New ScreenplayClasses.ScriptPart
                        With sp
                            .SceneCardID = sc.SceneCardID
                            .SortOrder = 1    'first
                            .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                            Try
                                If Not _Screenplay.FileIsReadOnly Then
                                    If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                        ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                        ' An exit here leaves the last three Finale sub-cards
                                        ' unmade.
                                        Exit Sub
                                    Else
                                        sc.ScriptParts.Add(sp)
                                        _Screenplay.ScriptParts.Add(sp)
                                    End If
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Catch ex As Exception
                                Dim err As frmError = My.Forms.frmError
                                err.SerialNumber = My.Settings.SerialNumber
                                err.FileName = _Screenplay.Database.ConnectionString
                                err.ErrorMessage = "Error adding scene card."
                                err.ex = ex
                                err.ShowDialog()
                            End Try
                        End With
                        sp = Nothing

                    End With
                    sc = Nothing

                    ' Third Finale sub-card, at the middle of the section.
                    sc = New ScreenplayClasses.SceneCard
                    With sc

                        .ScreenplayID = _Screenplay.ScreenplayID
                        .OnBoard = 1
                        .Heading = "SCENE HEADING"
                        ' The second line is "The High Tower Surprise".
                        .Description = "Finale" + vbCrLf + "The High Tower Surprise"
                        .ColorLegend1ID = 0
                        .BeatCardNumber = 0
                        .CurrentBeatSection = 19
                        ' With the 84-to-110 example, three steps make 13, so the page is 97.
                        .PageNumber = CStr(CInt(_BoardSections.BeginningPageNumberForBoardBeat(.CurrentBeatSection) + (addEveryFour * 3)))
                        ' With the example figures, 800 + 60 = 860.
                        .PositionLeft = _BoardSections.LeftForBoardBeatSection(.CurrentBeatSection) + (addHorizontal * 3)
                        .PercentageHorizontal = .PositionLeft / _BoardSections.BoardWidthForBoardBeatSection(19)
                        .PositionTop = _BoardSections.TopForBoardBeatSection(.CurrentBeatSection) + 2
                        .PercentageVertical = .PositionTop / pnlBoard.Height

                        sortOrder += 1
                        .SortOrder = sortOrder

                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                                Else
                                    _Screenplay.SceneCards.Add(sc)
                                End If
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            err.ErrorMessage = "Error adding Finale beat card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try

                        Dim sp As New ScreenplayClasses.ScriptPart
                        With sp
                            .SceneCardID = sc.SceneCardID
                            .SortOrder = 1    'first
                            .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                            Try
                                If Not _Screenplay.FileIsReadOnly Then
                                    If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                        ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                        ' An exit here leaves the fourth and fifth Finale
                                        ' sub-cards unmade.
                                        Exit Sub
                                    Else
                                        sc.ScriptParts.Add(sp)
                                        _Screenplay.ScriptParts.Add(sp)
                                    End If
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Catch ex As Exception
                                Dim err As frmError = My.Forms.frmError
                                err.SerialNumber = My.Settings.SerialNumber
                                err.FileName = _Screenplay.Database.ConnectionString
                                err.ErrorMessage = "Error adding scene card."
                                err.ex = ex
                                err.ShowDialog()
                            End Try
                        End With
                        sp = Nothing

                    End With
                    sc = Nothing

                    ' Fourth Finale sub-card, four sixths into the section.
                    sc = New ScreenplayClasses.SceneCard
                    With sc

                        .ScreenplayID = _Screenplay.ScreenplayID
                        .OnBoard = 1
                        .Heading = "SCENE HEADING"
                        ' The second line is "Dig, Deep Down", comma included.
                        .Description = "Finale" + vbCrLf + "Dig, Deep Down"
                        .ColorLegend1ID = 0
                        .BeatCardNumber = 0
                        .CurrentBeatSection = 19
                        ' With the 84-to-110 example, 84 + 17.33 is about 101.33, which CInt turns
                        ' into 101.
                        .PageNumber = CStr(CInt(_BoardSections.BeginningPageNumberForBoardBeat(.CurrentBeatSection) + (addEveryFour * 4)))
                        ' With the example figures, 800 + 80 = 880.
                        .PositionLeft = _BoardSections.LeftForBoardBeatSection(.CurrentBeatSection) + (addHorizontal * 4)
                        .PercentageHorizontal = .PositionLeft / _BoardSections.BoardWidthForBoardBeatSection(19)
                        .PositionTop = _BoardSections.TopForBoardBeatSection(.CurrentBeatSection) + 2
                        .PercentageVertical = .PositionTop / pnlBoard.Height

                        sortOrder += 1
                        .SortOrder = sortOrder

                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                                Else
                                    _Screenplay.SceneCards.Add(sc)
                                End If
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            err.ErrorMessage = "Error adding Finale beat card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try

                        Dim sp As New ScreenplayClasses.ScriptPart
                        With sp
                            .SceneCardID = sc.SceneCardID
                            .SortOrder = 1    'first
                            .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                            Try
                                If Not _Screenplay.FileIsReadOnly Then
                                    If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                        ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                        ' An exit here leaves the fifth Finale sub-card and beat
                                        ' 15 unmade.
                                        Exit Sub
                                    Else
                                        sc.ScriptParts.Add(sp)
                                        _Screenplay.ScriptParts.Add(sp)
                                    End If
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Catch ex As Exception
                                Dim err As frmError = My.Forms.frmError
                                err.SerialNumber = My.Settings.SerialNumber
                                err.FileName = _Screenplay.Database.ConnectionString
                                err.ErrorMessage = "Error adding scene card."
                                err.ex = ex
                                err.ShowDialog()
                            End Try
                        End With
                        sp = Nothing

                    End With
                    sc = Nothing

                    ' Fifth and last Finale sub-card, five sixths in. A sixth step would land on
                    ' the ending page.
                    sc = New ScreenplayClasses.SceneCard
                    With sc

                        .ScreenplayID = _Screenplay.ScreenplayID
                        .OnBoard = 1
                        .Heading = "SCENE HEADING"
                        ' The second line is "The Execution of the New Plan".
                        .Description = "Finale" + vbCrLf + "The Execution of the New Plan"
                        .ColorLegend1ID = 0
                        .BeatCardNumber = 0
                        .CurrentBeatSection = 19
                        ' With the 84-to-110 example, 84 + 21.67 is about 105.67, which CInt turns
                        ' into 106.
                        .PageNumber = CStr(CInt(_BoardSections.BeginningPageNumberForBoardBeat(.CurrentBeatSection) + (addEveryFour * 5)))
                        ' With the example figures, 800 + 100 = 900, which is 20 short of the
                        ' section's end at 920.
                        .PositionLeft = _BoardSections.LeftForBoardBeatSection(.CurrentBeatSection) + (addHorizontal * 5)
                        .PercentageHorizontal = .PositionLeft / _BoardSections.BoardWidthForBoardBeatSection(19)
                        .PositionTop = _BoardSections.TopForBoardBeatSection(.CurrentBeatSection) + 2
                        .PercentageVertical = .PositionTop / pnlBoard.Height

                        ' sortOrder is 32 with every earlier group ticked, just before the final
                        ' numbered card.
                        sortOrder += 1
                        .SortOrder = sortOrder

                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                                Else
                                    _Screenplay.SceneCards.Add(sc)
                                End If
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            err.ErrorMessage = "Error adding Finale beat card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try

                        Dim sp As New ScreenplayClasses.ScriptPart
                        With sp
                            .SceneCardID = sc.SceneCardID
                            .SortOrder = 1    'first
                            .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                            Try
                                If Not _Screenplay.FileIsReadOnly Then
                                    If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                        ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                        ' An exit here skips beat 15 and the save.
                                        Exit Sub
                                    Else
                                        sc.ScriptParts.Add(sp)
                                        _Screenplay.ScriptParts.Add(sp)
                                    End If
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Catch ex As Exception
                                Dim err As frmError = My.Forms.frmError
                                err.SerialNumber = My.Settings.SerialNumber
                                err.FileName = _Screenplay.Database.ConnectionString
                                err.ErrorMessage = "Error adding scene card."
                                err.ex = ex
                                err.ShowDialog()
                            End Try
                        End With
                        sp = Nothing

                    End With
                    sc = Nothing

                End If

                ' Numbered beat 15, in section 20, the last card made. Its part insert is the last
                ' point where Exit Sub can skip the save.
                sc = New ScreenplayClasses.SceneCard
                ' Beat 15 is built whatever the checkboxes say.
                With sc

                    .ScreenplayID = _Screenplay.ScreenplayID
                    .OnBoard = 1
                    .Heading = "SCENE HEADING"
                    ' "Final Image" needs a capital I. Text starting "Final image" gets the
                    ' prefix.
                    If DescriptionForBeat(15).StartsWith("Final Image") Then
                        .Description = DescriptionForBeat(15)
                    Else
                        .Description = "Final Image" + vbCrLf + DescriptionForBeat(15)
                    End If
                    .ColorLegend1ID = 1
                    .BeatCardNumber = 15
                    ' Section 20 is the highest section this method uses.
                    .CurrentBeatSection = 20
                    ' The closing card's page is section 20's beginning page, unrounded.
                    .PageNumber = CStr(_BoardSections.BeginningPageNumberForBoardBeat(.CurrentBeatSection))
                    .PositionLeft = _BoardSections.LeftForBoardBeatSection(.CurrentBeatSection)
                    .PercentageHorizontal = _BoardSections.BeginningPercentageForBoardBeat(.CurrentBeatSection)
                    .PositionTop = _BoardSections.TopForBoardBeatSection(.CurrentBeatSection) + 2
                    .PercentageVertical = .PositionTop / pnlBoard.Height

                    ' sortOrder is 33 when every box is ticked, the most this method produces. It
                    ' is 15 when none is ticked.
                    sortOrder += 1
                    .SortOrder = sortOrder

                    Try
                        If Not _Screenplay.FileIsReadOnly Then
                            If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                ShowMessage("Unable to add the scene card due to: " & sql, MessageType.Error)
                            Else
                                _Screenplay.SceneCards.Add(sc)
                            End If
                        Else
                            _Screenplay.SceneCards.Add(sc)
                        End If
                    Catch ex As Exception
                        Dim err As frmError = My.Forms.frmError
                        err.SerialNumber = My.Settings.SerialNumber
                        err.FileName = _Screenplay.Database.ConnectionString
                        ' The report names beat 15.
                        err.ErrorMessage = "Error adding beat 15 card."
                        err.ex = ex
                        err.ShowDialog()
                    End Try

                    Dim sp As New ScreenplayClasses.ScriptPart
                    With sp
                        .SceneCardID = sc.SceneCardID
                        .SortOrder = 1    'first
                        .ElementTypeID = Screenplay.ElementForType("Action").ScriptElementID
                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not .InsertNewRecord(_Screenplay.Database, sql) Then
                                    ShowMessage("Unable to add the new scene card due to: " & sql, MessageType.Error)
                                    ' This is the last Exit Sub in the method. A False return here
                                    ' leaves every card built but skips the save.
                                    Exit Sub
                                Else
                                    sc.ScriptParts.Add(sp)
                                    _Screenplay.ScriptParts.Add(sp)
                                End If
                            Else
                                sc.ScriptParts.Add(sp)
                                _Screenplay.ScriptParts.Add(sp)
                            End If
                        Catch ex As Exception
                            Dim err As frmError = My.Forms.frmError
                            err.SerialNumber = My.Settings.SerialNumber
                            err.FileName = _Screenplay.Database.ConnectionString
                            err.ErrorMessage = "Error adding scene card."
                            err.ex = ex
                            err.ShowDialog()
                        End Try
                    End With
                    sp = Nothing

                End With
                sc = Nothing

                ' This is one save for the whole batch, run only for writable files. A False
                ' return shows the message, and an exception shows the error form. Neither case
                ' removes the cards and parts inserted above.
                Try
                    ' The save is reached only when no part insert returned False, because every
                    ' such return exits first.
                    If Not _Screenplay.FileIsReadOnly Then
                        If Not _Screenplay.Save(sql) Then
                            ShowMessage("Unable to save screenplay due to: " & sql, MessageType.Error)
                        End If
                    End If
                Catch ex As Exception
                    Dim err As frmError = My.Forms.frmError
                    err.SerialNumber = My.Settings.SerialNumber
                    err.FileName = _Screenplay.Database.ConnectionString
                    ' By this point every card and part insert has finished, so a save failure is
                    ' reported without naming any beat.
                    err.ErrorMessage = "Error saving screenplay."
                    err.ex = ex
                    err.ShowDialog()
                End Try

                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here. This line has to stay after the last checkbox read, which is chkFinale.
                dlg.Dispose()
                ' Setting dlg to Nothing after the Dispose above makes the Finally's check fail,
                ' so the dialog is not disposed a second time on the normal path.
                dlg = Nothing

            Catch ex As Exception

                ' This catches anything thrown outside the per-card Try blocks. Examples are
                ' DescriptionForBeat failing, StartsWith called on Nothing, a board-section lookup
                ' throwing, or the Action element lookup throwing. The run stops at that point.
                ' Cards already added stay in the collections and the database, and the screenplay
                ' Save is not reached. This report names _FileName, while the per-card reports
                ' name the connection string.
                Dim err As frmError = My.Forms.frmError
                err.SerialNumber = My.Settings.SerialNumber
                err.FileName = _FileName
                ' The message does not say which card was being built, so the exception in ex is
                ' the only pointer to where the run stopped.
                err.ErrorMessage = "Error adding major turn cards."
                err.ex = ex
                ' Once the report closes, the Finally runs and the method returns. No save is
                ' attempted on this path.
                err.ShowDialog()

            Finally
                ' On a normal run dlg is already Nothing here. It still holds the dialog when the
                ' run ended early, through a part-insert Exit Sub or through the outer Catch, and
                ' it is disposed here in those cases.
                If dlg IsNot Nothing Then dlg.Dispose()
            End Try

        End If

    End Sub

End Class
