Imports System.Reflection
Imports System.Data.SQLite
Imports System.Drawing
Imports System.Windows.Forms
Imports RensaVan.ScreenplayClasses

' The board through frmMain with a story open: cards, list view, zoom and the litter box.
<Collection("Windows")>
Public Class BoardTests
    Implements IDisposable

    Private ReadOnly _dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "rv-board-" & Guid.NewGuid.ToString("N"))).FullName
    Private ReadOnly _errors As New List(Of String)
    Private WithEvents _timer As New Timer With {.Interval = 100}
    Private ReadOnly _formsBefore As List(Of Form) = Application.OpenForms.Cast(Of Form)().ToList()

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
    End Sub

    ' Yes to a question, OK to a message; an error window is noted and closed, a tip closed.
    Private Sub AnswerDialogs(sender As Object, e As EventArgs) Handles _timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If TypeOf f Is frmMessage Then
                f.DialogResult = If(CType(f, frmMessage).cmdYes.Visible, DialogResult.Yes, DialogResult.OK)
            ElseIf TypeOf f Is frmError Then
                _errors.Add(CType(f, frmError).ErrorMessage & " " & CType(f, frmError).rtfError.Text)
                f.DialogResult = DialogResult.Cancel
            ElseIf TypeOf f Is frmHelp AndAlso f.Modal Then
                f.Close()
            End If
        Next
    End Sub

    ' A story with title, logline, genre and the 15 beats; seed adds its cards.
    Private Function NewStory(seed As Action(Of SQLiteConnection, Screenplay)) As String
        Dim story As String = Path.Combine(_dir, Guid.NewGuid.ToString("N") & ".stcsf")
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
            seed(db, scrn)
        End Using
        Return story
    End Function

    ' A card on the given page, placed as the board places it.
    Private Shared Function AddCard(db As SQLiteConnection, scrn As Screenplay, heading As String, page As Short, Optional start As Integer = 2000) As ScreenplayClasses.SceneCard
        Dim sect As New GeneralClasses.BoardSections With {.PageCount = 110, .BoardPanelWidth = scrn.BoardWidth, .BoardPanelHeight = scrn.BoardHeight, .BoardZoomFactor = 1}
        Dim beat As Short = sect.BoardBeatSectionForPageNumber(page)
        Dim card As New ScreenplayClasses.SceneCard With {.ScreenplayID = scrn.ScreenplayID, .Heading = heading, .PageNumber = page.ToString, .OnBoard = 1,
            .CurrentBeatSection = beat, .PositionLeft = sect.LeftForPageNumber(page), .PositionTop = sect.TopForBoardBeatSection(beat), .StartDateTime = New Date(start, 1, 1)}
        card.PercentageHorizontal = CSng((card.PositionLeft - 4) / sect.BoardWidthForBoardBeatSection(beat))
        card.PercentageVertical = CSng(card.PositionTop / scrn.BoardHeight)
        Dim err As String = ""
        Assert.True(card.InsertNewRecord(db, err), err)
        Return card
    End Function

    Private Function Open(story As String) As frmMain
        Dim frm As New frmMain With {.UserInformation = New UserClasses.UserInformation}
        frm.Show()
        frm.FileName = story
        Return frm
    End Function

    Private Shared Function Scalar(story As String, sql As String) As Long
        Using db As New SQLiteConnection("data source=" & story)
            db.Open()
            Return CLng(New SQLiteCommand(sql, db).ExecuteScalar())
        End Using
    End Function

    ' Raises a control's DragDrop as a drop of the card at a point on it.
    Private Shared Sub Drop(target As Control, card As ScreenplayClasses.SceneCard, at As Point)
        Dim screen As Point = target.PointToScreen(at)
        Dim e As New DragEventArgs(New DataObject("RensaVan.ScreenplayClasses.SceneCard", card), 0, screen.X, screen.Y, DragDropEffects.Move, DragDropEffects.Move)
        GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
    End Sub

    <Fact>
    Public Sub AddedCardHasARowAndABoardControlAndAnUndoneDeleteBringsItBack()
        Dim story As String = NewStory(Sub(db, scrn)
                                           Dim vault = AddCard(db, scrn, "INT. VAULT", 30)
                                           Assert.True(New SceneSetup With {.SceneCardID = vault.SceneCardID, .SceneSetup = "a gun"}.InsertNewRecord(db, ""))
                                       End Sub)
        Dim frm As frmMain = Open(story)
        Dim vaultCard As ScreenplayClasses.SceneCard = frm.Screenplay.SceneCards.Single()

        frm.mnuSSceneCardAdd.PerformClick()
        Dim added As ScreenplayClasses.SceneCard = frm.Screenplay.SceneCards.Single(Function(c) c IsNot vaultCard)
        Assert.Equal(2L, Scalar(story, "SELECT COUNT(*) FROM SceneCard"))
        Assert.Equal(vaultCard.PositionLeft + 20, frm._SceneCardControls(added.SceneCardID).Left)
        Assert.Equal(vaultCard.PositionTop, frm._SceneCardControls(added.SceneCardID).Top)
        frm.CloseBigSceneCard()

        ' The X on the card, answered Yes; then Undo.
        Dim onBoard As SceneCard = frm._SceneCardControls(vaultCard.SceneCardID)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(onBoard.lblDeleteCard, {EventArgs.Empty})
        Assert.DoesNotContain(vaultCard, frm.Screenplay.SceneCards)
        Assert.DoesNotContain(onBoard, frm.pnlBoard.Controls.Cast(Of Control))
        Assert.Equal(1L, Scalar(story, "SELECT COUNT(*) FROM SceneCard"))

        frm.mnuSUndoSceneCardDelete.PerformClick()
        Dim restored As ScreenplayClasses.SceneCard = frm.Screenplay.SceneCards.Single(Function(c) c.Heading = "INT. VAULT")
        Assert.Equal("30", restored.PageNumber)
        Assert.Equal(2L, Scalar(story, "SELECT COUNT(*) FROM SceneCard"))
        Assert.Same(frm.pnlBoard, frm._SceneCardControls(restored.SceneCardID).Parent)
        ' The set-up the delete left unlinked is linked to the restored card, not copied.
        Dim setup As SceneSetup = Assert.Single(frm.Screenplay.SceneSetups)
        Assert.Equal(restored.SceneCardID, setup.SceneCardID)
        Assert.Same(setup, Assert.Single(restored.Setups))
        Assert.Equal(1L, Scalar(story, "SELECT COUNT(*) FROM SceneSetup WHERE SceneCardID = " & restored.SceneCardID))
        Assert.True(_errors.Count = 0, String.Join(vbLf, _errors))
    End Sub

    <Fact>
    Public Sub CardDraggedToTheLitterBoxAndBackChangesListAndPanel()
        Dim story As String = NewStory(Sub(db, scrn) AddCard(db, scrn, "INT. VAULT", 30))
        Dim frm As frmMain = Open(story)
        Dim card As ScreenplayClasses.SceneCard = frm.Screenplay.SceneCards.Single()

        Drop(frm.pnlLitterBox, card, New Point(5, 5))
        Assert.Same(card, Assert.Single(frm.Screenplay.LitterBoxCards))
        Assert.Empty(frm.Screenplay.SceneCards)
        Assert.Same(frm.pnlLitterBox, frm._SceneCardControls(card.SceneCardID).Parent)
        Assert.Equal(2L, Scalar(story, "SELECT OnBoard FROM SceneCard"))

        Drop(frm.pnlBoard, card, New Point(600, 300))
        Assert.Same(card, Assert.Single(frm.Screenplay.SceneCards))
        Assert.Empty(frm.Screenplay.LitterBoxCards)
        Assert.Same(frm.pnlBoard, frm._SceneCardControls(card.SceneCardID).Parent)
        Assert.Equal(1L, Scalar(story, "SELECT OnBoard FROM SceneCard"))
        Assert.True(_errors.Count = 0, String.Join(vbLf, _errors))
    End Sub

    <Fact>
    Public Sub ListViewSortsAndFilters()
        Dim colorID, characterID, locationID As Integer
        Dim story As String = NewStory(Sub(db, scrn)
                                           Dim err As String = ""
                                           Dim red As New ColorCode With {.ScreenplayID = scrn.ScreenplayID, .Description = "Red"}
                                           Assert.True(red.InsertNewRecord(db, err), err)
                                           Dim ann As New Character With {.ScreenplayID = scrn.ScreenplayID, .CharacterName = "ANN"}
                                           Assert.True(ann.InsertNewRecord(db, err), err)
                                           Dim docks As New SceneLocation With {.ScreenplayID = scrn.ScreenplayID, .Location = "DOCKS"}
                                           Assert.True(docks.InsertNewRecord(db, err), err)
                                           colorID = red.ColorCodeID : characterID = ann.CharacterID : locationID = docks.SceneLocationID
                                           ' Scene order A B C; by start date B C A.
                                           AddCard(db, scrn, "A", 5, 2020)
                                           Dim b = AddCard(db, scrn, "B", 40, 2010)
                                           b.ColorLegend3ID = colorID
                                           b.SceneLocationID = locationID
                                           Assert.True(b.Save(err), err)
                                           Dim c = AddCard(db, scrn, "C", 70, 2015)
                                           Assert.True(New SceneCardCharacter With {.SceneCardID = c.SceneCardID, .CharacterID = characterID}.InsertNewRecord(db, err), err)
                                       End Sub)
        Dim frm As frmMain = Open(story)
        Dim shown = Function() String.Join(" ", frm.Screenplay.ListViewCards.Select(Function(c) c.Heading))

        frm.tbBoardListView.PerformClick()
        Assert.Equal("A B C", shown())
        Assert.Equal(3, frm.pnlBoardListView.Controls.OfType(Of SceneCard)().Count())
        ' Each card sits under its own beat label.
        Dim cardC As SceneCard = frm.pnlBoardListView.Controls.OfType(Of SceneCard)().Single(Function(c) c.SceneCard.Heading = "C")
        Dim label As Control = frm.pnlBoardListView.Controls.Cast(Of Control)().Single(Function(c) c.Bottom = cardC.Top)
        Assert.Equal("BoardBeatSection:" & cardC.SceneCard.CurrentBeatSection, label.Tag)

        frm.optBoardSortChronological.Checked = True
        Assert.Equal(2, frm.Screenplay.BoardListSortMethod)
        Assert.Equal("B C A", shown())
        frm.optBoardSortSceneOrder.Checked = True
        Assert.Equal("A B C", shown())

        frm.Screenplay.BoardListFilterColorID = colorID
        frm.RefreshBoardListView()
        Assert.Equal("B", shown())
        frm.Screenplay.BoardListFilterColorID = 0
        frm.cmbBoardFilterCharacter.SelectedItem = frm.Screenplay.GetCharacterForCharacterID(characterID)
        Assert.Equal("C", shown())
        frm.cmbBoardFilterCharacter.SelectedIndex = 0
        frm.cmbBoardFilterLocation.SelectedItem = frm.Screenplay.GetLocationForLocationID(locationID)
        Assert.Equal("B", shown())
        Assert.True(_errors.Count = 0, String.Join(vbLf, _errors))
    End Sub

    <Fact>
    Public Sub ZoomResizesTheBoardAndIsKeptAfterReopening()
        Dim story As String = NewStory(Sub(db, scrn) AddCard(db, scrn, "INT. VAULT", 30))
        Dim frm As frmMain = Open(story)
        Dim width As Integer = frm.Screenplay.BoardWidth
        Dim height As Integer = frm.Screenplay.BoardHeight

        frm.mnuVBZLarger.PerformClick()
        Assert.Equal(2S, frm.Screenplay.BoardZoomFactor)
        Assert.Equal(CInt(width / 0.9166), frm.Screenplay.BoardWidth)
        Assert.Equal(frm.Screenplay.BoardWidth, frm.pnlBoard.Width)
        Assert.Equal(CInt(height / 0.9166), frm.pnlBoard.Height)
        Assert.Equal(162, frm._SceneCardControls.Values.Single().Height)

        frm.mnuFClose.PerformClick()
        frm.FileName = story
        Assert.Equal(2S, frm.Screenplay.BoardZoomFactor)
        Assert.Equal(CInt(width / 0.9166), frm.Screenplay.BoardWidth)
        Assert.Equal(CInt(height / 0.9166), frm.pnlBoard.Height)
        Assert.True(_errors.Count = 0, String.Join(vbLf, _errors))
    End Sub

End Class
