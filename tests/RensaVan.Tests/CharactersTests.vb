Imports System.Data.SQLite
Imports System.Reflection
Imports System.Windows.Forms
Imports RensaVan.ScreenplayClasses

' Characters, locations, beats, loglines and colour coding, through frmMain with a story open.
' A timer answers the windows the handlers open: a question gets Yes, a message its OK, the
' major-turn dialog Proceed, and an error window is noted and closed.
<Collection("Windows")>
Public Class CharactersTests
    Implements IDisposable

    Private ReadOnly _dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "rv-chars-" & Guid.NewGuid.ToString("N"))).FullName
    Private ReadOnly _errors As New List(Of String)
    Private ReadOnly _questions As New List(Of String)
    Private WithEvents _timer As New Timer With {.Interval = 100}
    Private ReadOnly _formsBefore As List(Of Form) = Application.OpenForms.Cast(Of Form)().ToList()
    ' Work to do once inside a modal dialog of the given type.
    Private _inDialog As Action(Of Form)
    Private _dialogType As Type
    Private _user As UserClasses.UserInformation

    Public Sub New()
        RensaVan.SaveTheCatMain.gbDemo = False
        UseNewMasterFile()
        _timer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Stop()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().Except(_formsBefore).ToList()
            f.Dispose()
        Next
        Assert.True(_errors.Count = 0, String.Join(vbLf, _errors))
    End Sub

    Private Sub AnswerDialogs(sender As Object, e As EventArgs) Handles _timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If _inDialog IsNot Nothing AndAlso f.GetType() Is _dialogType AndAlso f.Visible Then
                Dim work As Action(Of Form) = _inDialog
                _inDialog = Nothing
                ' Posted, so that the windows it opens are answered by later ticks.
                f.BeginInvoke(Sub() work(f))
            ElseIf TypeOf f Is frmMessage AndAlso f.Visible Then
                Dim m As frmMessage = CType(f, frmMessage)
                If m.cmdYes.Visible Then _questions.Add(m.lblMessage.Text)
                m.DialogResult = If(m.cmdYes.Visible, DialogResult.Yes, DialogResult.OK)
            ElseIf TypeOf f Is frmError AndAlso f.Visible Then
                _errors.Add(CType(f, frmError).ErrorMessage & " " & CType(f, frmError).rtfError.Text)
                f.DialogResult = DialogResult.Cancel
            ElseIf TypeOf f Is frmInitialBeatCards AndAlso f.Visible Then
                CType(f, frmInitialBeatCards).cmdProceed.PerformClick()
            ElseIf TypeOf f Is frmHelp AndAlso f.Visible Then
                f.Close()
            End If
        Next
    End Sub

    ' Raises a control's event as the user's action would (OnClick, OnValidated, ...).
    Private Shared Sub Raise(target As Control, method As String, e As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public,
                                   Nothing, New Type() {e.GetType()}, Nothing).Invoke(target, New Object() {e})
    End Sub

    ' Types text into a field and leaves it.
    Private Shared Sub TypeInto(box As TextBox, text As String)
        box.Text = text
        Raise(box, "OnValidated", EventArgs.Empty)
    End Sub

    ' Runs work inside the next modal dialog of type T while action opens it.
    Private Sub InDialog(Of T As Form)(action As Action, work As Action(Of T))
        _dialogType = GetType(T)
        _inDialog = Sub(f) work(CType(f, T))
        action()
        Assert.Null(_inDialog)
    End Sub

    ' A master file with the default colour codes, and a new story made as File > New makes it.
    Private Function NewStory(Optional prepare As Action(Of Screenplay) = Nothing) As String
        Dim master As String = Path.Combine(_dir, Guid.NewGuid.ToString("N") & ".stcmf")
        File.WriteAllBytes(master, RensaVan.My.Resources.Databases.SaveTheCatUserData)
        Dim mdb As New SQLiteConnection("data source=" & master)
        mdb.Open()
        Dim err As String = ""
        Dim user As New UserClasses.UserInformation With {.FirstName = "Ann", .LastName = "Lee", .SerialNumber = "S1"}
        Assert.True(user.InsertNewRecord(mdb, err), err)
        Assert.True(user.CreateDefaultColorCodes(err), err)
        _user = user

        Dim story As String = Path.Combine(_dir, Guid.NewGuid.ToString("N") & ".stcsf")
        File.WriteAllBytes(story, RensaVan.My.Resources.Databases.SaveTheCatStory)
        Dim frm As New frmMain With {.UserInformation = user}
        Assert.True(CBool(GetType(frmMain).GetMethod("PopulateDefaultsInFile", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, New Object() {story})))
        frm.Dispose()
        If prepare IsNot Nothing Then
            Using db As New SQLiteConnection("data source=" & story)
                db.Open()
                Dim scrn As New Screenplay
                Assert.True(scrn.LoadScreenplay(db, err), err)
                prepare(scrn)
                Assert.True(scrn.Save(err), err)
            End Using
        End If
        Return story
    End Function

    Private Function Open(story As String) As frmMain
        Dim frm As New frmMain With {.UserInformation = _user}
        frm.Show()
        frm.FileName = story
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Function Reload(story As String) As Screenplay
        Dim db As New SQLiteConnection("data source=" & story)
        db.Open()
        Dim scrn As New Screenplay
        Dim err As String = ""
        Assert.True(scrn.LoadScreenplay(db, err), err)
        Return scrn
    End Function

    ' Clicks the name row of the item with this name.
    Private Shared Sub ClickRow(grid As DataGridView, name As String)
        Dim row As Integer = Enumerable.Range(0, grid.RowCount).First(Function(r) CStr(grid.Rows(r).Cells(1).Value) = name)
        grid.CurrentCell = grid.Rows(row).Cells(1)
        Raise(grid, "OnCellClick", New DataGridViewCellEventArgs(1, row))
    End Sub

    <Fact>
    Public Sub CharacterIsAddedFilledWalkedAndDeleted()
        Dim story As String = NewStory()
        Dim frm As frmMain = Open(story)
        frm.optCharacters.Checked = True
        For Each name As String In {"zed", "amy"}
            frm.mnuSCharacterAdd.PerformClick()
            Assert.True(frm.pnlCharacter.Visible)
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
        frm.Dispose()

        frm = Open(story)
        frm.optCharacters.Checked = True
        ClickRow(frm.grdCharacters, "AMY")
        Assert.Equal({"AMY", "31", "A thief", "Left-handed", "Money", "Trust"},
                     {frm.txtCharacterName.Text, frm.txtAge.Text, frm.txtCharacterDescription.Text, frm.txtCharacterNotes.Text, frm.txtCharacterWants.Text, frm.txtCharacterNeeds.Text})
        Assert.True(frm.optGenderFemale.Checked)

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
        For Each name As String In {"vault", "bank"}
            frm.mnuSLocationAdd.PerformClick()
            TypeInto(frm.txtLocation, name)
        Next
        TypeInto(frm.txtLocationDescription, "Marble hall")
        TypeInto(frm.txtLocationNotes, "Cameras")
        Raise(frm.cmdNextLocation, "OnClick", EventArgs.Empty)
        Assert.Equal("VAULT", frm.txtLocation.Text)
        Raise(frm.cmdPreviousLocation, "OnClick", EventArgs.Empty)
        Assert.Equal("Marble hall", frm.txtLocationDescription.Text)
        Raise(frm.cmdCloseLocationDetail, "OnClick", EventArgs.Empty)
        Assert.False(frm.pnlLocation.Visible)
        Assert.Equal("BANK", frm.grdLocations.Rows(0).Cells(1).Value)
        frm.Dispose()

        frm = Open(story)
        frm.optLocations.Checked = True
        ClickRow(frm.grdLocations, "BANK")
        Assert.True(frm.pnlLocation.Visible)
        Assert.Equal({"BANK", "Marble hall", "Cameras"}, {frm.txtLocation.Text, frm.txtLocationDescription.Text, frm.txtLocationNotes.Text})
        frm.mnuSLocationDelete.PerformClick()
        Assert.Single(_questions)
        Assert.Equal("VAULT", Assert.Single(Reload(story).SceneLocations).Location)
    End Sub

    <Fact>
    Public Sub AttachmentDroppedOnACharacterRowBecomesItsPicture()
        Dim png As String = Path.Combine(_dir, "face.png")
        Using bmp As New Drawing.Bitmap(8, 8)
            bmp.Save(png, Drawing.Imaging.ImageFormat.Png)
        End Using
        Dim attachment As ScreenplayClasses.AttachedObject = Nothing
        Dim story As String = NewStory(Sub(s)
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
        Dim cell As Drawing.Rectangle = frm.grdCharacters.GetCellDisplayRectangle(1, 1, False)
        Dim at As Drawing.Point = frm.grdCharacters.PointToScreen(New Drawing.Point(cell.X + 5, cell.Y + 5))
        Dim data As New DataObject(frm.Screenplay.AttachedObjects(0))
        Raise(frm.grdCharacters, "OnDragDrop", New DragEventArgs(data, 0, at.X, at.Y, DragDropEffects.Link, DragDropEffects.Link))

        Dim link As CharacterObject = Assert.Single(Reload(story).Characters(0).CharacterObjects)
        Assert.Equal(attachment.AttachedObjectID, link.AttachedObjectID)
        Assert.Equal(1, link.PrimaryDisplayFlag)
        Assert.Equal(8, CType(frm.grdCharacters.Rows(0).Cells(0).Value, Drawing.Image).Width)
    End Sub

    <Fact>
    Public Sub LastBeatTypedIsSavedAndOffersTheMajorTurnCards()
        Dim story As String = NewStory(Sub(s)
                                           s.ScreenplayTitle = "Heist"
                                           s.Genre = "Golden Fleece"
                                           s.CurrentLogline.Logline = "A thief steals a vault."
                                           For Each b As Beat In s.Beats.Skip(1)
                                               b.Description = "Beat " & b.BeatNumber
                                           Next
                                       End Sub)
        Dim frm As frmMain = Open(story)
        ' Row 1 is the first beat's description.
        frm.grdBeats.Rows(1).Cells(1).Value = "Dawn over the city"
        Dim scrn As Screenplay = Reload(story)
        Assert.Equal("Dawn over the city", scrn.Beats(0).Description)
        Assert.Equal(15, scrn.SceneCards.Count)
        Assert.Equal("Opening Image" & vbCrLf & "Dawn over the city", scrn.SceneCards.Single(Function(c) c.BeatCardNumber = 1).Description)
    End Sub

    <Fact>
    Public Sub LoglineIsAddedMadeCurrentAndDeletedAfterTheQuestion()
        Dim story As String = NewStory()
        Dim frm As frmMain = Open(story)
        frm.txtLogline.Text = "first"
        Raise(frm.txtLogline, "OnValidated", EventArgs.Empty)
        frm.mnuSLTShortForm.PerformClick()
        Assert.StartsWith("On the verge of", frm.txtLogline.Text)
        InDialog(Of frmLoglines)(Sub() frm.cmdMyLoglines.PerformClick(),
                                 Sub(dlg)
                                     ' Tick the first logline current, then delete the template one.
                                     Raise(dlg.grdLoglines, "OnCellContentClick", New DataGridViewCellEventArgs(0, 0))
                                     dlg.grdLoglines.CurrentCell = dlg.grdLoglines.Rows(1).Cells(1)
                                     dlg.cmdDelete.PerformClick()
                                     dlg.cmdClose.PerformClick()
                                 End Sub)
        Assert.Single(_questions)
        Assert.Equal("first", frm.txtLogline.Text)
        Dim scrn As Screenplay = Reload(story)
        Assert.Equal("first", Assert.Single(scrn.Loglines).Logline)
        Assert.Equal(1, scrn.Loglines(0).CurrentLoglineFlag)
    End Sub

    <Fact>
    Public Sub RenamedStoryColourIsPickedForACardStripe()
        Dim story As String = NewStory(Sub(s)
                                           Dim err As String = ""
                                           Assert.True(New ScreenplayClasses.SceneCard With {.ScreenplayID = s.ScreenplayID, .OnBoard = 1, .CurrentBeatSection = 1, .PageNumber = "1", .Heading = "VAULT"}.InsertNewRecord(s.Database, err))
                                       End Sub)
        Dim frm As frmMain = Open(story)
        frm.mnuEPPColorCoding.PerformClick()
        Dim codes As frmColorCoding = Application.OpenForms.OfType(Of frmColorCoding)().Single()
        codes.grdColors.Rows(2).Cells(1).Value = "Villain"
        Raise(codes.grdColors, "OnRowValidated", New DataGridViewCellEventArgs(1, 2))
        codes.Close()
        Dim villain As ScreenplayClasses.ColorCode = frm.Screenplay.ColorCodes(2)
        Assert.Equal("Villain", Reload(story).ColorForColorCodeID(villain.ColorCodeID).Description)

        Dim card As SceneCard = frm.pnlBoard.Controls.OfType(Of SceneCard)().Single()
        InDialog(Of frmColorCoding)(Sub() Raise(card.lblColor2, "OnClick", EventArgs.Empty),
                                    Sub(pick)
                                        Dim row As Integer = Enumerable.Range(0, pick.grdColors.RowCount).First(Function(r) CStr(pick.grdColors.Rows(r).Cells(1).Value) = "Villain")
                                        Raise(pick.grdColors, "OnCellClick", New DataGridViewCellEventArgs(1, row))
                                    End Sub)
        Assert.Equal(Drawing.Color.FromArgb(villain.AlphaValue, villain.RedValue, villain.GreenValue, villain.BlueValue).ToArgb(), card.lblColor2.BackColor.ToArgb())
        Assert.Equal(villain.ColorCodeID, Reload(story).SceneCards(0).ColorLegend2ID)
    End Sub

    <Fact>
    Public Sub MasterColourCodeIsDeletedAfterTheQuestion()
        Dim story As String = NewStory()
        Dim frm As frmMain = Open(story)
        frm.mnuEMPColorCoding.PerformClick()
        Dim codes As frmColorCoding = Application.OpenForms.OfType(Of frmColorCoding)().Single()
        Dim count As Integer = _user.ColorCodes.Count
        codes.grdColors.Rows(1).Cells(1).Selected = True
        codes.cmdDelete.PerformClick()
        Assert.Single(_questions)
        Dim again As New UserClasses.UserInformation
        Dim err As String = ""
        Assert.True(again.Init(_user.Database, err), err)
        Assert.True(again.LoadColorCodes(err), err)
        Assert.Equal(count - 1, again.ColorCodes.Count)
    End Sub

End Class
