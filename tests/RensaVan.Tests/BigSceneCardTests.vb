Imports System.Data.SQLite
Imports System.Windows.Forms
Imports RensaVan.ScreenplayClasses

' The big scene card through frmMain with a story open: its fields, set-ups and pay-offs,
' characters and the script page.
<Collection("Windows")>
Public Class BigSceneCardTests
    Inherits WindowTest

    ''' <summary>
    ''' Inserts a scene card straight into the story's database before the form opens; SortOrder is
    ''' set to the page, so the page-1 card sorts before the page-80 one, the order that Next and
    ''' the saved headings are checked in.
    ''' </summary>
    Private Shared Function AddCard(db As SQLiteConnection, scrn As Screenplay, heading As String, page As Short) As ScreenplayClasses.SceneCard
        ' The starting beat comes from a 110-page board; the refusal test expects a page-1 card to
        ' keep beat 1, and the page-number test works out later beats through the card's own
        ' BoardSections instead.
        Dim sect As New GeneralClasses.BoardSections With {.PageCount = 110}
        Dim card As New ScreenplayClasses.SceneCard With {.ScreenplayID = scrn.ScreenplayID, .Heading = heading, .PageNumber = page.ToString, .OnBoard = 1,
            .CurrentBeatSection = sect.BoardBeatSectionForPageNumber(page), .SortOrder = page}
        ' Asserting the insert makes the test fail during setup, not later with a card that is
        ' missing.
        Assert.True(card.InsertNewRecord(db, ""))
        Return card
    End Function

    ' Opens the big card on the story's card with that heading, as the board's cards do.
    Private Shared Function OpenBig(frm As frmMain, heading As String) As BigSceneCard
        ' Single throws when no card has the heading or when several do, so every test gives its
        ' cards distinct headings.
        frm.OpenBigSceneCard(frm.Screenplay.SceneCards.Single(Function(c) c.Heading = heading), True, 1)
        ' The big card is found by its "MainCard" tag, not by its position in the container's
        ' Controls.
        Return frm.pnlBoardContainer.Controls.OfType(Of BigSceneCard)().Single(Function(b) b.Tag = "MainCard")
    End Function

    ' Typing into a box and leaving it: Enter, the text, Leave, Validating and, unless refused,
    ' Validated.
    Private Shared Sub Edit(box As TextBox, text As String)
        Raise(box, "OnEnter", EventArgs.Empty)
        box.Text = text
        Raise(box, "OnLeave", EventArgs.Empty)
        ' A new CancelEventArgs starts with Cancel False, so Validated is skipped only when a
        ' Validating handler sets Cancel, which is what the refusal test depends on.
        Dim e As New System.ComponentModel.CancelEventArgs
        Raise(box, "OnValidating", e)
        If Not e.Cancel Then Raise(box, "OnValidated", EventArgs.Empty)
    End Sub

    ' A click on a grid's cell as the mouse makes it: Mono's own handling raises the grid's events
    ' in the order real input does.
    Private Shared Sub ClickCell(grid As DataGridView, column As Integer, row As Integer)
        ' With cutOverflow False the rectangle covers the whole cell even where it is clipped, and
        ' the click lands at its centre: a cell at (40, 22) that is 100 by 22 is clicked at (90,
        ' 33).
        Dim cell As Drawing.Rectangle = grid.GetCellDisplayRectangle(column, row, False)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, cell.X + cell.Width \ 2, cell.Y + cell.Height \ 2, 0)
        Raise(grid, "OnMouseDown", e)
        Raise(grid, "OnMouseUp", e)
        Raise(grid, "OnMouseClick", e)
        ' DoEvents runs the window messages that the click left queued, so any grid handling that
        ' was deferred has run before the caller asserts.
        Application.DoEvents()
    End Sub

    ' The script page's element boxes, top to bottom.
    Private Shared Function ScriptBoxes(card As BigSceneCard) As List(Of TextBox)
        ' Sorting by Top gives the order on the page whatever the order of Controls; the list is a
        ' snapshot, so the tests fetch it again after each key that may add or replace a box.
        Return card.pnlScriptPage.Controls.OfType(Of TextBox)().OrderBy(Function(b) b.Top).ToList()
    End Function

    ''' <summary>
    ''' Reads the story back from its file, so it shows what was saved, not what the form holds;
    ''' SceneCards(0) is the only card in each test that calls it. A Dialogue part with the text
    ''' "No." comes out as "Dialogue:No.".
    ''' </summary>
    Private Shared Function Script(story As String, scrn As Screenplay) As String()
        Return Reload(story).SceneCards(0).ScriptParts.OrderBy(Function(p) p.SortOrder).Select(Function(p) scrn.ElementForElementID(p.ElementTypeID).ElementType & ":" & p.ScriptText).ToArray()
    End Function

    <Fact>
    Public Sub EditedFieldsAreSavedAndANewPageMovesTheCardToItsBeat()
        Dim story As String = NewStory(Sub(db, scrn) AddCard(db, scrn, "INT. VAULT", 1))
        Dim frm As frmMain = Open(story)
        Dim card As BigSceneCard = OpenBig(frm, "INT. VAULT")
        ' Whole minutes are used because the "g" format drops seconds, and the saved times must
        ' round-trip exactly.
        Dim starts As New Date(2021, 3, 4, 21, 30, 0), ends As New Date(2021, 3, 4, 22, 0, 0)

        ' The heading is typed in lower case; the saved heading is expected in upper case.
        Edit(card.txtSceneHeading, "int. bank - night")
        Edit(card.txtSceneDescription, "The crew breaks in.")
        Edit(card.txtNotes, "Keep it short.")
        ' An emptied box is expected to save as an empty string.
        Edit(card.txtConflict, "")
        ' "g" writes the current culture's short date and time, so the card has to parse back
        ' whatever that culture produces.
        Edit(card.txtSceneStart, Format(starts, "g"))
        Edit(card.txtSceneEnd, Format(ends, "g"))
        Edit(card.txtPageNumber, "55")

        ' The expected beat comes from the card's own BoardSections; checking that it isn't 1
        ' proves page 55 really took the card out of the beat it was created in.
        Dim beat As Short = card.BoardSections.BoardBeatSectionForPageNumber(55)
        Assert.NotEqual(CShort(1), beat)
        Assert.Equal(card.BoardSections.BeatLabelForBoardBeat(beat), card.lblBeat.Text)
        Dim saved As ScreenplayClasses.SceneCard = Reload(story).SceneCards.Single()
        Assert.Equal("INT. BANK - NIGHT", saved.Heading)
        Assert.Equal("The crew breaks in.", saved.Description)
        Assert.Equal("Keep it short.", saved.Notes)
        Assert.Equal("", saved.Conflict)
        Assert.Equal(starts, saved.StartDateTime)
        Assert.Equal(ends, saved.EndDateTime)
        Assert.Equal("55", saved.PageNumber)
        Assert.Equal(beat, saved.CurrentBeatSection)
        ' The saved PositionTop must be two units below the top of the new beat's section.
        Assert.Equal(card.BoardSections.TopForBoardBeatSection(beat) + 2, saved.PositionTop)
    End Sub

    <Fact>
    Public Sub AHeadingTypedBeforeNextIsSavedAndClosingBringsBackTheBoard()
        Dim story As String = NewStory(Sub(db, scrn)
                                           AddCard(db, scrn, "INT. VAULT", 1)
                                           AddCard(db, scrn, "INT. OFFICE", 80)
                                       End Sub)
        Dim frm As frmMain = Open(story)
        Dim card As BigSceneCard = OpenBig(frm, "INT. VAULT")

        ' Typed without leaving the box, then Next, then the card closed.
        card.txtSceneHeading.Focus()
        ' Only the text is set; no Leave or Validating is raised, so the heading reaches the
        ' database only if the Next click saves it.
        card.txtSceneHeading.Text = "int. bank - night"
        Raise(card.lblCardNext, "OnClick", EventArgs.Empty)
        ' Next shows the card that sorts after this one, the page-80 card.
        Assert.Equal("INT. OFFICE", card.txtSceneHeading.Text)
        Raise(card.lblCloseBigSceneCard, "OnClick", EventArgs.Empty)

        ' Both cards are saved in page order, with the typed heading in upper case.
        Assert.Equal({"INT. BANK - NIGHT", "INT. OFFICE"}, Reload(story).SceneCards.Select(Function(c) c.Heading).ToArray())
        ' Closing removes the big card from the container and shows the board again with both
        ' small cards on it.
        Assert.Empty(frm.pnlBoardContainer.Controls.OfType(Of BigSceneCard)())
        Assert.True(frm.pnlBoard.Visible)
        Assert.Equal(2, frm.pnlBoard.Controls.OfType(Of SceneCard)().Count())
    End Sub

    <Fact>
    Public Sub AWrongPageNumberOrDateIsRefusedAndNothingMoves()
        Dim story As String = NewStory(Sub(db, scrn) AddCard(db, scrn, "INT. VAULT", 1))
        Dim frm As frmMain = Open(story)
        Dim card As BigSceneCard = OpenBig(frm, "INT. VAULT")

        Edit(card.txtPageNumber, "five")
        Edit(card.txtSceneStart, "someday")

        ' The refusals are checked through the message texts collected in _messages.
        Assert.Contains("The page number must be a number.", _messages)
        Assert.Contains(_messages, Function(m) m.StartsWith("Please enter a date and time"))
        Dim saved As ScreenplayClasses.SceneCard = Reload(story).SceneCards.Single()
        ' No refused value reaches the database: the page stays "1" and the beat stays the one
        ' page 1 gave.
        Assert.Equal("1", saved.PageNumber)
        Assert.Equal(CShort(1), saved.CurrentBeatSection)
        ' A time on its own converts to that time on 1 January of year 1, which is Date's default
        ' value, so the start was never set.
        Assert.Equal(CDate("12:00:00 am"), saved.StartDateTime)
    End Sub

    <Fact>
    Public Sub ACharacterTickedOnTheCardJoinsTheScene()
        Dim story As String = NewStory(Sub(db, scrn)
                                           AddCard(db, scrn, "INT. VAULT", 1)
                                           ' ANN is added to the story only, not to the scene.
                                           Assert.True(New Character With {.ScreenplayID = scrn.ScreenplayID, .CharacterName = "ANN", .Description = "the safecracker"}.InsertNewRecord(db, ""))
                                       End Sub)
        Dim frm As frmMain = Open(story)
        Dim card As BigSceneCard = OpenBig(frm, "INT. VAULT")
        card.optCharacters.Checked = True
        ' With no character in the scene yet, the grid starts empty; only Show all lists ANN.
        Assert.Equal(0, card.grdCharacters.RowCount)

        Raise(card.chkShowAllCharacters, "OnClick", EventArgs.Empty)
        Assert.Equal(1, card.grdCharacters.RowCount)
        Assert.Equal("ANN", card.grdCharacters.Rows(0).Cells("CharacterName").Value)
        ' The click on column 0 must tick IncludedInScene and save the link at once, with no Next
        ' or close before the reload.
        ClickCell(card.grdCharacters, 0, 0)

        Assert.Equal(True, card.grdCharacters.Rows(0).Cells("IncludedInScene").Value)
        Assert.True(card.lblCharacters.Visible)
        ' Assert.Single fails unless exactly one character is linked to the card.
        Dim saved As SceneCardCharacter = Assert.Single(Reload(story).SceneCards.Single().SceneCardCharacters)
        Assert.Equal("the safecracker", saved.Description)
    End Sub

    <Fact>
    Public Sub ASetupAddedOnTheCardIsLinkedToAPayoffOnAnotherCard()
        Dim payoffID As Integer
        Dim story As String = NewStory(Sub(db, scrn)
                                           AddCard(db, scrn, "INT. VAULT", 1)
                                           Dim office = AddCard(db, scrn, "INT. OFFICE", 80)
                                           Dim payoff As New ScenePayoff With {.SceneCardID = office.SceneCardID, .ScenePayoff = "the gun fires"}
                                           Assert.True(payoff.InsertNewRecord(db, ""))
                                           payoffID = payoff.ScenePayoffID
                                       End Sub)
        Dim frm As frmMain = Open(story)
        Dim card As BigSceneCard = OpenBig(frm, "INT. VAULT")
        card.optSetups.Checked = True

        ' Adding a set-up creates both a grid row and one SceneSetup in the form's screenplay;
        ' Single fails if the click added none or two.
        card.cmdSetupAdd.PerformClick()
        Dim setup As SceneSetup = frm.Screenplay.SceneSetups.Single()
        Assert.Equal(1, card.grdSetups.RowCount)
        ' Typed, linked in the same row, and only then the row is left.
        card.grdSetups.EditingControl.Text = "a gun in the drawer"
        ' EndEdit commits the text to the cell while the row is still current, before the link is
        ' made.
        card.grdSetups.EndEdit()
        ' A click on the Unlink column of row 0 opens the picker; with the story's only payoff on
        ' offer, OK links it.
        InDialog(Of frmSetupPayoffSelector)(Sub() Raise(card.grdSetups, "OnCellClick", New DataGridViewCellEventArgs(card.grdSetups.Columns("Unlink").Index, 0)),
                                            Sub(picker) picker.cmdOK.PerformClick())
        ' RowValidated is raised by hand to stand for leaving the row, the point at which the
        ' row's text and link are expected to be saved.
        Raise(card.grdSetups, "OnRowValidated", New DataGridViewCellEventArgs(1, 0))

        ' The SceneSetup in memory gets the payoff's id, not just the saved record.
        Assert.Equal(payoffID, setup.ScenePayoffID)
        ' The card's grid shows the payoff's scene heading and its text on two lines; the main
        ' grid's entry for the same payoff also gives the page.
        Assert.Equal("INT. OFFICE" & vbCrLf & "the gun fires", card.grdSetups.Rows(0).Cells("SetupPayoff").Value)
        Assert.Equal("INT. OFFICE (p. 80)" & vbCrLf & "the gun fires", frm.grdSetups.Rows(1).Cells(1).Value)
        Dim saved As SceneSetup = Reload(story).SceneSetups.Single()
        Assert.Equal(payoffID, saved.ScenePayoffID)
        Assert.Equal("a gun in the drawer", saved.SceneSetup)
    End Sub

    <Fact>
    Public Sub ASetupTypedOnTheCardIsKeptOnNext()
        Dim story As String = NewStory(Sub(db, scrn)
                                           AddCard(db, scrn, "INT. VAULT", 1)
                                           AddCard(db, scrn, "INT. OFFICE", 80)
                                       End Sub)
        Dim frm As frmMain = Open(story)
        Dim card As BigSceneCard = OpenBig(frm, "INT. VAULT")
        card.optSetups.Checked = True
        card.cmdSetupAdd.PerformClick()

        ' A real click on the text cell puts the grid into edit mode by itself; the typed text is
        ' left uncommitted in the editing control.
        ClickCell(card.grdSetups, 1, 0)
        card.grdSetups.EditingControl.Text = "a gun in the drawer"
        ' Next has to commit and save the pending edit before it loads the other card.
        Raise(card.lblCardNext, "OnClick", EventArgs.Empty)

        Assert.Equal("INT. OFFICE", card.txtSceneHeading.Text)
        Dim saved As SceneSetup = Reload(story).SceneSetups.Single()
        Assert.Equal("a gun in the drawer", saved.SceneSetup)
        ' The set-up keeps the VAULT card's id, even though the card shown after Next is OFFICE.
        Assert.Equal(frm.Screenplay.SceneCards.Single(Function(c) c.Heading = "INT. VAULT").SceneCardID, saved.SceneCardID)
    End Sub

    <Fact>
    Public Sub AnAttachmentTickedOnTheCardKeepsItsDescriptionOnNext()
        Dim png As String = NewPicture("map.png")
        Dim story As String = NewStory(Sub(db, scrn)
                                           AddCard(db, scrn, "INT. VAULT", 1)
                                           AddCard(db, scrn, "INT. OFFICE", 80)
                                           Dim map As New ScreenplayClasses.AttachedObject With {.ScreenplayID = scrn.ScreenplayID, .Title = "Map", .ObjectType = 1, .FileName = png}
                                           Assert.True(map.InsertNewRecord(db, ""))
                                           Assert.True(map.SaveThumbnail(New MemoryStream(File.ReadAllBytes(png)), ""))
                                       End Sub)
        Dim frm As frmMain = Open(story)
        Dim card As BigSceneCard = OpenBig(frm, "INT. VAULT")
        card.optAttachments.Checked = True
        ' No attachment is linked to the scene yet, so Show all is needed to get a row.
        Raise(card.chkShowAllAttachments, "OnClick", EventArgs.Empty)

        ' The click on column 0 must link the attachment at once: one SceneCardObject row exists
        ' before any Next.
        ClickCell(card.grdAttachments, 0, 0)
        ' SQLite returns COUNT(*) as a 64-bit integer, hence 1L.
        Assert.Equal(1L, Scalar(story, "SELECT COUNT(*) FROM SceneCardObject"))
        ' Column 4 holds the description; its edit is left pending for Next to save.
        ClickCell(card.grdAttachments, 4, 0)
        card.grdAttachments.EditingControl.Text = "the way in"
        Raise(card.lblCardNext, "OnClick", EventArgs.Empty)

        Assert.Equal("INT. OFFICE", card.txtSceneHeading.Text)
        Assert.Equal("the way in", Reload(story).SceneCards.Single(Function(c) c.Heading = "INT. VAULT").SceneCardObjects.Single().Description)
    End Sub

    <Fact>
    Public Sub DeletingAPayoffOnTheCardUnlinksItsSetup()
        Dim story As String = NewStory(Sub(db, scrn)
                                           Dim vault = AddCard(db, scrn, "INT. VAULT", 1)
                                           Dim payoff As New ScenePayoff With {.SceneCardID = vault.SceneCardID, .ScenePayoff = "the gun fires"}
                                           Assert.True(payoff.InsertNewRecord(db, ""))
                                           ' The set-up has no scene card of its own; it only
                                           ' points at the payoff.
                                           Assert.True(New SceneSetup With {.SceneSetup = "a gun", .ScenePayoffID = payoff.ScenePayoffID}.InsertNewRecord(db, ""))
                                       End Sub)
        Dim frm As frmMain = Open(story)
        Dim card As BigSceneCard = OpenBig(frm, "INT. VAULT")
        card.optPayoffs.Checked = True
        ' Making row 0 current tells the delete which payoff to remove.
        card.grdPayoffs.CurrentCell = card.grdPayoffs.Rows(0).Cells(0)

        card.cmdPayoffDelete.PerformClick()

        Assert.Equal(0, card.grdPayoffs.RowCount)
        Dim saved As Screenplay = Reload(story)
        Assert.Empty(saved.ScenePayoffs)
        ' Deleting the payoff keeps its set-up and resets the set-up's ScenePayoffID to 0.
        Assert.Equal(0, saved.SceneSetups.Single().ScenePayoffID)
    End Sub

    <Fact>
    Public Sub AMainGridSetupIsLinkedThroughThePickerAndJumpsToItsPayoff()
        Dim payoffID As Integer
        Dim story As String = NewStory(Sub(db, scrn)
                                           Dim vault = AddCard(db, scrn, "INT. VAULT", 1)
                                           Dim office = AddCard(db, scrn, "INT. OFFICE", 80)
                                           Assert.True(New SceneSetup With {.SceneCardID = vault.SceneCardID, .SceneSetup = "a gun"}.InsertNewRecord(db, ""))
                                           Dim payoff As New ScenePayoff With {.SceneCardID = office.SceneCardID, .ScenePayoff = "the gun fires"}
                                           Assert.True(payoff.InsertNewRecord(db, ""))
                                           payoffID = payoff.ScenePayoffID
                                       End Sub)
        Dim frm As frmMain = Open(story)

        ' Row 1 of the main grid holds the set-up; a click on its column 0 opens the picker, and
        ' OK links the only payoff.
        InDialog(Of frmSetupPayoffSelector)(Sub() Raise(frm.grdSetups, "OnCellClick", New DataGridViewCellEventArgs(0, 1)),
                                            Sub(picker) picker.cmdOK.PerformClick())
        Assert.Equal(payoffID, Reload(story).SceneSetups.Single().ScenePayoffID)
        Assert.Equal("INT. OFFICE (p. 80)" & vbCrLf & "the gun fires", frm.grdSetups.Rows(1).Cells(1).Value)

        ' Column 2 of the same row jumps to the payoff, opening the big card on the payoff's scene
        ' with its pay-offs list chosen.
        Raise(frm.grdSetups, "OnCellClick", New DataGridViewCellEventArgs(2, 1))
        Dim card As BigSceneCard = frm.pnlBoardContainer.Controls.OfType(Of BigSceneCard)().Single()
        Assert.Equal("INT. OFFICE", card.SceneCard.Heading)
        Assert.True(card.optPayoffs.Checked)
    End Sub

    <Fact>
    Public Sub ASetupTypedInTheMainGridIsSavedOnMovingOn()
        ' Without a callback, NewStory gives a story with no cards and no set-ups.
        Dim story As String = NewStory()
        Dim frm As frmMain = Open(story)
        frm.optSetups.Checked = True
        ' The text cell of the blank row that an empty list shows can be entered.
        frm.grdSetups.CurrentCell = frm.grdSetups.Rows(0).Cells(1)
        frm.mnuSSetupAdd.PerformClick()

        ' Typed into the new set-up's text cell, then another row chosen.
        frm.grdSetups.CurrentCell = frm.grdSetups.Rows(0).Cells(1)
        ' BeginEdit(True) selects the cell's text, so the typed value replaces it.
        frm.grdSetups.BeginEdit(True)
        frm.grdSetups.EditingControl.Text = "a gun in the drawer"
        ' Moving the current cell to another row ends the edit; the value must be saved by then,
        ' with no Next or close.
        frm.grdSetups.CurrentCell = frm.grdSetups.Rows(1).Cells(1)

        Assert.Equal("a gun in the drawer", Reload(story).SceneSetups.Single().SceneSetup)
        Assert.Equal("a gun in the drawer", frm.grdSetups.Rows(0).Cells(1).Value)
    End Sub

    <Fact>
    Public Sub TypedScriptLinesBecomePartsInOrderAndComeBackOnReopening()
        Dim story As String = NewStory(Sub(db, scrn) AddCard(db, scrn, "INT. VAULT", 1))
        Dim frm As frmMain = Open(story)
        Dim card As BigSceneCard = OpenBig(frm, "INT. VAULT")
        card.optScript.Checked = True

        ' The script page of a scene with no parts already has one box, and that box is saved as
        ' Action.
        Dim box As TextBox = ScriptBoxes(card)(0)
        box.Text = "Rain hits the window."
        ' Enter after an Action line adds a box below it, so the list is fetched again to reach
        ' the new box.
        Raise(box, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        box = ScriptBoxes(card)(1)
        ' Tab on the new, empty box changes its element to Character; the box is fetched again in
        ' case it was replaced.
        Raise(box, "OnKeyDown", New KeyEventArgs(Keys.Tab))
        box = ScriptBoxes(card)(1)
        box.Text = "ANN"
        ' Enter after a Character line gives a Dialogue box, as the expected parts show.
        Raise(box, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        box = ScriptBoxes(card)(2)
        box.Text = "Who's there?"
        ' The last line has no Enter after it, so Validated alone has to save it.
        Raise(box, "OnValidated", EventArgs.Empty)

        Dim expected As String() = {"Action:Rain hits the window.", "Character:ANN", "Dialogue:Who's there?"}
        Assert.Equal(expected, Script(story, frm.Screenplay))
        ' A new form on the same file, so the boxes are built from the database and not from
        ' memory.
        card = OpenBig(Open(story), "INT. VAULT")
        Assert.Equal({"Rain hits the window.", "ANN", "Who's there?"}, ScriptBoxes(card).Select(Function(b) b.Text).ToArray())
        ' Each box's Tag holds the name of its element type.
        Assert.Equal({"Action", "Character", "Dialogue"}, ScriptBoxes(card).Select(Function(b) CStr(b.Tag)).ToArray())

        ' Up on the first line of an element goes to the element before.
        card.optScript.Checked = True
        ScriptBoxes(card)(1).Focus()
        ' Each box here holds a single line, so Up in box 1 is already on the element's first
        ' line.
        Raise(ScriptBoxes(card)(1), "OnKeyDown", New KeyEventArgs(Keys.Up))
        Assert.True(ScriptBoxes(card)(0).Focused)
    End Sub

    ' Dual dialogue on a speaker whose dialogue runs on: the speaker and the first line go to the
    ' left column, and the exchange ends at the next line.
    <Fact>
    Public Sub DualDialogueEndsAtASpeakersSecondLine()
        Dim story As String = NewStory(Sub(db, scrn)
                                           Dim vault As ScreenplayClasses.SceneCard = AddCard(db, scrn, "INT. VAULT", 1)
                                           Dim order As Short = 1
                                           ' Five parts: ANN speaks twice in a row, then BOB
                                           ' answers.
                                           For Each p In {({"Character", "ANN"}), ({"Dialogue", "Wait."}), ({"Dialogue", "Listen."}), ({"Character", "BOB"}), ({"Dialogue", "No."})}
                                               Assert.True(New ScriptPart With {.SceneCardID = vault.SceneCardID, .SortOrder = order, .ElementTypeID = scrn.ElementForType(p(0)).ScriptElementID, .ScriptText = p(1)}.InsertNewRecord(db, ""))
                                               order += 1S
                                           Next
                                       End Sub)
        Dim frm As frmMain = Open(story)
        Dim card As BigSceneCard = OpenBig(frm, "INT. VAULT")
        card.optScript.Checked = True
        ' GotFocus on ANN's box makes it the line the dual-dialogue button acts on.
        Raise(ScriptBoxes(card)(0), "OnGotFocus", EventArgs.Empty)
        card.cmdDualDialog.PerformClick()
        ' Only ANN and her first line take the DDL- elements; "Listen." stays plain Dialogue, so
        ' BOB is not paired.
        Assert.Equal({"DDL-Character:ANN", "DDL-Dialogue:Wait.", "Dialogue:Listen.", "Character:BOB", "Dialogue:No."}, Script(story, frm.Screenplay))
    End Sub

    <Fact>
    Public Sub ACutLineIsInsertedAfterAnotherThroughThePopUps()
        Dim story As String = NewStory(Sub(db, scrn)
                                           Dim vault = AddCard(db, scrn, "INT. VAULT", 1)
                                           Dim n As Short = 0
                                           For Each text As String In {"One.", "Two.", "Three."}
                                               n += 1S
                                               Assert.True(New ScriptPart With {.SceneCardID = vault.SceneCardID, .SortOrder = n, .ElementTypeID = scrn.ElementForType("Action").ScriptElementID, .ScriptText = text}.InsertNewRecord(db, ""))
                                           Next
                                       End Sub)
        Dim frm As frmMain = Open(story)
        Dim card As BigSceneCard = OpenBig(frm, "INT. VAULT")
        card.optScript.Checked = True
        Dim first As TextBox = ScriptBoxes(card)(0)

        ' A drag down the margin over the first line, then Cut.
        Raise(card.pnlScriptPage, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, first.Top + 2, 0))
        ' The drag stays within the first line, so only that line is selected.
        Raise(card.pnlScriptPage, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, first.Left + 5, first.Top + 5, 0))
        InDialog(Of frmScriptPopUpMenu)(Sub() Raise(card.pnlScriptPage, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, first.Left + 5, first.Top + 5, 0)),
                                        Sub(popUp) popUp.cmdCut.PerformClick())
        Assert.Equal({"Two.", "Three."}, ScriptBoxes(card).Select(Function(b) b.Text).ToArray())

        ' A click beside the last line, then Insert After.
        Dim last As TextBox = ScriptBoxes(card)(1)
        ' Press and release at the same margin point, with no drag, which opens the insert pop-up
        ' for the line beside it.
        Raise(card.pnlScriptPage, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, last.Top + 2, 0))
        InDialog(Of frmScriptPopUpInsertMenu)(Sub() Raise(card.pnlScriptPage, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, last.Top + 2, 0)),
                                              Sub(popUp) popUp.cmdInsertAfter.PerformClick())

        Assert.Equal({"Two.", "Three.", "One."}, ScriptBoxes(card).Select(Function(b) b.Text).ToArray())
        ' The saved sort order follows the new order on the page.
        Assert.Equal({"Action:Two.", "Action:Three.", "Action:One."}, Script(story, frm.Screenplay))
    End Sub

End Class
