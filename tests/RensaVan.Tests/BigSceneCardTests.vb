Imports System.Reflection
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports RensaVan.ScreenplayClasses

' The big scene card through frmMain with a story open: its fields, set-ups and pay-offs,
' characters and the script page.
<Collection("Windows")>
Public Class BigSceneCardTests
    Implements IDisposable

    Private ReadOnly _dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "rv-bigcard-" & Guid.NewGuid.ToString("N"))).FullName
    Private ReadOnly _errors As New List(Of String)
    Private ReadOnly _messages As New List(Of String)
    Private ReadOnly _clicks As New Queue(Of String)
    Private WithEvents _timer As New Timer With {.Interval = 100}
    Private ReadOnly _formsBefore As List(Of Form) = Application.OpenForms.Cast(Of Form)().ToList()

    Public Sub New()
        RensaVan.SaveTheCatMain.gbDemo = False
        UseNewMasterFile()
        AddHandler Application.ThreadException, AddressOf NoteException
        _timer.Start()
    End Sub

    ' An exception out of an event handler is noted, as the program has no handler of its own.
    Private Sub NoteException(sender As Object, e As Threading.ThreadExceptionEventArgs)
        _errors.Add(e.Exception.ToString())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Stop()
        RemoveHandler Application.ThreadException, AddressOf NoteException
        For Each f As Form In Application.OpenForms.Cast(Of Form)().Except(_formsBefore).ToList()
            f.Dispose()
        Next
    End Sub

    ' Yes or OK to a message, the cat's tip closed, Link in the link picker, the queued button in a script pop-up; an
    ' error window is noted and closed.
    Private Sub AnswerDialogs(sender As Object, e As EventArgs) Handles _timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If TypeOf f Is frmMessage Then
                _messages.Add(CType(f, frmMessage).lblMessage.Text)
                f.DialogResult = If(CType(f, frmMessage).cmdYes.Visible, DialogResult.Yes, DialogResult.OK)
            ElseIf TypeOf f Is frmError Then
                _errors.Add(CType(f, frmError).ErrorMessage & " " & CType(f, frmError).rtfError.Text)
                f.DialogResult = DialogResult.Cancel
            ElseIf TypeOf f Is frmHelp Then
                f.Close()
            ElseIf TypeOf f Is frmSetupPayoffSelector Then
                CType(f, frmSetupPayoffSelector).cmdOK.PerformClick()
            ElseIf (TypeOf f Is frmScriptPopUpMenu OrElse TypeOf f Is frmScriptPopUpInsertMenu) AndAlso _clicks.Count > 0 Then
                CType(f.Controls(_clicks.Dequeue()), Button).PerformClick()
            End If
        Next
    End Sub

    ' A story with the 15 beats of a new one; seed adds its cards.
    Private Function NewStory(seed As Action(Of SQLiteConnection, Screenplay)) As String
        Dim story As String = Path.Combine(_dir, Guid.NewGuid.ToString("N") & ".stcsf")
        File.WriteAllBytes(story, RensaVan.My.Resources.Databases.SaveTheCatStory)
        Using db As New SQLiteConnection("data source=" & story)
            db.Open()
            Dim err As String = ""
            Dim scrn As New Screenplay With {.ScreenplayTitle = "Heist", .PageCount = 110, .WindowState = 2}
            Assert.True(scrn.InsertNewRecord(db, err), err)
            Assert.True(scrn.LoadScriptElements(err), err)
            Assert.True(New Logline With {.ScreenplayID = scrn.ScreenplayID, .CurrentLoglineFlag = 1}.InsertNewRecord(db, err), err)
            For n As Short = 1 To 15
                Assert.True(New Beat With {.ScreenplayID = scrn.ScreenplayID, .BeatNumber = n}.InsertNewRecord(db, err), err)
            Next
            seed(db, scrn)
        End Using
        Return story
    End Function

    Private Shared Function AddCard(db As SQLiteConnection, scrn As Screenplay, heading As String, page As Short) As ScreenplayClasses.SceneCard
        Dim sect As New GeneralClasses.BoardSections With {.PageCount = 110}
        Dim card As New ScreenplayClasses.SceneCard With {.ScreenplayID = scrn.ScreenplayID, .Heading = heading, .PageNumber = page.ToString, .OnBoard = 1,
            .CurrentBeatSection = sect.BoardBeatSectionForPageNumber(page), .SortOrder = page}
        Assert.True(card.InsertNewRecord(db, ""))
        Return card
    End Function

    Private Function Open(story As String) As frmMain
        Dim frm As New frmMain With {.UserInformation = New UserClasses.UserInformation}
        frm.Show()
        frm.FileName = story
        Return frm
    End Function

    ' Opens the big card on the story's card with that heading, as the board's cards do.
    Private Shared Function OpenBig(frm As frmMain, heading As String) As BigSceneCard
        frm.OpenBigSceneCard(frm.Screenplay.SceneCards.Single(Function(c) c.Heading = heading), True, 1)
        Return frm.pnlBoardContainer.Controls.OfType(Of BigSceneCard)().Single(Function(b) b.Tag = "MainCard")
    End Function

    Private Shared Function Reload(story As String) As Screenplay
        Dim scrn As New Screenplay
        Dim db As New SQLiteConnection("data source=" & story)
        db.Open()
        Assert.True(scrn.LoadScreenplay(db, ""))
        Return scrn
    End Function

    Private Shared Sub Raise(target As Object, method As String, e As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
    End Sub

    ' Typing into a box and leaving it: Enter, the text, Leave, Validating and, unless refused,
    ' Validated.
    Private Shared Sub Edit(box As TextBox, text As String)
        Raise(box, "OnEnter", EventArgs.Empty)
        box.Text = text
        Raise(box, "OnLeave", EventArgs.Empty)
        Dim e As New System.ComponentModel.CancelEventArgs
        Raise(box, "OnValidating", e)
        If Not e.Cancel Then Raise(box, "OnValidated", EventArgs.Empty)
    End Sub

    ' The script page's element boxes, top to bottom.
    Private Shared Function ScriptBoxes(card As BigSceneCard) As List(Of TextBox)
        Return card.pnlScriptPage.Controls.OfType(Of TextBox)().OrderBy(Function(b) b.Top).ToList()
    End Function

    Private Shared Function Script(story As String, scrn As Screenplay) As String()
        Return Reload(story).SceneCards(0).ScriptParts.OrderBy(Function(p) p.SortOrder).Select(Function(p) scrn.ElementForElementID(p.ElementTypeID).ElementType & ":" & p.ScriptText).ToArray()
    End Function

    <Fact>
    Public Sub EditedFieldsAreSavedAndANewPageMovesTheCardToItsBeat()
        Dim story As String = NewStory(Sub(db, scrn) AddCard(db, scrn, "INT. VAULT", 1))
        Dim frm As frmMain = Open(story)
        Dim card As BigSceneCard = OpenBig(frm, "INT. VAULT")
        Dim starts As New Date(2021, 3, 4, 21, 30, 0), ends As New Date(2021, 3, 4, 22, 0, 0)

        Edit(card.txtSceneHeading, "int. bank - night")
        Edit(card.txtSceneDescription, "The crew breaks in.")
        Edit(card.txtNotes, "Keep it short.")
        Edit(card.txtConflict, "")
        Edit(card.txtSceneStart, Format(starts, "g"))
        Edit(card.txtSceneEnd, Format(ends, "g"))
        Edit(card.txtPageNumber, "55")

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
        Assert.Equal(card.BoardSections.TopForBoardBeatSection(beat) + 2, saved.PositionTop)
        Assert.Empty(_errors)
    End Sub

    <Fact>
    Public Sub AWrongPageNumberOrDateIsRefusedAndNothingMoves()
        Dim story As String = NewStory(Sub(db, scrn) AddCard(db, scrn, "INT. VAULT", 1))
        Dim frm As frmMain = Open(story)
        Dim card As BigSceneCard = OpenBig(frm, "INT. VAULT")

        Edit(card.txtPageNumber, "five")
        Edit(card.txtSceneStart, "someday")

        Assert.Contains("The page number must be a number.", _messages)
        Assert.Contains(_messages, Function(m) m.StartsWith("Please enter a date and time"))
        Dim saved As ScreenplayClasses.SceneCard = Reload(story).SceneCards.Single()
        Assert.Equal("1", saved.PageNumber)
        Assert.Equal(CShort(1), saved.CurrentBeatSection)
        Assert.Equal(CDate("12:00:00 am"), saved.StartDateTime)
        Assert.Empty(_errors)
    End Sub

    <Fact>
    Public Sub ACharacterTickedOnTheCardJoinsTheScene()
        Dim story As String = NewStory(Sub(db, scrn)
                                           AddCard(db, scrn, "INT. VAULT", 1)
                                           Assert.True(New Character With {.ScreenplayID = scrn.ScreenplayID, .CharacterName = "ANN", .Description = "the safecracker"}.InsertNewRecord(db, ""))
                                       End Sub)
        Dim frm As frmMain = Open(story)
        Dim card As BigSceneCard = OpenBig(frm, "INT. VAULT")
        card.optCharacters.Checked = True
        Assert.Equal(0, card.grdCharacters.RowCount)

        Raise(card.chkShowAllCharacters, "OnClick", EventArgs.Empty)
        Assert.Equal(1, card.grdCharacters.RowCount)
        Assert.Equal("ANN", card.grdCharacters.Rows(0).Cells("CharacterName").Value)
        Raise(card.grdCharacters, "OnCellContentClick", New DataGridViewCellEventArgs(0, 0))

        Assert.Equal(True, card.grdCharacters.Rows(0).Cells("IncludedInScene").Value)
        Assert.True(card.lblCharacters.Visible)
        Dim saved As SceneCardCharacter = Assert.Single(Reload(story).SceneCards.Single().SceneCardCharacters)
        Assert.Equal("the safecracker", saved.Description)
        Assert.Empty(_errors)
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

        card.cmdSetupAdd.PerformClick()
        Dim setup As SceneSetup = frm.Screenplay.SceneSetups.Single()
        Assert.Equal(1, card.grdSetups.RowCount)
        ' Typed, linked in the same row, and only then the row is left.
        card.grdSetups.EditingControl.Text = "a gun in the drawer"
        card.grdSetups.EndEdit()
        Raise(card.grdSetups, "OnCellClick", New DataGridViewCellEventArgs(card.grdSetups.Columns("Unlink").Index, 0))
        Raise(card.grdSetups, "OnRowValidated", New DataGridViewCellEventArgs(1, 0))

        Assert.Equal(payoffID, setup.ScenePayoffID)
        Assert.Equal("INT. OFFICE" & vbCrLf & "the gun fires", card.grdSetups.Rows(0).Cells("SetupPayoff").Value)
        Assert.Equal("INT. OFFICE (p. 80)" & vbCrLf & "the gun fires", frm.grdSetups.Rows(1).Cells(1).Value)
        Dim saved As SceneSetup = Reload(story).SceneSetups.Single()
        Assert.Equal(payoffID, saved.ScenePayoffID)
        Assert.Equal("a gun in the drawer", saved.SceneSetup)
        Assert.Empty(_errors)
    End Sub

    <Fact>
    Public Sub DeletingAPayoffOnTheCardUnlinksItsSetup()
        Dim story As String = NewStory(Sub(db, scrn)
                                           Dim vault = AddCard(db, scrn, "INT. VAULT", 1)
                                           Dim payoff As New ScenePayoff With {.SceneCardID = vault.SceneCardID, .ScenePayoff = "the gun fires"}
                                           Assert.True(payoff.InsertNewRecord(db, ""))
                                           Assert.True(New SceneSetup With {.SceneSetup = "a gun", .ScenePayoffID = payoff.ScenePayoffID}.InsertNewRecord(db, ""))
                                       End Sub)
        Dim frm As frmMain = Open(story)
        Dim card As BigSceneCard = OpenBig(frm, "INT. VAULT")
        card.optPayoffs.Checked = True
        card.grdPayoffs.CurrentCell = card.grdPayoffs.Rows(0).Cells(0)

        card.cmdPayoffDelete.PerformClick()

        Assert.Equal(0, card.grdPayoffs.RowCount)
        Dim saved As Screenplay = Reload(story)
        Assert.Empty(saved.ScenePayoffs)
        Assert.Equal(0, saved.SceneSetups.Single().ScenePayoffID)
        Assert.Empty(_errors)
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

        Raise(frm.grdSetups, "OnCellClick", New DataGridViewCellEventArgs(0, 1))
        Assert.Equal(payoffID, Reload(story).SceneSetups.Single().ScenePayoffID)
        Assert.Equal("INT. OFFICE (p. 80)" & vbCrLf & "the gun fires", frm.grdSetups.Rows(1).Cells(1).Value)

        Raise(frm.grdSetups, "OnCellClick", New DataGridViewCellEventArgs(2, 1))
        Dim card As BigSceneCard = frm.pnlBoardContainer.Controls.OfType(Of BigSceneCard)().Single()
        Assert.Equal("INT. OFFICE", card.SceneCard.Heading)
        Assert.True(card.optPayoffs.Checked)
        Assert.Empty(_errors)
    End Sub

    <Fact>
    Public Sub TypedScriptLinesBecomePartsInOrderAndComeBackOnReopening()
        Dim story As String = NewStory(Sub(db, scrn) AddCard(db, scrn, "INT. VAULT", 1))
        Dim frm As frmMain = Open(story)
        Dim card As BigSceneCard = OpenBig(frm, "INT. VAULT")
        card.optScript.Checked = True

        Dim box As TextBox = ScriptBoxes(card)(0)
        box.Text = "Rain hits the window."
        Raise(box, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        box = ScriptBoxes(card)(1)
        Raise(box, "OnKeyDown", New KeyEventArgs(Keys.Tab))
        box = ScriptBoxes(card)(1)
        box.Text = "ANN"
        Raise(box, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        box = ScriptBoxes(card)(2)
        box.Text = "Who's there?"
        Raise(box, "OnValidated", EventArgs.Empty)

        Dim expected As String() = {"Action:Rain hits the window.", "Character:ANN", "Dialogue:Who's there?"}
        Assert.Equal(expected, Script(story, frm.Screenplay))
        card = OpenBig(Open(story), "INT. VAULT")
        Assert.Equal({"Rain hits the window.", "ANN", "Who's there?"}, ScriptBoxes(card).Select(Function(b) b.Text).ToArray())
        Assert.Equal({"Action", "Character", "Dialogue"}, ScriptBoxes(card).Select(Function(b) CStr(b.Tag)).ToArray())
        Assert.Empty(_errors)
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
        _clicks.Enqueue("cmdCut")
        Raise(card.pnlScriptPage, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, first.Top + 2, 0))
        Raise(card.pnlScriptPage, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, first.Left + 5, first.Top + 5, 0))
        Raise(card.pnlScriptPage, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, first.Left + 5, first.Top + 5, 0))
        Assert.Equal({"Two.", "Three."}, ScriptBoxes(card).Select(Function(b) b.Text).ToArray())

        ' A click beside the last line, then Insert After.
        _clicks.Enqueue("cmdInsertAfter")
        Dim last As TextBox = ScriptBoxes(card)(1)
        Raise(card.pnlScriptPage, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, last.Top + 2, 0))
        Raise(card.pnlScriptPage, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, last.Top + 2, 0))

        Assert.Equal({"Two.", "Three.", "One."}, ScriptBoxes(card).Select(Function(b) b.Text).ToArray())
        Assert.Equal({"Action:Two.", "Action:Three.", "Action:One."}, Script(story, frm.Screenplay))
        Assert.Empty(_errors)
    End Sub

End Class
