Imports System.Data.SQLite
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports RensaVan.ScreenplayClasses

' Final Draft, .tmg and the converter of earlier data, through the menus and the start as the
' program joins them. The trial refuses these; the tests run as a registered user (gbDemo off).
<Collection("Windows")>
Public Class ImportExportTests
    Inherits WindowTest

    ''' <summary>
    ''' The activation window, if it appears, is answered by clicking its demo button; every other
    ''' form gets the base class's answer.
    ''' </summary>
    Protected Overrides Function AnswerFor(f As Form) As Action
        If TypeOf f Is frmActivation Then Return AddressOf CType(f, frmActivation).cmdDemo.PerformClick
        Return MyBase.AnswerFor(f)
    End Function

    ''' <summary>
    ''' Finds the one open main window that holds the given story; Single fails the test if no
    ''' window or more than one holds it, which catches an import that opened no window or two.
    ''' </summary>
    Private Shared Function WindowOf(fileName As String) As frmMain
        Return Application.OpenForms.OfType(Of frmMain)().Single(Function(f) f.FileName = fileName)
    End Function

    ''' <summary>
    ''' Turns a card's script parts into "ElementType:text" strings in the collection's order,
    ''' mapping each element id back to its type name through the screenplay, so tests can compare
    ''' whole scripts as plain arrays.
    ''' </summary>
    Private Shared Function Parts(scrn As Screenplay, card As ScreenplayClasses.SceneCard) As String()
        Return card.ScriptParts.Select(Function(sp) scrn.ElementForElementID(sp.ElementTypeID).ElementType & ":" & sp.ScriptText).ToArray()
    End Function

    ' A Final Draft 8/9 script: two scenes on locked pages 1 and 2, each Position counting the
    ' paragraphs before it, their text plus one. Bob's cue and the file's name may be given.
    Private Function WriteFdx(Optional bob As String = "BOB (V.O.)", Optional name As String = "Night Visit.fdx") As String
        ' Each entry is the paragraph type, its text and a page, and only scene headings have a
        ' page, which adds SceneProperties and a LockedPage entry. Worked positions: the first
        ' heading is at 0; after 18+1, 21+1, 3+1 and 12+1 characters the second heading is at 58.
        ' Lengths are taken before escaping, so the apostrophe in Who's counts as one character.
        Dim paras = {({"Scene Heading", "INT. HOUSE - NIGHT", "1"}), ({"Action", "Rain hits the window.", ""}),
                     ({"Character", "ANN", ""}), ({"Dialogue", "Who's there?", ""}),
                     ({"Scene Heading", "EXT. GARDEN - DAY", "2"}), ({"Character", bob, ""}),
                     ({"Parenthetical", "(whispering)", ""}), ({"Dialogue", "Only me.", ""})}
        Dim content As New System.Text.StringBuilder, locked As New System.Text.StringBuilder
        Dim position As Integer = 0
        For Each p In paras
            Dim props As String = ""
            If p(2) <> "" Then
                props = "<SceneProperties Page=""" & p(2) & """ Title=""Scene " & p(2) & """/>"
                locked.AppendFormat("<LockedPage PageNumber=""{0}"" Position=""{1}""/>", p(2), position)
            End If
            content.AppendFormat("<Paragraph Type=""{0}"">{1}<Text>{2}</Text></Paragraph>", p(0), props, Security.SecurityElement.Escape(p(1)))
            position += p(1).Length + 1
        Next
        Dim file As String = Path.Combine(_dir, name)
        ' IO.File is qualified because the local named file hides the File class here. Beyond the
        ' content and the locked pages, the SmartType lists give the known characters, times of
        ' day, scene intros and locations, with the separators used in the headings.
        IO.File.WriteAllText(file, "<FinalDraft DocumentType=""Script"" Version=""1""><Content>" & content.ToString() &
            "</Content><LockedPages>" & locked.ToString() & "</LockedPages><SmartType>" &
            "<Characters><Character>ANN</Character><Character>BOB</Character></Characters>" &
            "<TimesOfDay Separator="" - ""><TimeOfDay>DAY</TimeOfDay><TimeOfDay>NIGHT</TimeOfDay></TimesOfDay>" &
            "<SceneIntros Separator="". ""><SceneIntro>INT</SceneIntro><SceneIntro>EXT</SceneIntro></SceneIntros>" &
            "<Locations><Location>HOUSE</Location><Location>GARDEN</Location></Locations></SmartType></FinalDraft>")
        Return file
    End Function

    ''' <summary>
    ''' Runs a Final Draft import from a fresh empty window, queuing the .fdx path and then the
    ''' story path as the answers to its prompts. It passes only if no error was shown and the
    ''' window now holds the new story; on failure the assert message joins every message shown,
    ''' which tells why the import stopped.
    ''' </summary>
    Private Function ImportFdx(fdx As String, story As String) As Screenplay
        Dim frm As frmMain = Open()
        _answers.Enqueue(fdx)
        _answers.Enqueue(story)
        frm.mnuFIFinalDraft.PerformClick()
        Assert.Empty(_errors)
        Assert.True(story = frm.FileName, String.Join(" | ", _messages))
        Return frm.Screenplay
    End Function

    ''' <summary>
    ''' Both imports must give two cards in order with pages 1 and 2, headings kept on the cards and
    ''' not among the script parts, Bob's cue text kept whole with (V.O.) while the character is
    ''' named BOB alone, BOB as the only character linked to the second card, and HOUSE as the first
    ''' card's location taken from its heading.
    ''' </summary>
    Private Shared Sub AssertScript(scrn As Screenplay)
        Assert.Equal({"INT. HOUSE - NIGHT", "EXT. GARDEN - DAY"}, scrn.SceneCards.Select(Function(c) c.Heading).ToArray())
        Assert.Equal({"1", "2"}, scrn.SceneCards.Select(Function(c) c.PageNumber).ToArray())
        Assert.Equal({"Action:Rain hits the window.", "Character:ANN", "Dialogue:Who's there?"}, Parts(scrn, scrn.SceneCards(0)))
        Assert.Equal({"Character:BOB (V.O.)", "Parenthetical:(whispering)", "Dialogue:Only me."}, Parts(scrn, scrn.SceneCards(1)))
        Assert.Equal({"ANN", "BOB"}, scrn.Characters.Select(Function(c) c.CharacterName).OrderBy(Function(n) n).ToArray())
        Assert.Equal("BOB", scrn.GetCharacterForCharacterID(Assert.Single(scrn.SceneCards(1).SceneCardCharacters).CharacterID).CharacterName)
        Assert.Equal("HOUSE", scrn.GetLocationForLocationID(scrn.SceneCards(0).SceneLocationID).Location)
    End Sub

    <Fact>
    Public Sub FinalDraftImportAndExportKeepScenesCharactersAndScript()
        Dim story As String = Path.Combine(_dir, "first.stcsf")
        AssertScript(ImportFdx(WriteFdx(), story))

        Dim exported As String = Path.Combine(_dir, "again.fdx")
        Dim frm As frmMain = WindowOf(story)
        _answers.Enqueue(exported)
        ' The export must write all eight paragraphs in script order, with each scene heading back
        ' as its own paragraph ahead of that scene's parts.
        frm.mnuFEFinalDraft.PerformClick()
        Assert.Empty(_errors)
        Dim doc As New Xml.XmlDocument
        doc.Load(exported)
        Assert.Equal({"Scene Heading:INT. HOUSE - NIGHT", "Action:Rain hits the window.", "Character:ANN", "Dialogue:Who's there?",
                      "Scene Heading:EXT. GARDEN - DAY", "Character:BOB (V.O.)", "Parenthetical:(whispering)", "Dialogue:Only me."},
                     doc.SelectNodes("//Content/Paragraph").Cast(Of Xml.XmlElement)().Select(Function(p) p.GetAttribute("Type") & ":" & p.InnerText).ToArray())

        ' Imported from the window holding the first story: the import opens in a new window, and
        ' the window keeps its story, which still saves.
        Dim second As String = Path.Combine(_dir, "second.stcsf")
        ' A second WriteFdx overwrites Night Visit.fdx with the same content, and the import is
        ' started from frm, which already holds the first story.
        _answers.Enqueue(WriteFdx())
        _answers.Enqueue(second)
        frm.mnuFIFinalDraft.PerformClick()
        Assert.Empty(_errors)
        AssertScript(WindowOf(second).Screenplay)
        frm.txtTitle.Text = "Kept"
        ' Raising Validated on the title stores it; reloading both files shows that the first
        ' story took the edit and the second kept the title made from the .fdx name without its
        ' extension, "Night Visit".
        Raise(frm.txtTitle, "OnValidated", EventArgs.Empty)
        Assert.Equal("Kept", Reload(story).ScreenplayTitle)
        Assert.Equal("Night Visit", Reload(second).ScreenplayTitle)
    End Sub

    ' A file named in capitals is imported, and a cue with no space before its extension names the
    ' character.
    <Fact>
    Public Sub FinalDraftFileInCapitalsImportsACueWithoutASpace()
        ' Only the characters are checked here: the cue must still yield BOB as the name, not
        ' BOB(V.O.).
        Dim scrn As Screenplay = ImportFdx(WriteFdx("BOB(V.O.)", "NIGHT VISIT.FDX"), Path.Combine(_dir, "caps.stcsf"))
        Assert.Equal({"ANN", "BOB"}, scrn.Characters.Select(Function(c) c.CharacterName).OrderBy(Function(n) n).ToArray())
    End Sub

    <Fact>
    Public Sub FinalDraftFileWithoutLockedPagesIsRefusedAndLeavesNoStory()
        Dim fdx As String = WriteFdx()
        ' The Replace renames both <LockedPages> and </LockedPages>, since both end in
        ' "LockedPages>", so the XML stays well-formed with the LockedPage entries inside an
        ' Unlocked element; those entries are untouched because they end in a space, not "s>".
        File.WriteAllText(fdx, File.ReadAllText(fdx).Replace("LockedPages>", "Unlocked>"))
        Dim story As String = Path.Combine(_dir, "refused.stcsf")
        ' Refused in a window holding a story, which it keeps and still saves.
        Dim held As String = NewStory()
        Dim frm As frmMain = Open(held)
        _answers.Enqueue(fdx)
        _answers.Enqueue(story)
        frm.mnuFIFinalDraft.PerformClick()
        ' No story file is made at the chosen path, and the window still names the story it held.
        Assert.False(File.Exists(story))
        Assert.Equal(held, frm.FileName)
        frm.txtTitle.Text = "Kept"
        Raise(frm.txtTitle, "OnValidated", EventArgs.Empty)
        Assert.Equal("Kept", Reload(held).ScreenplayTitle)
    End Sub

    <Fact>
    Public Sub TmgExportAndImportKeepTheStory()
        ' The story gets a board card (OnBoard 1, page 55) with three script parts and a setup
        ' whose payoff sits on the same card, plus a card with OnBoard 2, page 5, which the import
        ' must put among the litter box cards.
        Dim story As String = NewStory(Sub(db, scrn)
                                           Dim err As String = ""
                                           Dim vault As New ScreenplayClasses.SceneCard With {.ScreenplayID = scrn.ScreenplayID, .Heading = "INT. VAULT - NIGHT", .PageNumber = "55", .OnBoard = 1}
                                           Assert.True(vault.InsertNewRecord(db, err), err)
                                           Assert.True(New ScriptPart With {.SceneCardID = vault.SceneCardID, .SortOrder = 1, .ElementTypeID = scrn.ElementForType("Character").ScriptElementID, .ScriptText = "ANN"}.InsertNewRecord(db, err), err)
                                           Assert.True(New ScriptPart With {.SceneCardID = vault.SceneCardID, .SortOrder = 2, .ElementTypeID = scrn.ElementForType("Dialogue").ScriptElementID, .ScriptText = "Open it."}.InsertNewRecord(db, err), err)
                                           Assert.True(New ScriptPart With {.SceneCardID = vault.SceneCardID, .SortOrder = 3, .ElementTypeID = scrn.ElementForType("Action").ScriptElementID, .ScriptText = "!"}.InsertNewRecord(db, err), err)
                                           Assert.True(New ScreenplayClasses.SceneCard With {.ScreenplayID = scrn.ScreenplayID, .Heading = "EXT. DOCKS - DAY", .PageNumber = "5", .OnBoard = 2}.InsertNewRecord(db, err), err)
                                           Dim payoff As New ScenePayoff With {.SceneCardID = vault.SceneCardID, .ScenePayoff = "the gun fires"}
                                           Assert.True(payoff.InsertNewRecord(db, err), err)
                                           Assert.True(New SceneSetup With {.SceneCardID = vault.SceneCardID, .SceneSetup = "a gun", .ScenePayoffID = payoff.ScenePayoffID}.InsertNewRecord(db, err), err)
                                       End Sub)
        Dim frm As frmMain = Open(story)

        Dim tmg As String = Path.Combine(_dir, "Heist.tmg")
        _answers.Enqueue(tmg)
        ' The open story is exported as .tmg and that same file is then imported into a new story;
        ' the export takes one queued answer, and the import takes two, the .tmg and the new story
        ' file.
        frm.mnuFESTCWindows.PerformClick()
        Dim imported As String = Path.Combine(_dir, "Heist again.stcsf")
        _answers.Enqueue(tmg)
        _answers.Enqueue(imported)
        frm.mnuFISTCWindows.PerformClick()
        Assert.Empty(_errors)

        Dim scr As Screenplay = WindowOf(imported).Screenplay
        ' The title, logline and fifteen beats are not set by the lambda above, so they come from
        ' the story NewStory makes, and they must survive the round trip.
        Assert.Equal("Heist", scr.ScreenplayTitle)
        Assert.Equal("A crew robs a vault.", scr.CurrentLogline.Logline)
        Assert.Equal(Enumerable.Range(1, 15).Select(Function(n) "Beat " & n).ToArray(), scr.Beats.Select(Function(b) b.Description).ToArray())
        Dim card As ScreenplayClasses.SceneCard = Assert.Single(scr.SceneCards)
        Assert.Equal("INT. VAULT - NIGHT", card.Heading)
        ' The parts keep their sort order 1, 2, 3 through export and import, including the
        ' one-character action.
        Assert.Equal({"Character:ANN", "Dialogue:Open it.", "Action:!"}, Parts(scr, card))
        Assert.Equal("EXT. DOCKS - DAY", Assert.Single(scr.LitterBoxCards).Heading)
        Dim setup As SceneSetup = Assert.Single(scr.SceneSetups)
        Assert.Equal(card.SceneCardID, setup.SceneCardID)
        Assert.Equal("a gun", setup.SceneSetup)
        ' The setup still points at the vault card, and its payoff id resolves in the imported
        ' story to the same text, so card, setup and payoff ids stay matched after the import.
        Assert.Equal("the gun fires", scr.GetPayoffForPayoffID(setup.ScenePayoffID).ScenePayoff)

        ' A legacy project whose logline and genre were never filled in has no such elements.
        Dim ds As DataSet
        Using reader As New StreamReader(tmg)
            ' The .tmg reads back as an XmlSerializer DataSet, the same form WriteDataSet writes,
            ' so it can be edited and rewritten.
            ds = CType(New XmlSerializer(GetType(DataSet)).Deserialize(reader), DataSet)
        End Using
        ' DBNull in the first tblScreenPlay row stands for fields never filled in; the import must
        ' bring both back as empty strings, not fail.
        ds.Tables("tblScreenPlay").Rows(0)("LogLine") = DBNull.Value
        ds.Tables("tblScreenPlay").Rows(0)("Genre") = DBNull.Value
        WriteDataSet(ds, tmg)
        imported = Path.Combine(_dir, "Heist bare.stcsf")
        _answers.Enqueue(tmg)
        _answers.Enqueue(imported)
        frm.mnuFISTCWindows.PerformClick()
        Assert.Empty(_errors)
        Assert.Equal("", WindowOf(imported).Screenplay.CurrentLogline.Logline)
        Assert.Equal("", WindowOf(imported).Screenplay.Genre)
    End Sub

    ''' <summary>
    ''' Writes a DataSet as XmlSerializer XML, the form in which these tests build the .tmg and the
    ''' earlier edition's files.
    ''' </summary>
    Private Sub WriteDataSet(ds As DataSet, fileName As String)
        Using writer As New StreamWriter(fileName)
            Call New XmlSerializer(GetType(DataSet)).Serialize(writer, ds)
        End Using
    End Sub

    <Fact>
    Public Sub FirstStartConvertsTheEarlierEditionsStories()
        ' The earlier edition's data folder: its application data listing two stories, the first
        ' of them with no file, and the second story.
        Dim data As String = Directory.CreateDirectory(Path.Combine(_dir, "Earlier")).FullName
        ' The GUIDs make both titles unique, so the converted files named after them cannot clash
        ' with a real document in My Documents.
        Dim title As String = "Converted " & Guid.NewGuid.ToString("N")
        Dim missing As String = "Missing " & Guid.NewGuid.ToString("N")
        ' The application data lists screenplays 6 and 7, and the only story file below is named
        ' with 7, matching its ScreenplayID in tblScreenplay, so 6 is the story left without a
        ' file.
        Dim app As New DataSet
        With app.Tables.Add("atblAppInfo")
            .Columns.Add("Property") : .Columns.Add("Value") : .Rows.Add("ActivationVersion", "2")
        End With
        With app.Tables.Add("tblLegend")
            .Columns.Add("LegendID", GetType(Integer)) : .Columns.Add("Description") : .Columns.Add("Color", GetType(Integer))
        End With
        With app.Tables.Add("tblScreenplay")
            .Columns.Add("ScreenplayID", GetType(Integer)) : .Columns.Add("Title") : .Rows.Add(6, missing) : .Rows.Add(7, title)
        End With
        WriteDataSet(app, Path.Combine(data, "SaveTheCatApplicationData.stc"))
        ' GetEmptyScreenPlay supplies the earlier edition's tables and columns; the test fills one
        ' screenplay row with title, logline, date, form width, page count and the fifteen beats.
        Dim old As DataSet = SaveTheCatMain.GetEmptyScreenPlay()
        Dim row As DataRow = old.Tables("tblScreenPlay").NewRow()
        row("Title") = title : row("LogLine") = "A crew robs a vault." : row("CreatedDate") = Date.Today
        row("FormWidth") = 1000 : row("PageCount") = 110
        For n As Integer = 1 To 15
            row("Beat" & n) = "Beat " & n
        Next
        old.Tables("tblScreenPlay").Rows.Add(row)
        ' The card's values follow the column order of tblSceneCard, and the last is its script:
        ' the test expects two leading tabs to mark a character cue and one tab a line of
        ' dialogue, ending as Character:ANN and Dialogue:Open it.
        old.Tables("tblSceneCard").Rows.Add(3, "INT. VAULT - NIGHT", "", "", "", "", 55, 40, 0, 184, 1, 0.5, 0, 0, 0, 0, 0, True, vbTab & vbTab & "ANN" & vbCrLf & vbTab & "Open it." & vbCrLf)
        ' Setup 1 on card 3 points at payoff 2 on the same card, and after the conversion the
        ' payoff must still be reached through the setup.
        old.Tables("tblSceneSetup").Rows.Add(1, 3, "a gun", 2)
        old.Tables("tblScenePayoff").Rows.Add(2, 3, "the gun fires")
        WriteDataSet(old, Path.Combine(data, "SaveTheCatScreenPlay7.stc"))

        ' The start converts only while it makes a new master file, so one already there is put aside.
        Dim master As String = Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "Save The Cat", "STCMasterFile.stcmf")
        Dim converted As String = Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, title & ".stcsf")
        ' The kept master is restored in Finally, so the user's master file is left as it was
        ' found.
        If File.Exists(master) Then File.Move(master, master & ".kept")
        ' The registry setting points the start at the earlier data folder, and the empty master
        ' location lets it make a new master file.
        Interaction.SaveSetting("SaveTheCat", "Settings", "DataPath", data)
        Settings.MasterFileLocation = ""
        Dim startup As frmStartup = Nothing
        Try
            ' A good start shows no error, leaves no progress window open and reports the
            ' conversion with a message beginning "Your converted files"; the story then sits in
            ' My Documents under its title.
            startup = RunStartup()
            Assert.Empty(_errors)
            Assert.Empty(Application.OpenForms.OfType(Of frmProgress)())
            Assert.Contains(_messages, Function(m) m.StartsWith("Your converted files"))
            Assert.True(File.Exists(converted))
            ' The converted file is opened directly with SQLite and loaded without any window, so
            ' the checks read the data itself.
            Using db As New SQLiteConnection("data source=" & converted)
                db.Open()
                Dim scr As New Screenplay
                Dim err As String = ""
                Assert.True(scr.LoadScreenplay(db, err), err)
                Assert.Equal(title, scr.ScreenplayTitle)
                Assert.Equal("A crew robs a vault.", scr.CurrentLogline.Logline)
                Dim card As ScreenplayClasses.SceneCard = Assert.Single(scr.SceneCards)
                Assert.Equal({"Character:ANN", "Dialogue:Open it."}, Parts(scr, card))
                Assert.Equal("the gun fires", scr.GetPayoffForPayoffID(Assert.Single(scr.SceneSetups).ScenePayoffID).ScenePayoff)
            End Using
        Finally
            ' Cleanup runs even after a failure: the setting is removed, the start's database is
            ' closed before any file is deleted, both possible converted files are removed, and
            ' any master made during the test gives way to the kept one.
            Interaction.DeleteSetting("SaveTheCat", "Settings", "DataPath")
            startup?.UserInformation.Database?.Close()
            File.Delete(converted)
            File.Delete(Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, missing & ".stcsf"))
            If File.Exists(master) Then File.Delete(master)
            If File.Exists(master & ".kept") Then File.Move(master & ".kept", master)
        End Try
    End Sub

End Class
