Imports RensaVan.ScreenplayClasses
Imports RensaVan.GeneralClasses
Imports System.Resources

Partial Public Class BigSceneCard
    Inherits System.Windows.Forms.UserControl

    Public Sub RefillLocations()
        Dim ThisLocation As SceneLocation

        Try
            '0         1         2         3         4         5         6         7         8         9         10        11        
            '2345678901234567890123456789012345678901234567890123456789012345678901234567890123456789012345678901234567890123456789

            'fill locations combobox

            'now clear and fill the combo
            Me.cmbLocation.Items.Clear()
            Me.cmbLocation.Items.Add("<None>")
            For Each ThisLocation In _Screenplay.SceneLocations
                Me.cmbLocation.Items.Add(ThisLocation.Location)
            Next

            'reset the selected item in the location combo
            For Each ThisLocation In _Screenplay.SceneLocations
                If ThisLocation.SceneLocationID = _SceneCard.SceneLocationID Then
                    ' Combo index 0 is "<None>", so each location sits one place after its list
                    ' index. For example, the location at IndexOf = 2 is combo item 3. If no
                    ' location ID matches, the combo stays unselected after Clear.
                    cmbLocation.SelectedIndex = _Screenplay.SceneLocations.IndexOf(ThisLocation) + 1
                    Exit For
                End If
            Next
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                ' The connection string is passed as the file name shown in the error report.
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error filling locations list in big scene card."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub

    Private Sub grdSetups_CancelRowEdit(sender As Object, e As QuestionEventArgs) Handles grdSetups.CancelRowEdit
        _SetupInEdit = Nothing
        _SetupRowInEdit = -1
    End Sub

    Private Sub grdSetups_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdSetups.CellClick
        Dim ThisSetup As SceneSetup
        Dim ThisPayoff As ScenePayoff
        Dim ThisCard As ScreenplayClasses.SceneCard
        Dim TheMessage As String = String.Empty
        Dim MyMessage As frmMessage

        ' Column 0 is the included-in-scene checkbox, which grdSetups_CellContentClick handles.
        ' A header click has no row.
        If e.ColumnIndex = 0 OrElse e.RowIndex < 0 Then Exit Sub

        Try
            'get the pay-off corresponding to the row that has been clicked
            ThisSetup = _Setups.Item(e.RowIndex)

            Select Case grdSetups.Columns.Item(e.ColumnIndex).Name
                Case "GotoPayoffScene"
                    ' A ScenePayoffID of 0 means the set-up has no pay-off, and then there is
                    ' nowhere to jump.
                    If ThisSetup.ScenePayoffID > 0 Then
                        '1. validate the current cell to commit any changes
                        Me.Validate()

                        '2. go to the relevant pay-off
                        'identify the scene card number for the pay-off
                        ThisPayoff = _Screenplay.GetPayoffForPayoffID(ThisSetup.ScenePayoffID)

                        '   find the scene card that we are going to and open it
                        For Each ThisCard In _Screenplay.SceneCards
                            ' A pay-off not placed on any card matches no SceneCardID, so nothing
                            ' opens.
                            If ThisCard.SceneCardID = ThisPayoff.SceneCardID Then
                                CType(Me.FindForm(), frmMain).OpenBigSceneCard(ThisCard, True, 1)
                                Exit For
                            End If
                        Next
                    End If
                ' The Unlink column works both ways and acts only when the set-up is in a scene.
                ' With no pay-off (ID 0) it opens the selector to link one. With a pay-off it asks
                ' for confirmation and then removes the link.
                Case "Unlink"
                    '1. validate the current cell to commit any changes
                    Me.Validate()

                    '2. show the link-to-payoff form if the pay-off is not linked
                    If ThisSetup.SceneCardID > 0 Then
                        If ThisSetup.ScenePayoffID = 0 Then
                            '2. get the pay-offs in the screenplay that are NOT attached to any set-up
                            Dim AllUnattachedPayoffs As New frmSetupPayoffSelector
                            With AllUnattachedPayoffs
                                .Screenplay = _Screenplay
                                .BoardSections = _BoardSections
                                ' The selector lists pay-offs here, and the chosen one's ID is
                                ' stored on this set-up.
                                .SelectionType = ltPayoff
                                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                                    'link the pay-off back to the set-up
                                    ThisSetup.ScenePayoffID = CType(.SelectedObject, ScenePayoff).ScenePayoffID

                                    'save the screenplay
                                    Try
                                        ' OrElse means Save is never called on a read-only file,
                                        ' and that case counts as success. Only a False return
                                        ' from Save shows the message.
                                        If Screenplay.FileIsReadOnly = True OrElse _Screenplay.Save(TheMessage) Then
                                            'do nothing
                                        Else
                                            ShowMessage("Unable to save the screenplay due to: " & TheMessage, 1)
                                        End If
                                    Catch ex As Exception
                                        With frmError
                                            .SerialNumber = My.Settings.SerialNumber
                                            .FileName = _Screenplay.Database.ConnectionString
                                            .ErrorMessage = "Error saving screenplay after selecting pay-off in scene card with id = " & _SceneCard.SceneCardID & "."
                                            .ex = ex
                                            .ShowDialog()
                                        End With
                                    End Try

                                    'update the indicators in the book-marks to the scene cards 
                                    CType(Me.FindForm(), frmMain).RefreshSceneCardIndicators(_Screenplay.GetSceneForSceneCardID(CType(.SelectedObject, ScenePayoff).SceneCardID))

                                    'refresh the contents of the open attachment tab because the pay-off is no longer available in the list
                                    If _SelectedTab IsNot Nothing Then
                                        ' Re-run the handler for the current tab so that its list
                                        ' is rebuilt without the pay-off that was just linked. If
                                        ' no tab has been chosen yet, the notes tab is used.
                                        optAttachments_CheckedChanged(_SelectedTab, New System.EventArgs)
                                    Else
                                        optAttachments_CheckedChanged(optNotes, New System.EventArgs)
                                    End If

                                    'update the small scene card
                                    UpdateSmallSceneCard(False)
                                End If
                            End With
                            ' Dispose the selector form whether or not a pay-off was chosen.
                            AllUnattachedPayoffs.Dispose()
                            AllUnattachedPayoffs = Nothing
                        Else
                            'confirm deletion
                            MyMessage = New frmMessage
                            With MyMessage
                                .lblMessage.Text = "Are you sure you want to remove the link to the pay-off?"
                                .MessageType = MessageType.Confirm
                                ' Only a No answer stops here. Any other dialog result goes on to
                                ' remove the link.
                                If MyMessage.ShowDialog = Windows.Forms.DialogResult.No Then Exit Sub
                            End With

                            'if we reach this far then delete the row
                            Dim ScenePayoffID As Integer
                            ' Keep the old pay-off ID before clearing it, because the indicator
                            ' refresh below needs the pay-off's scene and the set-up no longer
                            ' points to it once the ID is 0.
                            ScenePayoffID = ThisSetup.ScenePayoffID
                            ThisSetup.ScenePayoffID = 0

                            Try
                                If Screenplay.FileIsReadOnly = True OrElse _Screenplay.Save(TheMessage) Then
                                    'save was successful
                                Else
                                    ShowMessage("Unable to save the screenplay due to: " & TheMessage, 1)
                                End If

                            Catch ex As Exception
                                With frmError
                                    .SerialNumber = My.Settings.SerialNumber
                                    .FileName = _Screenplay.Database.ConnectionString
                                    .ErrorMessage = "Error saving screenplay after removing pay-off link in scene card with id = " & _SceneCard.SceneCardID & "."
                                    .ex = ex
                                    .ShowDialog()
                                End With
                            End Try

                            'update the indicators in the book-marks to the scene cards 
                            CType(Me.FindForm(), frmMain).RefreshSceneCardIndicators(_Screenplay.GetSceneForSceneCardID(_Screenplay.GetPayoffForPayoffID(ScenePayoffID).SceneCardID))

                            'refresh the contents of the open attachment tab because the pay-off is no longer available in the list
                            If _SelectedTab IsNot Nothing Then
                                optAttachments_CheckedChanged(_SelectedTab, New System.EventArgs)
                            Else
                                optAttachments_CheckedChanged(optNotes, New System.EventArgs)
                            End If

                            'update the small scene card
                            UpdateSmallSceneCard(False)
                        End If
                    End If
            End Select
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error clicking cell in set-ups grid in big scene card."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    Private Sub grdSetups_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdSetups.CellContentClick
        'deal with the click on the set-ups tab
        Dim TheMessage As String = String.Empty
        Dim MySetup As SceneSetup

        If e.ColumnIndex = 0 AndAlso e.RowIndex >= 0 Then
            MySetup = _Setups.Item(e.RowIndex)
            Try
                'make the change in the setup object. this determines whether the setup is in (1) or out (0) of this scene
                If MySetup.SceneCardID = 0 Then
                    MySetup.SceneCardID = _SceneCard.SceneCardID
                    If Screenplay.FileIsReadOnly = True OrElse _Screenplay.Save(TheMessage) Then
                        _SceneCard.Setups.Add(MySetup)
                    Else
                        ShowMessage("Unable to save the screenplay due to: " & TheMessage, 1)
                    End If
                Else
                    MySetup.SceneCardID = 0
                    If Screenplay.FileIsReadOnly = True OrElse _Screenplay.Save(TheMessage) Then
                        _SceneCard.Setups.Remove(MySetup)
                    Else
                        ShowMessage("Unable to save the screenplay due to: " & TheMessage, 1)
                    End If
                End If

                'now check the record in the scene setups collection and update the card number.
                'there is only one
                For Each setup As SceneSetup In _Screenplay.SceneSetups
                    If setup.SceneSetupID = MySetup.SceneSetupID Then
                        setup.SceneCardID = MySetup.SceneCardID
                        Exit For
                    End If
                Next
            Catch ex As Exception
                With frmError
                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = _Screenplay.Database.ConnectionString
                    .ErrorMessage = "Error changing set-ups for scene card with id = " & _SceneCard.SceneCardID & "."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try

            'sort the setups according to the scene card number
            'need to sort the grid and reload to ensure that the numbers in the left-most column are correct
            ConfigureIndicators()

            'update the small scene card
            UpdateSmallSceneCard(False)

            'reset the number of rows
            CType(Me.FindForm(), frmMain).grdSetups.RowCount = 0
            ' The grids on the main form hold three rows per item and are rebuilt from the sorted
            ' lists. Sorting by SceneCardID puts set-ups not in any scene (ID 0) first. Setting
            ' RowCount to 0 first makes the grid drop all its rows before the new count is
            ' applied. For example, 4 set-ups give 12 rows, and an empty list still gets 1 row.
            _Screenplay.SceneSetups.Sort(Function(ps1, ps2) ps1.SceneCardID.CompareTo(ps2.SceneCardID))

            If _Screenplay.SceneSetups.Count = 0 Then
                CType(Me.FindForm(), frmMain).grdSetups.RowCount = 1
            Else
                CType(Me.FindForm(), frmMain).grdSetups.RowCount = _Screenplay.SceneSetups.Count * 3
            End If

            'reset the number of rows
            CType(Me.FindForm(), frmMain).grdPayoffs.RowCount = 0
            _Screenplay.ScenePayoffs.Sort(Function(ps1, ps2) ps1.SceneCardID.CompareTo(ps2.SceneCardID))

            If _Screenplay.ScenePayoffs.Count = 0 Then
                CType(Me.FindForm(), frmMain).grdPayoffs.RowCount = 1
            Else
                CType(Me.FindForm(), frmMain).grdPayoffs.RowCount = _Screenplay.ScenePayoffs.Count * 3
            End If
        End If
    End Sub

    Private Sub grdSetups_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles grdSetups.CellEnter
        If e.ColumnIndex = 1 Then
            ' When a set-up already has text, entering its text cell sends a Right-arrow
            ' keystroke. An empty set-up leaves the cell as it is.
            If _Setups(e.RowIndex).SceneSetup.Length > 0 Then SendKeys.Send("{RIGHT}")
        End If
    End Sub

    Private Sub grdSetups_CellStateChanged(sender As Object, e As DataGridViewCellStateChangedEventArgs) Handles grdSetups.CellStateChanged

    End Sub

    Private Sub grdSetups_CellValueNeeded(sender As Object, e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles grdSetups.CellValueNeeded
        'display the data for each cell as necessary
        Dim TheMessage As String = String.Empty
        Dim ThisSetup As SceneSetup
        Dim ThisPayoff As ScenePayoff
        Dim ThisCard As ScreenplayClasses.SceneCard
        Dim RM As ResourceManager

        Try
            'if this sub is called by a frmMain.assignErrorText() then there is no rowindex
            'See notes in client class
            If _Setups.Count = 0 Or e.RowIndex = _Setups.Count Then Exit Sub

            'get the setup from the setups array
            ThisSetup = Nothing
            ' The row being edited shows the working copy rather than the list item, so text that
            ' has been typed but not yet committed stays visible when the grid repaints.
            If e.RowIndex = _SetupRowInEdit Then
                ThisSetup = _SetupInEdit
            Else
                ThisSetup = _Setups.Item(e.RowIndex)
            End If

            'if there are no setups and the client function frmMain.assignErrorText then VS steps-in here
            Select Case grdSetups.Columns.Item(e.ColumnIndex).Name
                Case "SetupIncludedInScene"
                    ' The box is ticked when the set-up belongs to any scene, not only this one.
                    If ThisSetup.SceneCardID > 0 Then
                        e.Value = True
                    Else
                        e.Value = False
                    End If
                Case "SetupSetup"
                    e.Value = ThisSetup.SceneSetup
                Case "SetupPayoff"
                    If ThisSetup.ScenePayoffID > 0 Then
                        ThisPayoff = _Screenplay.GetPayoffForPayoffID(ThisSetup.ScenePayoffID)
                        ' A pay-off placed in a scene shows the scene heading and then the pay-off
                        ' text on a new line. An unplaced one shows only the text.
                        If ThisPayoff.SceneCardID > 0 Then
                            ThisCard = _Screenplay.GetSceneForSceneCardID(ThisPayoff.SceneCardID)
                            e.Value = ThisCard.Heading & vbCrLf & ThisPayoff.ScenePayoff
                        Else
                            e.Value = ThisPayoff.ScenePayoff
                        End If
                    Else
                        e.Value = String.Empty
                    End If
                Case "Unlink"
                    'GET THE ORIGINAL DATA BLOCK POINTED TO BY HBITMAP_BITMAP ( IMAGE ) VIA GDI.
                    'http://social.msdn.microsoft.com/Forums/en-US/vblanguage/thread/9db53f38-01b0-4b76-bf6f-d81c32944619

                    'http://www.velocityreviews.com/forums/t611030-get-image-from-resource-files-using-resxmanager.html
                    '1. the filename and type of image rather than the image itself is retrieved into the datagrid when opening
                    '   you need to ensure that the resource is available that matches the required image
                    RM = New ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)
                    ' These icons follow the click rules in grdSetups_CellClick. A linked set-up
                    ' in a scene shows BreakTheLink. An unlinked set-up in a scene shows Link only
                    ' while some pay-off is still unlinked. Every other case shows BlankCat, which
                    ' the click handler does nothing with.
                    If ThisSetup.ScenePayoffID > 0 Then
                        If ThisSetup.SceneCardID > 0 Then
                            e.Value = RM.GetObject("BreakTheLink")
                        Else
                            e.Value = RM.GetObject("BlankCat")
                        End If
                    Else
                        If ThisSetup.SceneCardID > 0 Then
                            If Screenplay.AnyUnlinkedPayoffs Then
                                e.Value = RM.GetObject("Link")
                            Else
                                e.Value = RM.GetObject("BlankCat")
                            End If
                        Else
                            e.Value = RM.GetObject("BlankCat")
                        End If
                    End If
                Case "GotoPayoffScene"
                    'GET THE ORIGINAL DATA BLOCK POINTED TO BY HBITMAP_BITMAP ( IMAGE ) VIA GDI.
                    'http://social.msdn.microsoft.com/Forums/en-US/vblanguage/thread/9db53f38-01b0-4b76-bf6f-d81c32944619

                    'http://www.velocityreviews.com/forums/t611030-get-image-from-resource-files-using-resxmanager.html
                    '1. the filename and type of image rather than the image itself is retrieved into the datagrid when opening
                    '   you need to ensure that the resource is available that matches the required image
                    RM = New ResourceManager("RensaVan.Images", GetType(My.Resources.Images).Assembly)
                    If ThisSetup.ScenePayoffID > 0 Then
                        ' The jump icon appears only when the linked pay-off is placed on a card,
                        ' which matches the jump in grdSetups_CellClick.
                        If _Screenplay.GetPayoffForPayoffID(ThisSetup.ScenePayoffID).SceneCardID > 0 Then
                            e.Value = RM.GetObject("JumpStraightTo")
                        Else
                            e.Value = RM.GetObject("BlankCat")
                        End If
                    Else
                        e.Value = RM.GetObject("BlankCat")
                    End If
            End Select
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error getting value for set-ups grid in big scene card."
                .ex = ex
                .ShowDialog()
            End With
            ' After an error the cell shows an empty value instead of leaving it unset.
            e.Value = String.Empty
        End Try
    End Sub

    Private Sub grdSetups_CellValuePushed(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles grdSetups.CellValuePushed
        Dim ThisSetup As SceneSetup = Nothing
        Dim TempSetup As SceneSetup

        Try
            'get rowindex is 2 when this method is called from grdSetup_SelectionChanged
            'and I don't know why. it seems to happen when targref has been reset, but I don't know why
            'in any case, catch it when done and move on without processing
            'I need to track this event further to see what else I can discover and save the trouble
            'I think it happens when either (1) frmMainorder is closed or (2) a new row is selected whilst targRef is set to bigscenecard
            If e.ColumnIndex = 0 Then Exit Sub

            ' A set-up row's first pushed value copies the list item field by field into
            ' _SetupInEdit. Later edits then change only this copy until RowValidated commits it,
            ' and CellValueNeeded shows the copy for that row in the meantime.
            If e.RowIndex < _Setups.Count Then
                'get the setup from the setups array
                If _SetupInEdit Is Nothing Then
                    _SetupInEdit = New SceneSetup
                    TempSetup = _Setups.Item(e.RowIndex)
                    _SetupInEdit.Database = TempSetup.Database
                    _SetupInEdit.SceneCardID = TempSetup.SceneCardID
                    _SetupInEdit.ScenePayoffID = TempSetup.ScenePayoffID
                    _SetupInEdit.SceneSetup = TempSetup.SceneSetup
                    _SetupInEdit.SceneSetupID = TempSetup.SceneSetupID
                End If

                ThisSetup = _SetupInEdit
                _SetupRowInEdit = e.RowIndex
            Else
                ThisSetup = _SetupInEdit
            End If

            'update the appropriate setup object property
            Select Case grdSetups.Columns.Item(e.ColumnIndex).Name
                Case "SetupSetup"
                    ' A value that is not a string, such as a cleared cell, is stored as an empty
                    ' set-up text.
                    If TypeOf e.Value Is String Then
                        ThisSetup.SceneSetup = TryCast(e.Value, String)
                    Else
                        ThisSetup.SceneSetup = String.Empty
                    End If

                    'now commit the change
                    Me.Validate()
            End Select
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error updating value for set-ups grid in big scene card."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    Private Sub grdSetups_DragDrop(sender As Object, e As DragEventArgs) Handles grdSetups.DragDrop

    End Sub

    Private Sub grdSetups_DragOver(sender As Object, e As DragEventArgs) Handles grdSetups.DragOver

    End Sub

    Private Sub grdSetups_RowDirtyStateNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.QuestionEventArgs) Handles grdSetups.RowDirtyStateNeeded
        ' Unless row-scope commit is on, the row counts as dirty only while the current cell is,
        ' so each cell is committed on its own.
        If Not _RowScopeCommit Then e.Response = grdSetups.IsCurrentCellDirty
    End Sub

    Private Sub grdSetups_RowValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdSetups.RowValidated, grdSetups.CellEndEdit
        Dim TheMessage As String = String.Empty

        'save the setup on the screenplay
        'RowValidated also fires when you add a new record AND when you scroll through the grid without editing 
        'in these situations the edit object will be nothing
        If _SetupInEdit IsNot Nothing AndAlso e.RowIndex < _Setups.Count Then
            Try
                'copy back the text, the only value the grid edits; a link or tick made since stays
                _Setups.Item(e.RowIndex).SceneSetup = _SetupInEdit.SceneSetup

                'save the file
                If Screenplay.FileIsReadOnly = True OrElse _Screenplay.Save(TheMessage) Then
                    'save was successful
                Else
                    ShowMessage("Unable to save the screenplay due to: " & TheMessage, 1)
                End If

                'update the cell in the grid
                grdSetups.UpdateCellValue(1, e.RowIndex)
                ' A card being closed is off its form when its grid ends the edit; the rest is
                ' for the cards and grids there.
                If Me.FindForm() Is Nothing Then Exit Try

                'update the small scene card
                UpdateSmallSceneCard(False)

                'refresh the grids
                'refresh the number of rows
                CType(Me.FindForm(), frmMain).grdSetups.RowCount = 0
                If _Screenplay.SceneSetups.Count = 0 Then
                    CType(Me.FindForm(), frmMain).grdSetups.RowCount = 1
                Else
                    CType(Me.FindForm(), frmMain).grdSetups.RowCount = _Screenplay.SceneSetups.Count * 3
                End If

                'refresh the number of rows
                CType(Me.FindForm(), frmMain).grdPayoffs.RowCount = 0
                If _Screenplay.ScenePayoffs.Count = 0 Then
                    CType(Me.FindForm(), frmMain).grdPayoffs.RowCount = 1
                Else
                    CType(Me.FindForm(), frmMain).grdPayoffs.RowCount = _Screenplay.ScenePayoffs.Count * 3
                End If
            Catch ex As Exception
                With frmError
                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = _Screenplay.Database.ConnectionString
                    .ErrorMessage = "Error saving screenplay updating set-up in big scene card with id = " & _SceneCard.SceneCardID & "."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try

            'in all cases, reset the setup and pay-off objects
            _SetupInEdit = Nothing
            _SetupRowInEdit = -1
        Else
            ' With no working copy, any edit state is cleared only while focus is inside the
            ' set-ups grid.
            If Me.grdSetups.ContainsFocus Then
                _SetupInEdit = Nothing
                _SetupRowInEdit = -1
            End If
        End If
    End Sub

    Private Sub lblCardNext_Click(sender As Object, e As EventArgs) Handles lblCardNext.Click
        Try
            ' Validate commits any open cell edit before the card is replaced.
            Me.Validate()
            ' The next card is the one after this card in the SceneCards list order. For example,
            ' the card at index 4 opens index 5.
            CType(Me.FindForm(), frmMain).OpenBigSceneCard(_Screenplay.SceneCards.Item(_Screenplay.SceneCards.IndexOf(_SceneCard) + 1), False, 1)
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error going to the next big scene card."
                .ex = ex
                .ShowDialog()
            End With
        End Try

    End Sub

    Private Sub lblCardPrevious_Click(sender As Object, e As EventArgs) Handles lblCardPrevious.Click
        Try
            Me.Validate()
            ' The previous card is the one before this card in the SceneCards list order. For
            ' example, the card at index 4 opens index 3.
            CType(Me.FindForm(), frmMain).OpenBigSceneCard(_Screenplay.SceneCards.Item(_Screenplay.SceneCards.IndexOf(_SceneCard) - 1), False, 1)
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error going to the previous big scene card."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' clears a row-in-edit for payoffs from BigSceneCard.grdPayoffs
    ''' </summary>
    Private Sub grdPayoffs_CancelRowEdit(sender As Object, e As QuestionEventArgs) Handles grdPayoffs.CancelRowEdit
        _PayoffInEdit = Nothing
        _PayoffRowInEdit = -1
    End Sub

    Private Sub grdPayoffs_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdPayoffs.CellClick
        Dim ThisPayoff As ScenePayoff
        Dim ThisSetup As SceneSetup
        Dim ThisCard As ScreenplayClasses.SceneCard
        Dim TheMessage As String = String.Empty
        Dim MyMessage As frmMessage

        Try
            ' Column 0 is handled elsewhere, so clicks on it are ignored here, as are header clicks.
            If e.ColumnIndex = 0 OrElse e.RowIndex < 0 Then Exit Sub

            'get the pay-off corresponding to the row that has been clicked
            ThisPayoff = _Payoffs.Item(e.RowIndex)
            ' A Nothing result is treated as "no set-up linked to this pay-off". That choice
            ' decides between linking and unlinking below.
            ThisSetup = _Screenplay.GetSetupForPayoff(ThisPayoff.ScenePayoffID)

            Select Case grdPayoffs.Columns.Item(e.ColumnIndex).Name
                Case "PayoffJumpTo"
                    'http://stackoverflow.com/questions/6976586/handling-click-events-on-a-datagridview-button-column
                    If ThisSetup IsNot Nothing Then
                        '1. validate the current cell to commit any changes
                        Me.Validate()

                        '2. go to the relevant set-up
                        '   find the scene card that we are going to and open it
                        For Each ThisCard In _Screenplay.SceneCards
                            ' A set-up with SceneCardID 0 matches no card, so the jump does
                            ' nothing.
                            If ThisCard.SceneCardID = ThisSetup.SceneCardID Then
                                CType(Me.FindForm(), frmMain).OpenBigSceneCard(ThisCard, True, 1)
                                Exit For
                            End If
                        Next
                    End If
                Case "PayoffUnlink"
                    '1. validate the current cell to commit any changes
                    Me.Validate()

                    '2. show the link-to-payoff form if the pay-off is not linked
                    If ThisSetup Is Nothing Then
                        '2. get the pay-offs in the screenplay that are NOT attached to any set-up
                        Dim AllUnlinkedSetups As New frmSetupPayoffSelector
                        With AllUnlinkedSetups
                            .Screenplay = _Screenplay
                            .BoardSections = _BoardSections
                            ' The selector lists set-ups here. The chosen set-up takes this
                            ' pay-off's ID, which makes the link.
                            .SelectionType = ltSetup
                            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                                'link the pay-off back to the set-up
                                CType(.SelectedObject, SceneSetup).ScenePayoffID = ThisPayoff.ScenePayoffID

                                'save the screenplay
                                Try
                                    If Screenplay.FileIsReadOnly = True OrElse _Screenplay.Save(TheMessage) Then
                                        'save was successful
                                    Else
                                        ShowMessage("Unable to save the screenplay due to: " & TheMessage, 1)
                                    End If
                                Catch ex As Exception
                                    With frmError
                                        .SerialNumber = My.Settings.SerialNumber
                                        .FileName = _Screenplay.Database.ConnectionString
                                        .ErrorMessage = "Error saving screenplay after linking set-up " & CType(AllUnlinkedSetups.SelectedObject, SceneSetup).SceneSetupID & " to pay-off " & ThisPayoff.ScenePayoffID & "."
                                        .ex = ex
                                        .ShowDialog()
                                    End With
                                    'undo in-memory change if the save was unsuccessful
                                    CType(.SelectedObject, SceneSetup).ScenePayoffID = 0
                                End Try

                                'update the indicators in the book-marks to the scene cards 
                                CType(Me.FindForm(), frmMain).RefreshSceneCardIndicators(_Screenplay.GetSceneForSceneCardID(CType(.SelectedObject, SceneSetup).SceneCardID))

                                'refresh the contents of the open attachment tab because the pay-off is no longer available in the list
                                If _SelectedTab IsNot Nothing Then
                                    optAttachments_CheckedChanged(_SelectedTab, New System.EventArgs)
                                Else
                                    optAttachments_CheckedChanged(optNotes, New System.EventArgs)
                                End If

                                'update the small scene card
                                UpdateSmallSceneCard(False)
                            End If
                        End With
                        AllUnlinkedSetups.Dispose()
                        AllUnlinkedSetups = Nothing
                    Else
                        'confirm deletion
                        MyMessage = New frmMessage
                        With MyMessage
                            .lblMessage.Text = "Are you sure you want to remove the link to the set-up?"
                            .MessageType = MessageType.Confirm
                            If MyMessage.ShowDialog = Windows.Forms.DialogResult.No Then Exit Sub
                        End With

                        'if we reach this far then delete the row
                        'note that we delete only the link to the pay-off, not the payoff itself
                        Dim LinkedSetup As SceneSetup
                        ' This fetches the same set-up that ThisSetup was found from above.
                        LinkedSetup = _Screenplay.GetSetupForPayoff(ThisPayoff.ScenePayoffID)
                        Dim ScenePayoffID As Integer
                        ' Keep the old ID so the catch block can put the link back if Save throws.
                        ScenePayoffID = LinkedSetup.ScenePayoffID
                        LinkedSetup.ScenePayoffID = 0

                        Try
                            If Screenplay.FileIsReadOnly = True OrElse _Screenplay.Save(TheMessage) Then
                                'the save was successful
                            Else
                                ShowMessage("Unable to save the screenplay due to: " & TheMessage, 1)
                            End If
                        Catch ex As Exception
                            With frmError
                                .SerialNumber = My.Settings.SerialNumber
                                .FileName = _Screenplay.Database.ConnectionString
                                .ErrorMessage = "Error removing link between set-up " & LinkedSetup.SceneSetupID & " and pay-off " & ThisPayoff.ScenePayoffID & "."
                                .ex = ex
                                .ShowDialog()
                            End With
                            'undo in-memory change if save was not successful
                            LinkedSetup.ScenePayoffID = ScenePayoffID
                        End Try

                        'update the indicators in the book-marks to the scene cards 
                        CType(Me.FindForm(), frmMain).RefreshSceneCardIndicators(_Screenplay.GetSceneForSceneCardID(LinkedSetup.SceneCardID))

                        'refresh the contents of the open attachment tab because the pay-off is no longer available in the list
                        If _SelectedTab IsNot Nothing Then
                            optAttachments_CheckedChanged(_SelectedTab, New System.EventArgs)
                        Else
                            optAttachments_CheckedChanged(optNotes, New System.EventArgs)
                        End If

                        'update the small scene card
                        UpdateSmallSceneCard(False)
                    End If
            End Select
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = CType(Me.FindForm(), frmMain).Screenplay.Database.ConnectionString
                .ErrorMessage = "Error clicking cell in pay-offs grid in big scene card."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    Private Sub chkSetupsShowAll_Click(sender As Object, e As EventArgs) Handles chkSetupsShowAll.Click
        FillSetupsList()
    End Sub

    ''' <summary>
    ''' A new, empty set-up on this scene; its text cell opens for typing.
    ''' </summary>
    Private Sub cmdSetupAdd_Click(sender As Object, e As EventArgs) Handles cmdSetupAdd.Click
        Dim TheMessage As String = String.Empty
        Dim NewSetup As New SceneSetup With {.SceneCardID = _SceneCard.SceneCardID}
        Try
            Me.Validate()
            If Not Screenplay.FileIsReadOnly AndAlso Not NewSetup.InsertNewRecord(_Screenplay.Database, TheMessage) Then
                ShowMessage("Unable to add the set-up due to: " & TheMessage, 1)
                Exit Sub
            End If
            _Screenplay.SceneSetups.Add(NewSetup)
            _SceneCard.Setups.Add(NewSetup)
            FillSetupsList()
            SetupsChanged()
            grdSetups.CurrentCell = grdSetups.Rows(_Setups.IndexOf(NewSetup)).Cells("SetupSetup")
            grdSetups.BeginEdit(True)
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error adding set-up in big scene card with id = " & _SceneCard.SceneCardID & "."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the set-up in the current row after a Yes; a pay-off it was linked to stays.
    ''' </summary>
    Private Sub cmdSetupDelete_Click(sender As Object, e As EventArgs) Handles cmdSetupDelete.Click
        Dim TheMessage As String = String.Empty
        If grdSetups.CurrentRow Is Nothing Then Exit Sub
        Dim ThisSetup As SceneSetup = _Setups(grdSetups.CurrentRow.Index)
        If ShowMessage("Are you sure you want to delete the set-up: " & ThisSetup.SceneSetup & "?", 2) <> DialogResult.Yes Then Exit Sub
        Try
            If Not Screenplay.FileIsReadOnly AndAlso Not ThisSetup.Delete(TheMessage) Then
                ShowMessage("Unable to delete the set-up due to: " & TheMessage, 1)
                Exit Sub
            End If
            _Screenplay.SceneSetups.Remove(ThisSetup)
            _SceneCard.Setups.Remove(ThisSetup)
            _SetupInEdit = Nothing
            _SetupRowInEdit = -1
            FillSetupsList()
            SetupsChanged()
            If ThisSetup.ScenePayoffID > 0 Then
                CType(Me.FindForm(), frmMain).RefreshSceneCardIndicators(_Screenplay.GetSceneForSceneCardID(_Screenplay.GetPayoffForPayoffID(ThisSetup.ScenePayoffID).SceneCardID))
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error deleting set-up " & ThisSetup.SceneSetupID & " in big scene card."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' After a set-up or pay-off comes or goes: this card's indicators, its small card and the
    ''' main window's set-up and pay-off grids (three rows each, one placeholder row when empty).
    ''' </summary>
    Private Sub SetupsChanged()
        ConfigureIndicators()
        UpdateSmallSceneCard(False)
        With CType(Me.FindForm(), frmMain)
            .grdSetups.RowCount = 0
            .grdSetups.RowCount = Math.Max(_Screenplay.SceneSetups.Count * 3, 1)
            .grdPayoffs.RowCount = 0
            .grdPayoffs.RowCount = Math.Max(_Screenplay.ScenePayoffs.Count * 3, 1)
        End With
    End Sub

End Class
