Imports System.Data.SQLite
Imports System.Windows.Forms
Imports RensaVan.ScreenplayClasses

' The reports from the Reports menu of frmMain with a story open, their preview and its exports.
<Collection("Windows")>
Public Class ReportTests
    Inherits WindowTest

    ' The whole story's choice proceeds, the note colour picker takes colour 2.
    Protected Overrides Function AnswerFor(f As Form) As Action
        ' The whole-story dialog goes ahead with its defaults, and the picker takes colour 2, the
        ' colour of the attachment and of two of the three sticky notes, so the selected-colour
        ' report has items to include and one note to leave out.
        If TypeOf f Is frmTheWholeStory Then
            Return AddressOf CType(f, frmTheWholeStory).cmdProceed.PerformClick
        ElseIf TypeOf f Is frmPickCardColor Then
            Return AddressOf f.Controls.OfType(Of Button)().Single(Function(b) CShort(b.Tag) = 2).PerformClick
        End If
        Return MyBase.AnswerFor(f)
    End Function

    ' A story with two or more of each kind: loglines, beats, characters (ANN with a picture),
    ' locations, cards with notes, characters, colour, script, set-ups and pay-offs, litter box
    ' cards, and general notes in colours 1 and 2.
    Private Function OpenStory(Optional description As String = Nothing) As frmMain
        ' Each call makes a new picture and a new story; description, when given, replaces only
        ' the vault card's description.
        Dim png As String = NewPicture("face.png")
        Return Open(NewStory(Sub(db, scrn) AddEveryKind(db, scrn, png, description)))
    End Function

    Private Shared Sub AddEveryKind(db As SQLiteConnection, scrn As Screenplay, png As String, description As String)
        Dim err As String = ""
        ' Add wraps each insert so a failure shows err: the call's argument runs first and fills
        ' err, and the lambda reads the captured variable after that, so the message is that
        ' insert's error.
        Dim Add = Sub(ok As Boolean) Assert.True(ok, err)
        scrn.BoardView = 1
        Add(New Logline With {.ScreenplayID = scrn.ScreenplayID, .Logline = "A thief turns honest."}.InsertNewRecord(db, err))
        Add(New Logline With {.ScreenplayID = scrn.ScreenplayID, .Logline = "A vault opens itself."}.InsertNewRecord(db, err))
        ' The beats get the texts "Beat text 1" to "Beat text 15" by number, which the beat sheet
        ' report is checked for.
        For Each b As Beat In scrn.Beats
            b.Description = "Beat text " & b.BeatNumber
        Next
        Dim ann As New Character With {.ScreenplayID = scrn.ScreenplayID, .CharacterName = "ANN", .Description = "The safecracker.", .Wants = "One last job."}
        Add(ann.InsertNewRecord(db, err))
        Dim bob As New Character With {.ScreenplayID = scrn.ScreenplayID, .CharacterName = "BOB", .Description = "The driver."}
        Add(bob.InsertNewRecord(db, err))
        ' One picture attachment serves three uses: object and thumbnail stored from the same
        ' bytes, Ann's primary picture, and below, the vault card's object; its Color 2 puts it in
        ' the selected-colour report.
        Dim face As New ScreenplayClasses.AttachedObject With {.ScreenplayID = scrn.ScreenplayID, .Title = "Mugshot", .Description = "Ann at the station.", .ObjectType = 1, .FileName = png, .Color = 2}
        Add(face.InsertNewRecord(db, err))
        Add(face.SaveObject(New MemoryStream(File.ReadAllBytes(png)), err))
        Add(face.SaveThumbnail(New MemoryStream(File.ReadAllBytes(png)), err))
        Add(New CharacterObject With {.CharacterID = ann.CharacterID, .AttachedObjectID = face.AttachedObjectID, .Description = "Front view", .PrimaryDisplayFlag = 1}.InsertNewRecord(db, err))
        Dim bank As New SceneLocation With {.ScreenplayID = scrn.ScreenplayID, .Location = "BANK", .Description = "Marble and brass.", .Notes = "Closed on Sundays."}
        Add(bank.InsertNewRecord(db, err))
        Add(New SceneLocation With {.ScreenplayID = scrn.ScreenplayID, .Location = "DOCKS", .Description = "Fog and cranes."}.InsertNewRecord(db, err))
        ' Every card uses this colour as legend 1, and the card details report shows its
        ' description, Danger.
        Dim red As New ColorCode With {.ScreenplayID = scrn.ScreenplayID, .Description = "Danger", .RedValue = 255, .AlphaValue = 255}
        Add(red.InsertNewRecord(db, err))
        Dim cards As New List(Of ScreenplayClasses.SceneCard)
        ' The fields of each card are heading, description, notes, page and board. The first two
        ' have OnBoard 1 and the last two OnBoard 2, which the litter box report shows; SortOrder
        ' runs 0 to 3 and CurrentBeatSection 1 to 4 from the list's count before each add, and
        ' every card is at BANK.
        For Each c In {({"INT. VAULT - NIGHT", "They drill the door.", "Alarm is off.", "55", "1"}),
                       ({"EXT. DOCKS - DAY", "The van waits.", "Fog rolls in.", "70", "1"}),
                       ({"INT. CAFE - DAY", "Ann meets Bob.", "", "5", "2"}),
                       ({"EXT. ROOF - NIGHT", "A chase over tiles.", "", "90", "2"})}
            Dim card As New ScreenplayClasses.SceneCard With {.ScreenplayID = scrn.ScreenplayID, .Heading = c(0), .Description = If(c(0) = "INT. VAULT - NIGHT" AndAlso description IsNot Nothing, description, c(1)),
                .Notes = c(2), .PageNumber = c(3), .OnBoard = CShort(c(4)), .SortOrder = CShort(cards.Count), .CurrentBeatSection = CShort(cards.Count + 1),
                .ColorLegend1ID = red.ColorCodeID, .SceneLocationID = bank.SceneLocationID, .EmotionalChange = "Hope to fear", .Conflict = "Guards"}
            Add(card.InsertNewRecord(db, err))
            cards.Add(card)
        Next
        ' Only the vault card gets characters and an object; Ann's description gives the "ANN:
        ' cracks the safe" line on the 3x5 cards, and Bob's is empty.
        Add(New SceneCardCharacter With {.SceneCardID = cards(0).SceneCardID, .CharacterID = ann.CharacterID, .Description = "cracks the safe"}.InsertNewRecord(db, err))
        Add(New SceneCardCharacter With {.SceneCardID = cards(0).SceneCardID, .CharacterID = bob.CharacterID, .Description = ""}.InsertNewRecord(db, err))
        Add(New SceneCardObject With {.SceneCardID = cards(0).SceneCardID, .AttachedObjectID = face.AttachedObjectID, .Description = "Her photo", .PrimaryDisplayFlag = 1}.InsertNewRecord(db, err))
        Dim sortOrder As Short = 1
        ' The script parts take sort orders 1, 2 and 3 in the array's order.
        For Each p In {({"Action", "Rain hits the window."}), ({"Character", "ANN"}), ({"Dialogue", "Who's there?"})}
            Add(New ScriptPart With {.SceneCardID = cards(0).SceneCardID, .SortOrder = sortOrder, .ElementTypeID = scrn.ElementForType(p(0)).ScriptElementID, .ScriptText = p(1)}.InsertNewRecord(db, err))
            sortOrder += 1S
        Next
        ' Both setups sit on the vault card and both payoffs on the docks card, so the setup and
        ' payoff reports each join items across two cards.
        For Each s In {({"a gun in the drawer", "the gun fires"}), ({"a broken lock", "the lock gives"})}
            Dim payoff As New ScenePayoff With {.SceneCardID = cards(1).SceneCardID, .ScenePayoff = s(1)}
            Add(payoff.InsertNewRecord(db, err))
            Add(New SceneSetup With {.SceneCardID = cards(0).SceneCardID, .SceneSetup = s(0), .ScenePayoffID = payoff.ScenePayoffID}.InsertNewRecord(db, err))
        Next
        ' Two notes have colour 2 and one has colour 1, so the selected-colour report must show
        ' only the first two.
        For Each n In {({"Call the lawyer", "Before Friday.", "2"}), ({"Research", "Vault models.", "2"}), ({"Old idea", "A train job.", "1"})}
            Add(New ScreenplayClasses.StickyNote With {.ScreenplayID = scrn.ScreenplayID, .Title = n(0), .Note = n(1), .Color = CShort(n(2))}.InsertNewRecord(db, err))
        Next
    End Sub

    ' Clicks a Reports menu item and returns the preview it opened.
    Private Function Report(frm As frmMain, item As ToolStripMenuItem) As frmReportPreview
        ' The open previews are recorded before the click, so the new one is found by difference
        ' even while earlier previews stay open; Single fails if the click opened none or more
        ' than one.
        Dim before As List(Of frmReportPreview) = Application.OpenForms.OfType(Of frmReportPreview)().ToList()
        item.PerformClick()
        Assert.Empty(_errors)
        Return Assert.Single(Application.OpenForms.OfType(Of frmReportPreview)().Except(before))
    End Function

    ' The text of a preview's pages, as its text export writes it.
    Private Function PagesText(pre As frmReportPreview) As String
        ' A fresh file name on each call keeps the exports apart when one test reads several
        ' reports.
        Dim file As String = Path.Combine(_dir, Guid.NewGuid.ToString("N") & ".txt")
        pre.TextExport1.Export(pre.Report.Document, file)
        Return IO.File.ReadAllText(file)
    End Function

    Private Shared Sub AssertHolds(text As String, ParamArray items() As String)
        For Each item As String In items
            Assert.Contains(item, text)
        Next
    End Sub

    <Fact>
    Public Sub EveryReportFromItsMenuHoldsTheStorysItems()
        Dim frm As frmMain = OpenStory()
        ' check opens a report from its menu item, exports its pages as text and asserts that each
        ' string appears; Heist and "A crew robs a vault." come from NewStory, not from
        ' AddEveryKind.
        Dim check = Sub(item As ToolStripMenuItem, items As String()) AssertHolds(PagesText(Report(frm, item)), items)
        check(frm.mnuRBeatSheet, {"Heist", "A crew robs a vault.", "Beat text 1", "Beat text 15"})
        check(frm.mnuRLoglines, {"A crew robs a vault.", "A thief turns honest.", "A vault opens itself."})
        check(frm.mnuRCList, {"ANN", "The safecracker.", "BOB", "The driver."})
        check(frm.mnuRCBiography, {"ANN", "One last job.", "Mugshot", "Front view", "BOB"})
        check(frm.mnuRLList, {"BANK", "Marble and brass.", "DOCKS", "Fog and cranes."})
        check(frm.mnuRLDetails, {"BANK", "Closed on Sundays.", "DOCKS"})
        check(frm.mnuRSetups, {"a gun in the drawer", "the gun fires", "a broken lock", "the lock gives"})
        check(frm.mnuRPayoffs, {"the gun fires", "a gun in the drawer", "the lock gives", "a broken lock"})
        ' The report sorted by colour lists all the general notes and the picture attachment,
        ' whatever their colours.
        check(frm.mnuRGSortedByColor, {"Mugshot", "Call the lawyer", "Research", "Old idea"})
        check(frm.mnuRCSSummary, {"INT. VAULT - NIGHT", "They drill the door.", "EXT. DOCKS - DAY", "The van waits."})
        check(frm.mnuRCSDetails, {"INT. VAULT - NIGHT", "Danger", "BANK", "a gun in the drawer", "ANN", "cracks the safe", "Her photo", "EXT. DOCKS - DAY", "the gun fires"})
        check(frm.mnuRCSAvery3x5, {"INT. VAULT - NIGHT", "Alarm is off.", "ANN: cracks the safe", "EXT. DOCKS - DAY"})
        check(frm.mnuRCSIndividual3x5, {"INT. VAULT - NIGHT", "Alarm is off.", "BOB", "EXT. DOCKS - DAY", "Fog rolls in."})
        check(frm.mnuRCSIndividual4x6, {"INT. VAULT - NIGHT", "EXT. DOCKS - DAY"})
        check(frm.mnuRLitterBox, {"INT. CAFE - DAY", "Ann meets Bob.", "EXT. ROOF - NIGHT"})
        check(frm.mnuRScript, {"INT. VAULT - NIGHT", "Rain hits the window.", "ANN", "Who's there?", "EXT. DOCKS - DAY"})

        ' With the picker answered with colour 2, this report holds the colour-2 attachment and
        ' notes and leaves out "Old idea", whose colour is 1.
        Dim oneColour As String = PagesText(Report(frm, frm.mnuRGForSelectedColor))
        AssertHolds(oneColour, "Mugshot", "Call the lawyer", "Research")
        Assert.DoesNotContain("Old idea", oneColour)
    End Sub

    ' A document whose file name has no extension: the general notes and the character reports show
    ' it with the icon of no type.
    <Fact>
    Public Sub ADocumentWithoutAnExtensionIsReported()
        ' README has no dot, so its name has no extension; only a thumbnail, made from a separate
        ' picture, is stored for it.
        Dim readme As String = Path.Combine(_dir, "README")
        File.WriteAllText(readme, "Read me.")
        Dim icon As String = NewPicture("icon.png")
        Dim frm As frmMain = Open(NewStory(Sub(db, scrn)
                                               Dim err As String = ""
                                               Dim plan As New ScreenplayClasses.AttachedObject With {.ScreenplayID = scrn.ScreenplayID, .Title = "Plan", .ObjectType = 2, .FileName = readme, .Color = 2}
                                               Assert.True(plan.InsertNewRecord(db, err) AndAlso plan.SaveThumbnail(New MemoryStream(File.ReadAllBytes(icon)), err), err)
                                               Dim bob As New Character With {.ScreenplayID = scrn.ScreenplayID, .CharacterName = "BOB"}
                                               Assert.True(bob.InsertNewRecord(db, err), err)
                                               Assert.True(New CharacterObject With {.CharacterID = bob.CharacterID, .AttachedObjectID = plan.AttachedObjectID, .PrimaryDisplayFlag = 1}.InsertNewRecord(db, err), err)
                                           End Sub))
        AssertHolds(PagesText(Report(frm, frm.mnuRGSortedByColor)), "Plan")
        AssertHolds(PagesText(Report(frm, frm.mnuRCList)), "BOB")
        AssertHolds(PagesText(Report(frm, frm.mnuRCBiography)), "BOB", "Plan")
    End Sub

    <Fact>
    Public Sub CardOptionsLeaveOutNotesAndCharacters()
        Dim frm As frmMain = OpenStory()
        ' Each option is clicked once before its report: the first drops the notes from the
        ' individual 3x5 cards but keeps the character line, and the second drops the characters
        ' from the Avery cards but keeps the notes.
        frm.mnuRCSI3IncludeNotes.PerformClick()
        Dim text As String = PagesText(Report(frm, frm.mnuRCSIndividual3x5))
        Assert.DoesNotContain("Alarm is off.", text)
        AssertHolds(text, "ANN: cracks the safe")
        frm.mnuRCSAIncludeCharacters.PerformClick()
        text = PagesText(Report(frm, frm.mnuRCSAvery3x5))
        Assert.DoesNotContain("ANN: cracks the safe", text)
        AssertHolds(text, "Alarm is off.")
    End Sub

    <Fact>
    Public Sub WholeStoryPutsTheChosenReportsInOneDocumentWithoutPageNumbers()
        Dim frm As frmMain = OpenStory()
        ' The dialog answered in AnswerFor proceeds with the reports it already has chosen; the
        ' text must hold items from the beat sheet, characters, locations, setups and payoffs,
        ' with no "Page 1 of" footer.
        Dim text As String = PagesText(Report(frm, frm.mnuRWholeStory))
        AssertHolds(text, "Beat text 1", "The safecracker.", "Closed on Sundays.", "a gun in the drawer", "the lock gives")
        Assert.DoesNotContain("Page 1 of", text)
    End Sub

    <Fact>
    Public Sub BusinessCardsSplitALongSceneAtSentencesOntoMoreCards()
        ' Forty numbered sentences become the vault card's description. Splitting the text on the
        ' heading gives more than three pieces only if the heading appears at least three times,
        ' that is on three or more cards.
        Dim sentences As String() = Enumerable.Range(1, 40).Select(Function(n) "Sentence number " & n & " of the vault scene.").ToArray()
        Dim frm As frmMain = OpenStory(String.Join(" ", sentences))
        Dim pre As frmReportPreview = Report(frm, frm.mnuRCSAveryBusinessCards)
        Dim text As String = PagesText(pre)
        Assert.True(text.Split({"INT. VAULT - NIGHT"}, StringSplitOptions.None).Length > 3, text)
        ' Whitespace is collapsed first because a sentence can wrap across lines in the text
        ' export; each sentence must then appear whole, so the splits fall between sentences.
        AssertHolds(System.Text.RegularExpressions.Regex.Replace(text, "\s+", " "), sentences)
        AssertHolds(text, "+/-", "Hope to fear", "Guards", "Alarm is off.", "EXT. DOCKS - DAY")
    End Sub

    ' Clicks a button of the preview's toolbar.
    Private Shared Sub ClickTool(pre As frmReportPreview, caption As String)
        ' Finds the viewer's single toolbar on the preview and clicks the item whose text equals
        ' the caption; Single fails if that caption is missing or repeated.
        Dim strip As ToolStrip = pre.Controls.OfType(Of DataDynamics.ActiveReports.Viewer.Viewer)().Single().Controls.OfType(Of ToolStrip)().Single()
        strip.Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = caption).PerformClick()
    End Sub

    <Fact>
    Public Sub PreviewExportsToPdfExcelAndText()
        Dim frm As frmMain = OpenStory()
        Dim pre As frmReportPreview = Report(frm, frm.mnuRCList)
        ' Each export button takes one queued answer, the file to write, and must create that file
        ' with no error shown.
        For Each export In {({"Export to pdf", "report.pdf"}), ({"Export to Excel", "report.xls"}), ({"Export to Text", "report.txt"})}
            Dim file As String = Path.Combine(_dir, export(1))
            _answers.Enqueue(file)
            ClickTool(pre, export(0))
            Assert.Empty(_errors)
            Assert.True(IO.File.Exists(file), file)
        Next
    End Sub

    <Fact>
    Public Sub ExportThatCannotWriteItsFileIsReported()
        Dim frm As frmMain = OpenStory()
        Dim pre As frmReportPreview = Report(frm, frm.mnuRCList)
        ' The text export is expected to fail writing this queued path, and the error shown must
        ' begin with "Error exporting report."; the list is cleared once that is checked.
        _answers.Enqueue("/proc/report.txt")
        ClickTool(pre, "Export to Text")
        Assert.StartsWith("Error exporting report.", Assert.Single(_errors))
        _errors.Clear()
    End Sub

    <Fact>
    Public Sub TrialStampsTheWatermarkOnReports()
        Dim frm As frmMain = OpenStory()
        ' With gbDemo off, as for a registered user, the report has no watermark; turning the
        ' global on makes the next report carry one.
        Assert.Null(Report(frm, frm.mnuRLoglines).Report.Watermark)
        RensaVan.SaveTheCatMain.gbDemo = True
        Assert.NotNull(Report(frm, frm.mnuRLoglines).Report.Watermark)
    End Sub

End Class
