Imports RensaVan.ScreenplayClasses

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The tab a big scene card opens on; 1 keeps the tab the card already shows.
    ''' </summary>
    Public Enum ScriptElementTypes As Short
        SceneHeading = 1
    End Enum

#Region "Sorting"
    ''' <summary>
    ''' Board order: by page, then left to right on the page; cards placed beside one another on a
    ''' page sit 20 pixels apart.
    ''' </summary>
    Public Shared Function SortSceneCardsByLocation(ByVal x As ScreenplayClasses.SceneCard, ByVal y As ScreenplayClasses.SceneCard) As Integer
        Dim intResult As Integer = Val(x.PageNumber).CompareTo(Val(y.PageNumber))
        If intResult = 0 Then intResult = x.PercentageHorizontal.CompareTo(y.PercentageHorizontal)
        If intResult = 0 Then intResult = x.SceneCardID.CompareTo(y.SceneCardID)
        Return intResult
    End Function

    Private Shared Function SortSceneCardsBySortOrder(ByVal x As ScreenplayClasses.SceneCard, ByVal y As ScreenplayClasses.SceneCard) As Integer
        Return x.SortOrder.CompareTo(y.SortOrder)
    End Function

    ''' <summary>
    ''' Set-ups follow their scene cards: board cards in board order, then litter box cards, then
    ''' set-ups linked to no card. Ties keep the order they were made in.
    ''' </summary>
    Private Function SortSetupsByLinkedSceneCard(ByVal x As SceneSetup, ByVal y As SceneSetup) As Integer
        Dim intResult As Integer = LinkedSceneCardRank(x.SceneCardID).CompareTo(LinkedSceneCardRank(y.SceneCardID))
        If intResult = 0 Then intResult = x.SceneSetupID.CompareTo(y.SceneSetupID)
        Return intResult
    End Function

    Private Function SortPayoffsByLinkedSceneCard(ByVal x As ScenePayoff, ByVal y As ScenePayoff) As Integer
        Dim intResult As Integer = LinkedSceneCardRank(x.SceneCardID).CompareTo(LinkedSceneCardRank(y.SceneCardID))
        If intResult = 0 Then intResult = x.ScenePayoffID.CompareTo(y.ScenePayoffID)
        Return intResult
    End Function

    Private Function LinkedSceneCardRank(ByVal SceneCardID As Integer) As Integer
        Dim intIndex As Integer = _Screenplay.SceneCards.FindIndex(Function(c) c.SceneCardID = SceneCardID)
        If intIndex >= 0 Then Return intIndex
        intIndex = _Screenplay.LitterBoxCards.FindIndex(Function(c) c.SceneCardID = SceneCardID)
        If intIndex >= 0 Then Return _Screenplay.SceneCards.Count + intIndex
        Return Integer.MaxValue
    End Function

    ''' <summary>
    ''' Attachments and sticky notes both carry a Color number.
    ''' </summary>
    Private Shared Function SortGeneralNotesByColor(ByVal x As Object, ByVal y As Object) As Integer
        Return CInt(x.Color).CompareTo(CInt(y.Color))
    End Function
#End Region

#Region "Board"
    ''' <summary>
    ''' Sizes the board and its sections from the story (page count, zoom, board size) and lays a
    ''' label for each board beat along the foot of its row.
    ''' </summary>
    Private Sub ConfigureTheBoard()
        Try
            _BoardSections.PageCount = _Screenplay.PageCount
            _BoardSections.BoardZoomFactor = _Screenplay.BoardZoomFactor
            _BoardSections.BoardPanelWidth = _Screenplay.BoardWidth
            _BoardSections.BoardPanelHeight = _Screenplay.BoardHeight
            pnlBoard.Width = _Screenplay.BoardWidth
            pnlBoard.Height = _Screenplay.BoardHeight

            Dim Rows As Short()() = {New Short() {1, 2, 3, 4, 5, 6, 7}, New Short() {9, 10, 11, 12}, New Short() {14, 15, 16, 17}, New Short() {19, 20}}
            For intRow As Integer = 0 To 3
                ' A row ends where the next row's band begins, 12 pixels above its cards.
                Dim intRowBottom As Integer = pnlBoard.Height - 4
                If intRow < 3 Then intRowBottom = _BoardSections.TopForBoardBeatSection(Rows(intRow + 1)(0)) - 12
                For intBeat As Integer = 0 To Rows(intRow).Length - 1
                    Dim lblBeat As New Label
                    lblBeat.Tag = "BoardBeatSection:" & Rows(intRow)(intBeat).ToString
                    lblBeat.AutoSize = False
                    lblBeat.Text = _BoardSections.BeatLabelForBoardBeat(Rows(intRow)(intBeat))
                    lblBeat.TextAlign = ContentAlignment.MiddleCenter
                    lblBeat.ForeColor = Color.White
                    ' Beats that span pages are grey, single-page beats blue, as on the big card.
                    lblBeat.BackColor = If(lblBeat.Text.Contains("-"), STCDarkGrayColor, STCRedColor)
                    lblBeat.BorderStyle = BorderStyle.FixedSingle
                    lblBeat.Left = _BoardSections.LeftForBoardBeatSection(Rows(intRow)(intBeat))
                    If intBeat < Rows(intRow).Length - 1 Then
                        lblBeat.Width = _BoardSections.LeftForBoardBeatSection(Rows(intRow)(intBeat + 1)) - lblBeat.Left
                    Else
                        lblBeat.Width = pnlBoard.Width - 4 - lblBeat.Left
                    End If
                    lblBeat.Height = 20
                    lblBeat.Top = intRowBottom - 20
                    pnlBoard.Controls.Add(lblBeat)
                    lblBeat.SendToBack()
                Next
            Next

            sbrBoardHorizontal_Resize(sbrBoardHorizontal, EventArgs.Empty)
            sbrBoardVertical_Resize(sbrBoardVertical, EventArgs.Empty)
        Catch ex As Exception
            ShowErrorMessage(_FileName, "Error configuring the board.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Takes the beat labels off the board; the scene card controls stay.
    ''' </summary>
    Private Sub RemoveLayoutControlsFromTheBoard()
        For Each ctlLayout As Control In pnlBoard.Controls.Cast(Of Control)().Where(Function(c) TypeOf c.Tag Is String AndAlso CStr(c.Tag).StartsWith("BoardBeatSection")).ToList()
            pnlBoard.Controls.Remove(ctlLayout)
            ctlLayout.Dispose()
        Next
    End Sub

    Private Sub BoardSizeMenusEnabled(ByVal Enabled As Boolean)
        mnuEPPSFitToScreen.Enabled = Enabled
        mnuEPPSIncreaseWidth.Enabled = Enabled
        mnuEPPSDecreaseWidth.Enabled = Enabled
        mnuEPPSIncreaseHeight.Enabled = Enabled
        mnuEPPSDecreaseHeight.Enabled = Enabled
        mnuEPPSRestoreDefaults.Enabled = Enabled
    End Sub

    ''' <summary>
    ''' Lists the board's cards that pass the colour, character and location filters into
    ''' ListViewCards and stacks them in pnlBoardListView: in scene order under act and beat
    ''' labels, or by start date. Tags mark each control for the drop and move code: "Act:1",
    ''' "Act:2a", "Act:2b", "Act:3", "BoardBeatSection:n", "SceneCard" and "End".
    ''' </summary>
    Private Sub LayoutBoardListView()
        Try
            Dim intTop As Integer = 0
            Dim blnChronological As Boolean = (_Screenplay.BoardListSortMethod = 2)

            _skipit = True
            optBoardSortSceneOrder.Checked = Not blnChronological
            optBoardSortChronological.Checked = blnChronological
            _skipit = False

            _Screenplay.ListViewCards = _Screenplay.SceneCards.FindAll(Function(c) _
                (_Screenplay.BoardListFilterColorID = 0 OrElse New Integer() {c.ColorLegend1ID, c.ColorLegend2ID, c.ColorLegend3ID, c.ColorLegend4ID, c.ColorLegend5ID, c.ColorLegend6ID}.Contains(_Screenplay.BoardListFilterColorID)) AndAlso
                (_Screenplay.BoardListFilterCharacterID = 0 OrElse c.SceneCardCharacters.Exists(Function(cc) cc.CharacterID = _Screenplay.BoardListFilterCharacterID)) AndAlso
                (_Screenplay.BoardListFilterLocationID = 0 OrElse c.SceneLocationID = _Screenplay.BoardListFilterLocationID))
            ' OrderBy keeps scene order among cards with the same start.
            If blnChronological Then _Screenplay.ListViewCards = _Screenplay.ListViewCards.OrderBy(Function(c) c.StartDateTime).ToList()

            Dim AddLabel = Sub(strText As String, strTag As String, blnAct As Boolean)
                               Dim lblLayout As New Label
                               lblLayout.AutoSize = False
                               lblLayout.Tag = strTag
                               lblLayout.Text = strText
                               lblLayout.TextAlign = ContentAlignment.MiddleCenter
                               lblLayout.BorderStyle = BorderStyle.FixedSingle
                               lblLayout.Left = 0
                               lblLayout.Top = intTop
                               lblLayout.Width = pnlBoardListView.Width - 2
                               lblLayout.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                               If blnAct Then
                                   lblLayout.Height = 35
                                   lblLayout.Font = New Font(Me.lblTitle.Font, FontStyle.Regular)
                                   lblLayout.BackColor = Color.White
                                   lblLayout.ForeColor = Color.Black
                               Else
                                   lblLayout.Height = 20
                                   lblLayout.Font = Me.lblTitle.Font
                                   lblLayout.BackColor = STCBACKGROUNDCOLOR
                                   lblLayout.ForeColor = Color.White
                               End If
                               pnlBoardListView.Controls.Add(lblLayout)
                               intTop += lblLayout.Height
                           End Sub
            Dim AddCards = Sub(colCards As IEnumerable(Of ScreenplayClasses.SceneCard))
                               For Each mSceneCard As ScreenplayClasses.SceneCard In colCards
                                   Dim SceneCardControl As SceneCard = _SceneCardControls(mSceneCard.SceneCardID)
                                   SceneCardControl.Left = 0
                                   SceneCardControl.BoardSections = _BoardSections
                                   SceneCardControl.Screenplay = _Screenplay
                                   SceneCardControl.SceneCard = mSceneCard
                                   SceneCardControl.Top = intTop
                                   SceneCardControl.Width = pnlBoardListView.Width - 2
                                   SceneCardControl.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                                   ' Cards are moved up and down only in scene order.
                                   SceneCardControl.CanMove = Not blnChronological
                                   pnlBoardListView.Controls.Add(SceneCardControl)
                                   intTop += SceneCardControl.Height
                               Next
                           End Sub

            If blnChronological Then
                AddCards(_Screenplay.ListViewCards)
            Else
                For intBeat As Short = 0 To 20
                    Select Case intBeat
                        Case 0 : AddLabel(_BoardSections.Section1Label, "Act:1", True)
                        Case 8 : AddLabel(_BoardSections.Section2Label, "Act:2a", True)
                        Case 13 : AddLabel(_BoardSections.Section3Label, "Act:2b", True)
                        Case 18 : AddLabel(_BoardSections.Section4Label, "Act:3", True)
                        Case Else
                            Dim intSection As Short = intBeat
                            AddLabel(_BoardSections.BeatLabelForBoardBeat(intBeat), "BoardBeatSection:" & intBeat.ToString, False)
                            AddCards(_Screenplay.ListViewCards.FindAll(Function(c) c.CurrentBeatSection = intSection))
                    End Select
                Next
            End If
            AddLabel(_BoardSections.BeatLabelForBoardBeat(21), "End", True)

            pnlBoardListView.Height = intTop
            sbrListViewVertical_Resize(sbrListViewVertical, EventArgs.Empty)
        Catch ex As Exception
            ShowErrorMessage(_FileName, "Error laying out the board list view.", ex)
        End Try
    End Sub
#End Region

#Region "Litter box"
    ''' <summary>
    ''' A board card dropped on the litter box is set aside: OnBoard 2, moved to LitterBoxCards
    ''' and taken off the board, the list view or the big scene view.
    ''' </summary>
    Private Sub pnlLitterBox_DragDrop(sender As Object, e As DragEventArgs) Handles pnlLitterBox.DragDrop
        Dim ErrorMessage As String = String.Empty
        Try
            Dim SceneCard As ScreenplayClasses.SceneCard = DirectCast(e.Data.GetData("RensaVan.ScreenplayClasses.SceneCard"), ScreenplayClasses.SceneCard)
            ' A card already in the litter box stays where it is.
            If SceneCard.OnBoard <> 1 Then Exit Sub

            ' In the big scene view the next card, or the previous one for the last card, is shown
            ' instead; with none left the view closes.
            Dim NextSceneCard As ScreenplayClasses.SceneCard = Nothing
            If _Screenplay.BigSceneView = 1 AndAlso _Screenplay.SceneCards.Count > 1 Then
                Dim intIndex As Integer = _Screenplay.SceneCards.IndexOf(SceneCard)
                NextSceneCard = _Screenplay.SceneCards(If(SceneCard Is _Screenplay.SceneCards.Last, intIndex - 1, intIndex + 1))
            End If

            SceneCard.OnBoard = 2
            _Screenplay.SceneCards.Remove(SceneCard)
            _Screenplay.LitterBoxCards.Add(SceneCard)
            _Screenplay.ResetOnBoardSceneCardSortOrder()
            Try
                If _Screenplay.FileIsReadOnly = False Then
                    If Not _Screenplay.Save(ErrorMessage) Then
                        ShowMessage("Unable to save screenplay due to: " & ErrorMessage, 1)
                    End If
                End If
            Catch ex As Exception
                ShowErrorMessage(_Screenplay.Database.ConnectionString, "Error saving screenplay.", ex)
            End Try

            If _Screenplay.BigSceneView = 1 Then
                If NextSceneCard IsNot Nothing Then
                    OpenBigSceneCard(NextSceneCard, True, 1)
                Else
                    CloseBigSceneCard()
                End If
            ElseIf _Screenplay.BoardView = 2 Then
                RefreshBoardListView()
            Else
                pnlBoard.Controls.Remove(_SceneCardControls(SceneCard.SceneCardID))
            End If
            LayoutLitterBox()
        Catch ex As Exception
            ShowErrorMessage(_FileName, "Error dropping onto the Litter Box.", ex)
        End Try
    End Sub

    Private Sub pnlLitterBox_DragOver(sender As Object, e As DragEventArgs) Handles pnlLitterBox.DragOver
        If e.Data.GetDataPresent("RensaVan.ScreenplayClasses.SceneCard") Then
            e.Effect = DragDropEffects.Move
            Cursor.Current = SceneCardCursor
        End If
    End Sub
#End Region

End Class
