' Drives the main form's board list view and its link to the corkboard: it switches between the
' two views through _Screenplay.BoardView (1 for corkboard, 2 for list), restores and applies the
' character, location and color filters stored on _Screenplay, scrolls the list panel by moving
' its Top against a separate vertical scroll bar, and accepts scene cards dragged in from the
' litter box. Scene card controls are reused rather than rebuilt: _SceneCardControls maps each
' SceneCardID to one control, which is moved between pnlLitterBox, pnlBoard and pnlBoardListView.
' Every filter or sort change ends in RefreshBoardListView, which strips the panel and calls
' LayoutBoardListView again. _skipit lets handlers ignore events raised while the code itself
' updates controls. Card positions on the board are stored as fractions of a beat section's width
' and of pnlBoard's height, and are turned back into pixels on layout.
Imports System.ComponentModel
Imports RensaVan.GeneralClasses


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Form Controls"

    ''' <summary>
    ''' Layout the scene cards on the board.
    ''' </summary>
    Private Sub LayoutSceneCardsOnBoard()

        Try

            '  We want the scene cards sorted by their page location.
            _Screenplay.SceneCards.Sort(AddressOf SortSceneCardsByLocation)

            ' Each scene card's control is looked up by SceneCardID and repositioned from the
            ' card's stored fractions. For example, a beat section 800 pixels wide with
            ' PercentageHorizontal 0.25 gives Left = 4 + 200 = 204, and PercentageVertical 0.5 on
            ' a 600-pixel pnlBoard gives Top = 300.
            Dim SceneCardControl As SceneCard = Nothing
            For Each mSceneCard In _Screenplay.SceneCards

                ' Find the scene card control associated with this scene card.
                SceneCardControl = _SceneCardControls.Item(mSceneCard.SceneCardID)
                SceneCardControl.SceneCard = mSceneCard
                SceneCardControl.CanMove = True
                ' A fraction above 1 would place the card past its section or below the board. It
                ' is reset to 0 on the scene card model itself, which snaps the card to the
                ' section's left edge or the board's top.
                If mSceneCard.PercentageHorizontal > 1.0! Then
                    mSceneCard.PercentageHorizontal = 0.0!
                End If
                If mSceneCard.PercentageVertical > 1.0! Then
                    mSceneCard.PercentageVertical = 0.0!
                End If
                ' The 4-pixel offset is the same one subtracted when a drop computes
                ' PercentageHorizontal, so the two conversions invert each other.
                SceneCardControl.Left = 4.0! + (_BoardSections.BoardWidthForBoardBeatSection(mSceneCard.CurrentBeatSection) * mSceneCard.PercentageHorizontal)
                SceneCardControl.BoardSections = _BoardSections
                SceneCardControl.Top = pnlBoard.Height * mSceneCard.PercentageVertical
                SceneCardControl.Anchor = AnchorStyles.Top Or AnchorStyles.Left
                pnlBoard.Controls.Add(SceneCardControl)
                ' Cards are added and brought to front in sorted order, so where cards overlap,
                ' the one later in page order is drawn on top.
                SceneCardControl.BringToFront()
                SceneCardControl = Nothing
            Next

        Catch ex As Exception
            ' Any exception stops the remaining layout and is reported through ShowErrorMessage
            ' with the current file name.
            ShowErrorMessage(_FileName, "Error laying out scene cards on the board.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds both filter lists first, so the stored filter IDs can be matched to objects in the
    ''' fresh lists. It then reflects the stored color, character and location filters in the
    ''' controls. An ID of 0 means no filter and leaves that control as it is.
    ''' </summary>
    Private Sub ShowBoardListView()
        RefreshCharacterFilterList()
        RefreshLocationFilterList()

        If _Screenplay.BoardListFilterColorID > 0 Then
            Dim colorcode As ScreenplayClasses.ColorCode = _Screenplay.ColorForColorCodeID(_Screenplay.BoardListFilterColorID)
            lblFilterSelectedColor.BackColor = Color.FromArgb(colorcode.AlphaValue, colorcode.RedValue, colorcode.GreenValue, colorcode.BlueValue)
            lblFilterColorDescription.Text = colorcode.Description
        End If
        If _Screenplay.BoardListFilterCharacterID > 0 Then
            ' SelectedItem has to be an object held in _FilterCharacters, so the stored ID is
            ' matched against the list instead of building a new Character.
            For Each mCharacter As ScreenplayClasses.Character In _FilterCharacters
                If mCharacter.CharacterID = _Screenplay.BoardListFilterCharacterID Then
                    cmbBoardFilterCharacter.SelectedItem = mCharacter
                    Exit For
                End If
            Next
        End If
        If _Screenplay.BoardListFilterLocationID > 0 Then
            For Each mLocation As ScreenplayClasses.SceneLocation In _FilterLocations
                If mLocation.SceneLocationID = _Screenplay.BoardListFilterLocationID Then
                    cmbBoardFilterLocation.SelectedItem = mLocation
                    Exit For
                End If
            Next
        End If

        '  Position and show the board list view.
        LayoutBoardListView()
        pnlBoardListView.Width = pnlBoardContainer.Width - sbrListViewVertical.Width
        pnlBoardListView.Visible = True
        lblBoardListView.Visible = True
        pnlListViewOptions.Visible = True
        sbrListViewVertical.Visible = True
        BoardIsVisible(True)
        pnlBoardListView.Visible = True
        ' Sending the panel to the back of its parent's z-order keeps any overlapping sibling
        ' drawn above it as scrolling moves the panel's Top.
        pnlBoardListView.SendToBack()
        ' DoEvents lets queued paint and layout messages run, so the newly shown view is drawn
        ' before the method returns.
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Full rebuild used after filter, sort and chronological-drop changes: hide, strip, lay out
    ''' again, show. Hiding first and pumping messages keeps the panel from being shown while its
    ''' controls are removed and re-added.
    ''' </summary>
    Public Sub RefreshBoardListView()

        '  First turn off the listview.
        pnlBoardListView.Visible = False
        Application.DoEvents()

        '  Then remove the scene cards and layout controls.
        RemoveSceneCardsFromListView()
        RemoveLayoutControlsFromListView()

        '  Then refresh the listview.
        LayoutBoardListView()

        '  Turn on the listview.
        pnlBoardListView.Visible = True

    End Sub

    ''' <summary>
    ''' Reverse of ShowBoardListView, used when returning to the corkboard. It hides the list-view
    ''' toolbar entries, panels and scroll bar, then detaches the scene card controls and the layout
    ''' controls from the list panel.
    ''' </summary>
    Private Sub ShutDownTheBoardListView()

        tbBoardCorkBoardView.Visible = False
        mnuVBCorkboardView.Visible = False
        tbScreenplayDivider.Visible = False

        pnlBoardListView.Visible = False
        lblBoardListView.Visible = False
        pnlListViewOptions.Visible = False
        sbrListViewVertical.Visible = False

        RemoveSceneCardsFromListView()
        RemoveLayoutControlsFromListView()

    End Sub

    ''' <summary>
    ''' Enumerates _SceneCardControls rather than the panel, so removing from the panel does not
    ''' disturb the loop. Remove does nothing for a control the panel does not hold, so cards that
    ''' are elsewhere are left alone.
    ''' </summary>
    Private Sub RemoveSceneCardsFromListView()
        For Each pair As KeyValuePair(Of Integer, SceneCard) In _SceneCardControls
            pnlBoardListView.Controls.Remove(pair.Value)
        Next
    End Sub

    Private Sub RemoveLayoutControlsFromListView()
        ' Removing from pnlBoardListView.Controls while enumerating it would invalidate the
        ' enumerator. Each pass therefore removes one control, leaves the loop and starts over,
        ' until a full pass removes nothing.
        Dim DoItAgain As Boolean = True
        While DoItAgain
            DoItAgain = False
            For Each mControl In pnlBoardListView.Controls
                ' A control is kept only when its Tag contains both "SceneCard" and "Permanent".
                ' Controls with no Tag, and every other control, are removed.
                If mControl.tag Is Nothing OrElse Not mControl.tag.contains("SceneCard") OrElse Not mControl.tag.contains("Permanent") Then
                    pnlBoardListView.Controls.Remove(mControl)
                    DoItAgain = True
                    Exit For
                End If
            Next
        End While

    End Sub

    ''' <summary>
    ''' Rebuilds _FilterCharacters as a placeholder with CharacterID 0 followed by the screenplay's
    ''' characters, rebinds the combo box, and reselects the previous character by ID rather than by
    ''' reference.
    ''' </summary>
    Private Sub RefreshCharacterFilterList()
        ' Temporarily save the currently selected value.
        Dim CurrentValue As ScreenplayClasses.Character = cmbBoardFilterCharacter.SelectedItem
        _FilterCharacters.Clear()
        Dim newCharacter As New ScreenplayClasses.Character

        ' Create a set of dummy values.
        newCharacter.CharacterID = 0
        ' ID 0 is the value that makes the filter handlers and ShowBoardListView treat character
        ' filtering as off.
        newCharacter.CharacterName = "<NO CHARACTER FILTERING>"

        _FilterCharacters.Add(newCharacter)

        ' Add the characters from the screenplay.
        _FilterCharacters.AddRange(_Screenplay.Characters)

        ' Refresh the binding source.
        CharactersBindingSource.DataSource = Nothing
        ' Clearing DataSource before assigning the same list again makes the binding source pick
        ' up the list's new contents, since the list instance itself was cleared and refilled in
        ' place.
        CharactersBindingSource.DataSource = _FilterCharacters

        ' Set the selected value.
        If CurrentValue IsNot Nothing AndAlso CurrentValue.CharacterID <> 0 Then
            ' A previous selection of the placeholder, or no selection at all, is not restored
            ' here, so the combo box stays on whatever item the rebind selected.
            For Each mCharacter As ScreenplayClasses.Character In _FilterCharacters
                If mCharacter.CharacterID = CurrentValue.CharacterID Then
                    cmbBoardFilterCharacter.SelectedItem = mCharacter
                    Exit For
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Follows the same pattern as RefreshCharacterFilterList for scene locations, with
    ''' SceneLocationID 0 as the no-filter placeholder.
    ''' </summary>
    Private Sub RefreshLocationFilterList()
        ' Temporarily save the currently selected value.
        Dim CurrentValue As ScreenplayClasses.SceneLocation = cmbBoardFilterLocation.SelectedItem

        _FilterLocations.Clear()
        Dim newLocation As New ScreenplayClasses.SceneLocation

        ' Create a set of dummy values.
        newLocation.SceneLocationID = 0
        newLocation.Location = "<NO LOCATION FILTERING>"

        _FilterLocations.Add(newLocation)

        ' Add the locations from the screenplay.
        _FilterLocations.AddRange(_Screenplay.SceneLocations)

        ' Refresh the binding source.
        LocationBindingSource.DataSource = Nothing
        LocationBindingSource.DataSource = _FilterLocations

        ' Set the selected value.
        If CurrentValue IsNot Nothing AndAlso CurrentValue.SceneLocationID <> 0 Then
            For Each mLocation As ScreenplayClasses.SceneLocation In _FilterLocations
                If mLocation.SceneLocationID = CurrentValue.SceneLocationID Then
                    cmbBoardFilterLocation.SelectedItem = mLocation
                    Exit For
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Recomputes the scroll range whenever the scroll bar is resized and clamps the list panel's
    ''' position to it. Nothing happens while _skipit is set.
    ''' </summary>
    Private Sub sbrListViewVertical_Resize(sender As Object, e As EventArgs) Handles sbrListViewVertical.Resize

        If _skipit Then Exit Sub

        sbrListViewVertical.Minimum = 0
        sbrListViewVertical.Maximum = 1000

        ' The usable height is splBoard.Panel1's height below the options panel, minus a 2-pixel
        ' gap. A small step is a twentieth of it and a page a tenth: Panel1 700 high with the
        ' options panel ending at 98 leaves 600, giving SmallChange 30 and LargeChange 60. A
        ' negative height sets both to zero.
        If splBoard.Panel1.Height - (pnlListViewOptions.Top + pnlListViewOptions.Height + 2) < 0 Then
            sbrListViewVertical.SmallChange = 0
            sbrListViewVertical.LargeChange = 0
        Else
            sbrListViewVertical.SmallChange = (splBoard.Panel1.Height - (pnlListViewOptions.Top + pnlListViewOptions.Height + 2)) / 20
            sbrListViewVertical.LargeChange = (splBoard.Panel1.Height - (pnlListViewOptions.Top + pnlListViewOptions.Height + 2)) / 10
        End If

        ' When the panel is shorter than the scroll bar there is nothing to scroll, so the range
        ' collapses and the panel is pinned to the scroll bar's top.
        If pnlBoardListView.Height - sbrListViewVertical.Height < 0 Then
            sbrListViewVertical.Maximum = 0
            pnlBoardListView.Top = sbrListViewVertical.Top
            Exit Sub
        End If

        ' The scroll bar's largest reachable Value is Maximum - LargeChange + 1, so adding
        ' LargeChange - 1 makes that value exactly the overflow. A 1500-pixel panel beside a
        ' 500-pixel bar with LargeChange 60 gives Maximum 1059 and a largest Value of 1000. That
        ' lifts the panel 1000 pixels, so its bottom meets the bar's bottom.
        sbrListViewVertical.Maximum = pnlBoardListView.Height - sbrListViewVertical.Height + sbrListViewVertical.LargeChange - 1

        If sbrListViewVertical.Value = 0 Then
            pnlBoardListView.Top = sbrListViewVertical.Top
        Else
            ' If the panel shrank, the current Value can exceed the new reachable maximum. It is
            ' pulled back to Maximum - LargeChange + 1 before the panel is positioned.
            If sbrListViewVertical.Value > sbrListViewVertical.Maximum - sbrListViewVertical.LargeChange Then
                sbrListViewVertical.Value = sbrListViewVertical.Maximum - sbrListViewVertical.LargeChange + 1
            End If
            ' Scrolling is done by moving the panel up by Value pixels relative to the scroll
            ' bar's top.
            pnlBoardListView.Top = sbrListViewVertical.Value * -1 + sbrListViewVertical.Top
        End If

    End Sub

    Private Sub sbrListViewVertical_Scroll(sender As Object, e As ScrollEventArgs) Handles sbrListViewVertical.Scroll

        ' Uses the same mapping as the resize handler, with the incoming NewValue so the panel
        ' follows the thumb while it is dragged.
        pnlBoardListView.Top = e.NewValue * -1 + sbrListViewVertical.Top

    End Sub

    ''' <summary>
    ''' Shared by both sort radio buttons; BoardListSortMethod is 1 for scene order and 2 for
    ''' chronological. Only a real switch between the two triggers a rebuild, so the event from the
    ''' button being unchecked, and a re-check of the current method, do nothing.
    ''' </summary>
    Private Sub optBoardSortSceneOrder_CheckedChanged(sender As Object, e As EventArgs) Handles optBoardSortChronological.CheckedChanged, optBoardSortSceneOrder.CheckedChanged

        '  Make sure not to react to control being checked when we're setting it.
        Dim ControlToCheck As String = String.Empty

        If _skipit Then
            Exit Sub
        End If

        '  Find out whether this is really a change.
        If sender Is optBoardSortSceneOrder AndAlso _Screenplay.BoardListSortMethod = 2 Then
            '  User selected scene order.
            _Screenplay.BoardListSortMethod = 1
            RefreshBoardListView()
        ElseIf sender Is optBoardSortChronological AndAlso _Screenplay.BoardListSortMethod = 1 Then
            '  User selected chronological order.
            _Screenplay.BoardListSortMethod = 2
            RefreshBoardListView()
        End If

    End Sub

    ''' <summary>
    ''' Switches from the corkboard (BoardView 1) to the list view (2). It does nothing when no
    ''' screenplay is loaded or when the corkboard is not the current view.
    ''' </summary>
    Private Sub mnuVBListView_Click(sender As Object, e As EventArgs) Handles mnuVBListView.Click, tbBoardListView.Click

        If Screenplay Is Nothing OrElse _Screenplay.BoardView <> 1 Then Exit Sub

        ShutDownTheBoard()
        _Screenplay.BoardView = 2
        ShowBoardListView()

    End Sub

    ''' <summary>
    ''' Mirror of mnuVBListView_Click. It switches from the list view back to the corkboard only
    ''' when the list view is current.
    ''' </summary>
    Private Sub mnuVBCorkboardView_Click(sender As Object, e As EventArgs) Handles mnuVBCorkboardView.Click, tbBoardCorkBoardView.Click

        If Screenplay Is Nothing OrElse _Screenplay.BoardView <> 2 Then
            Exit Sub
        End If

        ShutDownTheBoardListView()
        _Screenplay.BoardView = 1
        ShowTheBoard()

    End Sub

    ''' <summary>
    ''' Opens the color coding dialog in UseMode 2 to pick the filter color. A returned
    ''' SelectedColorID of 0 clears the filter and whitens the swatch; any other ID is looked up for
    ''' its ARGB swatch and description. The list is rebuilt only when the stored ID actually
    ''' changed, so picking the already active color just repaints the label.
    ''' </summary>
    Private Sub lblFilterSelectedColor_Click(sender As Object, e As EventArgs) Handles lblFilterSelectedColor.Click

        Dim frm As New frmColorCoding
        frm.Screenplay = _Screenplay
        frm.UseMode = 2
        ' Cancelling leaves both the stored filter and the swatch untouched.
        If frm.ShowDialog = DialogResult.Cancel Then
            frm.Dispose()
            frm = Nothing
            Exit Sub
        Else
            Dim FilterChanged As Boolean = False
            If frm.SelectedColorID = 0 Then
                lblFilterSelectedColor.BackColor = Color.White
                If _Screenplay.BoardListFilterColorID <> 0 Then
                    FilterChanged = True
                End If
                _Screenplay.BoardListFilterColorID = 0
                lblFilterColorDescription.Text = "No color selected."
            Else
                Dim colorcode As ScreenplayClasses.ColorCode = _Screenplay.ColorForColorCodeID(frm.SelectedColorID)
                lblFilterSelectedColor.BackColor = Color.FromArgb(colorcode.AlphaValue, colorcode.RedValue, colorcode.GreenValue, colorcode.BlueValue)
                If _Screenplay.BoardListFilterColorID <> frm.SelectedColorID Then
                    FilterChanged = True
                End If
                _Screenplay.BoardListFilterColorID = frm.SelectedColorID
                lblFilterColorDescription.Text = colorcode.Description
            End If
            If FilterChanged Then
                RefreshBoardListView()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Acts only while splLogline is visible and the combo box's SelectedValue differs from the
    ''' stored filter ID. Programmatic reselection of the same ID therefore does not trigger another
    ''' rebuild.
    ''' </summary>
    Private Sub cmbBoardFilterCharacter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbBoardFilterCharacter.SelectedIndexChanged

        If splLogline.Visible AndAlso cmbBoardFilterCharacter.SelectedValue <> _Screenplay.BoardListFilterCharacterID Then
            _Screenplay.BoardListFilterCharacterID = cmbBoardFilterCharacter.SelectedValue
            RefreshBoardListView()
        End If

    End Sub

    ''' <summary>
    ''' Uses the same guard as the character filter: the location ID is stored and the list rebuilt
    ''' only when the selection really changed while splLogline is visible.
    ''' </summary>
    Private Sub cmbBoardFilterLocation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbBoardFilterLocation.SelectedIndexChanged

        If splLogline.Visible AndAlso cmbBoardFilterLocation.SelectedValue <> _Screenplay.BoardListFilterLocationID Then
            _Screenplay.BoardListFilterLocationID = cmbBoardFilterLocation.SelectedValue
            RefreshBoardListView()
        End If

    End Sub


    ''' <summary>
    ''' Lets a scene card control pass on a drop it received. It copies the data and screen
    ''' coordinates into new DragEventArgs with no key state and Move as both the allowed and the
    ''' chosen effect, then runs pnlBoard_DragDrop as though the board had received the drop.
    ''' </summary>
    Public Sub DropLitterBoxCardToBoard(e As System.Windows.Forms.DragEventArgs, OntoCard As SceneCard)
        ' Create a new point based on the original e and translate the data based on the screen location.
        Dim ptScreenPoint As New Point(e.X, e.Y)
        Dim thisDrop As New System.Windows.Forms.DragEventArgs(e.Data, 0, ptScreenPoint.X, ptScreenPoint.Y, DragDropEffects.Move, DragDropEffects.Move)
        pnlBoard_DragDrop(Me, thisDrop)
    End Sub

    ''' <summary>
    ''' Same as DropLitterBoxCardToBoard, but the drop is routed to the list panel's handler.
    ''' </summary>
    Public Sub DropLitterBoxCardToListView(e As System.Windows.Forms.DragEventArgs, OntoCard As SceneCard)
        ' Create a new point based on the original e and translate the data based on the screen location.
        Dim ptScreenPoint As New Point(e.X, e.Y)
        Dim thisDrop As New System.Windows.Forms.DragEventArgs(e.Data, 0, ptScreenPoint.X, ptScreenPoint.Y, DragDropEffects.Move, DragDropEffects.Move)
        pnlBoardListView_DragDrop(Me, thisDrop)
    End Sub


    ''' <summary>
    ''' Cards already on the board (OnBoard = 1) are ignored. In scene order (sort method 1), the
    ''' card is placed after the control under the cursor, inserted into the panel, and the
    ''' screenplay is saved. In chronological order (2), the card is only flagged, saved and moved
    ''' between lists, then the list is rebuilt.
    ''' </summary>
    Private Sub pnlBoardListView_DragDrop(sender As Object, e As DragEventArgs) Handles pnlBoardListView.DragDrop

        Try

            ' When dragdrop happens, we know that the source is a scene card but 
            '  we don't know whether it's from the lit box or from the screenplay.
            '  Check to see whether we really have to do anything.

            ' If the scene card is already on the board, nothing has to be done.
            Dim CardBeingDragged As ScreenplayClasses.SceneCard = e.Data.GetData("RensaVan.ScreenplayClasses.SceneCard")
            If CardBeingDragged.OnBoard = 1 Then
                Exit Sub
            End If

            Dim ExceptionMessage As String = String.Empty
            Select Case _Screenplay.BoardListSortMethod
                Case 1  '  This listview is organized by scene order.
                    ' If we're sorted by page, then we have to decide on the placement.
                    ' Make the cursor a waiting cursor.
                    Cursor.Current = Cursors.WaitCursor
                    ' Drop coordinates arrive in screen space and are converted to the panel's
                    ' client space. The first panel control whose vertical span contains that Y
                    ' becomes the drop target, whatever its type.
                    Dim DropPoint As Point = pnlBoardListView.PointToClient(New Point(e.X, e.Y))
                    Dim DropControl As Object = Nothing
                    For Each mControl In pnlBoardListView.Controls
                        If DropPoint.Y >= mControl.top And DropPoint.Y <= mControl.top + mControl.height Then
                            DropControl = mControl
                            Exit For
                        End If
                    Next
                    Dim DropTag As String = String.Empty
                    If DropControl.tag IsNot Nothing Then
                        DropTag = DropControl.tag
                    End If
                    ' Layout controls are told apart by Tag. "End" and any tag starting with "Act"
                    ' reject the drop. A "BoardBeatSection:n" tag places the card at the start of
                    ' section n. Anything else is treated as a scene card control that the new
                    ' card goes after.
                    If DropTag = "End" Then
                        Cursor.Current = Cursors.Default
                        ShowMessage("You can't put the scene after the end.", 1)
                        Exit Sub
                    ElseIf DropTag.StartsWith("Act") Then
                        Cursor.Current = Cursors.Default
                        ShowMessage("Please drop the scene card into a specific beat section.", 1)
                        Exit Sub
                    ElseIf DropTag.StartsWith("BoardBeatSection") Then
                        ' The section number is the text after the colon, e.g.
                        ' "BoardBeatSection:3" gives 3.
                        Dim iBoardBeatSection As Short = Val(DropTag.Substring(DropTag.IndexOf(":") + 1))
                        ' The card takes the section's left, top and first page number, and its
                        ' position is also stored as fractions by inverting the layout formula. A
                        ' left of 204 in an 800-pixel section gives (204 - 4) / 800 = 0.25.
                        CardBeingDragged.PositionLeft = _BoardSections.LeftForBoardBeatSection(iBoardBeatSection)
                        CardBeingDragged.PercentageHorizontal = (CardBeingDragged.PositionLeft - 4) / _BoardSections.BoardWidthForBoardBeatSection(iBoardBeatSection)
                        CardBeingDragged.PositionTop = _BoardSections.TopForBoardBeatSection(iBoardBeatSection)
                        CardBeingDragged.PercentageVertical = CardBeingDragged.PositionTop / pnlBoard.Height
                        CardBeingDragged.PageNumber = _BoardSections.BeginningPageNumberForBoardBeat(iBoardBeatSection)
                        CardBeingDragged.CurrentBeatSection = iBoardBeatSection
                        CardBeingDragged.OnBoard = 1
                    Else
                        ' Away we go.
                        With CType(DropControl, SceneCard).SceneCard
                            ' Dropped onto a card, the new card shares that card's beat section,
                            ' top and page number, and sits 20 pixels to its right on the
                            ' corkboard.
                            CardBeingDragged.PositionLeft = .PositionLeft + 20
                            CardBeingDragged.PercentageHorizontal = (CardBeingDragged.PositionLeft - 4) / _BoardSections.BoardWidthForBoardBeatSection(.CurrentBeatSection)
                            CardBeingDragged.CurrentBeatSection = .CurrentBeatSection
                            CardBeingDragged.PositionTop = .PositionTop
                            CardBeingDragged.PercentageVertical = .PercentageVertical
                            CardBeingDragged.PageNumber = .PageNumber
                            CardBeingDragged.OnBoard = 1
                        End With
                    End If
                    ' Save the card into the Scene Card list and remove it from the litter box list.
                    _Screenplay.LitterBoxCards.Remove(CardBeingDragged)
                    _Screenplay.SceneCards.Add(CardBeingDragged)
                    ' Remove it from the local resource of cards.
                    Dim SceneCardControl As SceneCard = _SceneCardControls.Item(CardBeingDragged.SceneCardID)
                    pnlLitterBox.Controls.Remove(SceneCardControl)
                    SceneCardControl.CanMove = False
                    ' Add it to the set of cards.
                    SceneCardControl.Width = pnlBoardListView.Width - 2
                    SceneCardControl.BoardSections = _BoardSections
                    SceneCardControl.Screenplay = _Screenplay
                    SceneCardControl.SceneCard = CardBeingDragged
                    SceneCardControl.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                    ' The panel grows by one card's height to make room for the inserted row.
                    pnlBoardListView.Height = pnlBoardListView.Height + SceneCardControl.Height
                    '  Loop backwards thru the layout controls and move the ones after the drop down.
                    '  This is because, as they move, the associated collection shifts down a slot
                    '   which could cause the loop to shift a slot and thereby skip a card.
                    Dim iControl As Short
                    For iControl = pnlBoardListView.Controls.Count - 1 To 0 Step -1
                        ' Every control whose Top is strictly below the target's Top moves down by
                        ' the new card's height, and each scene card among them has its SortOrder
                        ' raised by one. This opens a slot right under the target, which has an
                        ' equal Top and stays where it is.
                        If pnlBoardListView.Controls(iControl).Top > DropControl.top Then
                            pnlBoardListView.Controls(iControl).Top = pnlBoardListView.Controls(iControl).Top + SceneCardControl.Height
                            If TypeOf pnlBoardListView.Controls(iControl) Is SceneCard Then
                                CType(pnlBoardListView.Controls(iControl), SceneCard).SceneCard.SortOrder += 1
                            End If
                        End If
                    Next iControl
                    ' The new card fills the gap at the target's bottom edge.
                    SceneCardControl.Top = DropControl.top + DropControl.height
                    pnlBoardListView.Controls.Add(SceneCardControl)
                    SceneCardControl = Nothing
                    ' Save the screenplay.
                    Try
                        ' Read-only files are not saved. A False return shows the message filled
                        ' in by Save, while an exception opens the error dialog with the database
                        ' connection string as the file name.
                        If Not _Screenplay.FileIsReadOnly Then
                            If Not _Screenplay.Save(ExceptionMessage) Then
                                ShowMessage("Unable to save screenplay due to: " & ExceptionMessage, 1)
                            End If
                        End If
                    Catch ex As Exception
                        With frmError
                            .SerialNumber = My.Settings.SerialNumber
                            .FileName = _Screenplay.Database.ConnectionString
                            .ErrorMessage = "Error saving screenplay."
                            .ex = ex
                            .ShowDialog()
                        End With
                    End Try

                    ' Remove the card from the litter box.
                    LayoutLitterBox()

                    '  Setup the scroll bar.
                    sbrListViewVertical.Minimum = 0
                    ' The scroll range is recalculated as in sbrListViewVertical_Resize because
                    ' the panel just grew, but the current Value is kept without being clamped.
                    sbrListViewVertical.Maximum = 1000

                    sbrListViewVertical.SmallChange = (splBoard.Panel1.Height - (pnlListViewOptions.Top + pnlListViewOptions.Height + 2)) / 20
                    sbrListViewVertical.LargeChange = (splBoard.Panel1.Height - (pnlListViewOptions.Top + pnlListViewOptions.Height + 2)) / 10

                    If pnlBoardListView.Height - sbrListViewVertical.Height < 0 Then
                        sbrListViewVertical.Maximum = 0
                    Else
                        sbrListViewVertical.Maximum = pnlBoardListView.Height - sbrListViewVertical.Height + sbrListViewVertical.LargeChange - 1
                    End If
                    ' Applies the current scroll offset again, for the panel's new height.
                    pnlBoardListView.Top = sbrListViewVertical.Value * -1 + sbrListViewVertical.Top

                    Cursor.Current = Cursors.Default

                Case 2  '  This listview is organized by date.
                    ' Just alter the date for this card and put it in the screenplay list of scene cards.
                    CardBeingDragged.OnBoard = 1
                    If Not _Screenplay.FileIsReadOnly Then
                        CardBeingDragged.Save(ExceptionMessage)
                    End If
                    _Screenplay.LitterBoxCards.Remove(CardBeingDragged)
                    _Screenplay.SceneCards.Add(CardBeingDragged)
                    LayoutLitterBox()

                    ' Remove it from the local resource of cards.
                    Dim SceneCardControl As SceneCard = _SceneCardControls.Item(CardBeingDragged.SceneCardID)
                    pnlLitterBox.Controls.Remove(SceneCardControl)
                    SceneCardControl.CanMove = False
                    SceneCardControl = Nothing
                    RefreshBoardListView()
            End Select

        Catch ex As Exception

            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error dropping onto board list view."
                .ex = ex
                .ShowDialog()
            End With

        End Try


    End Sub

    ''' <summary>
    ''' Accepts only drag data that carries a scene card model. Cards already on the board are
    ''' refused, as are cards with OnBoard = 2 while the list is chronological. Any other card may
    ''' be moved and shows SceneCardCursor.
    ''' </summary>
    Private Sub pnlBoardListView_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles pnlBoardListView.DragOver

        If e.Data.GetDataPresent("RensaVan.ScreenplayClasses.SceneCard") Then
            Dim cardbeingdragged As ScreenplayClasses.SceneCard = e.Data.GetData("RensaVan.ScreenplayClasses.SceneCard")
            If cardbeingdragged.OnBoard = 1 Or (cardbeingdragged.OnBoard = 2 And _Screenplay.BoardListSortMethod = 2) Then
                e.Effect = DragDropEffects.None
            Else
                e.Effect = DragDropEffects.Move
                Cursor.Current = SceneCardCursor
            End If
        End If

    End Sub

    ''' <summary>
    ''' Clears the setup-edit tracking; -1 marks that no row is in edit.
    ''' </summary>
    Private Sub grdSetups_CancelRowEdit(sender As Object, e As System.Windows.Forms.QuestionEventArgs) Handles grdSetups.CancelRowEdit

        _SetupInEdit = Nothing
        _SetupRowInEdit = -1

    End Sub

    ''' <summary>
    ''' The setups grid maps three rows to each setup, so RowIndex \ 3 picks the setup. Row 7, for
    ''' example, belongs to setup 2 and, being row 1 of its group (7 mod 3), cannot be edited. Only
    ''' column 1 of each group's first row is editable, and only when the setup's SceneCardID is not
    ''' above 0. A grid with a single row allows no editing at all.
    ''' </summary>
    Private Sub grdSetups_CellBeginEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles grdSetups.CellBeginEdit

        Try

            If grdSetups.RowCount = 1 Then
                e.Cancel = True
                Exit Sub
            End If

            Dim SetupInEdit As ScreenplayClasses.SceneSetup = _Screenplay.SceneSetups(e.RowIndex \ 3)

            If e.RowIndex Mod 3 = 0 AndAlso e.ColumnIndex = 1 Then
                If SetupInEdit.SceneCardID > 0 Then
                    e.Cancel = True
                    Exit Sub
                End If
            Else
                e.Cancel = True
            End If

        Catch ex As Exception

            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error beginning editing of cell in set-ups grid."
                .ex = ex
                .ShowDialog()
            End With

        End Try

    End Sub

#End Region


End Class
