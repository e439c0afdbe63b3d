Imports System.Data.SQLite
Imports System.Windows.Forms
Imports RensaVan.ScreenplayClasses

''' <summary>
''' Cloud, phone queue, error reports, help and the version-4 offer, through the main window with
''' the stand-in server on a free local port. The tests begin behind the trial and licence checks:
''' the trial flag is off and a serial number is set, as an activation leaves them.
''' </summary>
<Collection("Windows")>
Public Class ServicesTests
    Implements IClassFixture(Of StandInFixture)

    ''' <summary>
    ''' The fixture is shared by every test in the class; its Folder is where the server writes
    ''' error reports, cloud uploads and phone queues, which the tests read back.
    ''' </summary>
    Private ReadOnly _Server As StandInFixture
    ''' <summary>
    ''' The program's default settings object; changes made here are seen by every window the tests
    ''' open and carry over into the next test of the same run.
    ''' </summary>
    Private ReadOnly _Settings As RensaVan.My.MySettings = RensaVan.My.MySettings.Default
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so each test gets its own empty temp
    ''' folder, and the GUID keeps runs apart.
    ''' </summary>
    Private ReadOnly _Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "Services" & Guid.NewGuid().ToString("N"))).FullName
    ''' <summary>
    ''' Field initializers run in declaration order, so _Folder already exists when the user's
    ''' master data is made in it.
    ''' </summary>
    Private ReadOnly _User As RensaVan.UserClasses.UserInformation = WindowTest.NewUser(_Folder)

    Public Sub New(server As StandInFixture)
        _Server = server
        ' The setting key is built from the service name. For example, "SaveTheCatActivation"
        ' gives "SaveTheCat_com_calvelio_savetheactivation"-style lowercase part, then
        ' "_SaveTheCatActivation", so each key points at the matching .asmx URL on the fixture's
        ' port.
        For Each sService As String In {"SaveTheCat3WebService", "SaveTheCatActivation"}
            _Settings("SaveTheCat_com_calvelio_" & sService.ToLower & "_" & sService) = server.Url(sService)
        Next
        _Settings("SaveTheCat_net_azurewebsites_beltaro_BeltaRo") = server.Url("BeltaRo")
        _Settings("CurrentWindowsVersionUrl") = "http://127.0.0.1:" & server.Port & "/CurrentWindowsVersion.htm"
        ' Demo off plus a serial number is the state an activation leaves, so the windows skip the
        ' trial and licence prompts.
        RensaVan.SaveTheCatMain.gbDemo = False
        ' The serial is "RV" plus 10 upper-case hex characters, fresh per test; the cloud folder
        ' on the server is keyed by it, so a test sees only its own uploads.
        _Settings.SerialNumber = "RV" & Guid.NewGuid().ToString("N").Substring(0, 10).ToUpper
        ' Save dialogs start from this path, which is how NewStory lands in the test's folder.
        _Settings.LastSavePath = _Folder
    End Sub

    ''' <summary>
    ''' An empty main window for the master file's user, as the start opens it.
    ''' </summary>
    Private Function MainWindow() As frmMain
        Dim frm As New frmMain With {.UserInformation = _User}
        ' The window is shown modeless so the test keeps control; its load handlers run here.
        frm.Show()
        Return frm
    End Function

    ''' <summary>
    ''' File > New in the window, saved as NewScreenplay.stcsf in the test's folder; the auto tip
    ''' shown on opening is closed.
    ''' </summary>
    Private Shared Sub NewStory(frm As frmMain)
        ' The first modal window takes its default button, the second (the auto tip) is closed; a
        ' non-empty FileName proves the story was saved and opened.
        Answering(Sub() frm.menuFNew.PerformClick(), AddressOf Accept, Sub(f) f.Close())
        Assert.NotEqual("", frm.FileName)
    End Sub

    ''' <summary>
    ''' Runs work while a timer answers each modal window it opens with the next answer, in order;
    ''' any window left over is closed and returned.
    ''' </summary>
    Private Shared Function Answering(work As Action, ParamArray answers() As Action(Of Form)) As List(Of String)
        ' Answers are used strictly in order, one per modal window that appears.
        Dim queue As New Queue(Of Action(Of Form))(answers)
        Dim unexpected As New List(Of String)
        ' The window answered last is remembered, so a window that is still visible while its
        ' queued answer waits is not answered twice on the next tick.
        Dim answered As Form = Nothing
        ' A Windows Forms timer ticks on the UI thread, and its ticks still arrive while work()
        ' sits inside a modal loop, which is what lets it answer dialogs that block.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   ' The last visible modal form in OpenForms is the topmost of
                                   ' any nested dialogs.
                                   Dim top As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                                   If top Is Nothing OrElse top Is answered Then Return
                                   answered = top
                                   Dim answer As Action(Of Form) = Sub(f) f.Close()
                                   ' A window beyond the queued answers is closed and its caption
                                   ' recorded; tests assert the list is empty to prove no
                                   ' unexpected window showed.
                                   If queue.Count > 0 Then answer = queue.Dequeue() Else unexpected.Add(top.Text)
                                   ' Answered from the message queue, so that a window the answer opens is
                                   ' answered by the next tick.
                                   top.BeginInvoke(New Action(Sub() answer(top)))
                               End Sub
        timer.Start()
        Try
            work()
        Finally
            ' Stopping in Finally keeps a failing test's timer from answering windows of later
            ' tests.
            timer.Stop()
        End Try
        Return unexpected
    End Function

    Private Shared Sub Accept(f As Form)
        ' The form's default button is pressed, as Enter would.
        f.AcceptButton.PerformClick()
    End Sub

    Private Shared Function Press(button As String) As Action(Of Form)
        ' The search is recursive through child controls, and the first control with that name is
        ' clicked.
        Return Sub(f) CType(f.Controls.Find(button, True)(0), Button).PerformClick()
    End Function

    <Fact>
    Public Sub ErrorReportSentFromTheErrorWindowArrives()
        Dim frm As New frmError With {.FileName = "Heist.stcsf", .ErrorMessage = "Error saving screenplay."}
        Try
            ' Throwing gives the exception a real stack trace. The GUID makes the message unique,
            ' so the report check below can tell this report from older ones in the shared folder.
            Throw New InvalidOperationException("Report " & Guid.NewGuid().ToString)
        Catch ex As Exception
            frm.ex = ex
        End Try
        ' Send is pressed in the error window, the window it opens is accepted, and OK closes the
        ' last one.
        Assert.Empty(Answering(Sub() frm.ShowDialog(), Press("cmdSend"), AddressOf Accept, Press("cmdOK")))
        Dim sReports() As String = Directory.GetFiles(Path.Combine(_Server.Folder, "ErrorReports"))
        Assert.Contains(sReports, Function(r) File.ReadAllText(r).Contains(frm.ex.Message))
    End Sub

    <Fact>
    Public Sub StoryUploadedToTheCloudComesBackAndDownloadAndRemoveEmptiesTheCloud()
        Dim frm As frmMain = MainWindow()
        NewStory(frm)
        Dim sStory As String = frm.FileName
        ' The upload asks one question, answered with OK, and the server then holds exactly one
        ' file under this serial.
        Assert.Empty(Answering(Sub() frm.mnuFTransfer.PerformClick(), Press("cmdOK")))
        Dim sCloud As String = Path.Combine(_Server.Folder, "Cloud", "SaveTheCat3Queue", _Settings.SerialNumber)
        Assert.Single(Directory.GetFiles(sCloud))

        ' The save dialog opens in the folder of the latest file.
        Dim sDownloads As String = Directory.CreateDirectory(Path.Combine(_Folder, "Downloads")).FullName
        ' The most recent file decides the save dialog's folder, so accepting it saves into
        ' Downloads under the story's own name.
        _Settings.MostRecentFile1 = Path.Combine(sDownloads, "Latest.stcsf")
        Assert.Empty(Answering(Sub() frm.mnuFRetrieve.PerformClick(),
                               Sub(f)
                                   CType(f, frmRetrieveFromCloud).IsChecked(0) = True
                                   Press("cmdDownloadAndRemove")(f)
                               End Sub, AddressOf Accept, Press("cmdOK")))
        ' Byte-for-byte equality proves the download returned the uploaded file unchanged.
        Assert.Equal(File.ReadAllBytes(sStory), File.ReadAllBytes(Path.Combine(sDownloads, "NewScreenplay.stcsf")))
        Assert.Empty(Directory.GetFiles(sCloud))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub StorySentToThePhoneQueueComesBackAsANewStory()
        ' A 25-character serial is split into five text boxes below. For example, i = 0 puts
        ' characters 0–4 in txtSN1, and i = 4 puts characters 20–24 in txtSN5.
        Dim sSerial As String = Guid.NewGuid().ToString("N").Substring(0, 25).ToUpper
        ' Creating the folder makes the server know this serial;
        ' UnknownPhoneSerialIsRefusedAndForgotten relies on the opposite.
        Directory.CreateDirectory(Path.Combine(_Server.Folder, "Phones", sSerial))
        ' With no stored serial, the first send asks for one through frmVersion2SerialNumber.
        _Settings.Version2SerialNumber = ""
        Dim frm As frmMain = MainWindow()
        NewStory(frm)
        Dim err As String = ""
        Dim scrn As Screenplay = frm.Screenplay
        scrn.ScreenplayTitle = "Heist"
        Dim card As New ScreenplayClasses.SceneCard With {.ScreenplayID = scrn.ScreenplayID, .Heading = "INT. VAULT", .PageNumber = "12", .OnBoard = 1}
        Assert.True(card.InsertNewRecord(scrn.Database, err), err)
        scrn.SceneCards.Add(card)
        Dim payoff As New ScenePayoff With {.SceneCardID = card.SceneCardID, .ScenePayoff = "the gun fires"}
        Assert.True(payoff.InsertNewRecord(scrn.Database, err), err)
        scrn.ScenePayoffs.Add(payoff)
        ' The setup points at the payoff by ID, so the retrieved copies must keep that link; the
        ' last check of each loaded story tests it.
        Dim setup As New SceneSetup With {.SceneCardID = card.SceneCardID, .SceneSetup = "a gun", .ScenePayoffID = payoff.ScenePayoffID}
        Assert.True(setup.InsertNewRecord(scrn.Database, err), err)
        scrn.SceneSetups.Add(setup)

        Assert.Empty(Answering(Sub() frm.mnuFSendToiPhone.PerformClick(),
                               Sub(f)
                                   Dim dlg As frmVersion2SerialNumber = CType(f, frmVersion2SerialNumber)
                                   For i As Integer = 0 To 4
                                       dlg.Controls.Find("txtSN" & (i + 1), True)(0).Text = sSerial.Substring(i * 5, 5)
                                   Next
                                   dlg.cmdProceed.PerformClick()
                               End Sub, AddressOf Accept))
        scrn.ScreenplayTitle = "Heist Two"
        ' The serial is now remembered, so the second send asks only one question.
        Assert.Empty(Answering(Sub() frm.mnuFSendToiPhone.PerformClick(), AddressOf Accept))
        ' Retrieved in the window holding the story: each is saved beside the latest file under
        ' its title, then removed from the queue; the window keeps its story, which still saves.
        Assert.Empty(Answering(Sub() frm.mnuFRetreiveFromiPhone.PerformClick(), AddressOf Accept, AddressOf Accept, AddressOf Accept, AddressOf Accept))
        Assert.Empty(Directory.GetFiles(Path.Combine(_Server.Folder, "Phones", sSerial)))
        Assert.Same(scrn, frm.Screenplay)
        frm.txtTitle.Text = "Kept"
        ' OnValidated is protected, so it is called by reflection to run the title box's Validated
        ' handlers as leaving the box would.
        GetType(Control).GetMethod("OnValidated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.txtTitle, {EventArgs.Empty})

        ' Each key is a file name in the test folder and each value the title it must hold;
        ' NewScreenplay proves the open story still saved after the retrieve.
        For Each oStory In New Dictionary(Of String, String) From {{"Heist", "Heist"}, {"Heist Two", "Heist Two"}, {"NewScreenplay", "Kept"}}
            Using db As New SQLiteConnection("data source=" & Path.Combine(_Folder, oStory.Key & ".stcsf"))
                db.Open()
                Dim loaded As New Screenplay
                Assert.True(loaded.LoadScreenplay(db, err), err)
                Assert.Equal(oStory.Value, loaded.ScreenplayTitle)
                Assert.Equal("INT. VAULT", Assert.Single(loaded.SceneCards).Heading)
                Assert.Equal("a gun", Assert.Single(loaded.SceneSetups).SceneSetup)
                Assert.Equal("the gun fires", Assert.Single(loaded.ScenePayoffs).ScenePayoff)
                Assert.Equal(loaded.ScenePayoffs(0).ScenePayoffID, loaded.SceneSetups(0).ScenePayoffID)
            End Using
        Next
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub UnknownPhoneSerialIsRefusedAndForgotten()
        ' This serial has no folder on the server, so the retrieve is refused.
        _Settings.Version2SerialNumber = Guid.NewGuid().ToString("N").Substring(0, 25).ToUpper
        Dim frm As frmMain = MainWindow()
        Assert.Empty(Answering(Sub() frm.mnuFRetreiveFromiPhone.PerformClick(), AddressOf Accept))
        Assert.Equal("", _Settings.Version2SerialNumber)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub TipLabelTopicIsLoadedFromTheTipsResource()
        Dim frm As frmMain = MainWindow()
        ' A click on the label, as the mouse gives it.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.lblTitleTip, {EventArgs.Empty})
        ' The most recently opened help window is the one the click opened.
        Dim help As frmHelp = Application.OpenForms.OfType(Of frmHelp).Last
        Assert.Equal(frm.lblTitleTip.Tag, help.Topic)
        Assert.Equal("Advice From The Cat", help.Text)
        ' The tips resource in the program's assembly, looked up by the topic key, must hold HTML.
        Dim tips As New Resources.ResourceManager("SaveTheCat.Tips", GetType(frmHelp).Assembly)
        Assert.Contains("<html>", tips.GetString(help.Topic))
        help.Dispose()
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub AutoTipsSwitchedOffStayOffAfterARestart()
        Dim frm As frmMain = MainWindow()
        Assert.True(frm.mnuEMPShowAutoTips.Checked)
        frm.mnuEMPShowAutoTips.PerformClick()
        frm.Dispose()
        ' A second window reads the preference that the first one's menu click stored.
        frm = MainWindow()
        Assert.False(frm.mnuEMPShowAutoTips.Checked)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub UserGuideIsWrittenToTheTempFolderAsAPdf()
        Dim sGuide As String = Path.Combine(Path.GetTempPath(), "SaveTheCat3WindowsUserGuide.pdf")
        ' Deleting first proves the file checked below was written by this click.
        File.Delete(sGuide)
        Dim frm As frmMain = MainWindow()
        ' With no PDF viewer to start, the program says so.
        Answering(Sub() frm.mnuHUserGuide.PerformClick(), Press("cmdOK"))
        ' Every PDF file begins with the bytes "%PDF".
        Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(File.ReadAllBytes(sGuide), 0, 4))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub VersionFourOfferRunsOnceAtTheFirstStartAndReadsTheRefusal()
        _Settings.Version4UpgradeShown = False
        Dim frm As frmMain = Nothing
        ' An error in the timer's call would show a window or leave the flag unset.
        Assert.Empty(Answering(Sub()
                                   frm = MainWindow()
                                   Dim dtUntil As Date = Now.AddSeconds(30)
                                   Do Until _Settings.Version4UpgradeShown OrElse Now > dtUntil
                                       Application.DoEvents()
                                       Threading.Thread.Sleep(20)
                                   Loop
                               End Sub))
        Assert.True(_Settings.Version4UpgradeShown)
        frm.Dispose()
    End Sub

End Class
