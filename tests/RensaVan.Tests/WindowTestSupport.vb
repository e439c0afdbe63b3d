Imports System.Reflection
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports RensaVan.ScreenplayClasses

' The windows share one thread, one display and one set of settings: the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' What the tests of the program's windows share. Each test has its own folder and a master file with
' its user, set in the settings as the start leaves them (trial off, first-start offers shown). A
' timer answers the windows the program opens, as a user would: a question Yes, a message OK (both
' noted), a modal tip closed, a file dialog the next queued path, an error window noted and closed; a
' class answers its own windows in AnswerFor. After the test its windows are disposed and no error
' may be left noted.
Public MustInherit Class WindowTest
    Implements IDisposable

    Protected ReadOnly _dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "rv-" & Guid.NewGuid.ToString("N"))).FullName
    Protected ReadOnly _errors As New List(Of String)
    Protected ReadOnly _messages As New List(Of String)
    Protected ReadOnly _questions As New List(Of String)
    ' Paths for the file dialogs, in order.
    Protected ReadOnly _answers As New Queue(Of String)
    Friend ReadOnly Settings As RensaVan.My.MySettings = RensaVan.My.MySettings.Default
    Protected ReadOnly _user As UserClasses.UserInformation = NewUser(_dir)
    Private ReadOnly _formsBefore As List(Of Form) = Application.OpenForms.Cast(Of Form)().ToList()
    Private ReadOnly _answered As New List(Of Form)
    Private _inDialog As Action(Of Form)
    Private _dialogType As Type
    Private WithEvents _timer As New Timer With {.Interval = 100}

    Protected Sub New()
        SaveTheCatMain.gbDemo = False
        AddHandler Application.ThreadException, AddressOf NoteException
        _timer.Start()
    End Sub

    ' A master file with its user and default colours, and the settings a start leaves when the
    ' licence is agreed and the first-start offers are shown (no serial number), saved.
    Public Shared Function NewUser(folder As String) As UserClasses.UserInformation
        Dim master As String = Path.Combine(folder, "Master.stcmf")
        File.WriteAllBytes(master, RensaVan.My.Resources.Databases.SaveTheCatUserData)
        Dim db As New SQLiteConnection("data source=" & master)
        db.Open()
        Dim user As New UserClasses.UserInformation With {.FirstName = "Ann", .LastName = "Lee"}
        Dim err As String = ""
        Assert.True(user.InsertNewRecord(db, err), err)
        Assert.True(user.CreateDefaultColorCodes(err), err)
        With RensaVan.My.MySettings.Default
            .Reload()
            .MasterFileLocation = master
            .AgreedToLicense = "YES"
            .SerialNumber = "" : .ActivationCode = "" : .NextCheckForUpdates = Nothing
            .CallUpgrade = False : .SampleFilesShown = True : .Version4UpgradeShown = True : .ShowedHowToVideo = True
            .MostRecentFile1 = "" : .MostRecentFile2 = "" : .MostRecentFile3 = "" : .MostRecentFile4 = ""
            .Save()
        End With
        ' Mono's file dialogs open in the folder they used last, kept in ~/.mono; one since deleted
        ' stops them with a message. They open in this folder instead.
        Type.GetType("System.Windows.Forms.MWFConfig, System.Windows.Forms").GetMethod("SetValue").Invoke(Nothing, {"FileDialog", "LastFolder", folder})
        Return user
    End Function

    ' An exception out of an event handler is noted, as the program has no handler of its own.
    Private Sub NoteException(sender As Object, e As Threading.ThreadExceptionEventArgs)
        _errors.Add(e.Exception.ToString())
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        _timer.Stop()
        RemoveHandler Application.ThreadException, AddressOf NoteException
        For Each f As Form In Application.OpenForms.Cast(Of Form)().Except(_formsBefore).ToList()
            f.Dispose()
        Next
        Assert.True(_errors.Count = 0, String.Join(vbLf, _errors))
    End Sub

    Private Sub AnswerWindows(sender As Object, e As EventArgs) Handles _timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(w) w.Visible).Except(_answered).ToList()
            Dim answer As Action = Nothing
            If _inDialog IsNot Nothing AndAlso f.GetType() Is _dialogType Then
                Dim work As Action(Of Form) = _inDialog
                _inDialog = Nothing
                answer = Sub() work(f)
            Else
                answer = AnswerFor(f)
            End If
            If answer Is Nothing Then Continue For
            ' Posted: the tick ends first, so that the windows the answer opens are answered by later
            ' ticks (the timer does not tick again while its handler runs). Until the answer is done
            ' the window is not answered again; a window shown again afterwards is.
            _answered.Add(f)
            f.BeginInvoke(Sub()
                              Try
                                  answer()
                              Finally
                                  _answered.Remove(f)
                              End Try
                          End Sub)
        Next
    End Sub

    ' The answer to a window, or Nothing to leave it. A class answers its own windows, then calls this.
    Protected Overridable Function AnswerFor(f As Form) As Action
        If TypeOf f Is frmMessage Then
            Dim m As frmMessage = CType(f, frmMessage)
            Return Sub()
                       _messages.Add(m.lblMessage.Text)
                       If m.cmdYes.Visible Then _questions.Add(m.lblMessage.Text)
                       m.DialogResult = If(m.cmdYes.Visible, DialogResult.Yes, DialogResult.OK)
                   End Sub
        ElseIf TypeOf f Is frmError Then
            Return Sub()
                       _errors.Add(CType(f, frmError).ErrorMessage & " " & CType(f, frmError).rtfError.Text)
                       f.DialogResult = DialogResult.Cancel
                   End Sub
        ElseIf TypeOf f Is frmHelp AndAlso f.Modal Then
            Return AddressOf f.Close
        ElseIf f.GetType().Name = "DialogForm" AndAlso _answers.Count > 0 Then
            Dim dialog As FileDialog = f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
            Dim field = Function(name As String) GetType(FileDialog).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)
            Dim answer As String = _answers.Dequeue()
            Return Sub()
                       CType(field("fileNameComboBox"), ComboBox).Text = answer
                       CType(field("openSaveButton"), Button).PerformClick()
                   End Sub
        End If
        Return Nothing
    End Function

    ' Runs open, which shows a modal window of type T, and does work inside that window.
    Protected Sub InDialog(Of T As Form)(open As Action, work As Action(Of T))
        _dialogType = GetType(T)
        _inDialog = Sub(f) work(CType(f, T))
        open()
        Assert.Null(_inDialog)
    End Sub

    ' A story as File > New makes it, with title, genre, logline and the 15 beats written; seed adds
    ' the test's own records and may change the story before it is saved.
    Protected Function NewStory(Optional seed As Action(Of SQLiteConnection, Screenplay) = Nothing) As String
        Dim story As String = Path.Combine(_dir, Guid.NewGuid.ToString("N") & ".stcsf")
        File.WriteAllBytes(story, RensaVan.My.Resources.Databases.SaveTheCatStory)
        Using frm As New frmMain With {.UserInformation = _user}
            Assert.True(CBool(GetType(frmMain).GetMethod("PopulateDefaultsInFile", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, {story})))
        End Using
        Using db As New SQLiteConnection("data source=" & story)
            db.Open()
            Dim scrn As New Screenplay
            Dim err As String = ""
            Assert.True(scrn.LoadScreenplay(db, err), err)
            scrn.ScreenplayTitle = "Heist"
            scrn.Genre = "Golden Fleece"
            scrn.CurrentLogline.Logline = "A crew robs a vault."
            For Each b As Beat In scrn.Beats
                b.Description = "Beat " & b.BeatNumber
            Next
            seed?.Invoke(db, scrn)
            Assert.True(scrn.Save(err), err)
        End Using
        Return story
    End Function

    ' The user's main window, shown, with the story open if one is given.
    Protected Function Open(Optional story As String = Nothing) As frmMain
        Dim frm As New frmMain With {.UserInformation = _user}
        frm.Show()
        If story IsNot Nothing Then frm.FileName = story
        Application.DoEvents()
        Return frm
    End Function

    ' The start as the program runs it, until it has opened a main window.
    Protected Function RunStartup() As frmStartup
        Settings.Save()
        Dim frm As New frmStartup
        frm.Show()
        WaitFor(Function() Application.OpenForms.OfType(Of frmMain)().Any())
        Return frm
    End Function

    ' Lets the windows work until done holds, for half a minute at the most.
    Protected Shared Sub WaitFor(done As Func(Of Boolean))
        Dim deadline As Date = Date.Now.AddSeconds(30)
        Do Until done() OrElse Date.Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Protected Shared Function Reload(story As String) As Screenplay
        Dim db As New SQLiteConnection("data source=" & story)
        db.Open()
        Dim scrn As New Screenplay
        Dim err As String = ""
        Assert.True(scrn.LoadScreenplay(db, err), err)
        Return scrn
    End Function

    ' A small picture file of that name in the test's folder.
    Protected Function NewPicture(name As String) As String
        Dim png As String = Path.Combine(_dir, name)
        Using bmp As New Drawing.Bitmap(8, 8)
            bmp.Save(png, Drawing.Imaging.ImageFormat.Png)
        End Using
        Return png
    End Function

    ' Runs sql on the story file; a value, if given, stands for @ID.
    Protected Shared Function Scalar(story As String, sql As String, Optional id As Object = Nothing) As Object
        Using db As New SQLiteConnection("data source=" & story)
            db.Open()
            Dim cmd As New SQLiteCommand(sql, db)
            If id IsNot Nothing Then cmd.Parameters.AddWithValue("@ID", id)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ' Raises a control's event as the user's action would, through its On<Event> (OnClick, ...).
    Protected Shared Sub Raise(target As Control, method As String, e As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public,
                                   Nothing, New Type() {e.GetType()}, Nothing).Invoke(target, New Object() {e})
    End Sub

End Class
