' Handles the main form's events for the title and logline fields, the genre list, the Board and
' Litter Box panels with their scroll bars and splitter, and the characters grid. Edits are
' written into the shared _Screenplay object and then saved through its Save method unless
' FileIsReadOnly is set. A failed save is shown with ShowMessage, and an exception opens the
' frmError dialog. Dropping a scene card moves it from LitterBoxCards to SceneCards and works out
' its position, page number, beat section and relative percentages before the list is re-sorted.
' The _skipit flag is raised around changes that the code makes to controls, so that handlers
' which check it do nothing during those changes.
Option Explicit On
Option Infer Off

Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports RensaVan.ScreenplayClasses
Imports RensaVan.frmScreenplay
Imports System.Xml.Serialization
Imports System.Windows.Forms

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Runs when either the title or the logline box loses validation focus, and does its work only
    ''' while splLogline is visible. The title is copied straight across. The logline updates the
    ''' current Logline if there is one, and otherwise builds a new one. The screenplay is then
    ''' saved, and the Board's add-scene-card commands are shown or hidden again.
    ''' </summary>
    Private Sub txtTitle_Validated(sender As Object, e As System.EventArgs) Handles txtTitle.Validated, txtLogline.Validated
        Dim ErrorMessage As String = String.Empty

        If Not (_Screenplay Is Nothing) Then
            If splLogline.Visible Then
                _Screenplay.ScreenplayTitle = txtTitle.Text
                If Not _Screenplay.CurrentLogline Is Nothing Then
                    _Screenplay.CurrentLogline.Logline = txtLogline.Text
                Else
                    ' With no current logline, a new record is built for this screenplay and
                    ' flagged as the current one with CurrentLoglineFlag 1.
                    Dim SceneCard As New Logline
                    SceneCard.ScreenplayID = _Screenplay.ScreenplayID
                    SceneCard.Logline = txtLogline.Text
                    SceneCard.CurrentLoglineFlag = 1
                    Try
                        ' On a read-only file the database insert is skipped, but the logline
                        ' still joins the in-memory list and becomes current.
                        If _Screenplay.FileIsReadOnly = False Then
                            If SceneCard.InsertNewRecord(_Screenplay.Database, ErrorMessage) = False Then
                                ShowMessage("Unable to save new logline due to: " & ErrorMessage, 1)
                                ' Exit Try skips the two statements that add the logline and make
                                ' it current, so CurrentLogline stays Nothing and the next
                                ' Validated event tries the insert again.
                                Exit Try
                            End If
                        End If
                        _Screenplay.Loglines.Add(SceneCard)
                        _Screenplay.CurrentLogline = SceneCard
                    Catch ex As Exception
                        With frmError
                            .SerialNumber = My.Settings.SerialNumber
                            .FileName = _Screenplay.Database.ConnectionString
                            .ErrorMessage = "Error saving new logline."
                            .ex = ex
                            .ShowDialog()
                        End With
                    End Try
                End If
                ' The save runs on every validation while the panel is visible, even if neither
                ' text changed.
                Try
                    If _Screenplay.FileIsReadOnly = False Then
                        If Not _Screenplay.Save(ErrorMessage) Then
                            ShowMessage("Unable to save screenplay due to: " & ErrorMessage, 1)
                            Exit Try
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
                ' All three add-card items are shown or hidden together, and only when the Board
                ' is visible and OKToAddSceneCards agrees.
                If _boardIsVisible AndAlso OKToAddSceneCards() Then
                    tbSceneCardAdd.Visible = True
                    mnuSSceneCardAdd.Visible = True
                    tbScreenplayDivider.Visible = True
                Else
                    tbSceneCardAdd.Visible = False
                    mnuSSceneCardAdd.Visible = False
                    tbScreenplayDivider.Visible = False
                End If
            End If
        End If
    End Sub
    Private Sub cmbGenre_SelectedValueChanged(sender As Object, e As System.EventArgs) Handles cmbGenre.SelectedValueChanged
        Dim ErrorMessage As String = String.Empty

        ' Saving happens only when the selected text differs from the stored genre, so choosing
        ' the same genre again writes nothing.
        If cmbGenre.Text <> _Screenplay.Genre Then
            _Screenplay.Genre = cmbGenre.Text
            Try
                If _Screenplay.FileIsReadOnly = False Then
                    If Not _Screenplay.Save(ErrorMessage) Then
                        ShowMessage("Unable to save screenplay due to: " & ErrorMessage, 1)
                        Exit Try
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
        End If
    End Sub
    ''' <summary>
    ''' Both scroll steps scale with the container width, so an 800-pixel container gives
    ''' SmallChange 40 and LargeChange 80. A WinForms scroll bar can only reach Maximum -
    ''' LargeChange + 1, and adding LargeChange to Maximum makes that reachable end match the hidden
    ''' width. A 2000-pixel board under a 780-pixel bar gets Maximum 1300, which can be scrolled to
    ''' 1221.
    ''' </summary>
    Private Sub sbrBoardHorizontal_Resize(sender As Object, e As System.EventArgs) Handles sbrBoardHorizontal.Resize
        sbrBoardHorizontal.SmallChange = CInt(pnlBoardContainer.Width / 20)
        sbrBoardHorizontal.LargeChange = CInt(pnlBoardContainer.Width / 10)
        ' A board narrower than the bar cannot scroll, so the range collapses to 0 and the board
        ' is pinned at the left.
        If pnlBoard.Width - sbrBoardHorizontal.Width < 0 Then
            sbrBoardHorizontal.Maximum = 0
            pnlBoard.Left = 0
        Else
            sbrBoardHorizontal.Maximum = pnlBoard.Width - sbrBoardHorizontal.Width + sbrBoardHorizontal.LargeChange
            If sbrBoardHorizontal.Value = 0 Then
                pnlBoard.Left = 0
            Else
                ' Shrinking the range can leave the thumb past its new end, so the value is pulled
                ' back before the board is offset.
                If sbrBoardHorizontal.Value > sbrBoardHorizontal.Maximum - sbrBoardHorizontal.LargeChange Then
                    sbrBoardHorizontal.Value = sbrBoardHorizontal.Maximum - sbrBoardHorizontal.LargeChange
                End If
                ' The scroll value is negated so that scrolling right slides the board left inside
                ' its container.
                pnlBoard.Left = sbrBoardHorizontal.Value * -1
            End If
        End If
    End Sub
    Private Sub sbrBoardHorizontal_Scroll(sender As Object, e As System.Windows.Forms.ScrollEventArgs) Handles sbrBoardHorizontal.Scroll
        ' DoEvents processes pending window messages, so the moved board repaints while the thumb
        ' is still being dragged.
        pnlBoard.Left = e.NewValue * -1
        My.Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Works like the horizontal handler, except that Maximum also adds the horizontal bar's height
    ''' minus 1 so the board's bottom can scroll out from under that bar. A 1500-pixel board, a
    ''' 600-pixel bar, LargeChange 60 and a 17-pixel horizontal bar give Maximum 976, which can be
    ''' scrolled to 917.
    ''' </summary>
    Private Sub sbrBoardVertical_Resize(sender As Object, e As System.EventArgs) Handles sbrBoardVertical.Resize
        sbrBoardVertical.SmallChange = CInt(pnlBoardContainer.Height / 20)
        sbrBoardVertical.LargeChange = CInt(pnlBoardContainer.Height / 10)
        If pnlBoard.Height - sbrBoardVertical.Height < 0 Then
            sbrBoardVertical.Maximum = 0
            pnlBoard.Top = 0
        Else
            sbrBoardVertical.Maximum = pnlBoard.Height - sbrBoardVertical.Height + sbrBoardVertical.LargeChange + sbrBoardHorizontal.Height - 1
            If sbrBoardVertical.Value = 0 Then
                pnlBoard.Top = 0
            Else
                If sbrBoardVertical.Value > sbrBoardVertical.Maximum - sbrBoardVertical.LargeChange Then
                    ' The clamp here uses Maximum - LargeChange + 1, the highest value the bar
                    ' itself can reach.
                    sbrBoardVertical.Value = sbrBoardVertical.Maximum - sbrBoardVertical.LargeChange + 1
                End If
                pnlBoard.Top = sbrBoardVertical.Value * -1
            End If
        End If
    End Sub

    Private Sub sbrBoardVertical_Scroll(sender As Object, e As System.Windows.Forms.ScrollEventArgs) Handles sbrBoardVertical.Scroll
        pnlBoard.Top = e.NewValue * -1
        My.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Clicking empty Board outside big-scene mode records the Board as the control under the mouse
    ''' and moves focus to the title label.
    ''' </summary>
    Private Sub pnlBoard_Click(sender As Object, e As EventArgs) Handles pnlBoard.Click
        If _BigSceneMode = False Then
            _MouseOverControl = pnlBoard
            lblTitle.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Handles a card dropped from the Litter Box onto the Board. Cards that are already on the
    ''' Board are ignored here. The drop point is converted from screen to Board coordinates, the
    ''' card is centred horizontally on it and placed 10 pixels above it, and it is then kept inside
    ''' a 4-pixel margin. With a card width of 120, a drop at client X 30 gives -30, which is raised
    ''' to 4.
    ''' </summary>
    Private Sub pnlBoard_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles pnlBoard.DragDrop
        Dim ErrorMessage As String = String.Empty
        Try
            Dim SceneCard As RensaVan.ScreenplayClasses.SceneCard

            SceneCard = DirectCast(e.Data.GetData("RensaVan.ScreenplayClasses.SceneCard"), RensaVan.ScreenplayClasses.SceneCard)
            If SceneCard.OnBoard = 1 Then
                Exit Sub
            End If
            Cursor.Current = Cursors.WaitCursor

            Dim MousePosition As Point = pnlBoard.PointToClient(New Point(e.X, e.Y))
            SceneCard.PositionLeft = CInt(MousePosition.X - _BoardSections.STANDARDSCENECARDWIDTH / 2)
            SceneCard.PositionTop = MousePosition.Y - 10
            If SceneCard.PositionLeft < 4 Then SceneCard.PositionLeft = 4
            If SceneCard.PositionLeft + _BoardSections.STANDARDSCENECARDWIDTH > pnlBoard.Width - 4 Then
                SceneCard.PositionLeft = pnlBoard.Width - 4 - _BoardSections.STANDARDSCENECARDWIDTH
            End If
            If SceneCard.PositionTop < 4 Then SceneCard.PositionTop = 4
            If SceneCard.PositionTop > (pnlBoard.Height - 4 - _BoardSections.STANDARDSCENECARDHEIGHT) Then
                SceneCard.PositionTop = CInt(pnlBoard.Height - 4 - _BoardSections.STANDARDSCENECARDHEIGHT)
            End If
            ' Page number comes from position and beat section from page number, so both follow
            ' the clamped coordinates. The percentages are measured from the 4-pixel margin
            ' against that beat section's width and against the Board height, and the big-scene
            ' drop below uses them to rebuild a position.
            SceneCard.PageNumber = CStr(_BoardSections.PageNumberForPosition(SceneCard.PositionTop, SceneCard.PositionLeft))
            SceneCard.CurrentBeatSection = _BoardSections.BoardBeatSectionForPageNumber(CShort(SceneCard.PageNumber))
            SceneCard.PercentageHorizontal = CSng((SceneCard.PositionLeft - 4) / _BoardSections.BoardWidthForBoardBeatSection(SceneCard.CurrentBeatSection))
            SceneCard.PercentageVertical = CSng(SceneCard.PositionTop / pnlBoard.Height)
            ' OnBoard is set before the save runs, and the card is moved between lists even when
            ' the save fails.
            SceneCard.OnBoard = 1
            Try
                If _Screenplay.FileIsReadOnly = False Then
                    If Not _Screenplay.Save(ErrorMessage) Then
                        ShowMessage("Unable to save screenplay due to: " & ErrorMessage, 1)
                        Exit Try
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
            ' The card object changes lists, and LayoutLitterBox re-arranges the cards that remain
            ' in the Litter Box.
            _Screenplay.LitterBoxCards.Remove(SceneCard)
            _Screenplay.SceneCards.Add(SceneCard)
            LayoutLitterBox()
            Dim sccBoardCard As RensaVan.SceneCard
            ' The card's existing control is found in _SceneCardControls by SceneCardID and
            ' reused. It is taken out of the Litter Box panel, made movable, placed at the card's
            ' position, given the Board context and shown on top.
            sccBoardCard = _SceneCardControls(SceneCard.SceneCardID)
            pnlLitterBox.Controls.Remove(sccBoardCard)
            sccBoardCard.CanMove = True
            sccBoardCard.Left = SceneCard.PositionLeft
            sccBoardCard.Top = SceneCard.PositionTop
            sccBoardCard.BoardSections = _BoardSections
            sccBoardCard.Screenplay = _Screenplay
            sccBoardCard.SceneCard = SceneCard
            pnlBoard.Controls.Add(sccBoardCard)
            sccBoardCard.BringToFront()
            ' Clearing the local reference leaves the control owned by pnlBoard.Controls.
            sccBoardCard = Nothing
            ' Sorting by location and then resetting the on-board sort order keeps SceneCards
            ' ordered by where the cards sit on the Board.
            _Screenplay.SceneCards.Sort(AddressOf SortSceneCardsByLocation)
            _Screenplay.ResetOnBoardSceneCardSortOrder()
            Cursor.Current = Cursors.Default
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error dragging and dropping onto the Board."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub
    ''' <summary>
    ''' Any dragged scene card, on the Board or not, gets the Move effect and the scene-card cursor.
    ''' Without a non-None effect the DragDrop event would not be raised.
    ''' </summary>
    Private Sub pnlBoard_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles pnlBoard.DragOver
        Try
            If e.Data.GetDataPresent("RensaVan.ScreenplayClasses.SceneCard") Then
                Dim SceneCard As RensaVan.ScreenplayClasses.SceneCard
                SceneCard = DirectCast(e.Data.GetData("RensaVan.ScreenplayClasses.SceneCard"), RensaVan.ScreenplayClasses.SceneCard)
                If SceneCard.OnBoard = 1 Then
                    e.Effect = DragDropEffects.Move
                    Cursor.Current = SceneCardCursor
                Else
                    e.Effect = DragDropEffects.Move
                    Cursor.Current = SceneCardCursor
                End If
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error dragging over the Board."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub
    ''' <summary>
    ''' Acts only in big-scene mode and ignores the mouse position. The card's stored percentages
    ''' rebuild its Board position instead, reversing the board-drop calculation. With a
    ''' beat-section width of 1000 and PercentageHorizontal 0.25, PositionLeft becomes 4 + 250 =
    ''' 254.
    ''' </summary>
    Private Sub pnlBoardContainer_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles pnlBoardContainer.DragDrop
        Dim ErrorMessage As String = String.Empty
        Try
            If _BigSceneMode Then
                Dim SceneCard As RensaVan.ScreenplayClasses.SceneCard

                SceneCard = DirectCast(e.Data.GetData("RensaVan.ScreenplayClasses.SceneCard"), RensaVan.ScreenplayClasses.SceneCard)
                Cursor.Current = Cursors.Default
                If SceneCard.OnBoard = 1 Then
                    Exit Sub
                End If

                ' The width comes from the card's beat section as it stood before the drop,
                ' because CurrentBeatSection is only recalculated after the page number.
                SceneCard.PositionLeft = CInt(4 + _BoardSections.BoardWidthForBoardBeatSection(SceneCard.CurrentBeatSection) * SceneCard.PercentageHorizontal)
                SceneCard.PositionTop = CInt(pnlBoard.Height * SceneCard.PercentageVertical)
                SceneCard.PageNumber = CStr(_BoardSections.PageNumberForPosition(SceneCard.PositionTop, SceneCard.PositionLeft))
                SceneCard.CurrentBeatSection = _BoardSections.BoardBeatSectionForPageNumber(CShort(SceneCard.PageNumber))
                SceneCard.OnBoard = 1
                Try
                    If _Screenplay.FileIsReadOnly = False Then
                        If Not _Screenplay.Save(ErrorMessage) Then
                            ShowMessage("Unable to save screenplay due to: " & ErrorMessage, 1)
                            Exit Try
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
                _Screenplay.LitterBoxCards.Remove(SceneCard)
                _Screenplay.SceneCards.Add(SceneCard)
                LayoutLitterBox()
                _Screenplay.SceneCards.Sort(AddressOf SortSceneCardsByLocation)
                _Screenplay.ResetOnBoardSceneCardSortOrder()
                ' After the same list move, sort and sort-order reset as the board drop, the card
                ' is opened in the big scene card view.
                OpenBigSceneCard(SceneCard, True, 1)
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error dropping onto the Board Container."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub
    ''' <summary>
    ''' Accepts scene card drags over the container in the same way as the Board, so drops there
    ''' reach the handler above.
    ''' </summary>
    Private Sub pnlBoardContainer_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles pnlBoardContainer.DragOver
        Try
            If e.Data.GetDataPresent("RensaVan.ScreenplayClasses.SceneCard") Then
                Dim SceneCard As RensaVan.ScreenplayClasses.SceneCard
                SceneCard = DirectCast(e.Data.GetData("RensaVan.ScreenplayClasses.SceneCard"), RensaVan.ScreenplayClasses.SceneCard)
                If SceneCard.OnBoard = 1 Then
                    e.Effect = DragDropEffects.Move
                    Cursor.Current = SceneCardCursor
                Else
                    e.Effect = DragDropEffects.Move
                    Cursor.Current = SceneCardCursor
                End If
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error dragging over the Board Container."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub
    ''' <summary>
    ''' In big scene view, the first BigSceneCard in the container is resized to fit. In normal
    ''' view, the Board is only ever grown to fill the visible area and is never shrunk here.
    ''' </summary>
    Private Sub pnlBoardContainer_Resize(sender As Object, e As System.EventArgs) Handles pnlBoardContainer.Resize
        If Not (_Screenplay Is Nothing) Then
            If _Screenplay.BigSceneView = 1 Then
                For Each obj As Object In pnlBoardContainer.Controls
                    If TypeOf (obj) Is BigSceneCard Then
                        ' Height follows the container minus 116, with a floor of 421. When the
                        ' floor applies, Top moves up so the bottom edge stays at container height
                        ' minus 111. A container of 437 gives height 421 and Top -95.
                        obj.Height = pnlBoardContainer.Height - 116
                        If obj.Height < 421 Then
                            obj.Height = 421
                            obj.Top = 5 - (421 - (pnlBoardContainer.Height - 116))
                        Else
                            obj.Top = 5
                        End If
                        ' Width is the container minus 10, held between 700 and 870 and centred. A
                        ' 1000-pixel container gives 870 at Left 65. At the 700 floor the card
                        ' sits at Left 0 instead.
                        obj.Width = pnlBoardContainer.Width - 10
                        If obj.Width > 870 Then
                            obj.Width = 870
                        End If
                        If obj.Width < 700 Then
                            obj.Width = 700
                            obj.Left = 0
                        Else
                            obj.Left = pnlBoardContainer.Width / 2 - obj.Width / 2
                        End If
                        Exit For
                    End If
                Next obj
            Else
                ' Growth happens only while the fit-to-screen menu item is enabled and the Board
                ' is smaller than the area beside the scroll bars in either direction.
                If (mnuEPPSFitToScreen.Enabled = True) And (_Screenplay.BoardWidth < pnlBoardContainer.Width - sbrBoardVertical.Width Or _Screenplay.BoardHeight < pnlBoardContainer.Height - sbrBoardHorizontal.Height) Then
                    If _Screenplay.BoardWidth < pnlBoardContainer.Width - sbrBoardVertical.Width Then
                        _Screenplay.BoardWidth = pnlBoardContainer.Width - sbrBoardVertical.Width
                    End If
                    If _Screenplay.BoardHeight < pnlBoardContainer.Height - sbrBoardHorizontal.Height Then
                        _Screenplay.BoardHeight = pnlBoardContainer.Height - sbrBoardHorizontal.Height
                        ' Height also has a floor of four zoomed card heights plus 128. A card
                        ' height of 100 at zoom 50 gives (100 + 50) × 4 + 128 = 728.
                        If _Screenplay.BoardHeight < ((_BoardSections.STANDARDSCENECARDHEIGHT + (_BoardSections.STANDARDSCENECARDHEIGHT * (_Screenplay.BoardZoomFactor / 100))) * 4) + 128 Then
                            _Screenplay.BoardHeight = CInt(((_BoardSections.STANDARDSCENECARDHEIGHT + (_BoardSections.STANDARDSCENECARDHEIGHT * (_Screenplay.BoardZoomFactor / 100))) * 4) + 128)
                        End If
                    End If
                    RefreshTheBoard()
                End If
            End If
        End If
    End Sub
    Private Sub lblLitterBox_Resize(sender As Object, e As EventArgs) Handles lblLitterBox.Resize
        ' Below 65 pixels the label switches to its short text.
        If lblLitterBox.Width < 65 Then
            lblLitterBox.Text = "LB"
        Else
            lblLitterBox.Text = "Litter Box"
        End If
    End Sub

    ''' <summary>
    ''' The splitter also accepts scene card drags, so the cursor does not change while a card
    ''' crosses between the panels.
    ''' </summary>
    Private Sub splBoard_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles splBoard.DragOver
        If e.Data.GetDataPresent("RensaVan.ScreenplayClasses.SceneCard") Then
            e.Effect = DragDropEffects.Move
            Cursor.Current = SceneCardCursor
        End If
    End Sub

    ''' <summary>
    ''' Ignored while _skipit or _SpecialViewConfigured is set, and acts only while the menu text
    ''' reads "Hide Litter Box". The Litter Box panel is kept at most 304 pixels wide. If it becomes
    ''' narrower than 200 pixels it is collapsed. Otherwise the splitter position is stored as a
    ''' percentage of the width, so a distance of 750 in a 1000-pixel splitter stores 75.
    ''' </summary>
    Private Sub splBoard_SplitterMoved(sender As Object, e As System.Windows.Forms.SplitterEventArgs) Handles splBoard.SplitterMoved
        If Not (_Screenplay Is Nothing) Then
            If _skipit = False And _SpecialViewConfigured = False Then
                If mnuVHideLitterBox.Text = "Hide Litter Box" Then
                    If splBoard.SplitterDistance < splBoard.Width - 304 Then
                        splBoard.SplitterDistance = splBoard.Width - 304
                    End If
                    If splBoard.SplitterDistance > splBoard.Width - 200 Then
                        Dim strTempWindowsState As String

                        strTempWindowsState = _Screenplay.WindowState.ToString
                        ' The fifth digit of WindowState is replaced with 0, so 11111 becomes
                        ' 11101. Substring needs the value to have at least five digits.
                        strTempWindowsState = strTempWindowsState.Substring(0, 4) & "0" & strTempWindowsState.Substring(5)
                        _Screenplay.WindowState = CInt(CLng(strTempWindowsState))
                        ' _skipit is raised around the assignment, so that if it raises this event
                        ' again the nested call does nothing.
                        _skipit = True
                        splBoard.SplitterDistance = splBoard.Width
                        _skipit = False
                        _litterBoxIsVisible = False
                    Else
                        _Screenplay.BoardSplitterDistance = CShort(splBoard.SplitterDistance / splBoard.Width * 100)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike the Board bars, Maximum here is the plain overflow width with no LargeChange added,
    ''' and the current value is not clamped.
    ''' </summary>
    Private Sub sbrLitterBoxHorizontal_Resize(sender As Object, e As System.EventArgs) Handles sbrLitterBoxHorizontal.Resize
        If pnlLitterBox.Width - sbrLitterBoxHorizontal.Width < 0 Then
            sbrLitterBoxHorizontal.Maximum = 0
            pnlLitterBox.Left = 0
        Else
            sbrLitterBoxHorizontal.Maximum = pnlLitterBox.Width - sbrLitterBoxHorizontal.Width
            If sbrLitterBoxHorizontal.Value = 0 Then
                pnlLitterBox.Left = 0
            Else
                pnlLitterBox.Left = sbrLitterBoxHorizontal.Value * -1
            End If
        End If
    End Sub

    Private Sub sbrLitterBoxHorizontal_Scroll(sender As Object, e As System.Windows.Forms.ScrollEventArgs) Handles sbrLitterBoxHorizontal.Scroll
        pnlLitterBox.Left = e.NewValue * -1
    End Sub

    ''' <summary>
    ''' Mirrors the Board's vertical bar, but the panel is offset from the scroll bar's own Top
    ''' rather than from 0. The steps are based on Panel2's height minus 25.
    ''' </summary>
    Private Sub sbrLitterBoxVertical_Resize(sender As Object, e As System.EventArgs) Handles sbrLitterBoxVertical.Resize
        If _skipit = False Then
            sbrLitterBoxVertical.Minimum = 0
            sbrLitterBoxVertical.Maximum = 1000
            ' A scroll bar rejects negative steps, so a Panel2 under 25 pixels (as while the window
            ' is built) gives 0, as in LayoutLitterBox.
            If splBoard.Panel2.Height < 25 Then
                sbrLitterBoxVertical.SmallChange = 0
                sbrLitterBoxVertical.LargeChange = 0
            Else
                sbrLitterBoxVertical.SmallChange = CInt((splBoard.Panel2.Height - 25) / 20)
                sbrLitterBoxVertical.LargeChange = CInt((splBoard.Panel2.Height - 25) / 10)
            End If
            If pnlLitterBox.Height - sbrLitterBoxVertical.Height < 0 Then
                sbrLitterBoxVertical.Maximum = 0
                pnlLitterBox.Top = sbrLitterBoxVertical.Top
            Else
                sbrLitterBoxVertical.Maximum = pnlLitterBox.Height - sbrLitterBoxVertical.Height + sbrLitterBoxVertical.LargeChange + sbrLitterBoxHorizontal.Height - 1
                If sbrLitterBoxVertical.Value = 0 Then
                    pnlLitterBox.Top = sbrLitterBoxVertical.Top
                Else
                    If sbrLitterBoxVertical.Value > sbrLitterBoxVertical.Maximum - sbrLitterBoxVertical.LargeChange Then
                        sbrLitterBoxVertical.Value = sbrLitterBoxVertical.Maximum - sbrLitterBoxVertical.LargeChange + 1
                    End If
                    pnlLitterBox.Top = (sbrLitterBoxVertical.Value * -1) + sbrLitterBoxVertical.Top
                End If
            End If
        End If
    End Sub

    Private Sub sbrLitterBoxVertical_Scroll(sender As Object, e As System.Windows.Forms.ScrollEventArgs) Handles sbrLitterBoxVertical.Scroll
        ' The bar's Top is added back so the panel's resting position lines up with the top of the
        ' scroll bar.
        pnlLitterBox.Top = (e.NewValue * -1) + sbrLitterBoxVertical.Top
    End Sub
    ''' <summary>
    ''' The grid uses three rows per character. Rows whose index modulo 3 is 0 open that character,
    ''' RowIndex \ 3 gives its position in Characters, and column 0 of the next row opens help. Row
    ''' 6 opens character 2, and row 7 in column 0 opens help. A one-row grid opens help on column
    ''' 0, and a grid with fewer than three rows does nothing.
    ''' </summary>
    Private Sub grdCharacters_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdCharacters.CellClick
        Dim ErrorMessage As String = String.Empty
        Try
            If grdCharacters.RowCount = 1 And e.ColumnIndex = 0 Then
                Dim strHelpTopic As String = "CHARACTERS"
                Dim HelpForm As New frmHelp() With {
                        .HelpType = 1,
                        .Topic = strHelpTopic
                    }
                HelpForm.Show()
                Exit Sub
            End If
            If grdCharacters.RowCount < 3 Then
                Exit Sub
            End If

            If e.RowIndex Mod 3 = 0 Then
                ' The gender buttons are cleared under _skipit, the same guard the handlers in
                ' this file check, so that a character with no M or F gender shows neither option.
                _skipit = True
                optGenderFemale.Checked = False
                optGenderMale.Checked = False
                _skipit = False
                _CharacterRowInEdit = CShort(e.RowIndex \ 3)
                _CharacterInEdit = _Screenplay.Characters(_CharacterRowInEdit)
                ' The chosen character's ID is stored on the screenplay and saved, so the
                ' selection persists in the file.
                _Screenplay.BeatSectionCharacterID = _CharacterInEdit.CharacterID

                Try
                    If _Screenplay.FileIsReadOnly = False Then
                        If Not _Screenplay.Save(ErrorMessage) Then
                            ShowMessage("Unable to save screenplay due to: " & ErrorMessage, 1)
                            Exit Try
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
                ' The picture is copied from the clicked row's grid cell rather than read from the
                ' character.
                picCharacter.Image = DirectCast(grdCharacters.Rows(e.RowIndex).Cells(0).Value, System.Drawing.Image)
                ' The attachments grid is emptied first so the new count builds fresh rows, two
                ' per attached object. The six-things grid below is rebuilt the same way with 18
                ' rows.
                grdCharacterAttachments.RowCount = 0
                grdCharacterAttachments.RowCount = CInt(_CharacterInEdit.CharacterObjects.Count * 2)
                txtCharacterName.Text = _CharacterInEdit.CharacterName
                txtAge.Text = _CharacterInEdit.Age
                _skipit = True
                Select Case _CharacterInEdit.Gender
                    Case "M"
                        optGenderMale.Checked = True
                    Case "F"
                        optGenderFemale.Checked = True
                End Select
                _skipit = False
                txtCharacterDescription.Text = _CharacterInEdit.Description
                txtCharacterNotes.Text = _CharacterInEdit.Notes
                txtCharacterWants.Text = _CharacterInEdit.Wants
                txtCharacterNeeds.Text = _CharacterInEdit.Needs
                grdSixThings.RowCount = 0
                grdSixThings.RowCount = 18
                grdCharacters.Visible = False
                pnlCharacter.Visible = True
                ' The character panel needs its own scroll bar when splBeats is shorter than 730
                ' pixels.
                If splBeats.Height < 730 Then
                    sbrCharacterVertical.Visible = True
                Else
                    sbrCharacterVertical.Visible = False
                End If
                cmdNextCharacter.Visible = False
                cmdPreviousCharacter.Visible = False
                ' Previous is hidden for the first character, and Next only for the last group of
                ' three rows. With 9 rows, row 6 is not below 6, so Next stays hidden.
                If e.RowIndex > 0 Then cmdPreviousCharacter.Visible = True
                If e.RowIndex < grdCharacters.RowCount - 3 Then cmdNextCharacter.Visible = True
                txtCharacterName.Focus()
                txtCharacterName.SelectionStart = txtCharacterName.Text.Length
                mnuSCharacterDelete.Visible = True
                tbCharacterDelete.Visible = True
            ElseIf e.RowIndex Mod 3 = 1 And e.ColumnIndex = 0 Then
                Dim strHelpTopic As String = "CHARACTERS"
                Dim HelpForm As New frmHelp() With {
                        .HelpType = 1,
                        .Topic = strHelpTopic
                    }
                HelpForm.Show()
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error clicking a cell in the charactes grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub
End Class
