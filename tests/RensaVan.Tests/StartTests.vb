Imports System.Reflection
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports RensaVan

' The start (frmStartup, frmActivation, the master file) and the story windows (frmMain: new, open,
' recent files, edit, layout, close), through the program's own handlers.
<Collection("Windows")>
Public Class StartTests
    Inherits WindowTest

    ' What the user does in the activation dialog, each time it shows.
    Private ReadOnly _activation As New Queue(Of Action(Of frmActivation))

    ' The licence is accepted, the activation dialog does what the test queued, a message box takes
    ' the next queued answer.
    Protected Overrides Function AnswerFor(f As Form) As Action
        ' The modal browser window is the licence, which is accepted.
        If TypeOf f Is frmBrowser AndAlso f.Modal Then
            Return AddressOf CType(f, frmBrowser).cmdAccept.PerformClick
        ElseIf TypeOf f Is frmActivation AndAlso _activation.Count > 0 Then
            Dim work As Action(Of frmActivation) = _activation.Dequeue()
            Return Sub() work(CType(f, frmActivation))
        ElseIf f.GetType().Name = "MessageBoxForm" AndAlso _answers.Count > 0 Then
            Dim answer As String = _answers.Dequeue()
            Return Sub()
                       _messages.Add(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                       f.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = answer).PerformClick()
                   End Sub
        End If
        Return MyBase.AnswerFor(f)
    End Function

    ' A new story through File > New.
    Private Overloads Function NewStory(frm As frmMain, name As String) As String
        ' The path goes into _answers so the dialog that File > New opens receives it.
        Dim story As String = Path.Combine(_dir, name & ".stcsf")
        _answers.Enqueue(story)
        frm.menuFNew.PerformClick()
        Assert.Empty(_errors)
        Return story
    End Function

    Private Shared Function StoredWindowState(story As String) As String
        Using db As New SQLiteConnection("data source=" & story)
            db.Open()
            ' ExecuteScalar returns the first column of the first row of the Screenplay table.
            Return New SQLiteCommand("SELECT WindowState FROM Screenplay", db).ExecuteScalar().ToString()
        End Using
    End Function

    <Fact>
    Public Sub FirstStartWithDemoMakesTheMasterFileAndOpensTheSampleStories()
        Dim folder As String = Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "Save The Cat")
        Dim master As String = Path.Combine(folder, "STCMasterFile.stcmf")
        ' Files already there are put aside for the run and brought back after it.
        Dim made As String() = {master, Path.Combine(folder, "Spider-Man 2.stcsf"), Path.Combine(folder, "How to Train Your Dragon.stcsf")}
        ' Files already present are renamed with a suffix for the run, then moved back in the
        ' Finally block.
        Dim kept As String() = made.Where(Function(f) File.Exists(f)).ToArray()
        For Each f As String In kept
            File.Move(f, f & ".rv-test")
        Next
        ' Clearing these makes the start treat this as a first run.
        Settings.AgreedToLicense = ""
        Settings.MasterFileLocation = ""
        Settings.SampleFilesShown = False
        _activation.Enqueue(Sub(a) a.cmdDemo.PerformClick())
        Dim startup As frmStartup = Nothing
        Try
            startup = RunStartup()
            ' The start opens one window for each of the two sample stories.
            WaitFor(Function() Application.OpenForms.OfType(Of frmMain)().Count = 2)
            Assert.Empty(_errors)
            Assert.True(SaveTheCatMain.gbDemo)
            Assert.Equal("YES", Settings.AgreedToLicense)
            ' A first start sets the next check 30 days ahead; ExpiredTrialGreysOutDemo sets it in
            ' the past to end the trial.
            Assert.Equal(Date.Today.AddDays(30), Settings.NextCheckForUpdates)
            Assert.Equal(master, Settings.MasterFileLocation)
            Assert.NotEmpty(startup.UserInformation.ColorCodes)
            Assert.Equal({"How to Train Your Dragon.stcsf", "Spider-Man 2.stcsf"}, Application.OpenForms.OfType(Of frmMain)().Select(Function(f) Path.GetFileName(f.FileName)).OrderBy(Function(n) n).ToArray())
            Assert.Contains(Application.OpenForms.Cast(Of Form)(), Function(f) TypeOf f Is frmBrowser AndAlso f.Text.Contains("Tutorial"))
        Finally
            For Each f As frmMain In Application.OpenForms.OfType(Of frmMain)().ToList()
                f.Dispose()
            Next
            ' Windows are disposed and the master database closed before the files are deleted, so
            ' nothing holds them open.
            startup?.UserInformation.Database?.Close()
            For Each f As String In made
                File.Delete(f)
            Next
            For Each f As String In kept
                File.Move(f & ".rv-test", f)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub OnlineActivationIsRefusedAndTheDialogComesBack()
        ' The start reloads the settings, so the stand-in listens where they point by default.
        Try
            ' The listener uses the fixed port in the default settings; if that port is taken, the
            ' constructor or Start throws and the error is ignored.
            Dim server As New StandInServer.StandIn(8731, _dir)
            server.Start()
        Catch ex As Exception
            ' The stand-in of the start command already listens there.
        End Try
        ' A several-user serial whose subscription date has passed is checked again first.
        Settings.SerialNumber = "STC30AAAAABBBBBCCCCCDDDDD"
        Settings.ActivationCode = "1"
        ' The encrypted type holds "5|" and yesterday's date, a subscription that has run out,
        ' which makes the start check the serial again.
        Settings.SerialNumberType = Utilities.EncryptWord("5|" & Date.Today.AddDays(-1).ToString)
        Dim subscription As String = Settings.SerialNumberType
        _activation.Enqueue(Sub(a)
                                a.optInternet.PerformClick()
                                a.txtSerialNumber.Text = "STC30" : a.txtSN2.Text = "AAAAA" : a.txtSN3.Text = "BBBBB"
                                a.txtSN4.Text = "CCCCC" : a.txtSN5.Text = "DDDDD"
                                a.cmdActivate.PerformClick()
                            End Sub)
        ' After the refusal, the dialog shows again and leaves through Demo.
        _activation.Enqueue(Sub(a) a.cmdDemo.PerformClick())
        RunStartup()
        ' Both queued scripts ran, so the dialog showed twice.
        Assert.Empty(_activation)
        Assert.Equal({"You have entered an invalid Serial Number."}, _messages)
        ' The refused serial is cleared, while the stored subscription value stays as it was.
        Assert.Equal(subscription, Settings.SerialNumberType)
        Assert.Equal("", Settings.SerialNumber)
        Assert.True(SaveTheCatMain.gbDemo)
        Assert.Equal("", Application.OpenForms.OfType(Of frmMain)().Single().FileName)
    End Sub

    <Fact>
    Public Sub EmailActivationRefusesAWrongCode()
        Dim email As String = Nothing
        _activation.Enqueue(Sub(a)
                                a.optEmail.PerformClick()
                                a.txtEmailSerialNumber.Text = "STC30" : a.txtEmailSerial2.Text = "AAAAA" : a.txtEmailSerial3.Text = "BBBBB"
                                a.txtEmailSerial4.Text = "CCCCC" : a.txtEmailSerial5.Text = "DDDDD"
                                a.txtActivationCode.Text = "12345" : a.txtEmail.Text = "ann@example.com"
                                a.cmdActivateEmail.PerformClick()
                            End Sub)
        ' The second showing must still hold the code and email typed in the first.
        _activation.Enqueue(Sub(a)
                                Assert.Equal("12345", a.txtActivationCode.Text)
                                email = a.txtEmail.Text
                                a.cmdDemo.PerformClick()
                            End Sub)
        RunStartup()
        Assert.Empty(_activation)
        Assert.Contains("The Activation Code you entered is incorrect.", _messages)
        Assert.Equal("ann@example.com", email)
        Assert.Equal("", Settings.ActivationCode)
    End Sub

    <Fact>
    Public Sub ExpiredTrialGreysOutDemo()
        ' A check date in the past marks the trial as over.
        Settings.NextCheckForUpdates = Date.Today.AddDays(-1)
        Dim demo As String = Nothing
        _activation.Enqueue(Sub(a)
                                demo = a.cmdDemo.Enabled & " " & a.cmdDemo.Text
                                ' Only a purchase goes on from here; the test leaves through Demo.
                                a.cmdDemo.Enabled = True
                                a.cmdDemo.PerformClick()
                            End Sub)
        RunStartup()
        Assert.Equal("False Expired", demo)
    End Sub

    <Fact>
    Public Sub MovedMasterFileIsPickedWhenTheStartMissesIt()
        ' The real master location is kept, and the setting is pointed at a path that does not
        ' exist.
        Dim moved As String = Settings.MasterFileLocation
        Settings.MasterFileLocation = Path.Combine(_dir, "gone", "Master.stcmf")
        _activation.Enqueue(Sub(a) a.cmdDemo.PerformClick())
        ' The missing-file message is answered "No", then the file picker is given the real master
        ' file.
        _answers.Enqueue("No")
        _answers.Enqueue(moved)
        Dim startup As frmStartup = RunStartup()
        Assert.Contains(_messages, Function(m) m IsNot Nothing AndAlso m.Contains("Unable to find your Save the Cat master file"))
        Assert.Equal(moved, Settings.MasterFileLocation)
        Assert.Equal("Ann", startup.UserInformation.FirstName)
    End Sub

    <Fact>
    Public Sub SecondLaunchHandsItsFileToTheEmptyWindow()
        Dim frm As frmMain = Open()
        Dim story As String = NewStory(frm, "Handed")
        frm.mnuFClose.PerformClick()
        Dim args As New ObjectModel.ReadOnlyCollection(Of String)({story})
        ' OnStartupNextInstance is protected, so reflection passes the story path as if a second
        ' launch had been given it; the closed, empty window takes the file.
        GetType(Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase).GetMethod("OnStartupNextInstance", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(RensaVan.My.MyProject.Application, {New Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs(args, True)})
        Assert.Equal(story, frm.FileName)
        Assert.True(frm.lblCloseScreenplay.Visible)
    End Sub

    <Fact>
    Public Sub NewStoryOpensAndItsWindowStateIsWrittenAtClose()
        Dim frm As frmMain = Open()
        Dim story As String = NewStory(frm, "Heist")
        Assert.Equal(story, frm.FileName)
        ' A new story has 15 beats and the grid shows 30 rows for them.
        Assert.Equal(15, frm.Screenplay.Beats.Count)
        Assert.Equal(30, frm.grdBeats.RowCount)
        Assert.True(frm.menuView.Available)
        frm.mnuFClose.PerformClick()
        ' The first character is 2 when the window is maximised and 1 otherwise, followed by the
        ' fixed "01111".
        Assert.Equal(If(frm.WindowState = FormWindowState.Maximized, "2", "1") & "01111", StoredWindowState(story))
    End Sub

    <Fact>
    Public Sub RecentFilesKeepTheNewestFirst()
        Dim frm As frmMain = Open()
        Dim stories As String() = {NewStory(frm, "A"), NewStory(frm, "B"), NewStory(frm, "C"), NewStory(frm, "D"), NewStory(frm, "E")}
        ' Once frm held a story, File > New opened the later ones in other windows, which are
        ' disposed so only frm remains.
        For Each f As frmMain In Application.OpenForms.OfType(Of frmMain)().Where(Function(m) m IsNot frm).ToList()
            f.Dispose()
        Next
        ' The list holds four entries, newest first, so E, D, C, B remain and A has fallen off.
        Assert.Equal({stories(4), stories(3), stories(2), stories(1)}, {Settings.MostRecentFile1, Settings.MostRecentFile2, Settings.MostRecentFile3, Settings.MostRecentFile4})
        frm.mnuFClose.PerformClick()
        _answers.Enqueue(stories(0))
        frm.menuFOpen.PerformClick()
        Assert.Equal(stories(0), frm.FileName)
        frm.mnuFClose.PerformClick()
        ' After A is reopened the list is A, E, D, C, so item 3 is D. Opening D moves it to the
        ' front, giving D, A, E, C.
        frm.menuORF3.PerformClick()
        Assert.Equal(stories(3), frm.FileName)
        Assert.Equal({stories(3), stories(0), stories(4), stories(2)}, {frm.menuORF1.Text, frm.menuORF2.Text, frm.menuORF3.Text, frm.menuORF4.Text})
        frm.menuORClearList.PerformClick()
        Assert.False(frm.menuORF1.Available)
        Assert.Equal("", Settings.MostRecentFile1)
    End Sub

    <Fact>
    Public Sub ClosingTheStoryEmptiesTheWindow()
        Dim frm As frmMain = Open()
        NewStory(frm, "Closed")
        ' OnClick is protected, so reflection clicks the label as the mouse would.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm.lblCloseScreenplay, {EventArgs.Empty})
        Assert.Equal("", frm.FileName)
        Assert.Null(frm.Screenplay)
        Assert.False(frm.menuView.Available)
        Assert.False(frm.splLogline.Visible)
    End Sub

    <Fact>
    Public Sub NewVersionAndBackupCopyTheStory()
        Dim frm As frmMain = Open(NewStory())
        Dim version As String = Path.Combine(_dir, "Heist v2.stcsf")
        _answers.Enqueue(version)
        ' The new version is saved under the queued path and becomes the window's file.
        frm.mnuFNewVersion.PerformClick()
        Assert.Equal(version, frm.FileName)
        Settings.LastBackupPath = Directory.CreateDirectory(Path.Combine(_dir, "backups")).FullName
        frm.tbFileBackup.PerformClick()
        Assert.Equal({"Backup saved successfully."}, _messages)
        ' The backup file is named after the file with "Backup" appended.
        Assert.Single(Directory.GetFiles(Settings.LastBackupPath, "Heist v2Backup*.stcsf"))
    End Sub

    <Fact>
    Public Sub TitleLoglineGenreAndPageCountEditsAreSaved()
        Dim frm As frmMain = Open()
        Dim story As String = NewStory(frm, "Edited")
        frm.txtTitle.Text = "The Heist"
        frm.txtLogline.Text = "A crew robs a vault."
        frm.txtPageCount.Text = "95"
        frm.cmbGenre.Text = frm.cmbGenre.Items(1).ToString
        ' Each change of active control leaves the previous box and runs its validation, which
        ' stores that field before the close.
        frm.ActiveControl = frm.txtTitle
        frm.ActiveControl = frm.txtPageCount
        frm.ActiveControl = frm.txtLogline
        frm.mnuFClose.PerformClick()
        ' Setting FileName reopens the story, so the checks below read what was saved.
        frm.FileName = story
        Assert.Equal("The Heist", frm.Screenplay.ScreenplayTitle)
        Assert.Equal("A crew robs a vault.", frm.Screenplay.CurrentLogline.Logline)
        Assert.Equal(95, frm.Screenplay.PageCount)
        Assert.Equal(frm.cmbGenre.Items(1).ToString, frm.Screenplay.Genre)
        Assert.Equal("The Heist", frm.txtTitle.Text)
        Assert.Equal("95", frm.txtPageCount.Text)
    End Sub

    <Fact>
    Public Sub HiddenSectionStaysHiddenAfterReopening()
        Dim frm As frmMain = Open()
        Dim story As String = NewStory(frm, "Hidden")
        frm.mnuVHideBeats.PerformClick()
        Assert.True(frm.splBeats.Panel1Collapsed)
        frm.mnuFClose.PerformClick()
        ' Reopening must bring back the collapsed panel and the menu's "Show" caption.
        frm.FileName = story
        Assert.True(frm.splBeats.Panel1Collapsed)
        Assert.Equal("Show Beats", frm.mnuVHideBeats.Text)
        frm.mnuVHideBeats.PerformClick()
        Assert.False(frm.splBeats.Panel1Collapsed)
    End Sub

End Class
