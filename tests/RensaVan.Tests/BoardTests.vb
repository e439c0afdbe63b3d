Imports System.Data.SQLite
Imports System.Drawing
Imports System.Windows.Forms
Imports RensaVan.ScreenplayClasses

' The board through frmMain with a story open: cards, list view, zoom and the litter box.
<Collection("Windows")>
Public Class BoardTests
    Inherits WindowTest

    ' A card on the given page, placed as the board places it.
    Private Shared Function AddCard(db As SQLiteConnection, scrn As Screenplay, heading As String, page As Short, Optional start As Integer = 2000) As ScreenplayClasses.SceneCard
        ' The helper gets a fixed page count of 110, zoom factor 1 and the story's own board width
        ' and height; the card's beat section, left and top are all read from it for the given
        ' page, so the seeded card sits where that mapping puts it.
        Dim sect As New GeneralClasses.BoardSections With {.PageCount = 110, .BoardPanelWidth = scrn.BoardWidth, .BoardPanelHeight = scrn.BoardHeight, .BoardZoomFactor = 1}
        ' The beat section comes from the page, and the top then comes from that section rather
        ' than from the page itself.
        Dim beat As Short = sect.BoardBeatSectionForPageNumber(page)
        ' OnBoard = 1 marks a board card (the litter-box test reads 2 after a drop there).
        ' StartDateTime is 1 January of the given year, so the default 2000 or the years passed in
        ' ListViewSortsAndFilters fix the chronological order apart from the page order.
        Dim card As New ScreenplayClasses.SceneCard With {.ScreenplayID = scrn.ScreenplayID, .Heading = heading, .PageNumber = page.ToString, .OnBoard = 1,
            .CurrentBeatSection = beat, .PositionLeft = sect.LeftForPageNumber(page), .PositionTop = sect.TopForBoardBeatSection(beat), .StartDateTime = New Date(start, 1, 1)}
        ' The horizontal percentage takes 4 off the left position before dividing by the width of
        ' the card's own beat section.
        card.PercentageHorizontal = CSng((card.PositionLeft - 4) / sect.BoardWidthForBoardBeatSection(beat))
        ' The vertical percentage is a share of the whole board height, not of the section.
        card.PercentageVertical = CSng(card.PositionTop / scrn.BoardHeight)
        Dim err As String = ""
        ' A failed insert fails the test with the error text; callers then use the card's
        ' SceneCardID, which they expect the insert to have set.
        Assert.True(card.InsertNewRecord(db, err), err)
        Return card
    End Function

    ' Raises a control's DragDrop as a drop of the card at a point on it.
    Private Shared Sub Drop(target As Control, card As ScreenplayClasses.SceneCard, at As Point)
        ' DragEventArgs carries screen coordinates, so the point on the target is turned into
        ' screen coordinates first.
        Dim screen As Point = target.PointToScreen(at)
        ' The card is stored under its type's full name as the data format, with Move both allowed
        ' and chosen and a key state of 0.
        Raise(target, "OnDragDrop", New DragEventArgs(New DataObject("RensaVan.ScreenplayClasses.SceneCard", card), 0, screen.X, screen.Y, DragDropEffects.Move, DragDropEffects.Move))
    End Sub

    ''' <summary>
    ''' Seeds one card at page 30 with a set-up linked to it, adds a second card from the menu,
    ''' deletes the first with its X, then undoes the delete.
    ''' </summary>
    <Fact>
    Public Sub AddedCardHasARowAndABoardControlAndAnUndoneDeleteBringsItBack()
        Dim story As String = NewStory(Sub(db, scrn)
                                           Dim vault = AddCard(db, scrn, "INT. VAULT", 30)
                                           Assert.True(New SceneSetup With {.SceneCardID = vault.SceneCardID, .SceneSetup = "a gun"}.InsertNewRecord(db, ""))
                                       End Sub)
        Dim frm As frmMain = Open(story)
        Dim vaultCard As ScreenplayClasses.SceneCard = frm.Screenplay.SceneCards.Single()

        ' The added card is expected 20 pixels to the right of the existing card and at the same
        ' top.
        frm.mnuSSceneCardAdd.PerformClick()
        Dim added As ScreenplayClasses.SceneCard = frm.Screenplay.SceneCards.Single(Function(c) c IsNot vaultCard)
        Assert.Equal(2L, Scalar(story, "SELECT COUNT(*) FROM SceneCard"))
        Assert.Equal(vaultCard.PositionLeft + 20, frm._SceneCardControls(added.SceneCardID).Left)
        Assert.Equal(vaultCard.PositionTop, frm._SceneCardControls(added.SceneCardID).Top)
        frm.CloseBigSceneCard()

        ' The X on the card, answered Yes; then Undo.
        Dim onBoard As SceneCard = frm._SceneCardControls(vaultCard.SceneCardID)
        ' Clicking the delete label is expected to take the card out of the list, its control off
        ' the board panel and its row out of the file, leaving one row.
        Raise(onBoard.lblDeleteCard, "OnClick", EventArgs.Empty)
        Assert.DoesNotContain(vaultCard, frm.Screenplay.SceneCards)
        Assert.DoesNotContain(onBoard, frm.pnlBoard.Controls.Cast(Of Control))
        Assert.Equal(1L, Scalar(story, "SELECT COUNT(*) FROM SceneCard"))

        ' Undo is expected to put back a card with the old heading and page, a second row in the
        ' file, and a control parented on the board panel.
        frm.mnuSUndoSceneCardDelete.PerformClick()
        ' The restored card is looked up by heading, not through the old vaultCard object.
        Dim restored As ScreenplayClasses.SceneCard = frm.Screenplay.SceneCards.Single(Function(c) c.Heading = "INT. VAULT")
        Assert.Equal("30", restored.PageNumber)
        Assert.Equal(2L, Scalar(story, "SELECT COUNT(*) FROM SceneCard"))
        Assert.Same(frm.pnlBoard, frm._SceneCardControls(restored.SceneCardID).Parent)
        ' The set-up the delete left unlinked is linked to the restored card, not copied.
        Dim setup As SceneSetup = Assert.Single(frm.Screenplay.SceneSetups)
        Assert.Equal(restored.SceneCardID, setup.SceneCardID)
        Assert.Same(setup, Assert.Single(restored.Setups))
        ' Scalar binds the restored card's ID to @ID; exactly one set-up row points at it.
        Assert.Equal(1L, Scalar(story, "SELECT COUNT(*) FROM SceneSetup WHERE SceneCardID = @ID", restored.SceneCardID))
    End Sub

    <Fact>
    Public Sub CardDraggedToTheLitterBoxAndBackChangesListAndPanel()
        ' The seeding lambda discards AddCard's return value; only the row in the file matters
        ' here.
        Dim story As String = NewStory(Sub(db, scrn) AddCard(db, scrn, "INT. VAULT", 30))
        Dim frm As frmMain = Open(story)
        Dim card As ScreenplayClasses.SceneCard = frm.Screenplay.SceneCards.Single()

        ' A drop on the litter box is expected to move the card from SceneCards to LitterBoxCards,
        ' reparent its control and store OnBoard as 2.
        Drop(frm.pnlLitterBox, card, New Point(5, 5))
        Assert.Same(card, Assert.Single(frm.Screenplay.LitterBoxCards))
        Assert.Empty(frm.Screenplay.SceneCards)
        Assert.Same(frm.pnlLitterBox, frm._SceneCardControls(card.SceneCardID).Parent)
        ' With a single card in the file, this scalar reads that card's OnBoard value.
        Assert.Equal(2L, Scalar(story, "SELECT OnBoard FROM SceneCard"))

        ' A drop back on the board at (600, 300) reverses each of those changes and stores OnBoard
        ' as 1 again.
        Drop(frm.pnlBoard, card, New Point(600, 300))
        Assert.Same(card, Assert.Single(frm.Screenplay.SceneCards))
        Assert.Empty(frm.Screenplay.LitterBoxCards)
        Assert.Same(frm.pnlBoard, frm._SceneCardControls(card.SceneCardID).Parent)
        Assert.Equal(1L, Scalar(story, "SELECT OnBoard FROM SceneCard"))
    End Sub

    <Fact>
    Public Sub ListViewSortsAndFilters()
        ' These IDs are only known after the inserts inside the seeding lambda, so they are
        ' captured by the closure for the filters later on.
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
                                           ' B, at page 40 with a 2010 start, gets the colour in
                                           ' its third legend slot and the location, and is saved
                                           ' again after the insert.
                                           Dim b = AddCard(db, scrn, "B", 40, 2010)
                                           b.ColorLegend3ID = colorID
                                           b.SceneLocationID = locationID
                                           Assert.True(b.Save(err), err)
                                           Dim c = AddCard(db, scrn, "C", 70, 2015)
                                           ' C is linked to ANN through a SceneCardCharacter row,
                                           ' which is what the character filter later matches.
                                           Assert.True(New SceneCardCharacter With {.SceneCardID = c.SceneCardID, .CharacterID = characterID}.InsertNewRecord(db, err), err)
                                       End Sub)
        Dim frm As frmMain = Open(story)
        ' The lambda reads ListViewCards each time it is called, so every assertion sees the
        ' current sort and filters.
        Dim shown = Function() String.Join(" ", frm.Screenplay.ListViewCards.Select(Function(c) c.Heading))

        frm.tbBoardListView.PerformClick()
        Assert.Equal("A B C", shown())
        Assert.Equal(3, frm.pnlBoardListView.Controls.OfType(Of SceneCard)().Count())
        ' Each card sits under its own beat label.
        Dim cardC As SceneCard = frm.pnlBoardListView.Controls.OfType(Of SceneCard)().Single(Function(c) c.SceneCard.Heading = "C")
        ' The beat label is found as the one control whose bottom edge meets card C's top, and its
        ' Tag names the card's beat section.
        Dim label As Control = frm.pnlBoardListView.Controls.Cast(Of Control)().Single(Function(c) c.Bottom = cardC.Top)
        Assert.Equal("BoardBeatSection:" & cardC.SceneCard.CurrentBeatSection, label.Tag)

        ' Chronological sort is expected to set method 2 and order by start year: 2010 B, 2015 C,
        ' 2020 A.
        frm.optBoardSortChronological.Checked = True
        Assert.Equal(2, frm.Screenplay.BoardListSortMethod)
        Assert.Equal("B C A", shown())
        frm.optBoardSortSceneOrder.Checked = True
        Assert.Equal("A B C", shown())

        ' The colour filter is set on the screenplay directly, so RefreshBoardListView is called
        ' by hand; it matches B through its third legend slot.
        frm.Screenplay.BoardListFilterColorID = colorID
        frm.RefreshBoardListView()
        Assert.Equal("B", shown())
        ' Each filter is cleared before the next is set, so each assertion checks one filter
        ' alone; SelectedIndex 0 is what clears the character filter.
        frm.Screenplay.BoardListFilterColorID = 0
        frm.cmbBoardFilterCharacter.SelectedItem = frm.Screenplay.GetCharacterForCharacterID(characterID)
        Assert.Equal("C", shown())
        frm.cmbBoardFilterCharacter.SelectedIndex = 0
        frm.cmbBoardFilterLocation.SelectedItem = frm.Screenplay.GetLocationForLocationID(locationID)
        Assert.Equal("B", shown())
    End Sub

    <Fact>
    Public Sub ZoomResizesTheBoardAndIsKeptAfterReopening()
        Dim story As String = NewStory(Sub(db, scrn) AddCard(db, scrn, "INT. VAULT", 30))
        Dim frm As frmMain = Open(story)
        Dim width As Integer = frm.Screenplay.BoardWidth
        Dim height As Integer = frm.Screenplay.BoardHeight

        ' After one click on Larger the zoom factor reads 2, and the board size is the old size
        ' divided by 0.9166, rounded by CInt: a width of 1100, say, gives 1200.09 and so 1200.
        ' Card controls are then 162 pixels high.
        frm.mnuVBZLarger.PerformClick()
        Assert.Equal(2S, frm.Screenplay.BoardZoomFactor)
        Assert.Equal(CInt(width / 0.9166), frm.Screenplay.BoardWidth)
        Assert.Equal(frm.Screenplay.BoardWidth, frm.pnlBoard.Width)
        Assert.Equal(CInt(height / 0.9166), frm.pnlBoard.Height)
        Assert.Equal(162, frm._SceneCardControls.Values.Single().Height)

        ' Closing and setting FileName reopens the file, so the zoom factor and board size below
        ' are read back from it.
        frm.mnuFClose.PerformClick()
        frm.FileName = story
        Assert.Equal(2S, frm.Screenplay.BoardZoomFactor)
        Assert.Equal(CInt(width / 0.9166), frm.Screenplay.BoardWidth)
        Assert.Equal(CInt(height / 0.9166), frm.pnlBoard.Height)
    End Sub

End Class
