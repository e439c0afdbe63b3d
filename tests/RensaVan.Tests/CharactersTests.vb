Imports System.Windows.Forms
Imports RensaVan.ScreenplayClasses

' Characters, locations, beats, loglines and colour coding, through frmMain with a story open.
' The major-turn dialog gets Proceed.
<Collection("Windows")>
Public Class CharactersTests
    Inherits WindowTest

    ''' <summary>
    ''' The major-turn dialog is answered by clicking its Proceed button; any other form is left to
    ''' the base class's answers.
    ''' </summary>
    Protected Overrides Function AnswerFor(f As Form) As Action
        If TypeOf f Is frmInitialBeatCards Then Return AddressOf CType(f, frmInitialBeatCards).cmdProceed.PerformClick
        Return MyBase.AnswerFor(f)
    End Function

    ' Types text into a field and leaves it.
    Private Shared Sub TypeInto(box As TextBox, text As String)
        ' Setting Text alone raises no Validated event, so the event is raised by hand to run the
        ' form's leave-the-field handling.
        box.Text = text
        Raise(box, "OnValidated", EventArgs.Empty)
    End Sub

    ' Clicks the name row of the item with this name.
    Private Shared Sub ClickRow(grid As DataGridView, name As String)
        ' Column 1 holds the name; First throws if no row has it.
        Dim row As Integer = Enumerable.Range(0, grid.RowCount).First(Function(r) CStr(grid.Rows(r).Cells(1).Value) = name)
        ' The current cell is moved to the row first, as a real click would do, and then the click
        ' is raised for column 1 of that row.
        grid.CurrentCell = grid.Rows(row).Cells(1)
        Raise(grid, "OnCellClick", New DataGridViewCellEventArgs(1, row))
    End Sub

    <Fact>
    Public Sub CharacterIsAddedFilledWalkedAndDeleted()
        Dim story As String = NewStory()
        Dim frm As frmMain = Open(story)
        frm.optCharacters.Checked = True
        ' Two characters are added; each add is expected to show the detail panel, and the fields
        ' typed after the loop all go to the second one, amy.
        For Each name As String In {"zed", "amy"}
            frm.mnuSCharacterAdd.PerformClick()
            Assert.True(frm.pnlCharacter.Visible)
            ' The names are typed in lower case and read back in upper case, so the form is
            ' expected to upper-case them.
            TypeInto(frm.txtCharacterName, name)
        Next
        TypeInto(frm.txtAge, "31")
        TypeInto(frm.txtCharacterDescription, "A thief")
        TypeInto(frm.txtCharacterNotes, "Left-handed")
        TypeInto(frm.txtCharacterWants, "Money")
        TypeInto(frm.txtCharacterNeeds, "Trust")
        frm.optGenderFemale.Checked = True
        ' The rename sorted AMY before ZED: Previous is hidden, Next walks to ZED and back.
        Assert.False(frm.cmdPreviousCharacter.Visible)
        Raise(frm.cmdNextCharacter, "OnClick", EventArgs.Empty)
        Assert.Equal("ZED", frm.txtCharacterName.Text)
        Raise(frm.cmdPreviousCharacter, "OnClick", EventArgs.Empty)
        Assert.Equal("AMY", frm.txtCharacterName.Text)
        Raise(frm.cmdCloseCharacterDetail, "OnClick", EventArgs.Empty)
        ' The form is disposed and the file reopened, so the checks below read what was saved and
        ' not what the open form held.
        frm.Dispose()

        frm = Open(story)
        frm.optCharacters.Checked = True
        ClickRow(frm.grdCharacters, "AMY")
        Assert.Equal({"AMY", "31", "A thief", "Left-handed", "Money", "Trust"},
                     {frm.txtCharacterName.Text, frm.txtAge.Text, frm.txtCharacterDescription.Text, frm.txtCharacterNotes.Text, frm.txtCharacterWants.Text, frm.txtCharacterNeeds.Text})
        Assert.True(frm.optGenderFemale.Checked)

        ' The delete asks one question, recorded in _questions; afterwards only ZED is left, both
        ' in memory and in the reloaded file.
        frm.mnuSCharacterDelete.PerformClick()
        Assert.Single(_questions)
        Assert.Equal("ZED", Assert.Single(frm.Screenplay.Characters).CharacterName)
        Assert.Equal("ZED", Assert.Single(Reload(story).Characters).CharacterName)
    End Sub

    <Fact>
    Public Sub LocationIsAddedShownWalkedAndDeletedAfterTheQuestion()
        Dim story As String = NewStory()
        Dim frm As frmMain = Open(story)
        frm.optLocations.Checked = True
        ' bank is added last, so the description and notes typed below belong to it.
        For Each name As String In {"vault", "bank"}
            frm.mnuSLocationAdd.PerformClick()
            TypeInto(frm.txtLocation, name)
        Next
        TypeInto(frm.txtLocationDescription, "Marble hall")
        TypeInto(frm.txtLocationNotes, "Cameras")
        ' Next goes to VAULT and Previous comes back to BANK, whose description shows again.
        Raise(frm.cmdNextLocation, "OnClick", EventArgs.Empty)
        Assert.Equal("VAULT", frm.txtLocation.Text)
        Raise(frm.cmdPreviousLocation, "OnClick", EventArgs.Empty)
        Assert.Equal("Marble hall", frm.txtLocationDescription.Text)
        Raise(frm.cmdCloseLocationDetail, "OnClick", EventArgs.Empty)
        Assert.False(frm.pnlLocation.Visible)
        ' Row 0 of the grid is BANK, so the grid is sorted by name and not by the order of adding.
        Assert.Equal("BANK", frm.grdLocations.Rows(0).Cells(1).Value)
        frm.Dispose()

        frm = Open(story)
        frm.optLocations.Checked = True
        ' After reopening, clicking the BANK row is expected to show the detail panel with the
        ' saved fields.
        ClickRow(frm.grdLocations, "BANK")
        Assert.True(frm.pnlLocation.Visible)
        Assert.Equal({"BANK", "Marble hall", "Cameras"}, {frm.txtLocation.Text, frm.txtLocationDescription.Text, frm.txtLocationNotes.Text})
        frm.mnuSLocationDelete.PerformClick()
        Assert.Single(_questions)
        Assert.Equal("VAULT", Assert.Single(Reload(story).SceneLocations).Location)
    End Sub

    <Fact>
    Public Sub AttachmentDroppedOnACharacterRowBecomesItsPicture()
        ' The attachment is inserted with ObjectType 1, and both the object and its thumbnail are
        ' saved from the picture file's bytes.
        Dim png As String = NewPicture("face.png")
        Dim attachment As ScreenplayClasses.AttachedObject = Nothing
        Dim story As String = NewStory(Sub(db, s)
                                           Dim err As String = ""
                                           Assert.True(New Character With {.ScreenplayID = s.ScreenplayID, .CharacterName = "AMY"}.InsertNewRecord(s.Database, err))
                                           attachment = New ScreenplayClasses.AttachedObject With {.ScreenplayID = s.ScreenplayID, .Title = "Face", .ObjectType = 1, .FileName = png}
                                           Assert.True(attachment.InsertNewRecord(s.Database, err))
                                           Assert.True(attachment.SaveObject(New MemoryStream(File.ReadAllBytes(png)), err))
                                           Assert.True(attachment.SaveThumbnail(New MemoryStream(File.ReadAllBytes(png)), err))
                                       End Sub)
        Dim frm As frmMain = Open(story)
        frm.optCharacters.Checked = True
        Assert.True(frm.grdCharacters.AllowDrop)
        frm.grdCharacters.CurrentCell = frm.grdCharacters.Rows(0).Cells(1)
        ' The drop point is 5 pixels inside the display rectangle of the cell at column 1, row 1,
        ' turned into screen coordinates for the drag event.
        Dim cell As Drawing.Rectangle = frm.grdCharacters.GetCellDisplayRectangle(1, 1, False)
        Dim at As Drawing.Point = frm.grdCharacters.PointToScreen(New Drawing.Point(cell.X + 5, cell.Y + 5))
        ' The drag data wraps the attached object itself, and the drop uses the Link effect.
        Dim data As New DataObject(frm.Screenplay.AttachedObjects(0))
        Raise(frm.grdCharacters, "OnDragDrop", New DragEventArgs(data, 0, at.X, at.Y, DragDropEffects.Link, DragDropEffects.Link))

        ' Read back from the file, the character has one link to the attachment, flagged as its
        ' primary picture; the grid's picture cell holds an image 8 pixels wide.
        Dim link As CharacterObject = Assert.Single(Reload(story).Characters(0).CharacterObjects)
        Assert.Equal(attachment.AttachedObjectID, link.AttachedObjectID)
        Assert.Equal(1, link.PrimaryDisplayFlag)
        Assert.Equal(8, CType(frm.grdCharacters.Rows(0).Cells(0).Value, Drawing.Image).Width)
    End Sub

    <Fact>
    Public Sub LastBeatTypedIsSavedAndOffersTheMajorTurnCards()
        ' Every beat but the first is written.
        Dim story As String = NewStory(Sub(db, s) s.Beats(0).Description = "")
        Dim frm As frmMain = Open(story)
        ' Row 1 is the first beat's description.
        frm.grdBeats.Rows(1).Cells(1).Value = "Dawn over the city"
        Dim scrn As Screenplay = Reload(story)
        Assert.Equal("Dawn over the city", scrn.Beats(0).Description)
        ' Proceeding is expected to add 15 cards; the card for beat 1 has the beat's name, a CRLF
        ' and the typed description.
        Assert.Equal(15, scrn.SceneCards.Count)
        Assert.Equal("Opening Image" & vbCrLf & "Dawn over the city", scrn.SceneCards.Single(Function(c) c.BeatCardNumber = 1).Description)
    End Sub

    <Fact>
    Public Sub SampleStoryTakesTheMajorTurnCardsAndShowsItsScript()
        ' The sample story as the first start writes it, its logline, genre and beats but the first
        ' written.
        Dim story As String = Path.Combine(_dir, "Spider-Man 2.stcsf")
        ' The sample story is written from the program's resources, then changed and saved through
        ' a Screenplay of its own.
        File.WriteAllBytes(story, RensaVan.My.Resources.SampleFiles.Spider_Man_2)
        Dim scrn As Screenplay = Reload(story)
        scrn.Genre = "Superhero"
        scrn.CurrentLogline.Logline = "A hero gives up his mask."
        For Each b As Beat In scrn.Beats.Skip(1)
            b.Description = "Beat " & b.BeatNumber
        Next
        Dim err As String = ""
        Assert.True(scrn.Save(err), err)
        ' That connection is closed before the form opens the same file.
        scrn.Database.Close()
        Dim frm As frmMain = Open(story)
        frm.grdBeats.Rows(1).Cells(1).Value = "Dawn over the city"
        Assert.Equal(15, Reload(story).SceneCards.Count)
        ' The script report is expected to open one preview form and raise no errors.
        frm.mnuRScript.PerformClick()
        Assert.Empty(_errors)
        Assert.Single(Application.OpenForms.OfType(Of frmReportPreview)())
    End Sub

    <Fact>
    Public Sub LoglineIsAddedMadeCurrentAndDeletedAfterTheQuestion()
        Dim story As String = NewStory()
        Dim frm As frmMain = Open(story)
        frm.txtLogline.Text = "first"
        Raise(frm.txtLogline, "OnValidated", EventArgs.Empty)
        ' The short-form template is expected to replace the logline text with one that starts "On
        ' the verge of".
        frm.mnuSLTShortForm.PerformClick()
        Assert.StartsWith("On the verge of", frm.txtLogline.Text)
        ' InDialog opens frmLoglines from the button and runs the steps inside it while it is
        ' shown.
        InDialog(Of frmLoglines)(Sub() frm.cmdMyLoglines.PerformClick(),
                                 Sub(dlg)
                                     ' Tick the first logline current, then delete the template one.
                                     Raise(dlg.grdLoglines, "OnCellContentClick", New DataGridViewCellEventArgs(0, 0))
                                     ' Row 1 holds the template logline, which the delete removes
                                     ' after one question.
                                     dlg.grdLoglines.CurrentCell = dlg.grdLoglines.Rows(1).Cells(1)
                                     dlg.cmdDelete.PerformClick()
                                     dlg.cmdClose.PerformClick()
                                 End Sub)
        Assert.Single(_questions)
        ' Once the dialog closes, the form shows "first" again, and the file keeps only that
        ' logline, flagged current with 1.
        Assert.Equal("first", frm.txtLogline.Text)
        Dim scrn As Screenplay = Reload(story)
        Assert.Equal("first", Assert.Single(scrn.Loglines).Logline)
        Assert.Equal(1, scrn.Loglines(0).CurrentLoglineFlag)
    End Sub

    <Fact>
    Public Sub RenamedStoryColourIsPickedForACardStripe()
        Dim story As String = NewStory(Sub(db, s)
                                           Dim err As String = ""
                                           ' The card is seeded on the board at page 1 with no
                                           ' colour legends set.
                                           Assert.True(New ScreenplayClasses.SceneCard With {.ScreenplayID = s.ScreenplayID, .OnBoard = 1, .CurrentBeatSection = 1, .PageNumber = "1", .Heading = "VAULT"}.InsertNewRecord(s.Database, err))
                                       End Sub)
        Dim frm As frmMain = Open(story)
        frm.mnuEPPColorCoding.PerformClick()
        Dim codes As frmColorCoding = Application.OpenForms.OfType(Of frmColorCoding)().Single()
        ' Row 2 is renamed and its row validated to save it; the test takes ColorCodes(2) as the
        ' code behind that grid row.
        codes.grdColors.Rows(2).Cells(1).Value = "Villain"
        Raise(codes.grdColors, "OnRowValidated", New DataGridViewCellEventArgs(1, 2))
        codes.Close()
        Dim villain As ScreenplayClasses.ColorCode = frm.Screenplay.ColorCodes(2)
        Assert.Equal("Villain", Reload(story).ColorForColorCodeID(villain.ColorCodeID).Description)

        Dim card As SceneCard = frm.pnlBoard.Controls.OfType(Of SceneCard)().Single()
        ' Clicking the card's second colour stripe opens a colour picker, and clicking the Villain
        ' row picks that code.
        InDialog(Of frmColorCoding)(Sub() Raise(card.lblColor2, "OnClick", EventArgs.Empty),
                                    Sub(pick)
                                        Dim row As Integer = Enumerable.Range(0, pick.grdColors.RowCount).First(Function(r) CStr(pick.grdColors.Rows(r).Cells(1).Value) = "Villain")
                                        Raise(pick.grdColors, "OnCellClick", New DataGridViewCellEventArgs(1, row))
                                    End Sub)
        ' The stripe's back colour is compared by ARGB with the code's alpha, red, green and blue
        ' values, and the file stores the code as the card's ColorLegend2ID.
        Assert.Equal(Drawing.Color.FromArgb(villain.AlphaValue, villain.RedValue, villain.GreenValue, villain.BlueValue).ToArgb(), card.lblColor2.BackColor.ToArgb())
        Assert.Equal(villain.ColorCodeID, Reload(story).SceneCards(0).ColorLegend2ID)
    End Sub

    ' A story colour that a card wears is deleted after the question: the card loses it.
    <Fact>
    Public Sub StoryColourWornByACardIsDeletedFromTheCard()
        Dim story As String = NewStory(Sub(db, s)
                                           Dim err As String = ""
                                           ' The card wears ColorCodes(2) in its first legend
                                           ' slot, the same code that grid row 2 deletes below.
                                           Assert.True(New ScreenplayClasses.SceneCard With {.ScreenplayID = s.ScreenplayID, .OnBoard = 1, .CurrentBeatSection = 1, .PageNumber = "1", .Heading = "VAULT", .ColorLegend1ID = s.ColorCodes(2).ColorCodeID}.InsertNewRecord(s.Database, err))
                                       End Sub)
        Dim frm As frmMain = Open(story)
        Dim count As Integer = frm.Screenplay.ColorCodes.Count
        frm.mnuEPPColorCoding.PerformClick()
        Dim codes As frmColorCoding = Application.OpenForms.OfType(Of frmColorCoding)().Single()
        codes.grdColors.CurrentCell = codes.grdColors.Rows(2).Cells(1)
        codes.cmdDelete.PerformClick()
        Assert.Single(_questions)
        ' After the one question the story has one colour code fewer, and the card's
        ' ColorLegend1ID is stored as 0.
        Assert.Equal(count - 1, frm.Screenplay.ColorCodes.Count)
        Assert.Equal(0, Reload(story).SceneCards(0).ColorLegend1ID)
    End Sub

    <Fact>
    Public Sub MasterColourMeaningTypedIsKeptAndACodeIsDeletedAfterTheQuestion()
        Dim story As String = NewStory()
        Dim frm As frmMain = Open(story)
        ' Master colour codes belong to the user settings and not to the story, so they are read
        ' back through _user's database.
        frm.mnuEMPColorCoding.PerformClick()
        Dim codes As frmColorCoding = Application.OpenForms.OfType(Of frmColorCoding)().Single()
        Dim count As Integer = _user.ColorCodes.Count
        ' A meaning typed into row 2, then row 1 chosen and deleted.
        codes.grdColors.CurrentCell = codes.grdColors.Rows(2).Cells(1)
        ' The meaning is typed into the editing control; moving the current cell to row 1 ends the
        ' edit, and the assertions expect "Villain" to be kept.
        codes.grdColors.BeginEdit(True)
        codes.grdColors.EditingControl.Text = "Villain"
        codes.grdColors.CurrentCell = codes.grdColors.Rows(1).Cells(1)
        codes.cmdDelete.PerformClick()
        Assert.Single(_questions)
        ' A new UserInformation reads the user database again, so the count and the typed meaning
        ' are checked as saved, not as held in _user.
        Dim again As New UserClasses.UserInformation
        Dim err As String = ""
        Assert.True(again.Init(_user.Database, err), err)
        Assert.True(again.LoadColorCodes(err), err)
        Assert.Equal(count - 1, again.ColorCodes.Count)
        Assert.Contains(again.ColorCodes, Function(c) c.Description = "Villain")
    End Sub

End Class
