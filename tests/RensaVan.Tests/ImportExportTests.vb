Imports System.Reflection
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports RensaVan.ScreenplayClasses

' Final Draft, .tmg and the converter of earlier data, through the menus and the start as the
' program joins them. The trial refuses these; the tests run as a registered user (gbDemo off).
<Collection("Windows")>
Public Class ImportExportTests
    Implements IDisposable

    Private ReadOnly _dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "rv-io-" & Guid.NewGuid.ToString("N"))).FullName
    Private ReadOnly _answers As New Queue(Of String)
    Private ReadOnly _errors As New List(Of String)
    Private WithEvents _timer As New Timer With {.Interval = 100}
    Private ReadOnly _formsBefore As List(Of Form) = Application.OpenForms.Cast(Of Form)().ToList()

    Public Sub New()
        RensaVan.SaveTheCatMain.gbDemo = False
        _timer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Stop()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().Except(_formsBefore).ToList()
            f.Dispose()
        Next
    End Sub

    ' Answers the windows the handlers open: a file dialog takes the next queued path, a message
    ' its OK, and an error window is noted and closed.
    Private Sub AnswerDialogs(sender As Object, e As EventArgs) Handles _timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If TypeOf f Is frmMessage Then
                CType(f, frmMessage).DialogResult = DialogResult.OK
            ElseIf TypeOf f Is frmError Then
                _errors.Add(CType(f, frmError).ErrorMessage & " " & CType(f, frmError).rtfError.Text)
                f.DialogResult = DialogResult.Cancel
            ElseIf f.GetType().Name = "DialogForm" AndAlso _answers.Count > 0 Then
                Dim dialog As FileDialog = f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                Dim field = Function(name As String) GetType(FileDialog).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)
                CType(field("fileNameComboBox"), ComboBox).Text = _answers.Dequeue()
                CType(field("openSaveButton"), Button).PerformClick()
            End If
        Next
    End Sub

    Private Function NewMain() As frmMain
        Dim frm As New frmMain With {.UserInformation = New UserClasses.UserInformation}
        frm.Show()
        Return frm
    End Function

    Private Function OpenMain(fileName As String) As frmMain
        Return Application.OpenForms.OfType(Of frmMain)().Single(Function(f) f.FileName = fileName)
    End Function

    ' A Final Draft 8/9 script: two scenes on locked pages 1 and 2, Position counting each
    ' paragraph's text plus one.
    Private Function WriteFdx() As String
        Dim paras = {({"Scene Heading", "INT. HOUSE - NIGHT", "1"}), ({"Action", "Rain hits the window.", ""}),
                     ({"Character", "ANN", ""}), ({"Dialogue", "Who's there?", ""}),
                     ({"Scene Heading", "EXT. GARDEN - DAY", "2"}), ({"Character", "BOB (V.O.)", ""}),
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
        Dim file As String = Path.Combine(_dir, "Night Visit.fdx")
        IO.File.WriteAllText(file, "<FinalDraft DocumentType=""Script"" Version=""1""><Content>" & content.ToString() &
            "</Content><LockedPages>" & locked.ToString() & "</LockedPages><SmartType>" &
            "<Characters><Character>ANN</Character><Character>BOB</Character></Characters>" &
            "<TimesOfDay Separator="" - ""><TimeOfDay>DAY</TimeOfDay><TimeOfDay>NIGHT</TimeOfDay></TimesOfDay>" &
            "<SceneIntros Separator="". ""><SceneIntro>INT</SceneIntro><SceneIntro>EXT</SceneIntro></SceneIntros>" &
            "<Locations><Location>HOUSE</Location><Location>GARDEN</Location></Locations></SmartType></FinalDraft>")
        Return file
    End Function

    Private Function ImportFdx(fdx As String, story As String) As Screenplay
        Dim frm As frmMain = NewMain()
        _answers.Enqueue(fdx)
        _answers.Enqueue(story)
        frm.mnuFIFinalDraft.PerformClick()
        Assert.Empty(_errors)
        Assert.Equal(story, frm.FileName)
        Return frm.Screenplay
    End Function

    Private Shared Sub AssertScript(scrn As Screenplay)
        Dim parts = Function(card As ScreenplayClasses.SceneCard) card.ScriptParts.Select(Function(sp) scrn.ElementForElementID(sp.ElementTypeID).ElementType & ":" & sp.ScriptText).ToArray()
        Assert.Equal({"INT. HOUSE - NIGHT", "EXT. GARDEN - DAY"}, scrn.SceneCards.Select(Function(c) c.Heading).ToArray())
        Assert.Equal({"1", "2"}, scrn.SceneCards.Select(Function(c) c.PageNumber).ToArray())
        Assert.Equal({"Action:Rain hits the window.", "Character:ANN", "Dialogue:Who's there?"}, parts(scrn.SceneCards(0)))
        Assert.Equal({"Character:BOB (V.O.)", "Parenthetical:(whispering)", "Dialogue:Only me."}, parts(scrn.SceneCards(1)))
        Assert.Equal({"ANN", "BOB"}, scrn.Characters.Select(Function(c) c.CharacterName).OrderBy(Function(n) n).ToArray())
        Assert.Equal("BOB", scrn.GetCharacterForCharacterID(Assert.Single(scrn.SceneCards(1).SceneCardCharacters).CharacterID).CharacterName)
        Assert.Equal("HOUSE", scrn.GetLocationForLocationID(scrn.SceneCards(0).SceneLocationID).Location)
    End Sub

    <Fact>
    Public Sub FinalDraftImportAndExportKeepScenesCharactersAndScript()
        Dim first As Screenplay = ImportFdx(WriteFdx(), Path.Combine(_dir, "first.stcsf"))
        AssertScript(first)

        Dim exported As String = Path.Combine(_dir, "again.fdx")
        _answers.Enqueue(exported)
        OpenMain(Path.Combine(_dir, "first.stcsf")).mnuFEFinalDraft.PerformClick()
        Assert.Empty(_errors)
        AssertScript(ImportFdx(exported, Path.Combine(_dir, "second.stcsf")))
    End Sub

    <Fact>
    Public Sub FinalDraftFileWithoutLockedPagesIsRefusedAndLeavesNoStory()
        Dim fdx As String = WriteFdx()
        File.WriteAllText(fdx, File.ReadAllText(fdx).Replace("<LockedPages>", "<Unlocked>").Replace("</LockedPages>", "</Unlocked>"))
        Dim story As String = Path.Combine(_dir, "refused.stcsf")
        Dim frm As frmMain = NewMain()
        _answers.Enqueue(fdx)
        _answers.Enqueue(story)
        frm.mnuFIFinalDraft.PerformClick()
        Assert.False(File.Exists(story))
        Assert.Equal("", frm.FileName)
    End Sub

    <Fact>
    Public Sub TmgExportAndImportKeepTheStory()
        Dim story As String = Path.Combine(_dir, "Heist.stcsf")
        File.WriteAllBytes(story, RensaVan.My.Resources.Databases.SaveTheCatStory)
        Using db As New SQLiteConnection("data source=" & story)
            db.Open()
            Dim err As String = ""
            Dim scrn As New Screenplay With {.ScreenplayTitle = "Heist", .PageCount = 110, .WindowState = 2, .Genre = "Golden Fleece"}
            Assert.True(scrn.InsertNewRecord(db, err), err)
            Assert.True(scrn.LoadScriptElements(err), err)
            Assert.True(New Logline With {.ScreenplayID = scrn.ScreenplayID, .Logline = "A crew robs a vault.", .CurrentLoglineFlag = 1}.InsertNewRecord(db, err), err)
            For n As Short = 1 To 15
                Assert.True(New Beat With {.ScreenplayID = scrn.ScreenplayID, .BeatNumber = n, .Description = "Beat " & n}.InsertNewRecord(db, err), err)
            Next
            Dim vault As New ScreenplayClasses.SceneCard With {.ScreenplayID = scrn.ScreenplayID, .Heading = "INT. VAULT - NIGHT", .PageNumber = "55", .OnBoard = 1}
            Assert.True(vault.InsertNewRecord(db, err), err)
            Assert.True(New ScriptPart With {.SceneCardID = vault.SceneCardID, .SortOrder = 1, .ElementTypeID = scrn.ElementForType("Dialogue").ScriptElementID, .ScriptText = "Open it."}.InsertNewRecord(db, err), err)
            Assert.True(New ScreenplayClasses.SceneCard With {.ScreenplayID = scrn.ScreenplayID, .Heading = "EXT. DOCKS - DAY", .PageNumber = "5", .OnBoard = 2}.InsertNewRecord(db, err), err)
            Dim payoff As New ScenePayoff With {.SceneCardID = vault.SceneCardID, .ScenePayoff = "the gun fires"}
            Assert.True(payoff.InsertNewRecord(db, err), err)
            Assert.True(New SceneSetup With {.SceneCardID = vault.SceneCardID, .SceneSetup = "a gun", .ScenePayoffID = payoff.ScenePayoffID}.InsertNewRecord(db, err), err)
        End Using
        Dim frm As frmMain = NewMain()
        frm.FileName = story

        Dim tmg As String = Path.Combine(_dir, "Heist.tmg")
        _answers.Enqueue(tmg)
        frm.mnuFESTCWindows.PerformClick()
        Dim imported As String = Path.Combine(_dir, "Heist again.stcsf")
        _answers.Enqueue(tmg)
        _answers.Enqueue(imported)
        frm.mnuFISTCWindows.PerformClick()
        Assert.Empty(_errors)

        Dim scr As Screenplay = OpenMain(imported).Screenplay
        Assert.Equal("Heist", scr.ScreenplayTitle)
        Assert.Equal("A crew robs a vault.", scr.CurrentLogline.Logline)
        Assert.Equal(Enumerable.Range(1, 15).Select(Function(n) "Beat " & n).ToArray(), scr.Beats.Select(Function(b) b.Description).ToArray())
        Dim card As ScreenplayClasses.SceneCard = Assert.Single(scr.SceneCards)
        Assert.Equal("INT. VAULT - NIGHT", card.Heading)
        Assert.Equal("Dialogue:Open it.", String.Join("|", card.ScriptParts.Select(Function(sp) scr.ElementForElementID(sp.ElementTypeID).ElementType & ":" & sp.ScriptText)))
        Assert.Equal("EXT. DOCKS - DAY", Assert.Single(scr.LitterBoxCards).Heading)
        Dim setup As SceneSetup = Assert.Single(scr.SceneSetups)
        Assert.Equal("a gun", setup.SceneSetup)
        Assert.Equal("the gun fires", scr.GetPayoffForPayoffID(setup.ScenePayoffID).ScenePayoff)
        Assert.Equal(card.SceneCardID, setup.SceneCardID)
    End Sub

End Class
