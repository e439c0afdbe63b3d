' Handles the main form's board zoom menu, the two color-coding menus and the two virtual-mode
' grids that list set-ups and pay-offs. Each set-up or pay-off fills three grid rows, so a grid
' row is mapped to its list index by integer division by three. Typing in a grid first lands on a
' private copy of the item (_SetupInEdit or _PayoffInEdit), and only the row-validated or end-edit
' handler puts that copy into the screenplay list, saves the screenplay unless it is read-only,
' re-sorts the list and refreshes the main big scene card. Dragging a row more than ten pixels
' starts a Link drag that carries the item, with a cursor built from an image resource. The add
' and delete handlers write to the database unless the file is read-only, then rebuild the grid's
' row count from the list. The zoom handler rescales the stored board size by a fixed factor for
' each pair of levels and redraws the active board view.
Imports RensaVan.GeneralClasses
Imports RensaVan.GeneralModule
Imports RensaVan.SceneList
Imports RensaVan.ScreenplayClasses
Imports RensaVan.UserClasses

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region "SET-UPS & PAY-OFFS GRIDS"
    ' Drag tracking
#End Region

    ''' <summary>
    ''' Shared by all four zoom menu items, whose Tag holds the zoom level one to four that the
    ''' Select Case branches below expect. The board size is rescaled relative to the level being
    ''' left, so the stored width and height must already match the former zoom for the result to be
    ''' right.
    ''' </summary>
    Private Sub mnuVBZNormal_Click(sender As Object, e As EventArgs) Handles _
        mnuVBZAsBig.Click, mnuVBZBigger.Click, mnuVBZLarger.Click, mnuVBZNormal.Click

        Dim formerZoom As Short
        Dim errMsg As String
        Dim ex As Exception

        With Screenplay
            ' Do we have a change of zoom factor?
            If .BoardZoomFactor = sender.Tag Then Exit Sub

            ' Save the current zoom factor
            formerZoom = .BoardZoomFactor

            ' Save the new zoom factor
            .BoardZoomFactor = CShort(sender.Tag)

            ' The board sections keep their own copy of the zoom level and are updated with the
            ' screenplay so both agree before the redraw below.
            _BoardSections.BoardZoomFactor = CShort(sender.Tag)

            errMsg = String.Empty

            ' The new zoom is saved at once unless the file is read-only; a False return from Save
            ' is shown as a message, while a thrown exception opens the error dialog. In both
            ' cases the rescale and redraw below still run.
            Try
                If Not .FileIsReadOnly Then
                    If Not .Save(errMsg) Then
                        ShowMessage("Unable to save screenplay due to: " & errMsg, 1)
                    End If
                End If
            Catch saveException As Exception
                ex = saveException

                ' frmError is used through its default instance; here it gets the database
                ' connection string as the file name, while the grid handlers pass _FileName.
                With frmError
                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = Screenplay.Database.ConnectionString
                    .ErrorMessage = "Error saving screenplay."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try

            ' All four items are unchecked here and the one matching the new level is checked at
            ' the end, so exactly one stays checked while the level is one to four.
            mnuVBZNormal.Checked = False
            mnuVBZLarger.Checked = False
            mnuVBZBigger.Checked = False
            mnuVBZAsBig.Checked = False

            ' Set the Screenplay BoardWidth accordingly
            ' to the zoom factor selected and reset the choice

            Select Case Screenplay.BoardZoomFactor
                ' Each pair of levels uses one factor: moving down multiplies by it and moving up
                ' divides by it, so a round trip comes back close to the start. A 1200-pixel width
                ' at level 1 going to level 3 becomes CInt(1200 / 0.846) = 1418, and back at level
                ' 1 CInt(1418 * 0.846) = 1200. CInt rounds at every step, so many changes can
                ' drift by a pixel.
                Case 1
                    Select Case formerZoom
                        Case 2
                            Screenplay.BoardWidth = CInt(Screenplay.BoardWidth * 0.9166)
                            Screenplay.BoardHeight = CInt(Screenplay.BoardHeight * 0.9166)
                        Case 3
                            Screenplay.BoardWidth = CInt(Screenplay.BoardWidth * 0.846)
                            Screenplay.BoardHeight = CInt(Screenplay.BoardHeight * 0.846)
                        Case 4
                            Screenplay.BoardWidth = CInt(Screenplay.BoardWidth * 0.733)
                            Screenplay.BoardHeight = CInt(Screenplay.BoardHeight * 0.733)
                    End Select

                Case 2
                    Select Case formerZoom
                        Case 1
                            Screenplay.BoardHeight = CInt(Screenplay.BoardHeight / 0.9166)
                            Screenplay.BoardWidth = CInt(Screenplay.BoardWidth / 0.9166)
                        Case 3
                            ' The factors roughly chain: 0.9215 times 0.9166 is about 0.846, and
                            ' 0.867 times 0.846 is about 0.733, so stepping through a middle level
                            ' lands near the direct result.
                            Screenplay.BoardWidth = CInt(Screenplay.BoardWidth * 0.9215)
                            Screenplay.BoardHeight = CInt(Screenplay.BoardHeight * 0.9215)
                        Case 4
                            Screenplay.BoardWidth = CInt(Screenplay.BoardWidth * 0.799)
                            Screenplay.BoardHeight = CInt(Screenplay.BoardHeight * 0.799)
                    End Select

                Case 3
                    Select Case formerZoom
                        Case 1

                            Screenplay.BoardHeight = CInt(Screenplay.BoardHeight / 0.846)
                            Screenplay.BoardWidth = CInt(Screenplay.BoardWidth / 0.846)
                        Case 2

                            Screenplay.BoardHeight = CInt(Screenplay.BoardHeight / 0.9215)
                            Screenplay.BoardWidth = CInt(Screenplay.BoardWidth / 0.9215)
                        Case 4
                            Screenplay.BoardWidth = CInt(Screenplay.BoardWidth * 0.867)
                            Screenplay.BoardHeight = CInt(Screenplay.BoardHeight * 0.867)
                    End Select

                Case 4
                    Select Case formerZoom
                        Case 1

                            Screenplay.BoardHeight = CInt(Screenplay.BoardHeight / 0.733)
                            Screenplay.BoardWidth = CInt(Screenplay.BoardWidth / 0.733)
                        Case 2

                            Screenplay.BoardHeight = CInt(Screenplay.BoardHeight / 0.799)
                            Screenplay.BoardWidth = CInt(Screenplay.BoardWidth / 0.799)
                        Case 3

                            Screenplay.BoardHeight = CInt(Screenplay.BoardHeight / 0.867)
                            Screenplay.BoardWidth = CInt(Screenplay.BoardWidth / 0.867)
                    End Select
            End Select


            ' Only the active view is rebuilt at the new size, the board for view 1 and the list
            ' view for view 2; with any other value nothing is redrawn here, though the litter box
            ' is still laid out.
            Select Case Screenplay.BoardView
                Case 1
                    RefreshTheBoard()
                Case 2
                    RefreshBoardListView()
            End Select
            LayoutLitterBox()

            Select Case _Screenplay.BoardZoomFactor
                Case 1
                    mnuVBZNormal.Checked = True
                Case 2
                    mnuVBZLarger.Checked = True
                Case 3
                    mnuVBZBigger.Checked = True
                Case 4
                    mnuVBZAsBig.Checked = True
            End Select
        End With
    End Sub

    '
    ' Display the color-coding choices for EMPs
    '
    Private Sub mnuEMPColorCoding_Click(sender As Object, e As EventArgs) Handles mnuEMPColorCoding.Click

        Dim errMsg As String
        Dim formColorCoding As New frmColorCoding()
        Dim colorCodesCopy As New List(Of UserClasses.ColorCode)

        errMsg = String.Empty

        ' Color codes are loaded on demand when the list is empty; any load error text lands in
        ' errMsg.
        If _UserInformation.ColorCodes.Count = 0 Then _UserInformation.LoadColorCodes(errMsg)

        ' Make a copy of the global color code list
        For Each existColorCodeComp As UserClasses.ColorCode In _UserInformation.ColorCodes
            colorCodesCopy.Add(existColorCodeComp)
        Next

        ' Shown modeless, so this handler returns at once while the dialog stays open; it is given
        ' the user information rather than the screenplay.
        formColorCoding.UseMode = 1
        formColorCoding.UserInformation = _UserInformation
        formColorCoding.Show()
    End Sub

    '
    ' Display the color-coding choices for EPPs
    '
    Private Sub mnuEPPColorCoding_Click(sender As Object, e As EventArgs) Handles mnuEPPColorCoding.Click
        Dim errMsg As String
        Dim formColorCoding As New frmColorCoding()

        errMsg = String.Empty

        ' Same dialog and mode as the EMP handler, but given the screenplay instead of the user
        ' information.
        formColorCoding.Screenplay = _Screenplay
        formColorCoding.UseMode = 1
        formColorCoding.Show()
    End Sub

    ' grdsetups - cell value pushed
    Private Sub grdSetups_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs) _
        Handles grdSetups.CellValuePushed

        Try
            Dim formerSetup As SceneSetup = Nothing
            Dim newValue As String
            ' Rows 6, 7 and 8 all map to set-up index 2. The first push of an edit copies the
            ' stored set-up field by field into _SetupInEdit, so typing changes that copy and not
            ' the list item until the row-validated handler puts it in.
            If e.RowIndex < _Screenplay.SceneSetups.Count * 3 Then
                If _SetupInEdit Is Nothing Then
                    _SetupInEdit = New SceneSetup()
                    With _Screenplay.SceneSetups(e.RowIndex \ 3)
                        _SetupInEdit.Database = .Database
                        _SetupInEdit.SceneCardID = .SceneCardID
                        _SetupInEdit.ScenePayoffID = .ScenePayoffID
                        _SetupInEdit.SceneSetup = .SceneSetup
                        _SetupInEdit.SceneSetupID = .SceneSetupID
                    End With
                End If
                formerSetup = _SetupInEdit
                ' Kept as a list index, not a grid row.
                _SetupRowInEdit = CShort(e.RowIndex \ 3)
            Else
                ' A row past the end of the list has no stored set-up, so the value goes into
                ' whatever edit copy already exists.
                formerSetup = _SetupInEdit
            End If

            ' A cleared cell gives a value that is not a string; TryCast then yields Nothing and
            ' the text is stored as empty rather than null.
            newValue = TryCast(e.Value, String)

            If newValue Is Nothing Then
                formerSetup.SceneSetup = String.Empty
            Else
                formerSetup.SceneSetup = newValue
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error updating cell value in set-ups grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ' grdsetups - give feedback
    Private Sub grdSetups_GiveFeedback(sender As Object, e As GiveFeedbackEventArgs) Handles grdSetups.GiveFeedback
        ' During a Link drag the system cursors are turned off so the drag can show its own
        ' cursor; any other effect keeps the defaults.
        e.UseDefaultCursors = Not e.Effect = DragDropEffects.Link
    End Sub

    ' grdsetups - mousedown
    Private Sub grdSetups_MouseDown(sender As Object, e As MouseEventArgs) Handles grdSetups.MouseDown
        ' track the mouse-down location for dragging
        setupLocation = e.Location
    End Sub

    ' grdsetups - mousemove
    Private Sub grdSetups_MouseMove(sender As Object, e As MouseEventArgs) _
        Handles grdSetups.MouseMove

        Try
            ' Plain hovering with no button held leaves at once.
            If e.Button = MouseButtons.None Then Exit Sub

            ' Don't drag if there's only one row in the grid and that row is blank
            If grdSetups.RowCount = 1 Then Exit Sub

            ' A drag starts only with the left button and after moving more than ten pixels on
            ' either axis from the mouse-down point: from (50, 50), reaching (61, 50) starts it,
            ' while (60, 50) does not.
            If e.Button = MouseButtons.Left And (e.X - setupLocation.X > 10 Or e.X - setupLocation.X < -10 Or
                                                 e.Y - setupLocation.Y > 10 Or e.Y - setupLocation.Y < -10) Then

                ' Validate runs first so a pending cell edit is committed before the set-up is
                ' read from the list.
                Validate()

                Dim oImage As Image

                Dim oResourceManager = New Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)
                oImage = DirectCast(oResourceManager.GetObject("AddASetup"), Image)

                Dim bmpTempImage As Bitmap = New Bitmap(oImage)
                ' GetHicon makes an icon handle from the bitmap copy, and the copy is disposed
                ' once the cursor has been built from that handle.
                Dim hCur As IntPtr = bmpTempImage.GetHicon

                SetupCursor = New Cursor(hCur)
                bmpTempImage.Dispose()

                ' The drag carries the SceneSetup object for the first selected cell's row, found
                ' with the same divide-by-three mapping; Link is the effect the feedback handler
                ' looks for.
                grdSetups.DoDragDrop(_Screenplay.SceneSetups(grdSetups.SelectedCells(0).RowIndex \ 3),
                                     DragDropEffects.Link)
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error dragging in set-ups grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ' grdsetups - row dirty state needed
    Private Sub grdSetups_RowDirtyStateNeeded(sender As Object, e As QuestionEventArgs) _
        Handles grdSetups.RowDirtyStateNeeded

        ' At row-scope commit the response is left at its default; otherwise the row counts as
        ' dirty only while the current cell is, which makes the grid commit cell by cell.
        If _RowScopeCommit Then Exit Sub

        e.Response = grdSetups.IsCurrentCellDirty
    End Sub

    ' grdsetups - rowvalidated - edit end
    Private Sub grdSetups_RowValidated(sender As Object, e As DataGridViewCellEventArgs) Handles grdSetups.RowValidated, grdSetups.CellEndEdit
        ' Update the screenplay memory resident image and save the screenplay as a
        ' temporary backup
        Dim msg As String
        Dim ex As Exception

        msg = String.Empty

        Try
            ' Also wired to CellEndEdit, so it can run twice for one edit: the first run finds the
            ' copy and commits it, the second finds _SetupInEdit cleared. The row check keeps a
            ' row past the end of the list from replacing anything.
            If _SetupInEdit IsNot Nothing AndAlso e.RowIndex < (_Screenplay.SceneSetups.Count * 3) Then
                ' The edited copy replaces the stored object outright, so any other reference to
                ' the old object does not see the change.
                _Screenplay.SceneSetups(e.RowIndex \ 3) = _SetupInEdit

                ' Save the screenplay as a temporary backup.
                Try
                    ' Every committed edit is saved unless the file is read-only; a failed save is
                    ' reported but the in-memory change stays.
                    If Not _Screenplay.FileIsReadOnly Then
                        If Not _Screenplay.Save(msg) Then ShowMessage("Unable to save screenplay due to: " & msg, 1)
                    End If
                Catch saveException As Exception
                    ex = saveException

                    With frmError
                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _Screenplay.Database.ConnectionString
                        .ErrorMessage = "Error saving screenplay."
                        .ex = ex
                        .ShowDialog()
                    End With
                End Try

                ' Cell 1 of the edited row is repainted before the list is sorted, and Refresh
                ' then redraws the whole grid in the sorted order.
                grdSetups.UpdateCellValue(1, e.RowIndex)

                _Screenplay.SceneSetups.Sort(AddressOf SortSetupsByLinkedSceneCard)

                grdSetups.Refresh()

                ' Refresh the board as necessary with the changed set-up
                If Screenplay.BigSceneView = 1 Then
                    ' The panel is searched for the BigSceneCard tagged "MainCard".
                    Dim bscMain As BigSceneCard = Nothing

                    For Each bsc As Object In pnlBoardContainer.Controls
                        If TypeOf bsc Is BigSceneCard Then
                            If CType(bsc, BigSceneCard).Tag = "MainCard" Then
                                bscMain = bsc
                                Exit For
                            End If
                        End If
                    Next

                    ' The value does not change; assigning it to itself runs the SceneCard setter
                    ' again for the main card.
                    bscMain.SceneCard = bscMain.SceneCard
                End If

                ' Clearing the copy and setting the row to -1 ends the edit, so the next push
                ' starts a fresh copy.
                _SetupInEdit = Nothing
                _SetupRowInEdit = -1
            ElseIf grdSetups.ContainsFocus Then
                _SetupInEdit = Nothing
                _SetupRowInEdit = -1
            End If
        Catch exx As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error validating row in set-ups grid."
                .ex = exx
                .ShowDialog()
            End With
        End Try
    End Sub

    ' grdpayoffs - cell value pushed
    Private Sub grdPayoffs_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs) _
        Handles grdPayoffs.CellValuePushed

        Try
            Dim payoffInEdit As ScenePayoff = Nothing
            Dim newValue As String

            ' Same three-rows-per-item mapping and copy-on-first-push scheme as the set-ups grid;
            ' the copy takes the card ID, text and pay-off ID.
            If e.RowIndex < _Screenplay.ScenePayoffs.Count * 3 Then
                If _PayoffInEdit Is Nothing Then
                    _PayoffInEdit = New ScenePayoff()
                    With _Screenplay.ScenePayoffs(e.RowIndex \ 3)
                        _PayoffInEdit.Database = .Database
                        _PayoffInEdit.SceneCardID = .SceneCardID
                        _PayoffInEdit.ScenePayoff = .ScenePayoff
                        _PayoffInEdit.ScenePayoffID = .ScenePayoffID
                    End With
                End If
                payoffInEdit = _PayoffInEdit
                _PayoffRowInEdit = CShort(e.RowIndex \ 3)
            Else
                payoffInEdit = _PayoffInEdit
            End If

            newValue = TryCast(e.Value, String)

            If newValue Is Nothing Then
                payoffInEdit.ScenePayoff = String.Empty
            Else
                payoffInEdit.ScenePayoff = newValue
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error updating value for cell in pay-offs grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ' grdpayoffs - give feedback
    Private Sub grdPayoffs_GiveFeedback(sender As Object, e As GiveFeedbackEventArgs) Handles grdPayoffs.GiveFeedback
        e.UseDefaultCursors = Not e.Effect = DragDropEffects.Link
    End Sub

    ' grdpayoffs - mousedown
    Private Sub grdPayoffs_MouseDown(sender As Object, e As MouseEventArgs) Handles grdPayoffs.MouseDown
        ' track the mouse-down location for dragging
        payoffLocation = e.Location
    End Sub

    ' grdpayoffs - mousemove
    Private Sub grdPayoffs_MouseMove(sender As Object, e As MouseEventArgs) _
        Handles grdPayoffs.MouseMove

        Try
            If e.Button = MouseButtons.None Then Exit Sub

            ' Don't drag if there's only one row in the grid and that row is blank
            If grdPayoffs.RowCount = 1 Then Exit Sub

            ' Same ten-pixel, left-button threshold as the set-ups grid, measured from
            ' payoffLocation.
            If e.Button = MouseButtons.Left And (e.X - payoffLocation.X > 10 Or e.X - payoffLocation.X < -10 Or
                                                 e.Y - payoffLocation.Y > 10 Or e.Y - payoffLocation.Y < -10) Then

                Validate()

                Dim oImage As Image

                Dim oResourceManager = New Resources.ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)
                ' The pay-off image resource is used here, so each grid drags with its own cursor.
                oImage = DirectCast(oResourceManager.GetObject("AddAPayoff"), Image)

                Dim bmpTempImage As Bitmap = New Bitmap(oImage)
                Dim hCur As IntPtr = bmpTempImage.GetHicon

                PayoffCursor = New Cursor(hCur)
                bmpTempImage.Dispose()

                grdPayoffs.DoDragDrop(_Screenplay.ScenePayoffs(grdPayoffs.SelectedCells(0).RowIndex \ 3),
                                      DragDropEffects.Link)
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error dragging in pay-offs grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ' grdpayoffs - row dirty state needed
    Private Sub grdPayoffs_RowDirtyStateNeeded(sender As Object, e As QuestionEventArgs) _
        Handles grdPayoffs.RowDirtyStateNeeded

        If _RowScopeCommit Then Exit Sub

        e.Response = grdPayoffs.IsCurrentCellDirty
    End Sub

    ' grdpayoffs - rowvalidated - edit end
    Private Sub grdPayoffs_RowValidated(sender As Object, e As DataGridViewCellEventArgs) Handles grdPayoffs.RowValidated, grdPayoffs.CellEndEdit

        Dim msg As String
        Dim ex As Exception
        Dim mainBigSceneCard As BigSceneCard

        msg = String.Empty

        Try
            ' Same commit path as set-ups with one change in order: the list is sorted before cell
            ' 1 is repainted, so the repaint uses whatever pay-off now sits at that row's index.
            If _PayoffInEdit IsNot Nothing AndAlso e.RowIndex < _Screenplay.ScenePayoffs.Count * 3 Then
                _Screenplay.ScenePayoffs(e.RowIndex \ 3) = _PayoffInEdit

                ' Save the screenplay as a temporary backup.
                Try
                    If Not _Screenplay.FileIsReadOnly Then
                        If Not _Screenplay.Save(msg) Then ShowMessage("Unable to save screenplay due to: " & msg, 1)
                    End If
                Catch saveException As Exception
                    ex = saveException

                    With frmError
                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _Screenplay.Database.ConnectionString
                        .ErrorMessage = "Error saving screenplay."
                        .ex = ex
                        .ShowDialog()
                    End With
                End Try

                _Screenplay.ScenePayoffs.Sort(AddressOf SortPayoffsByLinkedSceneCard)

                grdPayoffs.UpdateCellValue(1, e.RowIndex)

                ' Refresh the board as necessary with the changed pay-off
                If Screenplay.BigSceneView = 1 Then
                    mainBigSceneCard = Nothing

                    For Each card As Object In pnlBoardContainer.Controls
                        If TypeOf card Is BigSceneCard Then
                            If CType(card, BigSceneCard).Tag = "MainCard" Then
                                mainBigSceneCard = card
                                Exit For
                            End If
                        End If
                    Next

                    ' Self-assignment again, only to run the setter once more.
                    mainBigSceneCard.SceneCard = mainBigSceneCard.SceneCard
                End If

                _PayoffInEdit = Nothing
                _PayoffRowInEdit = -1
            ElseIf grdPayoffs.ContainsFocus Then
                _PayoffInEdit = Nothing
                _PayoffRowInEdit = -1
            End If
        Catch exx As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error after row validated in pay-offs grid."
                .ex = exx
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Validate runs first so a pending grid edit is committed before the grid is resized. In a
    ''' read-only file no record is inserted and the new set-up exists only in memory.
    ''' </summary>
    Private Sub mnuSSetupAdd_Click(sender As Object, e As EventArgs) Handles mnuSSetupAdd.Click, tbSetupAdd.Click
        If Screenplay Is Nothing Then Exit Sub

        Dim errorMessage As String
        Dim setup As SceneSetup

        errorMessage = String.Empty

        Validate()

        setup = New SceneSetup()

        Try
            If Not _Screenplay.FileIsReadOnly Then
                If Not setup.InsertNewRecord(_Screenplay.Database, errorMessage) Then
                    ShowMessage("Unable to add the set-up due to: " & errorMessage, 1)
                    Exit Sub
                End If
            End If

            _Screenplay.SceneSetups.Add(setup)

            _Screenplay.SceneSetups.Sort(AddressOf SortSetupsByLinkedSceneCard)

            ' The grid is virtual, so setting RowCount rebuilds it: three rows per set-up, so four
            ' set-ups give twelve rows.
            grdSetups.RowCount = _Screenplay.SceneSetups.Count * 3

            ' After sorting, the new set-up can sit anywhere, so it is found again by ID and the
            ' text cell of the first of its three rows is selected.
            For Each as_s As SceneSetup In _Screenplay.SceneSetups
                If as_s.SceneSetupID = setup.SceneSetupID Then
                    grdSetups.Rows(_Screenplay.SceneSetups.IndexOf(as_s) * 3).Cells(1).Selected = True
                    Exit For
                End If
            Next

            grdSetups.Focus()

            ' At least one set-up now exists, so the delete commands are shown.
            mnuSSetupDelete.Visible = True
            tbSetupDelete.Visible = True
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error adding set-up."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as adding a set-up, applied to the pay-offs list and grid.
    ''' </summary>
    Private Sub mnuSPayoffAdd_Click(sender As Object, e As EventArgs) Handles mnuSPayoffAdd.Click, tbPayoffAdd.Click

        If Screenplay Is Nothing Then Exit Sub

        Dim errorMessage As String
        Dim payoff As ScenePayoff

        Validate()

        errorMessage = String.Empty
        payoff = New ScenePayoff()

        Try
            If Not _Screenplay.FileIsReadOnly Then
                If Not payoff.InsertNewRecord(_Screenplay.Database, errorMessage) Then
                    ShowMessage("Unable to add the pay-off due to: " & errorMessage, 1)
                    Exit Sub
                End If
            End If

            _Screenplay.ScenePayoffs.Add(payoff)

            _Screenplay.ScenePayoffs.Sort(AddressOf SortPayoffsByLinkedSceneCard)

            grdPayoffs.RowCount = _Screenplay.ScenePayoffs.Count * 3

            For Each pr_S As ScenePayoff In _Screenplay.ScenePayoffs
                If pr_S.ScenePayoffID = payoff.ScenePayoffID Then
                    grdPayoffs.Rows(_Screenplay.ScenePayoffs.IndexOf(pr_S) * 3).Cells(1).Selected = True
                    Exit For
                End If
            Next

            grdPayoffs.Focus()

            mnuSPayoffDelete.Visible = True
            tbPayoffDelete.Visible = True
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error adding pay-off."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    Private Sub mnuSSetupDelete_Click(sender As Object, e As EventArgs) Handles mnuSSetupDelete.Click,
                                                                                tbSetupDelete.Click

        Dim frmMessage As frmMessage
        Dim msg As String
        Dim currentSetup As SceneSetup

        msg = String.Empty

        ' Does nothing while the set-ups grid is hidden.
        If Not grdSetups.Visible Then Exit Sub

        If grdSetups.SelectedCells.Count = 0 Then
            ' Put out a message to let the user know to choose a set-up in the list to drop
            frmMessage = New frmMessage()
            frmMessage.lblMessage.Text = "Please select a set-up in the main set-ups list to delete."
            frmMessage.cmdOK.Visible = True
            frmMessage.ShowDialog()
            frmMessage.Dispose()
            Exit Sub
        End If

        ' The selected cell's row maps to its set-up by integer division by three.
        currentSetup = Screenplay.SceneSetups(grdSetups.SelectedCells(0).RowIndex \ 3)

        frmMessage = New frmMessage()
        frmMessage.lblMessage.Text = "Are you sure you want to delete the set-up: " & currentSetup.SceneSetup & "?"
        frmMessage.cmdYes.Visible = True
        frmMessage.cmdNo.Visible = True
        ' Only an explicit No cancels; any other dialog result goes on with the delete.
        If frmMessage.ShowDialog() = Windows.Forms.DialogResult.No Then Exit Sub

        Me.Focus()

        Try
            ' The database record is removed first, and if that fails nothing in memory is
            ' touched; in a read-only file only the in-memory copies are removed.
            If Not _Screenplay.FileIsReadOnly Then
                If Not currentSetup.Delete(msg) Then
                    ShowMessage("Unable to delete the set-up due to: " & msg, 1)
                    Exit Sub
                End If
            End If

            _Screenplay.SceneSetups.Remove(currentSetup)

            ' A SceneCardID above zero means the set-up sits on a card, so it is also taken out of
            ' that scene's Setups and the card's indicators are recomputed.
            If currentSetup.SceneCardID > 0 Then
                ' The setup is assigned to a scene card so update the Screenplay data model
                _Screenplay.GetSceneForSceneCardID(currentSetup.SceneCardID).Setups.Remove(currentSetup)

                ' See if the scene has any more set-ups assigned else update the SceneCard indicators
                RefreshSceneCardIndicators(_Screenplay.GetSceneForSceneCardID(currentSetup.SceneCardID))
            End If

            ' A linked pay-off outlives the deleted set-up, so the scene holding that pay-off has
            ' its indicators recomputed as well.
            If currentSetup.ScenePayoffID > 0 Then
                Dim pyf As ScenePayoff

                pyf = _Screenplay.GetPayoffForPayoffID(currentSetup.ScenePayoffID)

                ' Update card indicators since we deleted a set-up but the linked pay-off remains
                If pyf.SceneCardID > 0 Then
                    ' See if the scene has any more pay-offs assigned else update the SceneCard
                    ' indicators
                    RefreshSceneCardIndicators(_Screenplay.GetSceneForSceneCardID(pyf.SceneCardID))
                End If
            End If

            ' Update the grid
            ' Set the flag var
            _skipit = True

            ' Delete all the in-memory stuff
            grdSetups.RowCount = 0

            ' Reset the flag var
            _skipit = False

            ' An empty list still leaves one blank row, the case the drag handlers refuse, and the
            ' delete commands are hidden; otherwise the grid gets three rows per remaining set-up.
            If _Screenplay.SceneSetups.Count = 0 Then
                grdSetups.RowCount = 1

                mnuSSetupDelete.Visible = False
                tbSetupDelete.Visible = False
            Else
                grdSetups.RowCount = _Screenplay.SceneSetups.Count * 3

                mnuSSetupDelete.Visible = True
                tbSetupDelete.Visible = True
            End If

            ' The pay-offs grid is repainted too, since the removed set-up may have pointed at one
            ' of its pay-offs.
            grdPayoffs.Refresh()
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error deleting set-up " & currentSetup.SceneSetupID & "."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    Private Sub grdSetups_VisibleChanged(sender As Object, e As EventArgs) Handles grdSetups.VisibleChanged

    End Sub

    Private Sub grdPayoffs_VisibleChanged(sender As Object, e As EventArgs) Handles grdPayoffs.VisibleChanged

    End Sub

End Class
