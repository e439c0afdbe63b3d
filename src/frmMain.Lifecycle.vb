' Runs the lifecycle of one screenplay window, which works on one SQLite screenplay file at a
' time. Assigning FileName does the whole open: it closes any previous file, clears undo and redo
' history, adds missing columns to older files, loads the Screenplay, checks for read-only access
' with a forced save, then sizes and lays out the window. The New and Open commands reuse this
' window when it has no file, and otherwise create another frmMain that shares the same
' UserInformation. A four-slot most-recent-file list is kept in My.Settings and redrawn on the
' menus of every open frmMain. Closing a window first closes its screenplay, and closing the last
' one also closes frmStartup when the user database is open.
Imports System.Data.SQLite
Imports CustomMsgBox_SaveTheCat
Imports RensaVan.ScreenplayClasses
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
#Region "Fields"
    ''' <summary>
    ''' An empty string means no screenplay is loaded; the FileName setter, FormClosing,
    ''' menuFNew_Click and OpenScreenplay all branch on this.
    ''' </summary>
    Private _FileName As String = String.Empty
    Private _UserInformation As New UserClasses.UserInformation
    Public _SceneCardControls As New Dictionary(Of Integer, SceneCard)
    Private _BeatList As New List(Of String)
    Private _BoardSections As New GeneralClasses.BoardSections
    ''' <summary>
    ''' Set only as the last step of FormClosing, after the screenplay has been closed.
    ''' </summary>
    Private _isClosing As Boolean = False
    Private _timerFired As Boolean = False
    ''' <summary>
    ''' The undo, redo and tracked-object lists belong to a single file, so the FileName setter
    ''' empties all three on every assignment.
    ''' </summary>
    Private _UndoStack As List(Of UndoRedo) = New List(Of UndoRedo)
    Private _RedoStack As List(Of UndoRedo) = New List(Of UndoRedo)
    Private _UndoRedoObjects As List(Of UndoRedo) = New List(Of UndoRedo)
    Private _skipit As Boolean = False
    Private _SpecialViewConfigured As Boolean = False
    Private _FilterCharacters As List(Of Character) = New List(Of Character)
    Private _FilterLocations As List(Of SceneLocation) = New List(Of SceneLocation)

    ''' <summary>
    ''' Applied to the beats grid, the splitters and several labels in frmMain_Load.
    ''' </summary>
    Private STCBACKGROUNDCOLOR As System.Drawing.Color = Drawing.Color.Peru
    Private STCDarkGrayColor As System.Drawing.Color = Drawing.Color.FromArgb(69, 69, 69)
    Private STCLightGrayColor As System.Drawing.Color = Drawing.Color.FromArgb(204, 204, 204)
    Private STCRedColor As System.Drawing.Color = Drawing.Color.FromArgb(65, 117, 139)
    ''' <summary>
    ''' Seeded from the current millisecond, so the seed always falls between 0 and 999.
    ''' </summary>
    Private _Random As New Random(DateTime.Now.Millisecond)
    Private _ActiveControlName As String = String.Empty
    'custom cursors
    Private _titleIsVisible As Boolean = True
    Private _beatsIsVisible As Boolean = True
    Private _notesIsVisible As Boolean = True
    Private _litterBoxIsVisible As Boolean = True
    Private _boardIsVisible As Boolean = True
    Public ResizingWindow As Boolean = False
    Private GeneralNotesDoubleClicked As Boolean = False
    Private _RowScopeCommit As Boolean = True
    ''' <summary>
    ''' Each of these row markers starts at -1, a value that can never be a valid row index.
    ''' </summary>
    Private _BeatRowInEdit As Int16 = -1
    Private _CharacterRowInEdit As Int16 = -1
    Private _SixRowInEdit As Int32 = -1
    Private _LocationRowInEdit As Int16 = -1
    Private _CharacterObjectRowInEdit As Int16 = -1
    Private _LocationObjectRowInEdit As Int16 = -1
    Private _SetupRowInEdit As Int16 = -1
    Private _PayoffRowInEdit As Int16 = -1

#End Region
#Region "Properties"
    Public Property FileName() As String
        Get
            Return _FileName
        End Get
        Set(ByVal Value As String)

            Dim ErrMessage As String = String.Empty
            ' Switching from an open file clears the window and closes the old connection before
            ' the new one is assigned, so the old connection is not left open.
            If _FileName <> String.Empty Then
                SetupWindowForEmpty()
                _database.Close()
            End If
            _FileName = Value
            _UndoRedoObjects.Clear()
            _UndoStack.Clear()
            _RedoStack.Clear()
            ' Assigning an empty string stops here, after the old file is closed and the history
            ' is cleared.
            If _FileName <> String.Empty Then
                Try
                    _database = New SQLiteConnection("data source=" & _FileName)
                    _database.Open()
                    'Upgrade the database to handle changes
                    Try
                        Dim sql As String = "SELECT TextDescription FROM AttachedObject WHERE AttachedObjectID = 1"
                        Dim adapter As New SQLiteDataAdapter()
                        Dim table As New DataTable
                        Dim command As New SQLiteCommand(sql, _database)
                        adapter.SelectCommand = command
                        adapter.Fill(table)
                    Catch ex As Exception
                        Dim sql As String = "ALTER TABLE AttachedObject ADD TextDescription varchar(1000) NOT NULL DEFAULT ''"
                        Dim command As New SQLiteCommand(sql, _database)
                        command.ExecuteNonQuery()
                    End Try
                    Try
                        Dim sql As String = "SELECT TextNote FROM StickyNote WHERE StickyNoteID = 1"
                        Dim adapter As New SQLiteDataAdapter()
                        Dim table As New DataTable
                        Dim command As New SQLiteCommand(sql, _database)
                        adapter.SelectCommand = command
                        adapter.Fill(table)
                    Catch ex As Exception
                        Dim sql As String = "ALTER TABLE StickyNote ADD TextNote varchar(1000) NOT NULL DEFAULT ''"
                        Dim command As New SQLiteCommand(sql, _database)
                        command.ExecuteNonQuery()
                    End Try
                    Try
                        ' Any exception from this probe, not only a missing column, leads to the
                        ' ALTER. If the ALTER also fails, the outer Catch treats the whole open as
                        ' failed.
                        Dim command As New SQLiteCommand("SELECT MimeType FROM AttachedObject", _database)
                        command.ExecuteScalar()
                    Catch ex As Exception
                        Dim command As New SQLiteCommand("ALTER TABLE AttachedObject ADD MimeType varchar(30) NOT NULL DEFAULT ''", _database)
                        command.ExecuteNonQuery()
                    End Try

                    'Create the screenplay object
                    _Screenplay = New Screenplay
                    ' On a failed load the window returns to the no-file state with the default
                    ' title. It closes itself only if another main window exists, so the
                    ' application always keeps at least one frmMain.
                    If _Screenplay.LoadScreenplay(_database, ErrMessage) = False Then
                        _database.Close()
                        _FileName = String.Empty
                        ' The loop looks for any other frmMain. Finding one is enough to close
                        ' this window, and Exit For stops a second Close call.
                        For Each frm In My.Application.OpenForms
                            If TypeOf frm Is frmMain Then
                                If CType(frm, frmMain) IsNot Me Then
                                    Me.Close()
                                    Exit For
                                End If
                            End If
                        Next
                        Me.lblCloseScreenplay.Visible = False
                        Me.Text = "Save the Cat!®"
                        Exit Property
                    End If

                    'if the file is the new format then the FileIsReadOnly will be set here.  If not found then it will be set
                    'to false and then if in the load the file is read-only it will be set true.
                    Try
                        _Screenplay.Dirty = True 'Set dirty so that will save id diffferent from filename
                        _Screenplay.Save(ErrMessage)
                    Catch ex As Exception
                        ' The catch searches the exception text for "read only" before warning the
                        ' user and setting FileIsReadOnly.
                        If ex.Message.IndexOf("read only") <> 0 Then
                            ShowMessage("This file is read-only so changes will not be saved.", 1)
                            _Screenplay.FileIsReadOnly = True
                        End If
                    End Try
                    Me.Text = _FileName
                Catch ex As Exception
                    With frmError
                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _FileName
                        .ErrorMessage = "Unable to open file."
                        .ex = ex
                        .ShowDialog()
                    End With
                    ' The connection may never have been created if the constructor threw, so it
                    ' is only closed when it exists.
                    If _database IsNot Nothing Then _database.Close()
                    _FileName = String.Empty
                    For Each frm In My.Application.OpenForms
                        If TypeOf frm Is frmMain Then
                            If CType(frm, frmMain) IsNot Me Then
                                Me.Close()
                                Exit For
                            End If
                        End If
                    Next
                    Me.lblCloseScreenplay.Visible = False
                    Exit Property
                End Try

                'Add the file to the most recent file list
                AddMostRecentFile(_FileName)
                'Size window based on screenplay
                If Val(_Screenplay.WindowState.ToString.Substring(0, 1)) = 2 Then
                    'Maximized
                    If Me.WindowState <> FormWindowState.Maximized Then
                        Me.WindowState = FormWindowState.Maximized
                        ' Pumps messages so the maximize is processed before
                        ' LayoutWindowForScreenplay measures the form.
                        Application.DoEvents()
                    End If
                Else
                    If Me.WindowState <> FormWindowState.Normal Then Me.WindowState = FormWindowState.Normal
                    ' Enforces a minimum size and writes it back into the screenplay. For example,
                    ' a stored 200 x 500 window becomes 300 x 748.
                    If _Screenplay.ParentWindowHeight < 300 Then _Screenplay.ParentWindowHeight = 300
                    If _Screenplay.ParentWindowWidth < 748 Then _Screenplay.ParentWindowWidth = 748
                    Me.Height = _Screenplay.ParentWindowHeight
                    Me.Width = _Screenplay.ParentWindowWidth
                End If

                'Layout the screenplay
                LayoutWindowForScreenplay()


                ' The auto tip is shown only after layout, when the menu option is checked.
                If mnuEMPShowAutoTips.Checked = True Then ShowAutoTip()
            End If
        End Set
    End Property
    Public Property UserInformation As UserClasses.UserInformation
        Get
            Return _UserInformation
        End Get
        Set(value As UserClasses.UserInformation)
            _UserInformation = value
        End Set
    End Property
    Public ReadOnly Property Screenplay As Screenplay
        Get
            Return _Screenplay
        End Get
    End Property

#End Region

    Private Sub frmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The timer is stopped first so it cannot fire while the screenplay is being torn down.
        Timer1.Enabled = False
        ' Reuses the close-screenplay click handler with a Nothing sender, so the same closing
        ' steps run as when the user clicks it.
        If _FileName <> String.Empty Then lblCloseScreenplay_Click(Nothing, New EventArgs()) 'need to close the screenplay
        'check and see if only window left and exit app if so
        Dim OnlyOne As Boolean = True
        For Each frm In My.Application.OpenForms
            If TypeOf frm Is frmMain Then
                If CType(frm, frmMain) IsNot Me Then
                    OnlyOne = False
                    Exit For
                End If
            End If
        Next

        'close the frmStartup for teh last screenplay
        If OnlyOne AndAlso Me.UserInformation.Database.State = ConnectionState.Open Then
            frmStartup.Close()
        End If


        _isClosing = True
    End Sub
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        grdBeats.DefaultCellStyle.BackColor = STCBACKGROUNDCOLOR
        grdBeats.DefaultCellStyle.SelectionBackColor = STCBACKGROUNDCOLOR
        splLogline.BackColor = STCBACKGROUNDCOLOR
        optBeats.ForeColor = STCBACKGROUNDCOLOR
        lblLitterBox.ForeColor = STCBACKGROUNDCOLOR
        lblLitterBox.BackColor = Color.White
        lblBoardListView.ForeColor = STCBACKGROUNDCOLOR
        splBeats.BackColor = STCBACKGROUNDCOLOR
        splLogline.BackColor = STCBACKGROUNDCOLOR
        splGeneralNotes.BackColor = STCBACKGROUNDCOLOR
        splBoard.BackColor = STCBACKGROUNDCOLOR
        grdBeats.BackgroundColor = STCBACKGROUNDCOLOR

        ' In demo mode (gbDemo True) the tech support menu is disabled.
        If gbDemo = False Then

            mnuHTechSupport.Enabled = True
        Else
            mnuHTechSupport.Enabled = False
        End If
        ' The auto-tips checkbox must be set before any file is assigned, because the FileName
        ' setter reads it after layout.
        SetAutoTipsMenu()
        Me.Activate()

        SetupMostRecentMenus()

        Me.Focus()

        ' Timer2 starts unless both flags are True. For example, upgrade shown = True and video
        ' shown = False still starts it.
        If My.Settings.Version4UpgradeShown = False Then
            'showmessage to advise about changes and prompt to watch the how to video
            Timer2.Enabled = True
        Else
            If Not My.Settings.ShowedHowToVideo Then
                Timer2.Enabled = True
            End If
        End If

    End Sub
#Region "Most Recent Folder and Most Recent File"


    ''' <summary>
    ''' Each main window has its own menu, so all open frmMain instances are updated together. Every
    ''' slot is hidden first, then only non-empty settings are shown, which hides slots that were
    ''' cleared.
    ''' </summary>
    Private Sub SetupMostRecentMenus()
        'setup the various screenplay windows
        For Each frm In My.Application.OpenForms
            If TypeOf frm Is frmMain Then
                With CType(frm, frmMain)
                    .menuORF1.Visible = False
                    .menuORF2.Visible = False
                    .menuORF3.Visible = False
                    .menuORF4.Visible = False


                    If My.Settings.MostRecentFile1.Length > 0 Then
                        .menuORF1.Visible = True
                        .menuORF1.Text = My.Settings.MostRecentFile1
                    End If
                    If My.Settings.MostRecentFile2.Length > 0 Then
                        .menuORF2.Visible = True
                        .menuORF2.Text = My.Settings.MostRecentFile2

                    End If
                    If My.Settings.MostRecentFile3.Length > 0 Then
                        .menuORF3.Visible = True
                        .menuORF3.Text = My.Settings.MostRecentFile3

                    End If
                    If My.Settings.MostRecentFile4.Length > 0 Then
                        .menuORF4.Visible = True
                        .menuORF4.Text = My.Settings.MostRecentFile4

                    End If
                End With

            End If
        Next

    End Sub
    ''' <summary>
    ''' Builds the list from the non-empty slots in order, moves FileName to the front and writes
    ''' back only four entries. For example, slots A,B,C,D and opening C gives C,A,B,D, while
    ''' opening E gives E,A,B,C and D drops off.
    ''' </summary>
    Public Sub AddMostRecentFile(ByVal FileName As String)

        Dim templist As New List(Of String)

        If My.Settings.MostRecentFile1.Length > 0 Then templist.Add(My.Settings.MostRecentFile1)
        If My.Settings.MostRecentFile2.Length > 0 Then templist.Add(My.Settings.MostRecentFile2)
        If My.Settings.MostRecentFile3.Length > 0 Then templist.Add(My.Settings.MostRecentFile3)
        If My.Settings.MostRecentFile4.Length > 0 Then templist.Add(My.Settings.MostRecentFile4)

        For Each Item As String In templist
            ' The match is an exact, case-sensitive string comparison. Exit For is required
            ' because removing an item during For Each would throw on the next iteration.
            If Item = FileName Then
                templist.Remove(Item)
                Exit For
            End If
        Next

        ' After the insert the list can hold five entries, and the loop below ignores the fifth.
        templist.Insert(0, FileName)

        My.Settings.MostRecentFile1 = String.Empty
        My.Settings.MostRecentFile2 = String.Empty
        My.Settings.MostRecentFile3 = String.Empty
        My.Settings.MostRecentFile4 = String.Empty

        For I As Integer = 0 To templist.Count - 1
            Select Case I + 1
                Case 1
                    My.Settings.MostRecentFile1 = templist(I)
                Case 2
                    My.Settings.MostRecentFile2 = templist(I)
                Case 3
                    My.Settings.MostRecentFile3 = templist(I)
                Case 4
                    My.Settings.MostRecentFile4 = templist(I)
            End Select
        Next

        ' Saving persists the reordered list before every window's menus are refreshed.
        My.Settings.Save()

        SetupMostRecentMenus()
    End Sub
    Private Sub menuORClearList_Click(sender As Object, e As EventArgs) Handles menuORClearList.Click
        ' Blanking the four slots makes SetupMostRecentMenus hide every recent-file item on all
        ' main windows.
        My.Settings.MostRecentFile1 = String.Empty
        My.Settings.MostRecentFile2 = String.Empty
        My.Settings.MostRecentFile3 = String.Empty
        My.Settings.MostRecentFile4 = String.Empty
        SetupMostRecentMenus()
    End Sub

#End Region

    ''' <summary>
    ''' Reads the AUTOTIPS flag from the master settings database, not from the screenplay file, so
    ''' the choice applies to every window.
    ''' </summary>
    Private Sub SetAutoTipsMenu()
        Dim sql As String
        Dim command As SQLiteCommand
        Dim dset As DataTable
        Dim Conn As New SQLiteConnection("data source=" & My.Settings.MasterFileLocation)
        ' A failure to open is caught and ignored, and execution continues to the query.
        Try
            Conn.Open()
        Catch ex As Exception

        End Try
        sql = "SELECT Value FROM DefaultSetting WHERE Setting = 'AUTOTIPS'"
        command = New SQLiteCommand(sql, Conn)

        Dim adapter As New SQLiteDataAdapter()
        dset = New DataTable
        adapter.SelectCommand = command
        adapter.Fill(dset)

        ' With no stored row, the setting is created as 'Y' and tips default to on. The same
        ' command object is reused for the INSERT by replacing its text.
        If dset.Rows.Count = 0 Then
            sql = "INSERT INTO DefaultSetting (Setting,Value) " _
            & "Values ('AUTOTIPS','Y')"
            command.CommandText = sql
            command.ExecuteNonQuery()
            mnuEMPShowAutoTips.Checked = True
        Else
            ' Values other than "Y" or "N" leave the checkbox as it was.
            Select Case dset.Rows(0)("VALUE")
                Case "Y"
                    mnuEMPShowAutoTips.Checked = True
                Case "N"
                    mnuEMPShowAutoTips.Checked = False
            End Select
        End If
        command.Dispose()
        Conn.Close()
        Conn.Dispose()
    End Sub


    Private Sub FillInBeats()
        _BeatList.Clear()
        Try
            ' Interleaves label and description for beats 1 to 15, giving 30 entries: index 2k
            ' holds the label for beat k+1 and index 2k+1 its description. Beats is zero-based,
            ' hence I - 1. An exception leaves the entries added so far in place.
            For I As Int16 = 1 To 15
                _BeatList.Add(_BoardSections.BeatLabelForBeat(I))
                _BeatList.Add(_Screenplay.Beats(I - 1).Description)

            Next
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error filling in beats."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub


    Private Sub menuFNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbFileNew.Click, menuFNew.Click
        Dim dest As String 'destination file path
        Dim sourceStream As Object

        'pop up file dialog for new file location
        Dim LastLocation As String = My.Settings.LastSavePath

        ' The folder falls back to My Documents when no path is saved or the saved folder no
        ' longer exists. A trailing backslash is removed before the existence check.
        If LastLocation = String.Empty Then
            LastLocation = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        End If
        If LastLocation.EndsWith("\") Then LastLocation = LastLocation.Substring(0, LastLocation.LastIndexOf("\"))
        If Not System.IO.Directory.Exists(LastLocation) Then
            LastLocation = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        End If
        Dim saveFile As New SaveFileDialog
        saveFile.Title = "Enter File Name and Select Location"
        saveFile.FileName = "NewScreenplay.stcsf"
        saveFile.Filter = "(Save the Cat! 3 File)*.stcsf|*.stcsf"
        saveFile.AddExtension = True
        saveFile.InitialDirectory = LastLocation
        If saveFile.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        dest = saveFile.FileName
        ' The new file is a copy of the SaveTheCatStory template stored in the assembly's
        ' Databases resources. sourceStream is late-bound, so Write and length are resolved at run
        ' time.
        sourceStream = New System.Resources.ResourceManager("SaveTheCat.Databases", GetType(My.Resources.Databases).Assembly).GetObject("SaveTheCatStory")
        Try
            ' FileMode.Create overwrites an existing file with the same name.
            Dim fs As New System.IO.FileStream(dest, System.IO.FileMode.Create)

            fs.Write(sourceStream, 0, sourceStream.length)
            fs.Close()
            fs.Dispose()
        Catch ex As Exception
            ' After this message only the new story is given up; every open window stays.
            ShowMessage("Unable to create the file due to: " & ex.Message, 1)
            Exit Sub
        End Try

        My.Settings.LastSavePath = System.IO.Path.GetDirectoryName(dest)
        My.Settings.Save()

        ' Defaults are written into the copy before it is opened, so the setter loads an already
        ' populated file.
        PopulateDefaultsInFile(dest)
        ' An empty window takes the new file itself. Otherwise a new window is created, sharing
        ' this UserInformation, and the file is assigned only after it is shown.
        If _FileName = String.Empty Then
            Me.FileName = dest
            Exit Sub
        End If
        Dim newfrmMain As New frmMain
        newfrmMain.UserInformation = Me._UserInformation
        newfrmMain.Show()

        newfrmMain.FileName = dest
    End Sub

    Public Sub OpenScreenplay(ByVal FileName As String)
        Dim Open As Boolean = False
        'If the screenplay is already open then show it
        If Me.FileName = FileName Then
            Me.Focus()
            Exit Sub
        End If
        ' Every other window holding this file is focused, and opening it again is skipped.
        For Each frm In My.Application.OpenForms
            If TypeOf frm Is frmMain Then
                If CType(frm, frmMain).FileName = FileName Then
                    frm.Focus()
                    Open = True
                End If
            End If
        Next

        If Open = False Then 'need to open it
            If System.IO.File.Exists(FileName) = False Then
                ShowMessage(FileName & vbCrLf & "no longer exists.", 1)
                Exit Sub
            End If
            'if not used then do the open else create a new instance with new form

            If _FileName = String.Empty Then
                Me.FileName = FileName
            Else
                Dim newForm As New frmMain
                newForm.Show()
                newForm.UserInformation = Me._UserInformation
                newForm.FileName = FileName
                ' A failed load leaves FileName empty. Because this window is still open, the
                ' setter has already closed newForm, and setting it to Nothing only drops the
                ' reference.
                If newForm.FileName <> String.Empty Then
                    newForm.Show()
                Else
                    newForm = Nothing
                End If
            End If
        End If

    End Sub




End Class
