' Adds, edits and deletes screenplay locations, characters, sticky notes and attachments from the
' main form. It also scrolls the general notes panel and picks the primary picture among a
' character's attachments. Each change runs in the same order: the record's own InsertNewRecord,
' Delete or Save call writes to the database unless the screenplay file is read-only, then the
' in-memory lists on _Screenplay change, then the affected grids and cards are rebuilt. The
' location and character grids show each item as a block of three rows, so a row index divided by
' 3 gives the list index, and the attachment grids use two rows per item. The shared edit state
' (_LocationInEdit, _CharacterInEdit and their row fields) ties each grid to its detail panel and
' is cleared whenever the item being edited goes away.
Imports System.Drawing.Printing
Imports RensaVan.ScreenplayClasses

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs after any of the three location text boxes is validated, including when
    ''' mnuSLocationAdd_Click calls Me.Validate. It copies that box's text into _LocationInEdit and
    ''' then saves the whole screenplay. Nothing happens unless splLogline is visible and a location
    ''' is open in the panel.
    ''' </summary>
    Private Sub txtLocation_Validated(sender As Object, e As EventArgs) Handles txtLocation.Validated, txtLocationDescription.Validated, txtLocationNotes.Validated
        Dim Reason As String
        Try
            If splLogline.Visible = True Then
                If _LocationInEdit Is Nothing Then Exit Sub
                Reason = String.Empty
                If sender Is txtLocation Then
                    ' Location names are stored in upper case, and the box is rewritten too so it
                    ' shows the stored form.
                    txtLocation.Text = txtLocation.Text.ToUpper
                    _LocationInEdit.Location = txtLocation.Text
                    ' Renaming can move the location in alphabetical order, so the list is sorted
                    ' again and the loop finds the location's new index to reselect its block and
                    ' reset the previous and next buttons.
                    _Screenplay.SceneLocations.Sort(AddressOf SortLocationsByLocation)
                    For Each iLocation As ScreenplayClasses.SceneLocation In _Screenplay.SceneLocations
                        If iLocation Is _LocationInEdit Then
                            _LocationRowInEdit = _Screenplay.SceneLocations.IndexOf(iLocation)
                            ' Column 1 of the block's first row is selected, so index 2 selects
                            ' row 6 of rows 6 to 8.
                            grdLocations.CurrentCell = grdLocations.Rows(_LocationRowInEdit * 3).Cells(1)
                            cmdNextLocation.Visible = False
                            cmdPreviousLocation.Visible = False
                            ' Previous shows unless the block starts at row 0, and next shows
                            ' unless this is the last block. With 4 locations RowCount is 12 and
                            ' the last block starts at row 9, so 9 < 9 fails and next stays
                            ' hidden.
                            If _LocationRowInEdit * 3 > 0 Then
                                cmdPreviousLocation.Visible = True
                            End If
                            If _LocationRowInEdit * 3 < grdLocations.RowCount - 3 Then
                                cmdNextLocation.Visible = True
                            End If
                            Exit For
                        End If
                    Next
                    ' Each big scene card on the board keeps its own location list, so each one is
                    ' refilled to pick up the new name and order.
                    If _BigSceneMode Then
                        For Each Card As Object In pnlBoardContainer.Controls
                            If TypeOf (Card) Is BigSceneCard Then
                                CType(Card, BigSceneCard).RefillLocations()
                            End If
                        Next
                    End If
                    ' The location filter list is rebuilt only while the board view value is 2.
                    If _Screenplay.BoardView = 2 Then
                        RefreshLocationFilterList()
                    End If
                    grdLocations.Refresh()
                ElseIf sender Is txtLocationDescription Then
                    _LocationInEdit.Description = txtLocationDescription.Text
                ElseIf sender Is txtLocationNotes Then
                    _LocationInEdit.Notes = txtLocationNotes.Text
                End If
                Try
                    ' In a read-only file the edit stays in memory only. Save fills Reason with
                    ' the failure text shown in the message.
                    If Not _Screenplay.FileIsReadOnly Then
                        If Not _Screenplay.Save(Reason) Then
                            ShowMessage("Unable to save screenplay due to: " & Reason, 1)
                        End If
                    End If
                Catch ex As Exception
                    ' A save exception gets its own dialog naming the database connection, so the
                    ' outer handler only sees failures from the field updates.
                    With frmError
                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _Screenplay.Database.ConnectionString
                        .ErrorMessage = "Error saving screenplay."
                        .ex = ex
                        .ShowDialog()
                    End With
                End Try
                grdLocations.Refresh()
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error after validating location field."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Orders locations by name, for the locations grid.
    ''' </summary>
    Private Function SortLocationsByLocation(ByVal x As ScreenplayClasses.SceneLocation, ByVal y As ScreenplayClasses.SceneLocation) As Integer
        ' Names are upper-cased on edit, so the comparison works on upper-case text. Equal names
        ' return 0, and their relative order after List.Sort is not fixed.
        Return String.Compare(x.Location, y.Location)
    End Function

    ''' <summary>
    ''' Creates an empty location, inserts it into the database, appends it and opens it in the
    ''' detail panel ready for its name. The menu item and the toolbar button both run this.
    ''' </summary>
    Private Sub mnuSLocationAdd_Click(sender As Object, e As EventArgs) Handles mnuSLocationAdd.Click, tbLocationAdd.Click
        Dim NewLocation As ScreenplayClasses.SceneLocation
        Dim Reason As String
        Dim Card As Object
        If Screenplay Is Nothing Then Exit Sub
        Reason = String.Empty
        ' Me.Validate fires the Validated handlers, so a pending edit of the open location is
        ' stored before the edit state is cleared.
        If Not _LocationInEdit Is Nothing Then
            Me.Validate()
            _LocationInEdit = Nothing
            _LocationRowInEdit = -1
        End If
        NewLocation = New ScreenplayClasses.SceneLocation
        NewLocation.ScreenplayID = _Screenplay.ScreenplayID
        Try
            ' In a read-only file no record is inserted, but the location is still added in
            ' memory. A failed insert adds nothing.
            If Not _Screenplay.FileIsReadOnly Then
                If Not NewLocation.InsertNewRecord(_Screenplay.Database, Reason) Then
                    ShowMessage("Unable to add the location due to: " & Reason, 1)
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error adding new location."
                .ex = ex
                .ShowDialog()
            End With
            Exit Sub
        End Try
        _Screenplay.SceneLocations.Add(NewLocation)
        If _BigSceneMode Then
            ' Each big scene card refills its location lists so the new, still unnamed location
            ' appears in them.
            For Each Card In pnlBoardContainer.Controls
                If TypeOf (Card) Is BigSceneCard Then
                    CType(Card, BigSceneCard).RefillLocations()
                End If
            Next
        End If
        ' Setting RowCount to 0 first drops every existing row, so the grid rebuilds all blocks at
        ' the new count of three rows per location.
        grdLocations.RowCount = 0
        grdLocations.RowCount = _Screenplay.SceneLocations.Count * 3
        grdLocations.Refresh()
        ' The new location is appended without sorting, so its block is the last three rows. With
        ' 5 locations RowCount is 15 and row 12 is selected.
        grdLocations.CurrentCell = grdLocations.Rows(grdLocations.RowCount - 3).Cells(1)
        ' Calling the click handler on the selected row opens the location in the panel as a user
        ' click would, setting _LocationInEdit and _LocationRowInEdit.
        grdLocations_CellClick(sender, New DataGridViewCellEventArgs(1, grdLocations.SelectedCells(0).RowIndex))
        ' The click handler set the previous and next buttons; they are hidden again for the new
        ' entry.
        cmdNextLocation.Visible = False
        cmdPreviousLocation.Visible = False
        txtLocation.Focus()
    End Sub

    ''' <summary>
    ''' Follows the same steps as mnuSLocationAdd_Click for a character, without the big scene card
    ''' refresh. Errors go through ShowErrorMessage instead of the error form.
    ''' </summary>
    Private Sub mnuSCharacterAdd_Click(sender As Object, e As EventArgs) Handles mnuSCharacterAdd.Click, tbCharacterAdd.Click
        Dim NewCharacter As Character
        Dim Reason As String = String.Empty
        If Screenplay Is Nothing Then Exit Sub
        If Not _CharacterInEdit Is Nothing Then
            ' A pending edit of the current character is saved before the edit state is cleared.
            Me.Validate()
            _CharacterInEdit = Nothing
            _CharacterRowInEdit = -1
        End If
        NewCharacter = New Character
        NewCharacter.ScreenplayID = _Screenplay.ScreenplayID
        Try
            If Not _Screenplay.FileIsReadOnly Then
                If Not NewCharacter.InsertNewRecord(_Screenplay.Database, Reason) Then
                    ShowMessage("Unable to add the character due to: " & Reason, 1)
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            ShowErrorMessage(_Screenplay.Database.ConnectionString, "Error adding new character.", ex)
            Exit Sub
        End Try
        _Screenplay.Characters.Add(NewCharacter)
        grdCharacters.RowCount = 0
        grdCharacters.RowCount = _Screenplay.Characters.Count * 3
        grdCharacters.Refresh()
        ' The new character is appended, so its block is the last three rows.
        grdCharacters.CurrentCell = grdCharacters.Rows(grdCharacters.RowCount - 3).Cells(1)
        ' The click handler opens the new character in its panel and sets _CharacterInEdit.
        grdCharacters_CellClick(sender, New DataGridViewCellEventArgs(1, grdCharacters.SelectedCells(0).RowIndex))
        cmdNextCharacter.Visible = False
        cmdPreviousCharacter.Visible = False
        txtCharacterName.Focus()
    End Sub

    ''' <summary>
    ''' Deletes the character selected in the grid after confirmation. It then removes the
    ''' character's links to scene cards from the database and from the in-memory lists, and closes
    ''' the panel if a character is open.
    ''' </summary>
    Private Sub mnuSCharacterDelete_Click(sender As Object, e As EventArgs) Handles mnuSCharacterDelete.Click, tbCharacterDelete.Click
        Dim CharacterToDelete As Character
        Dim Reason As String = String.Empty
        Dim ConfirmationMessage As String
        If grdCharacters.SelectedCells.Count > 0 Then
            ' Any selected cell in a block picks that character, so row 7 gives 7 \ 3 = 2, the
            ' third character.
            CharacterToDelete = _Screenplay.Characters(grdCharacters.SelectedCells(0).RowIndex \ 3)
            ' The character's links to scene cards (board and litter box).
            Dim Links As List(Of SceneCardCharacter) = _Screenplay.SceneCardCharacters.FindAll(Function(l) l.CharacterID = CharacterToDelete.CharacterID)
            If Links.Count > 0 Then
                ConfirmationMessage = "This character has been selected for one or more scenes. Are you sure you want to delete" & vbNewLine & CharacterToDelete.CharacterName & "?"
            Else
                ConfirmationMessage = "Are you sure you want to delete" & vbNewLine & CharacterToDelete.CharacterName & "?"
            End If
            ' Any answer other than Yes leaves everything unchanged.
            If ShowMessage(ConfirmationMessage, 2) <> vbYes Then Exit Sub
            Try
                If Not _Screenplay.FileIsReadOnly Then
                    ' If the database delete fails, nothing in memory changes. In a read-only file
                    ' the character is removed in memory only.
                    If Not CharacterToDelete.Delete(Reason) Then
                        ShowMessage("Unable to delete the character due to: " & Reason, 1)
                        Exit Sub
                    End If
                End If
                ' RowCount is cleared before Remove so the grid holds no rows for an index that no
                ' longer exists.
                grdCharacters.RowCount = 0
                _Screenplay.Characters.Remove(CharacterToDelete)
                ' The character leaves every scene it was in.
                For Each Link As SceneCardCharacter In Links
                    If Not _Screenplay.FileIsReadOnly Then Link.Delete(Reason)
                    _Screenplay.SceneCardCharacters.Remove(Link)
                    ' A link whose scene card is not found still leaves the global list. Only
                    ' cards that are found get their own list and indicators updated.
                    Dim Card As ScreenplayClasses.SceneCard = _Screenplay.GetSceneForSceneCardID(Link.SceneCardID)
                    If Card IsNot Nothing Then
                        Card.SceneCardCharacters.Remove(Link)
                        RefreshSceneCardIndicators(Card)
                    End If
                Next
                ' Any open character is closed, whether or not it is the one deleted, and its
                ' six-things and attachment grids are emptied.
                If Not _CharacterInEdit Is Nothing Then
                    _CharacterInEdit = Nothing
                    _CharacterRowInEdit = -1
                    grdSixThings.RowCount = 0
                    grdCharacterAttachments.RowCount = 0
                    pnlCharacter.Visible = False
                    sbrCharacterVertical.Visible = False
                    mnuSCharacterDelete.Visible = False
                    tbCharacterDelete.Visible = False
                End If
                ' An empty list still keeps one grid row rather than none.
                If _Screenplay.Characters.Count = 0 Then
                    grdCharacters.RowCount = 1
                Else
                    grdCharacters.RowCount = _Screenplay.Characters.Count * 3
                End If
                grdCharacters.Visible = True
                ' The character filter list is rebuilt only in board view 2.
                If _Screenplay.BoardView = 2 Then RefreshCharacterFilterList()
            Catch ex As Exception
                ShowErrorMessage(_Screenplay.Database.ConnectionString, "Error deleting character " & CharacterToDelete.CharacterID & ".", ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected location after confirmation and clears it from every board card and
    ''' litter box card that used it.
    ''' </summary>
    Private Sub mnuSLocationDelete_Click(sender As Object, e As EventArgs) Handles mnuSLocationDelete.Click, tbLocationDelete.Click
        Dim Card As ScreenplayClasses.SceneCard
        Dim LitterBoxCard As ScreenplayClasses.SceneCard
        Dim LocationToDelete As ScreenplayClasses.SceneLocation
        Dim Reason As String = String.Empty
        Dim InUse As Boolean
        Dim ConfirmationMessage As String
        ' The bound check keeps the single row of an empty grid from being read as a location,
        ' because row 0 \ 3 = 0 is not less than a count of 0.
        If grdLocations.SelectedCells.Count > 0 AndAlso grdLocations.SelectedCells(0).RowIndex \ 3 < _Screenplay.SceneLocations.Count Then
            LocationToDelete = _Screenplay.SceneLocations(grdLocations.SelectedCells(0).RowIndex \ 3)
            InUse = False
            ' InUse only picks the wording of the confirmation. The litter box is searched only
            ' when no board card uses the location.
            For Each Card In _Screenplay.SceneCards
                If Card.SceneLocationID = LocationToDelete.SceneLocationID Then
                    InUse = True
                    Exit For
                End If
            Next
            If Not InUse Then
                For Each LitterBoxCard In _Screenplay.LitterBoxCards
                    If LitterBoxCard.SceneLocationID = LocationToDelete.SceneLocationID Then
                        InUse = True
                        Exit For
                    End If
                Next
            End If
            ConfirmationMessage = String.Empty
            If InUse Then
                ConfirmationMessage = "This location has been selected for one or more scenes. Are you sure you want to delete" & vbNewLine & LocationToDelete.Location & "?"
            Else
                ConfirmationMessage = "Are you sure you want to delete" & vbNewLine & LocationToDelete.Location & "?"
            End If
            If ShowMessage(ConfirmationMessage, 2) <> vbYes Then Exit Sub
            Try
                If Not _Screenplay.FileIsReadOnly Then
                    ' A failed database delete changes nothing. In a read-only file the location
                    ' is removed in memory only.
                    If Not LocationToDelete.Delete(Reason) Then
                        ShowMessage("Unable to delete the location due to: " & Reason, 1)
                        Exit Sub
                    End If
                End If
                grdLocations.RowCount = 0
                _Screenplay.SceneLocations.Remove(LocationToDelete)
                ' Cards that point at the location get SceneLocationID 0, and each is saved when
                ' the file is writable. The results of those saves are not checked.
                For Each Card In _Screenplay.SceneCards
                    If Card.SceneLocationID = LocationToDelete.SceneLocationID Then
                        Card.SceneLocationID = 0
                        If Not _Screenplay.FileIsReadOnly Then
                            Card.Save(Reason)
                        End If
                    End If
                Next
                For Each LitterBoxCard In _Screenplay.LitterBoxCards
                    If LitterBoxCard.SceneLocationID = LocationToDelete.SceneLocationID Then
                        LitterBoxCard.SceneLocationID = 0
                        If Not _Screenplay.FileIsReadOnly Then
                            LitterBoxCard.Save(Reason)
                        End If
                    End If
                Next
                ' Any open location is closed and its attachment grid emptied, whether or not it
                ' is the one deleted.
                If Not _LocationInEdit Is Nothing Then
                    _LocationInEdit = Nothing
                    _LocationRowInEdit = -1
                    grdLocationAttachments.RowCount = 0
                    pnlLocation.Visible = False
                End If
                ' One row stays when the list is empty. grdLocations_CellClick treats that one-row
                ' grid as the way into the locations help.
                If _Screenplay.SceneLocations.Count = 0 Then
                    grdLocations.RowCount = 1
                Else
                    grdLocations.RowCount = _Screenplay.SceneLocations.Count * 3
                End If
                grdLocations.Visible = True
            Catch ex As Exception
                With frmError
                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = _Screenplay.Database.ConnectionString
                    .ErrorMessage = "Error deleting location " & LocationToDelete.SceneLocationID & "."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
        End If
    End Sub

    ''' <summary>
    ''' A click on a location's name row opens it in the detail panel, like grdCharacters_CellClick.
    ''' </summary>
    Private Sub grdLocations_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdLocations.CellClick
        Try
            ' A one-row grid holds no locations, and a click in its column 0 opens the PDF help on
            ' locations.
            If grdLocations.RowCount = 1 And e.ColumnIndex = 0 Then
                Dim HelpForm As New frmHelp() With {.HelpType = frmHelp.HelpTypeEnum.PDF, .Topic = "LOCATIONS"}
                HelpForm.Show()
                Exit Sub
            End If
            ' Any other grid with fewer than three rows has no complete block, so the click is
            ' ignored.
            If grdLocations.RowCount < 3 Then Exit Sub

            ' Only the first row of a block opens the location, so row 9 opens index 3.
            If e.RowIndex Mod 3 = 0 Then
                _LocationRowInEdit = CShort(e.RowIndex \ 3)
                _LocationInEdit = _Screenplay.SceneLocations(_LocationRowInEdit)
                ' The panel shows the image already in column 0 of the clicked row.
                picLocation.Image = DirectCast(grdLocations.Rows(e.RowIndex).Cells(0).Value, System.Drawing.Image)
                grdLocationAttachments.RowCount = 0
                ' The attachment grid uses two rows for each linked object.
                grdLocationAttachments.RowCount = _LocationInEdit.LocationObjects.Count * 2
                txtLocation.Text = _LocationInEdit.Location
                txtLocationDescription.Text = _LocationInEdit.Description
                txtLocationNotes.Text = _LocationInEdit.Notes
                grdLocations.Visible = False
                pnlLocation.Visible = True
                ' The location panel gets a scroll bar when splBeats is under 580 px high.
                sbrLocationVertical.Visible = splBeats.Height < 580
                ' Uses the same rule as txtLocation_Validated: previous hides on the first block
                ' and next hides on the last.
                cmdPreviousLocation.Visible = e.RowIndex > 0
                cmdNextLocation.Visible = e.RowIndex < grdLocations.RowCount - 3
                txtLocation.Focus()
                txtLocation.SelectionStart = txtLocation.Text.Length
                ' The delete commands appear only once a location is open.
                mnuSLocationDelete.Visible = True
                tbLocationDelete.Visible = True
            ElseIf e.RowIndex Mod 3 = 1 And e.ColumnIndex = 0 Then
                Dim HelpForm As New frmHelp() With {.HelpType = frmHelp.HelpTypeEnum.PDF, .Topic = "LOCATIONS"}
                HelpForm.Show()
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error clicking a cell in the locations grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the note after confirmation in a fixed order: the database record (skipped when
    ''' read-only), then the data object in StickyNotes, then the control on pnlGeneralNotes, which
    ''' is then disposed. A failed database delete leaves the note in place.
    ''' </summary>
    Public Sub DeleteStickyNote(ByVal Note As StickyNote)
        Dim Reason As String = String.Empty
        If ShowMessage("Are you sure you want to delete this note?", 2) <> vbYes Then Exit Sub
        Try
            If Not _Screenplay.FileIsReadOnly Then
                If Not Note.Note.Delete(Reason) Then
                    ShowMessage("Unable to delete the note due to: " & Reason, 1)
                    Exit Sub
                End If
            End If
            _Screenplay.StickyNotes.Remove(Note.Note)
            pnlGeneralNotes.Controls.Remove(Note)
            Note.Dispose()
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _Screenplay.Database.ConnectionString
                .ErrorMessage = "Error deleting note " & Note.Note.Title & "."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Deletes an attachment after confirmation, along with every link that uses it from
    ''' characters, locations and scene cards, then the attachment itself and its control on
    ''' pnlGeneralNotes. The three searches at the top only decide whether the message warns about
    ''' existing links.
    ''' </summary>
    Public Sub DeleteAttachedObject(ByVal AttachedObject As AttachedObject)
        Dim Reason As String = String.Empty
        Dim InUse As Boolean = False
        Dim ConfirmationMessage As String
        Dim Scene As ScreenplayClasses.SceneCard
        For Each CharacterObject As CharacterObject In _Screenplay.CharacterObjects
            If CharacterObject.AttachedObjectID = AttachedObject.Attachment.AttachedObjectID Then
                InUse = True
                Exit For
            End If
        Next
        If Not InUse Then
            For Each LocationObject As SceneLocationObject In _Screenplay.SceneLocationObjects
                If LocationObject.AttachedObjectID = AttachedObject.Attachment.AttachedObjectID Then
                    InUse = True
                    Exit For
                End If
            Next
        End If
        If Not InUse Then
            For Each CardObject As SceneCardObject In _Screenplay.SceneCardObjects
                If CardObject.AttachedObjectID = AttachedObject.Attachment.AttachedObjectID Then
                    InUse = True
                    Exit For
                End If
            Next
        End If
        ConfirmationMessage = "Are you sure you want to delete this attachment?"
        If InUse Then
            ConfirmationMessage = ConfirmationMessage & vbNewLine & vbNewLine & "It is attached to characters, locations, and/or scene" &
                                  " cards."
        End If
        ' The resource manager supplies the generic character and location pictures used when a
        ' primary attachment is removed.
        Dim Resources As New System.Resources.ResourceManager("SaveTheCat.Images", GetType(My.Resources.Images).Assembly)
        If ShowMessage(ConfirmationMessage, 2) = vbYes Then
            Dim CharacterObjectsToCheck As Boolean = True
            Dim LocationObjectsToCheck As Boolean = True
            Dim CardObjectsToCheck As Boolean = True
            ' Each pass removes at most one matching link and then sets the flag to scan again,
            ' because changing a List ends a For Each over it. A link whose database delete fails
            ' shows a message and stays, and the scan goes on past it.
            Do While CharacterObjectsToCheck
                CharacterObjectsToCheck = False
                For Each CharacterObject As CharacterObject In _Screenplay.CharacterObjects
                    If CharacterObject.AttachedObjectID = AttachedObject.Attachment.AttachedObjectID Then
                        Try
                            ' In a read-only file AndAlso skips the Delete call, and the link goes
                            ' straight to the removal branch.
                            If Not _Screenplay.FileIsReadOnly AndAlso Not CharacterObject.Delete(Reason) Then
                                ShowMessage("Unable to delete the attachment due to: " & Reason, 1)
                            Else
                                _Screenplay.CharacterObjects.Remove(CharacterObject)
                                'if deleted object is attached to a character that is
                                'in edit mode, remove it from that character's character objects list
                                If Not _CharacterInEdit Is Nothing Then
                                    If _CharacterInEdit.CharacterID = CharacterObject.CharacterID Then
                                        _CharacterInEdit.CharacterObjects.Remove(CharacterObject)
                                        'update the attached objects grid to reflect any change
                                        grdCharacterAttachments.RowCount = 0
                                        grdCharacterAttachments.RowCount = _CharacterInEdit.CharacterObjects.Count * 2
                                        ' When one attachment is left, it becomes primary and is
                                        ' saved, and its thumbnail becomes the character picture.
                                        ' The removed link's flag is then cleared so the
                                        ' generic-picture step below does not replace that
                                        ' thumbnail.
                                        If _CharacterInEdit.CharacterObjects.Count = 1 Then
                                            'last attachment - set to primary
                                            _CharacterInEdit.CharacterObjects(0).PrimaryDisplayFlag = 1
                                            If Not _Screenplay.FileIsReadOnly Then
                                                _CharacterInEdit.CharacterObjects(0).Save(Reason)
                                            End If
                                            picCharacter.Image = GetThumbnailForAttachedObject(_CharacterInEdit.CharacterObjects(0).AttachedObjectID)
                                            'if that last object is being deleted, reset the character picture
                                            CharacterObject.PrimaryDisplayFlag = 0
                                        End If
                                        ' The removed link can only still be flagged primary here
                                        ' when zero or at least two attachments remain, and then
                                        ' the picture falls back to the generic one.
                                        If CharacterObject.PrimaryDisplayFlag = 1 Then
                                            picCharacter.Image = Resources.GetObject("GenericCharacter")
                                        End If
                                        ' Rebuilding the character grid makes its rows be fetched
                                        ' again with the changed attachments.
                                        grdCharacters.RowCount = 0
                                        grdCharacters.RowCount = _Screenplay.Characters.Count * 3
                                    End If
                                End If
                                'restart do loop since this link was removed from the collection
                                CharacterObjectsToCheck = True
                                Exit For
                            End If
                        Catch ex As Exception
                            With frmError
                                .SerialNumber = My.Settings.SerialNumber
                                .FileName = _Screenplay.Database.ConnectionString
                                .ErrorMessage = "Error deleting attached character object " & CharacterObject.CharacterObjectID & "."
                                .ex = ex
                                .ShowDialog()
                            End With
                        End Try
                    End If
                Next
            Loop
            ' Uses the same restart scheme as the character loop. Unlike characters, a single
            ' remaining location attachment is not made primary.
            Do While LocationObjectsToCheck
                LocationObjectsToCheck = False
                For Each LocationObject As SceneLocationObject In _Screenplay.SceneLocationObjects
                    If LocationObject.AttachedObjectID = AttachedObject.Attachment.AttachedObjectID Then
                        Try
                            If Not _Screenplay.FileIsReadOnly AndAlso Not LocationObject.Delete(Reason) Then
                                ShowMessage("Unable to delete the attachment due to: " & Reason, 1)
                            Else
                                _Screenplay.SceneLocationObjects.Remove(LocationObject)
                                'if deleted object is attached to a location that is
                                'in edit mode, remove it from that location's location objects list
                                If Not _LocationInEdit Is Nothing Then
                                    If _LocationInEdit.SceneLocationID = LocationObject.SceneLocationID Then
                                        _LocationInEdit.LocationObjects.Remove(LocationObject)
                                        'update the attached objects grid to reflect any change
                                        grdLocationAttachments.RowCount = 0
                                        grdLocationAttachments.RowCount = _LocationInEdit.LocationObjects.Count * 2
                                        'if the primary attachment is being deleted, reset the location picture
                                        If LocationObject.PrimaryDisplayFlag = 1 Then
                                            picLocation.Image = Resources.GetObject("GenericLocation")
                                            ' The location rows are fetched again so they reflect
                                            ' the removed primary.
                                            grdLocations.RowCount = 0
                                            grdLocations.RowCount = _Screenplay.SceneLocations.Count * 3
                                        End If
                                    End If
                                End If
                                'restart do loop since this link was removed from the collection
                                LocationObjectsToCheck = True
                                Exit For
                            End If
                        Catch ex As Exception
                            With frmError
                                .SerialNumber = My.Settings.SerialNumber
                                .FileName = _Screenplay.Database.ConnectionString
                                .ErrorMessage = "Error deleting attached location object " & LocationObject.AttachedObjectID & "."
                                .ex = ex
                                .ShowDialog()
                            End With
                        End Try
                    End If
                Next
            Loop
            ' Uses the same restart scheme for scene card links. The owning card also loses the
            ' link from its own list and is redrawn after each removal.
            Do While CardObjectsToCheck
                CardObjectsToCheck = False
                For Each CardObject As SceneCardObject In _Screenplay.SceneCardObjects
                    If CardObject.AttachedObjectID = AttachedObject.Attachment.AttachedObjectID Then
                        Try
                            If Not _Screenplay.FileIsReadOnly AndAlso Not CardObject.Delete(Reason) Then
                                ShowMessage("Unable to delete the attachment due to: " & Reason, 1)
                            Else
                                _Screenplay.SceneCardObjects.Remove(CardObject)
                                Scene = _Screenplay.GetSceneForSceneCardID(CardObject.SceneCardID)
                                Scene.SceneCardObjects.Remove(CardObject)
                                ' As with characters, a card left with one attachment has that one
                                ' made primary and saved.
                                If Scene.SceneCardObjects.Count = 1 Then
                                    'last attachment - set to primary
                                    Scene.SceneCardObjects(0).PrimaryDisplayFlag = 1
                                    If Not _Screenplay.FileIsReadOnly Then
                                        Scene.SceneCardObjects(0).Save(Reason)
                                    End If
                                End If
                                RefreshSceneCard(Scene)
                                CardObjectsToCheck = True
                                Exit For
                            End If
                        Catch ex As Exception
                            With frmError
                                .SerialNumber = My.Settings.SerialNumber
                                .FileName = _Screenplay.Database.ConnectionString
                                .ErrorMessage = "Error deleting attached scene card object " & CardObject.AttachedObjectID & "."
                                .ex = ex
                                .ShowDialog()
                            End With
                        End Try
                    End If
                Next
            Loop
            ' The attachment record is deleted last, after every link has been handled. If this
            ' delete fails, the control and the AttachedObjects entry stay.
            Try
                If Not _Screenplay.FileIsReadOnly Then
                    If Not AttachedObject.Attachment.Delete(Reason) Then
                        ShowMessage("Unable to delete the attachment due to: " & Reason, 1)
                        Exit Sub
                    End If
                End If
                _Screenplay.AttachedObjects.Remove(AttachedObject.Attachment)
                pnlGeneralNotes.Controls.Remove(AttachedObject)
                AttachedObject.Dispose()
            Catch ex As Exception
                With frmError
                    .SerialNumber = My.Settings.SerialNumber
                    .FileName = _Screenplay.Database.ConnectionString
                    .ErrorMessage = "Error deleting attached object " & AttachedObject.Attachment.AttachedObjectID & "."
                    .ex = ex
                    .ShowDialog()
                End With
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the scroll steps and range whenever the bar resizes and keeps the notes panel
    ''' inside that range. The steps are a twentieth and a tenth of the container width, so 1000 px
    ''' gives 50 and 100.
    ''' </summary>
    Private Sub sbrGeneralNoteHorizontal_Resize(sender As Object, e As EventArgs) Handles sbrGeneralNoteHorizontal.Resize
        sbrGeneralNoteHorizontal.SmallChange = pnlGeneralNotesContainer.Width / 20
        sbrGeneralNoteHorizontal.LargeChange = pnlGeneralNotesContainer.Width / 10
        ' When the notes panel is narrower than the bar there is nothing to scroll, so the range
        ' collapses and the panel sits at the left edge.
        If pnlGeneralNotes.Width - sbrGeneralNoteHorizontal.Width < 0 Then
            sbrGeneralNoteHorizontal.Maximum = 0
            pnlGeneralNotes.Left = 0
        Else
            ' A scroll bar's highest reachable value is Maximum minus LargeChange plus one, so
            ' adding LargeChange lets the user scroll across the whole overflow. A 1500 px panel,
            ' a 1000 px bar and a step of 100 give a Maximum of 600.
            sbrGeneralNoteHorizontal.Maximum = pnlGeneralNotes.Width - sbrGeneralNoteHorizontal.Width + sbrGeneralNoteHorizontal.LargeChange
            If sbrGeneralNoteHorizontal.Value = 0 Then
                pnlGeneralNotes.Left = 0
            Else
                ' After the overflow shrinks, the current value may point past the end. It is
                ' pulled back to Maximum - LargeChange, which is 500 in the example above.
                If sbrGeneralNoteHorizontal.Value > sbrGeneralNoteHorizontal.Maximum - sbrGeneralNoteHorizontal.LargeChange Then
                    sbrGeneralNoteHorizontal.Value = sbrGeneralNoteHorizontal.Maximum - sbrGeneralNoteHorizontal.LargeChange
                End If
                ' The panel moves left by the scroll value, so a value of 500 puts its left edge
                ' at -500.
                pnlGeneralNotes.Left = sbrGeneralNoteHorizontal.Value * -1
            End If
        End If
    End Sub

    Private Sub sbrGeneralNoteHorizontal_ValueChanged(sender As Object, e As EventArgs) Handles sbrGeneralNoteHorizontal.ValueChanged
    End Sub


    Private Sub sbrGeneralNoteHorizontal_Scroll(sender As Object, e As ScrollEventArgs) Handles sbrGeneralNoteHorizontal.Scroll
        ' DoEvents lets the panel repaint while the thumb is dragged.
        pnlGeneralNotes.Left = e.NewValue * -1
        My.Application.DoEvents()
    End Sub

    Private Sub grdCharacterAttachments_CancelRowEdit(sender As Object, e As QuestionEventArgs) Handles grdCharacterAttachments.CancelRowEdit
        ' Cancelling a row edit drops the attachment being edited.
        _CharacterObjectInEdit = Nothing
        _CharacterObjectRowInEdit = -1
    End Sub

    Private Sub grdCharacterAttachments_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles grdCharacterAttachments.CellBeginEdit
        ' Even rows and column 0 of odd rows cannot be edited, so only the other columns of an
        ' attachment's second row accept typing.
        If e.RowIndex Mod 2 = 0 Then e.Cancel = True
        If e.RowIndex Mod 2 = 1 And e.ColumnIndex = 0 Then e.Cancel = True
    End Sub

    ''' <summary>
    ''' A click on column 0 of an attachment's second row makes that attachment the character's
    ''' primary one. The old primary is cleared and saved, the new one is set and saved, then the
    ''' character picture and grid are updated.
    ''' </summary>
    Private Sub grdCharacterAttachments_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdCharacterAttachments.CellClick
        Dim NewPrimaryCharacterObject As CharacterObject
        Dim Reason As String
        Dim CurrentPrimaryCharacterObject As CharacterObject
        Try
            If _isClosing = True Then Exit Sub
            If _CharacterInEdit Is Nothing Then Exit Sub
            ' Rows past the last attachment block are ignored, so with 3 attachments any click on
            ' row 6 or later does nothing.
            If e.RowIndex >= _CharacterInEdit.CharacterObjects.Count * 2 Then Exit Sub
            If _CharacterInEdit.CharacterObjects.Count = 0 Then Exit Sub
            Reason = String.Empty
            ' Row 3 gives attachment index 1. A click on an attachment that is already primary
            ' does nothing.
            If e.ColumnIndex = 0 AndAlso e.RowIndex Mod 2 = 1 AndAlso
                    _CharacterInEdit.CharacterObjects(e.RowIndex \ 2).PrimaryDisplayFlag = 0 Then
                NewPrimaryCharacterObject = Nothing
                For Each CharacterObject As CharacterObject In _CharacterInEdit.CharacterObjects
                    If CharacterObject.PrimaryDisplayFlag = 1 Then
                        'save the current primary being reset in case save results in an error
                        CurrentPrimaryCharacterObject = CharacterObject
                        'this is the previous primary
                        CharacterObject.PrimaryDisplayFlag = 0
                        Try
                            If Not _Screenplay.FileIsReadOnly Then
                                If Not CharacterObject.Save(Reason) Then
                                    ShowMessage("Unable to save the attachment due to: " & Reason, 1)
                                    Exit Sub
                                End If
                            End If
                        Catch ex As Exception
                            With frmError
                                .SerialNumber = My.Settings.SerialNumber
                                .FileName = _Screenplay.Database.ConnectionString
                                .ErrorMessage = "Error saving previous primary " & CharacterObject.CharacterObjectID & "."
                                .ex = ex
                                .ShowDialog()
                            End With
                            ' If saving the old primary throws, its flag is put back in memory.
                            CurrentPrimaryCharacterObject.PrimaryDisplayFlag = 1
                            Exit Sub
                        End Try
                    End If
                Next
                ' The new primary is flagged before saving, and the flag is cleared again if the
                ' save throws.
                _CharacterInEdit.CharacterObjects(e.RowIndex \ 2).PrimaryDisplayFlag = 1
                Try
                    If Not _Screenplay.FileIsReadOnly Then
                        If Not _CharacterInEdit.CharacterObjects(e.RowIndex \ 2).Save(Reason) Then
                            ShowMessage("Unable to save the attachment due to: " & Reason, 1)
                            Exit Sub
                        End If
                    End If
                    'change the picCharacter currently being displayed
                    picCharacter.Image = grdCharacterAttachments.Rows(e.RowIndex - 1).Cells(0).Value
                    grdCharacterAttachments.Refresh()
                    ' The selected cell is remembered because clearing RowCount loses the
                    ' selection, and it is restored after the rebuild.
                    Dim r As Integer = grdCharacters.SelectedCells(0).RowIndex
                    Dim c As Integer = grdCharacters.SelectedCells(0).ColumnIndex
                    grdCharacters.RowCount = 0
                    grdCharacters.Refresh()
                    grdCharacters.RowCount = _Screenplay.Characters.Count * 3
                    grdCharacters.CurrentCell = grdCharacters.Rows(r).Cells(c)
                Catch ex As Exception
                    With frmError
                        .SerialNumber = My.Settings.SerialNumber
                        .FileName = _Screenplay.Database.ConnectionString
                        .ErrorMessage = "Unable to save new primary " & _CharacterInEdit.CharacterObjects(e.RowIndex \ 2).CharacterObjectID & "."
                        .ex = ex
                        .ShowDialog()
                    End With
                    ' A failed save of the new primary resets its flag in memory.
                    _CharacterInEdit.CharacterObjects(e.RowIndex \ 2).PrimaryDisplayFlag = 0
                End Try
            End If
        Catch ex As Exception
            With frmError
                .SerialNumber = My.Settings.SerialNumber
                .FileName = _FileName
                .ErrorMessage = "Error clicking cell in character attachments grid."
                .ex = ex
                .ShowDialog()
            End With
        End Try
    End Sub

End Class
